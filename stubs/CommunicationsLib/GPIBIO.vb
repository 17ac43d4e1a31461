' Stand-in for the maker's device library (CommunicationsLib), which can't be had here: the GPIB bus
' and its driver. It lists and reaches the instruments that XNTERMINAL_GPIB names as
' "board:address=TCP port". See README.md.
Imports System.Net.Sockets
Imports CommunicationsLib.PortInterface

Public Class GPIBIO
    Inherits TcpPort

    Public board As Integer = 0

    Public Sub New()
        MyBase.New("")
    End Sub

    Public Sub New(address As String)
        MyBase.New(address)
    End Sub

    ''' <summary>The addresses of the instruments on this board.</summary>
    Public Function GetAllAddresses() As String()
        Dim prefix As String = board & ":"
        Return Instruments("XNTERMINAL_GPIB").Keys.Where(Function(key) key.StartsWith(prefix)).Select(Function(key) key.Substring(prefix.Length)).ToArray()
    End Function

    Protected Overrides Function Connect() As TcpClient
        Return ConnectInstrument("XNTERMINAL_GPIB", board & ":" & Address)
    End Function
End Class
