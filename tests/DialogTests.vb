Imports CommunicationsLib
Imports CommunicationsLib.PortInterface
Imports XNTerminal

''' <summary>ConfigSerial, ConfigEthernet, ValueEntry and ConfigGPIB as Terminal opens them (issue 4).</summary>
Public Class DialogTests
    Inherits TerminalTest

    <Fact>
    Public Sub ConfigureConnectionSetsUpAnUnknownSerialPortAndNamesItWhenItAnswers()
        Dim term As Terminal = StartBench()
        Dim shown As String = ""
        ' Answer's timer hands this action the ConfigSerial that opens when the unnamed serial
        ' entry is chosen. The action reads the defaults shown before pressing OK.
        Answer(Sub(dialog)
                   Dim serial As ConfigSerial = DirectCast(dialog, ConfigSerial)
                   shown = String.Join(" ", serial.tbBaudRate.Text, serial.cmbParity.Text, serial.tbDataBits.Text, serial.cmbStopBits.Text)
                   serial.OK_Button.PerformClick()
               End Sub)
        Choose(term, "Unknown device  /dev/ttyS9")

        Assert.Equal("9600 None 8 One", shown)
        Assert.Equal("Unknown device  /dev/ttyS9", term.cmbDevice.SelectedItem)
        ' OK keeps the settings, but nothing listens behind /dev/ttyS9 yet, so connecting still
        ' fails.
        Assert.Equal("Error opening connection", term.lbStatus.Text)

        ' socat retries its TCP side every 0.2 seconds, so the pty reaches this instrument once it
        ' listens.
        StartInstrument(LatePort, "Test,Late")
        Answer(Sub(dialog)
                   Dim serial As ConfigSerial = DirectCast(dialog, ConfigSerial)
                   serial.tbBaudRate.Text = "19200"
                   serial.cmbStopBits.SelectedItem = "Two"
                   serial.OK_Button.PerformClick()
               End Sub)
        ' On OK, showConfigDialog applies the typed baud rate and the chosen stop bits. The device
        ' then answers *IDN? and its entry is renamed.
        term.btnConfigureConnection.PerformClick()

        Dim port As IO.Ports.SerialPort = DirectCast(term.DeviceList(term.cmbDevice.SelectedIndex).Port, Serial).SerialPort
        Assert.Equal(19200, port.BaudRate)
        Assert.Equal(IO.Ports.StopBits.Two, port.StopBits)
        Assert.Equal("Test,Late on /dev/ttyS9", term.cmbDevice.SelectedItem)
        Assert.Equal("Connected to Test,Late on /dev/ttyS9", term.lbStatus.Text)
    End Sub

    ''' <summary>
    ''' Returns a dialog action that fills in ConfigEthernet and presses OK.
    ''' </summary>
    Private Shared Function AddEthernet(address As String, port As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim ethernet As ConfigEthernet = DirectCast(dialog, ConfigEthernet)
                   ethernet.tbAddress.Text = address
                   ethernet.tbPort.Text = port
                   ethernet.OK_Button.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub AddEthernetListsConnectsAndTalksToTheInstrumentAndLeavesNoBrokenEntry()
        StartInstrument(EthernetPort, "Test,Ethernet")
        Dim term As Terminal = StartTerminal()

        ' A port of "port" makes CInt throw, and a port with no listener refuses the connection.
        ' ConfigEthernet swallows both before anything is added, so neither leaves an entry.
        Answer(AddEthernet("localhost", "port"))
        term.btnAddEth.PerformClick()
        Answer(AddEthernet("localhost", LatePort.ToString))
        term.btnAddEth.PerformClick()
        Assert.Empty(term.DeviceList)
        Assert.Empty(term.DeviceNames)

        Answer(AddEthernet("localhost", EthernetPort.ToString))
        term.btnAddEth.PerformClick()

        ' The entry ends with Ethernet's address, which is the host and port joined by a colon.
        Assert.Equal({"Test,Ethernet on localhost:" & EthernetPort}, term.DeviceNames)
        Assert.Equal("Connected to Test,Ethernet on localhost:" & EthernetPort, term.lbStatus.Text)
        Assert.Equal("Sent", Send(term, "VOLT 3"))
        Assert.Equal("3", Send(term, "VOLT?"))
        Send(term, "PDL 1")
        ' PDL raises the Ethernet port's ReadTimeout in the same way it raises the USB Timeout.
        Assert.Equal(3000, DirectCast(term.DeviceList(0).Port, Ethernet).ReadTimeout)
    End Sub

    <Fact>
    Public Sub DoubleClickingACodeSendsItWithTheValuesAskedFor()
        Dim term As Terminal = StartBench()
        term.btnDisplayCommands.PerformClick()

        DoubleClick(term, "*RST")
        ' The line before the reply holds the echoed command.
        Assert.Equal(">>*RST", LastLine(term, 3))
        ' Each Enter answers one ValueEntry, and the value typed replaces the # in the code.
        Answer(Enter("12"))
        DoubleClick(term, "VOLT #")
        Assert.Equal("12", Send(term, "VOLT?"))
        Answer(Enter("12"))
        DoubleClick(term, "CH#:VOLT?")
        Assert.Equal(">>CH12:VOLT?", LastLine(term, 3))

        ' DoubleClick finds the code's row in the grid as it shows now.
        term.cmbCategory.SelectedItem = "Measure"
        Answer(Enter("3"))
        DoubleClick(term, "MEAS:CHAN#?")
        Assert.Equal(">>MEAS:CHAN3?", LastLine(term, 3))

        term.cmbCategory.SelectedItem = "System"
        ' The three actions are queued in one Answer, and the timer gives each open dialog the
        ' next one, so each double-click's prompt gets its own value.
        Answer(Enter("cfg1"), Enter("2026-12-15"), Enter("high"))
        DoubleClick(term, "SAVE ""filename""")
        DoubleClick(term, "DATE ""date""")
        DoubleClick(term, "SENS ""sensitivity""")
        Assert.Equal("cfg1", Send(term, "SAVE?"))
        Assert.Equal("2026-12-15", Send(term, "DATE?"))
        Assert.Equal("high", Send(term, "SENS?"))

        Dim before As String = term.tbConsole.Text
        ' Cancel returns Nothing and an empty entry gives empty text; neither sends anything, so
        ' the console stays unchanged.
        Answer(Enter(Nothing), Enter(""))
        DoubleClick(term, "LCL #")
        DoubleClick(term, "LCL #")
        Assert.Equal(before, term.tbConsole.Text)
    End Sub

    ''' <summary>
    ''' Returns an action that types the board index into ConfigGPIB and presses OK.
    ''' </summary>
    Private Shared Function SetBoard(board As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim gpib As ConfigGPIB = DirectCast(dialog, ConfigGPIB)
                   gpib.tbBoardIndex.Text = board
                   gpib.OK_Button.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub ConfigureConnectionOnAGpibEntryKeepsTheBoardIndexTyped()
        Dim term As Terminal = StartBench()
        Choose(term, "Test,GPIB0 on GPIB 22")

        ' With board 1, GPIBIO.Connect looks up 1:22, which reaches the second instrument.
        Answer(SetBoard("1"))
        term.btnConfigureConnection.PerformClick()
        Assert.Equal("Test,GPIB1", Send(term, "*IDN?"))

        ' A board of "one" is not a number. The second action closes the message box that is
        ' shown, and board stays 1.
        Answer(SetBoard("one"), Sub(message) message.Close())
        term.btnConfigureConnection.PerformClick()
        Assert.Equal(1, DirectCast(term.DeviceList(term.cmbDevice.SelectedIndex).Port, GPIBIO).board)
        Assert.Equal("Test,GPIB1", Send(term, "*IDN?"))
    End Sub
End Class
