' Stand-in for the maker's device library (CommunicationsLib), which can't be had here: an
' instrument on one of the ports in PortInterface. See README.md.
Imports CommunicationsLib.PortInterface

Public Class Device

    Public Sub New(port As IPort)
        Me.Port = port
    End Sub

    Public ReadOnly Property Port As IPort
    ''' <summary>The instrument's reply to "*IDN?"; empty while nothing has answered.</summary>
    Public Property Name As String = ""

    ''' <summary>Asks the instrument for its identity; the port is left open or closed as it was.</summary>
    Public Sub Initialize()
        Dim wasOpen As Boolean = Port.Open
        Try
            Port.Open = True
            Name = Port.Query("*IDN?")
            Port.Open = wasOpen
        Catch ex As Exception
            Name = ""
        End Try
    End Sub

    Public Sub Release()
        Try
            Port.Open = False
        Catch ex As Exception
        End Try
    End Sub
End Class

Public Class COMDevice
    Inherits Device

    Public Sub New(portName As String, baud As Integer, parity As String, dataBits As Integer, stopBits As String)
        MyBase.New(New Serial(portName, baud, parity, dataBits, stopBits))
    End Sub
End Class

Public Class GPIBDevice
    Inherits Device

    Public Sub New(address As String)
        MyBase.New(New GPIBIO(address))
    End Sub
End Class

Public Class USBDevice
    Inherits Device

    Public Sub New(address As String)
        MyBase.New(New USB(address))
    End Sub
End Class

Public Class EthernetDevice
    Inherits Device

    Public Sub New(host As String, port As Integer)
        MyBase.New(New Ethernet(host, port))
    End Sub
End Class
