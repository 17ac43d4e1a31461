' Instrument stand-in: a test instrument, which can't be had here. Usage: Instrument.exe PORT IDENTITY
' It listens on the loopback TCP port PORT and reads one command a line. "*IDN?" is answered with
' IDENTITY; a command with an argument ("VOLT 5") keeps its value, and that header's query
' ("VOLT?") answers it; other queries get an empty line. Values stay from one connection to the
' next. See README.md.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Private ReadOnly values As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private identity As String

    Sub Main(args As String())
        identity = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim connection As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            connection.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using client
                Dim reader As New StreamReader(client.GetStream())
                Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
                Dim line As String = reader.ReadLine()
                While line IsNot Nothing
                    Dim command As String = line.Trim()
                    Dim space As Integer = command.IndexOf(" "c)
                    If command.Equals("*IDN?", StringComparison.OrdinalIgnoreCase) Then
                        writer.WriteLine(identity)
                    ElseIf command.EndsWith("?") Then
                        Dim value As String = ""
                        values.TryGetValue(command.TrimEnd("?"c), value)
                        writer.WriteLine(value)
                    ElseIf space > 0 Then
                        values(command.Substring(0, space)) = command.Substring(space + 1).Trim()
                    End If
                    line = reader.ReadLine()
                End While
            End Using
        Catch ex As IOException
        End Try
    End Sub
End Module
