' Stand-in for the maker's device library (CommunicationsLib), which can't be had here: the port
' types that Device.Port holds. Serial talks through System.IO.Ports; Ethernet, and the GPIB and
' USB stand-ins, send one text line a command to an instrument over TCP. See README.md.
Imports System.IO
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace PortInterface

    ''' <summary>What Terminal asks of a device's port.</summary>
    Public Interface IPort
        ReadOnly Property Address As String
        Property Open As Boolean
        Function Query(command As String) As String
        Sub Write(command As String)
    End Interface

    ''' <summary>
    ''' Sends each command as one line ending in a line feed. A query reads one line back, or ""
    ''' when none comes before the timeout.
    ''' </summary>
    Public MustInherit Class LinePort
        Implements IPort

        Protected Sub New(address As String)
            Me.Address = address
        End Sub

        Public ReadOnly Property Address As String Implements IPort.Address
        Public MustOverride Property Open As Boolean Implements IPort.Open
        Protected MustOverride Sub SendLine(line As String)
        ''' <summary>The next line, or Nothing when none comes before the timeout.</summary>
        Protected MustOverride Function ReceiveLine() As String

        Public Sub Write(command As String) Implements IPort.Write
            If Not Open Then Throw New InvalidOperationException("Port " & Address & " is not open")
            SendLine(command.TrimEnd(ChrW(13), ChrW(10)) & vbLf)
        End Sub

        Public Function Query(command As String) As String Implements IPort.Query
            Write(command)
            Dim reply As String = ReceiveLine()
            Return If(reply Is Nothing, "", reply.TrimEnd(ChrW(13)))
        End Function
    End Class

    Public Class Serial
        Inherits LinePort

        Public ReadOnly Property SerialPort As Global.System.IO.Ports.SerialPort

        Public Sub New(portName As String, baud As Integer, parityName As String, dataBits As Integer, stopBitsName As String)
            MyBase.New(portName)
            SerialPort = New Global.System.IO.Ports.SerialPort(portName, baud, CType([Enum].Parse(GetType(Parity), parityName), Parity),
                                                             dataBits, CType([Enum].Parse(GetType(StopBits), stopBitsName), StopBits))
            SerialPort.ReadTimeout = 1000
            SerialPort.NewLine = vbLf
        End Sub

        Public Overrides Property Open As Boolean
            Get
                Return SerialPort.IsOpen
            End Get
            Set(value As Boolean)
                If value AndAlso Not SerialPort.IsOpen Then
                    SerialPort.Open()
                    SerialPort.DiscardInBuffer()
                ElseIf Not value Then
                    SerialPort.Close()
                End If
            End Set
        End Property

        Protected Overrides Sub SendLine(line As String)
            SerialPort.Write(line)
        End Sub

        Protected Overrides Function ReceiveLine() As String
            Try
                Return SerialPort.ReadLine()
            Catch ex As TimeoutException
                Return Nothing
            End Try
        End Function
    End Class

    ''' <summary>A port whose instrument listens on a TCP port.</summary>
    Public MustInherit Class TcpPort
        Inherits LinePort

        Private client As TcpClient

        Protected Sub New(address As String)
            MyBase.New(address)
        End Sub

        ''' <summary>How long a query waits for its reply, in milliseconds.</summary>
        Public Property ReadTimeout As Integer = 1000

        Protected MustOverride Function Connect() As TcpClient

        Public Overrides Property Open As Boolean
            Get
                Return client IsNot Nothing
            End Get
            Set(value As Boolean)
                If value AndAlso client Is Nothing Then
                    client = Connect()
                ElseIf Not value AndAlso client IsNot Nothing Then
                    client.Close()
                    client = Nothing
                End If
            End Set
        End Property

        Protected Overrides Sub SendLine(line As String)
            Dim bytes As Byte() = Encoding.ASCII.GetBytes(line)
            client.GetStream().Write(bytes, 0, bytes.Length)
        End Sub

        Protected Overrides Function ReceiveLine() As String
            Dim line As New StringBuilder
            Do
                If Not client.Client.Poll(ReadTimeout * 1000, SelectMode.SelectRead) Then Return Nothing
                Dim b As Integer = client.GetStream().ReadByte()
                If b < 0 Then Throw New IOException("The instrument at " & Address & " closed the connection")
                If b = 10 Then Return line.ToString()
                line.Append(ChrW(b))
            Loop
        End Function

        ''' <summary>
        ''' The instruments that an environment variable names, as "key=TCP port" entries split by
        ''' ';', each listening on this machine. No variable, no instruments.
        ''' </summary>
        Protected Shared Function Instruments(variable As String) As Dictionary(Of String, Integer)
            Dim found As New Dictionary(Of String, Integer)
            For Each entry As String In If(Environment.GetEnvironmentVariable(variable), "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim cut As Integer = entry.LastIndexOf("="c)
                found(entry.Substring(0, cut).Trim()) = CInt(entry.Substring(cut + 1))
            Next
            Return found
        End Function

        Protected Shared Function ConnectInstrument(variable As String, key As String) As TcpClient
            Dim port As Integer
            If Not Instruments(variable).TryGetValue(key, port) Then Throw New IOException("No instrument at " & key)
            Dim client As New TcpClient
            client.Connect(IPAddress.Loopback, port)
            Return client
        End Function
    End Class

    Public Class Ethernet
        Inherits TcpPort

        Private ReadOnly host As String
        Private ReadOnly port As Integer

        Public Sub New(host As String, port As Integer)
            MyBase.New(host & ":" & port)
            Me.host = host
            Me.port = port
        End Sub

        Protected Overrides Function Connect() As TcpClient
            Return New TcpClient(host, port)
        End Function
    End Class

    ''' <summary>The USB bus stand-in: lists and reaches the instruments that XNTERMINAL_USB names by address.</summary>
    Public Class USB
        Inherits TcpPort

        Public Sub New()
            MyBase.New("")
        End Sub

        Public Sub New(address As String)
            MyBase.New(address)
        End Sub

        Public Property Timeout As Integer
            Get
                Return ReadTimeout
            End Get
            Set(value As Integer)
                ReadTimeout = value
            End Set
        End Property

        Public Function GetAllAddresses() As String()
            Return Instruments("XNTERMINAL_USB").Keys.ToArray()
        End Function

        Protected Overrides Function Connect() As TcpClient
            Return ConnectInstrument("XNTERMINAL_USB", Address)
        End Function
    End Class

End Namespace
