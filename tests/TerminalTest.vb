Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports XNTerminal

''' <summary>
''' Drives Terminal, the default instance that the program starts, as a user would, and starts the
''' instrument stand-ins a test needs. Each test gets a new Terminal and its own stand-ins.
''' </summary>
Public MustInherit Class TerminalTest
    Implements IDisposable

    Protected Const SerialPort As Integer = 47301, GpibBoard0 As Integer = 47302, GpibBoard1 As Integer = 47303
    Protected Const UsbPort As Integer = 47304, EthernetPort As Integer = 47305, LatePort As Integer = 47306

    Private ReadOnly started As New List(Of Process)
    Protected ReadOnly instruments As New Dictionary(Of Integer, Process)
    Private dialogTimer As Timer

    Protected Function StartTerminal() As Terminal
        XNTerminal.My.MyApplication.InstallCommandList()
        Dim term As Terminal = XNTerminal.My.MyProject.Forms.Terminal
        term.Show()
        Application.DoEvents()
        Return term
    End Function

    ''' <summary>
    ''' An instrument on /dev/ttyS8, one on GPIB 22 of board 0 and of board 1, one on USB, and
    ''' /dev/ttyS9 whose instrument is off until LatePort gets one; then Detect Devices.
    ''' </summary>
    Protected Function StartBench() As Terminal
        Environment.SetEnvironmentVariable("XNTERMINAL_GPIB", $"0:22={GpibBoard0};1:22={GpibBoard1}")
        Environment.SetEnvironmentVariable("XNTERMINAL_USB", $"USB0::0x1AB1::0x04CE::DS1ZA1::INSTR={UsbPort}")
        StartInstrument(SerialPort, "Test,Serial")
        StartInstrument(GpibBoard0, "Test,GPIB0")
        StartInstrument(GpibBoard1, "Test,GPIB1")
        StartInstrument(UsbPort, "Test,USB")
        StartSerial("/dev/ttyS8", SerialPort)
        StartSerial("/dev/ttyS9", LatePort)
        Dim term As Terminal = StartTerminal()
        term.btnDetectDevices.PerformClick()
        Return term
    End Function

    Protected Sub StartInstrument(port As Integer, identity As String)
        Dim instrument As Process = Process.Start("mono", $"""{IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Instrument.exe")}"" {port} ""{identity}""")
        started.Add(instrument)
        instruments(port) = instrument
        For attempt As Integer = 1 To 100
            Try
                Using probe As New TcpClient("localhost", port)
                End Using
                Return
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("instrument stand-in on " & port)
    End Sub

    ''' <summary>The serial stand-in: the pty at link joined to the instrument on port, whenever it is on.</summary>
    Private Sub StartSerial(link As String, port As Integer)
        started.Add(Process.Start("socat", $"pty,raw,echo=0,link={link} tcp:localhost:{port},forever,interval=0.2"))
        While Not File.Exists(link)
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogTimer?.Dispose()
        XNTerminal.My.MyProject.Forms.Terminal = Nothing
        ' socat removes its link on a plain kill.
        For Each standIn As Process In started.Where(Function(p) Not p.HasExited)
            Process.Start("kill", standIn.Id.ToString).WaitForExit()
            standIn.WaitForExit()
        Next
        Environment.SetEnvironmentVariable("XNTERMINAL_GPIB", Nothing)
        Environment.SetEnvironmentVariable("XNTERMINAL_USB", Nothing)
    End Sub

    ''' <summary>Raises a control's event as a user's action does, through its On... method.</summary>
    Protected Shared Sub Raise(control As Control, eventName As String, args As EventArgs)
        control.GetType().GetMethod("On" & eventName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {args})
    End Sub

    Protected Shared Sub Press(term As Terminal, key As Keys)
        Raise(term.tbConsole, "KeyDown", New KeyEventArgs(key))
    End Sub

    Protected Shared Function LastLine(term As Terminal, Optional fromEnd As Integer = 1) As String
        Dim lines As String() = term.tbConsole.Text.Split(ChrW(10))
        Return lines(lines.Length - fromEnd).Trim()
    End Function

    ''' <summary>Types the command after the prompt and presses Enter; returns the reply shown.</summary>
    Protected Shared Function Send(term As Terminal, command As String) As String
        term.tbConsole.AppendText(command)
        Press(term, Keys.Enter)
        Return LastLine(term, 2)
    End Function

    ''' <summary>Picks an entry under "Connect to:".</summary>
    Protected Shared Sub Choose(term As Terminal, entry As String)
        term.cmbDevice.SelectedIndex = term.DeviceNames.IndexOf(entry)
        Raise(term.cmbDevice, "SelectionChangeCommitted", EventArgs.Empty)
    End Sub

    Protected Shared Function Codes(term As Terminal) As String()
        Return term.dgvCommands.Rows.Cast(Of DataGridViewRow)().Select(Function(row) CStr(row.Cells(0).Value)).ToArray()
    End Function

    Protected Shared Sub DoubleClick(term As Terminal, code As String)
        Raise(term.dgvCommands, "CellDoubleClick", New DataGridViewCellEventArgs(0, Array.IndexOf(Codes(term), code)))
    End Sub

    ''' <summary>Answers the dialogs that the next step opens, in order, each with one action.</summary>
    Protected Sub Answer(ParamArray actions As Action(Of Form)())
        Dim pending As New Queue(Of Action(Of Form))(actions)
        dialogTimer?.Dispose()
        dialogTimer = New Timer With {.Interval = 50}
        AddHandler dialogTimer.Tick, Sub()
                                         Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                         If dialog IsNot Nothing AndAlso pending.Count > 0 Then pending.Dequeue()(dialog)
                                     End Sub
        dialogTimer.Start()
    End Sub

    ''' <summary>Types the value into ValueEntry and presses OK; Nothing presses Cancel.</summary>
    Protected Shared Function Enter(value As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim entry As ValueEntry = DirectCast(dialog, ValueEntry)
                   entry.tbValue.Text = value
                   If value Is Nothing Then entry.Cancel_Button.PerformClick() Else entry.OK_Button.PerformClick()
               End Sub
    End Function
End Class
