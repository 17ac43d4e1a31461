Imports CommunicationsLib
Imports CommunicationsLib.PortInterface
Imports XNTerminal

''' <summary>Detecting, connecting to and talking with instruments (issue 3).</summary>
Public Class DeviceTests
    Inherits TerminalTest

    <Fact>
    Public Sub DetectDevicesListsTheInstrumentsAndConnectsTheFirst()
        ' StartBench lists only board 0 of GPIB because GPIBIO.board starts at 0 and
        ' GetAllAddresses keeps only keys with that prefix, so 0:22 appears and 1:22 does not.
        ' /dev/ttyS9 reaches LatePort, where nothing listens yet, so its *IDN? gets no reply.
        Dim term As Terminal = StartBench()

        Assert.Contains("Test,Serial on /dev/ttyS8", term.DeviceNames)
        Assert.Contains("Unknown device  /dev/ttyS9", term.DeviceNames)
        Assert.Contains("Test,GPIB0 on GPIB 22", term.DeviceNames)
        Assert.Contains("Test,USB on USB ", term.DeviceNames)
        Assert.DoesNotContain("Test,GPIB1 on GPIB 22", term.DeviceNames)
        ' Detection selects the first entry and connects to it.
        Assert.Equal("Test,Serial on /dev/ttyS8", term.cmbDevice.SelectedItem)
        Assert.Equal(Color.Green, term.lbStatus.ForeColor)
        Assert.Equal("Connected to Test,Serial", term.lbStatus.Text)
    End Sub

    <Fact>
    Public Sub DetectDevicesWithNoInstrumentSaysSo()
        Dim term As Terminal = StartTerminal()
        term.btnDetectDevices.PerformClick()

        Assert.Equal(Color.Red, term.lbStatus.ForeColor)
        Assert.Equal("No devices found", term.lbStatus.Text)
    End Sub

    <Fact>
    Public Sub DetectDevicesShowsTheErrorWhenTheInstrumentFoundCannotBeOpened()
        ' An instrument that answers the "*IDN?" of the detection and is gone before connect.
        Environment.SetEnvironmentVariable("XNTERMINAL_GPIB", $"0:22={GpibBoard0}")
        ' The listener accepts one connection, answers its first line and stops listening.
        ' Detection's Initialize therefore gets a name, but the later Connect to the same port is
        ' refused.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, GpibBoard0)
        listener.Start()
        Dim once As Task = Task.Run(Sub()
                                        Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                                            listener.Stop()
                                            Dim stream As IO.Stream = client.GetStream()
                                            Dim reader As New IO.StreamReader(stream)
                                            reader.ReadLine()
                                            Dim reply As Byte() = Text.Encoding.ASCII.GetBytes("Test,Once" & vbLf)
                                            stream.Write(reply, 0, reply.Length)
                                        End Using
                                    End Sub)
        Dim term As Terminal = StartTerminal()
        term.btnDetectDevices.PerformClick()
        ' Waiting also rethrows any exception raised inside the one-shot task.
        once.Wait()

        Assert.Equal("Test,Once on GPIB 22", term.cmbDevice.SelectedItem)
        Assert.Equal(Color.Red, term.lbStatus.ForeColor)
        Assert.Equal("Error opening connection", term.lbStatus.Text)
    End Sub

    <Fact>
    Public Sub ChoosingAnotherEntryClosesThePortBeforeAndConnectsTheNewOne()
        Dim term As Terminal = StartBench()
        Dim before As Device = term.DeviceList(term.cmbDevice.SelectedIndex)

        Choose(term, "Test,GPIB0 on GPIB 22")

        ' For a serial entry Open reads SerialPort.IsOpen, so false shows that the old port was
        ' closed.
        Assert.False(before.Port.Open)
        Assert.Equal("Connected to Test,GPIB0 on GPIB 22", term.lbStatus.Text)
        Assert.Equal("Test,GPIB0", Send(term, "*IDN?"))
    End Sub

    <Fact>
    Public Sub CommandsAreSentAndRepliesShown()
        Dim term As Terminal = StartBench()

        Assert.Equal("Sent", Send(term, "VOLT 5"))
        Assert.Equal("5", Send(term, "VOLT?"))
        Assert.Equal("Failed", Send(term, "CURR?"))
        Send(term, "LCL 1")
        Assert.Equal("local", Send(term, "LCL?"))
        Send(term, "LCL 0")
        Assert.Equal("remote", Send(term, "LCL?"))
    End Sub

    <Fact>
    Public Sub ACommandToAnInstrumentThatIsGoneIsACommunicationsError()
        Dim term As Terminal = StartBench()
        Choose(term, "Test,GPIB0 on GPIB 22")
        ' Waiting for the exit makes sure the socket is gone before the send, so TcpPort's write
        ' or read throws instead of a reply arriving.
        instruments(GpibBoard0).Kill()
        instruments(GpibBoard0).WaitForExit()

        Assert.StartsWith("Communications error: ", Send(term, "VOLT?"))
    End Sub

    <Fact>
    Public Sub SlowCommandsChangeTheTimeoutOfTheUsbPort()
        Dim term As Terminal = StartBench()
        Choose(term, "Test,USB on USB ")
        Dim port As USB = DirectCast(term.DeviceList(term.cmbDevice.SelectedIndex).Port, USB)

        ' USB.Timeout reads and writes the same ReadTimeout that TcpPort.ReceiveLine polls with,
        ' so 3000 here waits up to 3,000,000 microseconds in Poll.
        Assert.Equal("Sent", Send(term, "PDL 2"))
        Assert.Equal(3000, port.Timeout)
        Assert.Equal("Failed", Send(term, "READ:RL?"))
        Assert.Equal(1000, port.Timeout)
        Send(term, "PER 2")
        Assert.Equal(3000, port.Timeout)
    End Sub

    <Fact>
    Public Sub UpAndDownRecallTheCommandsSentNewestFirst()
        ' Recall is tested on a Terminal where no device was detected.
        Dim term As Terminal = StartTerminal()
        term.btnClear.PerformClick()
        Send(term, "VOLT 1")
        Send(term, "VOLT?")

        ' LastLine trims the line, so the prompt and the recalled text compare as one string.
        Press(term, Keys.Up)
        Assert.Equal(">>VOLT?", LastLine(term))
        Press(term, Keys.Up)
        Assert.Equal(">>VOLT 1", LastLine(term))
        Press(term, Keys.Down)
        Assert.Equal(">>VOLT?", LastLine(term))
    End Sub
End Class
