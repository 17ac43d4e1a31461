' Implements a form that acts as a text console for instrument commands, sent to serial, GPIB, USB
' or Ethernet devices through CommunicationsLib ports. On load it reads a spreadsheet whose sheets
' list commands by category, plus one sheet of commands that return data without a question mark.
' detectDevices scans every bus, builds DeviceList and DeviceNames in parallel, and connect opens
' the chosen device's port. Typed or double-clicked commands go through sendCommand, which queries
' or writes and appends the reply and a fresh ">>" prompt. DeviceList and DeviceNames must stay
' index-aligned with cmbDevice, because selections are mapped back by index.
Imports CommunicationsLib
Imports ExcelLib
Imports System.IO.Ports
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Linq
Imports CommunicationsLib.PortInterface


Public Class Terminal

    ''' <summary>
    ''' Form widths with the command side panel shown and hidden; toggleControls applies them.
    ''' </summary>
    Const ExpandedWidth As Integer = 783
    Const CollapsedWidth As Integer = 509

    ''' <summary>
    ''' Whether the command side panel is shown; it starts as None and each click on
    ''' btnDisplayCommands advances it.
    ''' </summary>
    Private sideState As State

    ''' <summary>
    ''' Commands is 0 and None is 1, so adding one to None gives 2, which btnDisplayCommands_Click
    ''' wraps back to Commands.
    ''' </summary>
    Public Enum State
        Commands
        None
    End Enum
    Private Shared ReadOnly lLogger As log4net.ILog = log4net.LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Parallel to _deviceNames: entry i of each describes the same device and matches entry i of
    ''' cmbDevice.
    ''' </summary>
    Private _devices As New List(Of Device)
    Public Property DeviceList() As List(Of Device)
        Get
            Return _devices
        End Get
        Set(ByVal value As List(Of Device))
            _devices = value
        End Set
    End Property

    ''' <summary>
    ''' Target of sendCommand and connect; set by detectDevices, configConnection or
    ''' btnAddEth_Click.
    ''' </summary>
    Private activeDevice As Device = Nothing

    Private _deviceNames As New List(Of String)
    Public Property DeviceNames() As List(Of String)
        Get
            Return _deviceNames
        End Get
        Set(ByVal value As List(Of String))
            _deviceNames = value
        End Set
    End Property

    ''' <summary>
    ''' Set per command in sendCommand; decides between Query and Write and how an empty reply is
    ''' reported.
    ''' </summary>
    Private _responseExpected As Boolean = False
    ''' <summary>
    ''' Commands that expect a reply even without a "?"; compared in sendCommand against the command
    ''' with its prompt and trailing line feed removed.
    ''' </summary>
    Private _funcsWithoutQMark As New List(Of String)
    ''' <summary>
    ''' Command history for the Up and Down keys; AddLastCommand keeps a bare "&gt;&gt;" as its last
    ''' entry.
    ''' </summary>
    Private _lastCmnds As New List(Of String)
    ''' <summary>
    ''' How far back in _lastCmnds the Up and Down keys have moved; 0 means the bare "&gt;&gt;"
    ''' prompt at the end.
    ''' </summary>
    Private _lastCmndIndex As Integer
	Private commandList As Excel

    Private Sub Terminal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.console
        sideState = State.None '+1 on click
        ' sideState starts as None, so the form opens collapsed and the first click on
        ' btnDisplayCommands expands it.
        toggleControls()

        Try
            ' If the workbook cannot be opened, commandList stays Nothing and the category list
            ' and command grid stay empty.
            commandList = New Excel(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Cybevel\Terminal\" + "CommandList.xlsx", 1)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If commandList IsNot Nothing Then
            Dim sheetList As New List(Of String)(commandList.getSheetNames())
            ' Removed so this lookup sheet is not offered as a command category.
            sheetList.Remove("FuncsWithoutQMark")
            ' Changes commandList.sheetIndex; populateCategoryDgv(1) below resets it to the first
            ' sheet.
            FillFuncsWithoutQMark()

            cmbCategory.DataSource = sheetList

            populateCategoryDgv(1)
        End If
        ' Seeds the history so it holds only the ">>" prompt before any command is sent.
        AddLastCommand("")
    End Sub

    ''' <summary>
    ''' Appends cmd, then rebuilds the list without empty or bare "&gt;&gt;" entries and with one
    ''' "&gt;&gt;" at the end. Example: history "a", "&gt;&gt;" plus "b" becomes "a", "b",
    ''' "&gt;&gt;". Repeated real commands are kept.
    ''' </summary>
    Private Sub AddLastCommand(ByVal cmd As String)
        _lastCmnds.Add(cmd)
        ' Filtering is done on a copy because removing from _lastCmnds while the loop enumerates
        ' it would throw.
        Dim tempCommandList = _lastCmnds.ToList() 'duplicate
        For Each command As String In _lastCmnds  'remove empty commands and starting commands
            If command = String.Empty OrElse command = ">>" Then
                tempCommandList.Remove(command)
            End If
        Next
        tempCommandList.Add(">>") 'add default command
        _lastCmnds = tempCommandList
    End Sub

    ''' <summary>
    ''' Reads column 1 of the FuncsWithoutQMark sheet from row 2 down until a cell reads
    ''' "ENDOFSHEET". Unlike populateCategoryDgv, blank cells are added too.
    ''' </summary>
    Private Sub FillFuncsWithoutQMark()
        Dim cmd As String = ""
        ' getSheetIndex's result is offset by one before use as sheetIndex, the same way
        ' cmbCategory_SelectedIndexChanged does it.
        Dim fwoqmIndex As Integer = commandList.getSheetIndex("FuncsWithoutQMark") + 1
        commandList.sheetIndex = fwoqmIndex

        Dim i As Integer = 2 'starting cell

        While cmd <> "ENDOFSHEET"
            cmd = commandList.getCellValue(i, 1)
            If cmd <> "ENDOFSHEET" Then
                _funcsWithoutQMark.Add(cmd)
                i += 1
            End If
        End While

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Resets the console to a bare prompt; the history is kept.
        tbConsole.Text = ">>"
    End Sub

    Private Sub tbConsole_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbConsole.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Stops the Enter key from inserting a line break, so the command stays the last line
            ' that sendCommand reads.
            e.SuppressKeyPress = True

            ' A new command starts history browsing again from the newest entry.
            _lastCmndIndex = 0
            sendCommand()
            tbConsole.ScrollToCaret()
        End If

        ' History entries keep their ">>" prefix because sendCommand stores the whole last line.
        ' Up moves one step older, capped at the oldest entry. Example: with "a", "b", ">>" the
        ' first Up gives index 3-1-1 = 1, "b"; the next gives "a"; further presses stay on "a".
        If e.KeyCode = Keys.Up Then
            e.SuppressKeyPress = True
            If _lastCmnds.Count > 0 Then
                If _lastCmndIndex < _lastCmnds.Count - 1 Then
                    _lastCmndIndex += 1
                End If

                ' A console holding only the prompt is emptied, so the stored ">>" entry replaces
                ' it rather than doubling it.
                If tbConsole.Text = ">>" Then
                    tbConsole.Text = ""
                Else
                    If tbConsole.Text.Contains(Chr(10)) Then
                        ' Keeps everything up to and including the last line feed and drops the
                        ' current input line, so the recalled entry replaces it.
                        tbConsole.Text = tbConsole.Text.Remove(tbConsole.Text.LastIndexOf(Chr(10))) & Chr(10)
                    End If

                End If

                tbConsole.Text += _lastCmnds(_lastCmnds.Count - _lastCmndIndex - 1)
                tbConsole.SelectionStart = tbConsole.Text.Length

                Return
            End If

        ElseIf e.KeyCode = Keys.Down Then
            e.SuppressKeyPress = True
            If _lastCmnds.Count > 0 Then
                If _lastCmndIndex > 0 Then
                    _lastCmndIndex -= 1
                End If

                If tbConsole.Text = ">>" Then
                    tbConsole.Text = ""
                Else
                    If tbConsole.Text.Contains(Chr(10)) Then
                        tbConsole.Text = tbConsole.Text.Remove(tbConsole.Text.LastIndexOf(Chr(10))) & Chr(10)
                    End If
                End If

                tbConsole.AppendText(_lastCmnds(_lastCmnds.Count - _lastCmndIndex - 1))
                tbConsole.SelectionStart = tbConsole.Text.Length
            End If
            e.Handled = True
            Return

        End If

    End Sub

    Private Sub btnDisplayCommands_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayCommands.Click
        ' Cycles None to Commands and back: None+1 is 2, which is past None and wraps to Commands.
        sideState += 1
        If sideState > State.None Then
            sideState = State.Commands
        End If

        toggleControls()
    End Sub

    ''' <summary>
    ''' Shows or hides the category controls and resizes the form to match sideState.
    ''' </summary>
    Private Sub toggleControls()
        If sideState = State.Commands Then

            lblCategory.Visible = True
            cmbCategory.Visible = True
            dgvCommands.Visible = True

            Me.Size = New Size(ExpandedWidth, Me.Height)
            btnDisplayCommands.Text = "Command List<<"

            Return
        End If

        If sideState = State.None Then

            lblCategory.Visible = False
            cmbCategory.Visible = False
            dgvCommands.Visible = False

            Me.Size = New Size(CollapsedWidth, Me.Height)
            btnDisplayCommands.Text = "Command List>>"

            Return
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid from column 1 (command) and column 2 (description) of the given sheet,
    ''' starting at row 1 and stopping at "ENDOFSHEET". Blank command cells are skipped, but
    ''' rowIndex still advances.
    ''' </summary>
    Private Sub populateCategoryDgv(ByVal sheetIndex As Short)

        Dim tempCommand As String = ""

        Dim rowIndex As Integer = 1

        dgvCommands.Rows.Clear()
        dgvCommands.Refresh()

        ' Shared with FillFuncsWithoutQMark, so the active sheet is whichever method ran last.
        commandList.sheetIndex = sheetIndex

        While tempCommand <> "ENDOFSHEET"
            tempCommand = commandList.getCellValue(rowIndex, 1)
            If tempCommand <> "" AndAlso tempCommand <> "ENDOFSHEET" Then
                Dim newIndex As Integer = dgvCommands.Rows.Add()
                dgvCommands.Item(0, newIndex).Value = tempCommand 'code cell
                dgvCommands.Item(1, newIndex).Value = commandList.getCellValue(rowIndex, 2) 'description cell
            End If
            rowIndex += 1
        End While
    End Sub

    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged
        ' The selected category name is mapped to a sheet index and offset by one, as in
        ' FillFuncsWithoutQMark.
        populateCategoryDgv(CShort(commandList.getSheetIndex(cmbCategory.SelectedValue.ToString) + 1))
    End Sub

    Private Sub dgvCommands_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCommands.CellDoubleClick
        ' RowIndex -1 is the header row; only the command column reacts to a double click.
        If e.ColumnIndex = 0 AndAlso e.RowIndex > -1 Then 'code column selected
            ' TrimEnd with an empty character array trims trailing white space.
            Dim formattedCmnd As String = dgvCommands.Item(e.ColumnIndex, e.RowIndex).Value.ToString.TrimEnd(New Char() {})

            Dim lastChar As Char = formattedCmnd.ToCharArray()(formattedCmnd.Length - 1)
            ' Commands ending in "?" with no "#" go straight to the Else branch and are sent
            ' unchanged. A command ending in other punctuation and holding neither "#" nor
            ' filename/date/sensitivity matches neither inner branch, so nothing is sent.
            If (Char.IsPunctuation(lastChar) AndAlso lastChar <> "?"c) OrElse (lastChar = "?"c AndAlso formattedCmnd.Contains("#")) Then 'command ends with a punctuation other than ? or contains #
                If formattedCmnd.Contains("#") Then 'find code that has # for variable entry
                    Dim newCmnd As String = replaceOctothorpesWithUserInput(formattedCmnd)
                    ' In VB, comparing a string with Nothing using <> treats Nothing as empty, so
                    ' both Nothing and "" count as cancelled.
                    If newCmnd <> Nothing Then
                        tbConsole.AppendText(newCmnd)
                        sendCommand()
                        tbConsole.Focus()
                    Else Return
                    End If
                ElseIf formattedCmnd.Contains("filename") OrElse formattedCmnd.Contains("date") OrElse formattedCmnd.Contains("sensitivity") Then
                    Dim newCmnd As String = replaceOctothorpesWithUserInput(formattedCmnd)
                    If newCmnd <> Nothing Then
                        tbConsole.AppendText(newCmnd)
                        sendCommand()
                        tbConsole.Focus()
                    Else Return
                    End If

                End If

            Else
                ' The command is appended after the current prompt, so sendCommand sees it as the
                ' last console line.
                tbConsole.AppendText(formattedCmnd)
                sendCommand()
                tbConsole.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills placeholders by asking the user through ValueEntry. Keyword commands (filename, date,
    ''' sensitivity) are handled by one helper and returned at once. Otherwise each "#?" is filled
    ''' in one prompt, and each remaining "#" is filled one at a time by recursion. Example: "A #,#"
    ''' prompts with "A ", input 5 gives "A 5,#", then prompts with "A 5,", and input 7 gives "A
    ''' 5,7". Returns Nothing on the first empty entry.
    ''' </summary>
    Private Function replaceOctothorpesWithUserInput(ByVal toReplace As String) As String
        If toReplace.Contains("filename") Then
            Return InputFileName(toReplace)
        ElseIf toReplace.Contains("date") Then
            Return InputDate(toReplace)
        ElseIf toReplace.Contains("sensitivity") Then
            Return InputSensitivity(toReplace)
        End If

        If toReplace.Contains("#?") Then 'lambda prompt, where only 1 value per prompt
            toReplace = InputVariable(toReplace)
        End If
        ' Stops recursion when no "#" is left, and passes on Nothing from a cancelled
        ' InputVariable.
        If toReplace Is Nothing OrElse Not (toReplace.Contains("#")) Then Return toReplace
		Dim firstOctPos As Integer = toReplace.IndexOf("#")
		Dim charArray As Char()

		' The prompt is the command text before the first "#".
		Dim userInput As Char() = ValueEntry.getUserInput(toReplace.Substring(0, firstOctPos))

		If New String(userInput) <> "" Then 'only if success, replace octothorpe
			'the user input takes the place of the octothorpe, and the rest of the command follows it
			charArray = (toReplace.Substring(0, firstOctPos) & New String(userInput) & toReplace.Substring(firstOctPos + 1)).ToCharArray
		Else
			Return Nothing
		End If

		' Clears the entered values before the next prompt.
		ValueEntry.clearValues()
		Return replaceOctothorpesWithUserInput(New String(charArray))

	End Function

	Private Function InputFileName(ByVal toReplace As String) As String
		' The prompt is the whole command. Every occurrence of the word filename is replaced, with
		' or without quotes.
		Dim userinput As String = ValueEntry.getUserInput(toReplace)

		If userinput <> Nothing Then
			toReplace = toReplace.Replace("filename", userinput)
			ValueEntry.clearValues()
			Return toReplace
		Else
			Return Nothing
		End If

	End Function

	Private Function InputSensitivity(ByVal toReplace As String) As String
		Dim tempCommand As String = toReplace
		' The quoted placeholder is removed from the prompt text only; toReplace keeps it until
		' the swap below.
		tempCommand = tempCommand.Replace("""sensitivity""", "")
		Dim userinput As String = ValueEntry.getUserInput(tempCommand)

		If userinput <> Nothing Then
			' The value is put back inside quotes. sendCommand sends the quotes but removes them
			' from the console display afterwards.
			toReplace = toReplace.Replace("""sensitivity""", """" & userinput & """")
			ValueEntry.clearValues()
			Return toReplace
		Else
			Return Nothing
		End If

	End Function

	Private Function InputDate(ByVal toReplace As String) As String
		Dim userinput As String = ValueEntry.getUserInput(toReplace)

		If userinput <> Nothing Then
			' Only the quoted form "date" is replaced, and the quotes are replaced with it, so the
			' value is sent without quotes.
			toReplace = toReplace.Replace("""date""", userinput)
			ValueEntry.clearValues()
			Return toReplace
		Else
			Return Nothing
		End If

	End Function

	Private Function InputVariable(ByVal toReplace As String) As String
		Dim tempCommand As String = toReplace
		' The prompt shows the command with every "#" and "?" removed.
		tempCommand = tempCommand.Replace("#", "")
		tempCommand = tempCommand.Replace("?", "")
		Dim userinput As String = ValueEntry.getUserInput(tempCommand)

		If userinput <> Nothing Then
			' Every "#?" gets the same single value, and the "?" is kept so sendCommand still
			' treats the command as a query.
			toReplace = toReplace.Replace("#?", userinput & "?")
			ValueEntry.clearValues()
			Return toReplace
		Else
			Return Nothing
		End If

	End Function

	''' <summary>
	''' Closes the port before changing its timeout and reopens it afterwards. Ports that are
	''' neither USB nor Ethernet are just closed and reopened.
	''' </summary>
	Private Sub ChangeTimeout(ByVal device As Device, ByVal timeout As Integer)
		device.Port.Open = False
		If TypeOf device.Port Is USB Then
			DirectCast(device.Port, USB).Timeout = timeout
		ElseIf TypeOf device.Port Is Ethernet Then
			DirectCast(device.Port, Ethernet).ReadTimeout = timeout
		End If
		device.Port.Open = True
	End Sub

	Private Sub sendCommand()
		Dim response As String = ""
		' The command is always the last console line, prompt included; a bare ">>" sends nothing.
		Dim formattedCmnd As String = tbConsole.Lines(tbConsole.Lines.Length - 1)

		If formattedCmnd <> ">>" Then
			tbConsole.ReadOnly = True
			' Stored with its ">>" prefix, which the Up and Down handlers depend on.
			AddLastCommand(formattedCmnd)
			If TypeOf activeDevice Is EthernetDevice Or TypeOf activeDevice Is USBDevice Then
				' USB and Ethernet devices get a line feed terminator; serial and GPIB commands
				' are sent without one.
				formattedCmnd += vbLf
			End If

			Try

				' Removes every ">" in the line, not only the prompt characters.
				formattedCmnd = Replace(formattedCmnd, ">", "") 'remove prompt
				If formattedCmnd.Contains("?") OrElse _funcsWithoutQMark.Contains(formattedCmnd.TrimEnd(CChar(vbLf))) Then
					_responseExpected = True
				Else
					_responseExpected = False
				End If

				' Long-running reads get 13000 ms and PDL/PER commands 3000 ms. Only the READ:RL?
				' case is set back (to 1000 ms) after the exchange; the others keep their longer
				' timeout.
				If formattedCmnd.ToUpper.Contains("READ:RL?") Then
					ChangeTimeout(activeDevice, 13000)
				ElseIf formattedCmnd.ToUpper.Contains("PDL") Then
					ChangeTimeout(activeDevice, 3000)
				ElseIf formattedCmnd.ToUpper.Contains("PER") Then
					ChangeTimeout(activeDevice, 3000)
				End If

				If _responseExpected Then
					response = activeDevice.Port.Query(formattedCmnd)
				Else
					activeDevice.Port.Write(formattedCmnd)
                    response = ""
                End If

                If formattedCmnd.ToUpper.Contains("READ:RL?") Then
					ChangeTimeout(activeDevice, 1000)
				End If

				' An expected reply that comes back empty is shown as "Failed", and a write with
				' no reply as "Sent". A non-empty reply to an LCL command is shown as "local" if
				' it contains "1", otherwise "remote".
				If _responseExpected AndAlso String.IsNullOrEmpty(response) Then
					_responseExpected = False
					response = "Failed"
				ElseIf Not _responseExpected AndAlso String.IsNullOrEmpty(response) Then
					response = "Sent"
				ElseIf formattedCmnd.ToUpper.Contains("LCL") Then
					If response.Contains("1") Then
						response = "local"
					Else
						response = "remote"
					End If
				End If


			Catch ex As Exception
				' Any port error ends the exchange; its message is shown in the console in place
				' of a reply.
				response = "Communications error: " & ex.Message
				lLogger.Info(formattedCmnd & " was not sent to device or no response was received")
			End Try
			' The console is read-only during the exchange and is unlocked here on success or
			' error.
			tbConsole.ReadOnly = False

			tbConsole.Text = tbConsole.Text & vbCrLf & response & vbCrLf & ">>"
			' Strips every double quote from the whole console text, not only from the new reply.
			tbConsole.Text = tbConsole.Text.Replace("""", "")
			tbConsole.Focus()
			tbConsole.SelectionStart = tbConsole.Text.Length
			tbConsole.ScrollToCaret()

		End If
	End Sub

	Private Sub btnSendCommand_Click(sender As System.Object, e As System.EventArgs)
		sendCommand()
	End Sub

    ''' <summary>
    ''' Releases all known devices, then scans serial, GPIB and USB in that order, each in its own
    ''' Try so one failing bus does not stop the others. Afterwards it selects and connects the
    ''' first device whose name lacks "unknown".
    ''' </summary>
    Private Sub detectDevices()
        Me.Cursor = Cursors.WaitCursor
        Dim selectedIndex As Integer = -1

        For Each device As Device In DeviceList
            device.Release()
        Next
        DeviceList.Clear()
        DeviceNames.Clear()

        Try
            Dim serNames As String() = SerialPort.GetPortNames()
            If serNames Is Nothing Then
                'do nothing
            Else
                For i As Integer = 0 To serNames.Length - 1
                    ' Every serial port is probed at 9600 baud, 8 data bits, no parity, one stop
                    ' bit. Ports that give no name are still listed as "Unknown device" so
                    ' configConnection can offer the serial setup dialog for them.
                    Dim ser As New COMDevice(serNames(i), 9600, "None", 8, "One")
                    ser.Initialize()
                    If Not String.IsNullOrEmpty(ser.Name) Then
                        DeviceNames.Add(ser.Name & " on " & ser.Port.Address)
                        DeviceList.Add(ser)
                    Else
                        DeviceNames.Add("Unknown device  " & ser.Port.Address)
                        DeviceList.Add(ser)
                    End If
                Next
            End If
        Catch ex As Exception
            lLogger.Info("error adding COM (serial) device")
        End Try

        Try
            Dim gpib As New GPIBIO
            Dim deviceArr As String() = Nothing

            If gpib Is Nothing Then
                'do nothing
            Else : deviceArr = gpib.GetAllAddresses()
            End If

            If deviceArr Is Nothing Then
                'do nothing
            Else
                For i As Integer = 0 To deviceArr.Length - 1
                    Dim newDevice As New GPIBDevice(deviceArr(i))
                    newDevice.Initialize()
                    ' Unnamed GPIB devices are released and left out, keeping DeviceList and
                    ' DeviceNames aligned.
                    If Not String.IsNullOrEmpty(newDevice.Name) Then
                        DeviceNames.Add(newDevice.Name & " on GPIB " & newDevice.Port.Address)
                        DeviceList.Add(newDevice)
                    Else
                        newDevice.Release()
                        newDevice = Nothing
                    End If
                Next
            End If
        Catch ex As Exception
            lLogger.Info("error adding GPIB device")
        End Try

        Try
            Dim usb As New USB
            Dim deviceArr As String() = Nothing
            Dim isInList As Boolean = False

            If usb Is Nothing Then
                'do nothing
            Else : deviceArr = usb.GetAllAddresses()
            End If

            If deviceArr Is Nothing Then
                'do nothing
            Else
                For i As Integer = 0 To deviceArr.Length - 1
                    Dim newDevice As New USBDevice(deviceArr(i))
                    isInList = False

                    ' A USB address already listed from an earlier scan is skipped; the new object
                    ' is still initialized and then released.
                    For Each device As Device In DeviceList 'don't add if already in list
                        If device.Port.Address = newDevice.Port.Address Then
                            isInList = True
                            Exit For
                        End If
                    Next
                    newDevice.Initialize()

                    If Not String.IsNullOrEmpty(newDevice.Name) And Not (isInList) Then
                        DeviceNames.Add(newDevice.Name & " on USB ")
                        DeviceList.Add(newDevice)
                    Else
                        newDevice.Release()
                        newDevice = Nothing
                    End If
                Next
            End If
        Catch ex As Exception
            lLogger.Info("error adding USB device")
        End Try

        ' Clearing DataSource first makes the combo box rebind, because the same list object is
        ' assigned again.
        cmbDevice.DataSource = Nothing
        cmbDevice.DataSource = DeviceNames

        If DeviceNames.Count > 0 Then
            ' Picks the first name without "unknown"; if every device is unknown, selectedIndex
            ' stays -1 and "No devices found" is shown.
            selectedIndex = DeviceNames.FindIndex(Function(s As String)
                                                      Return Not (s.ToLower.Contains("unknown"))
                                                  End Function)
        End If

        If selectedIndex > -1 Then
            cmbDevice.SelectedIndex = selectedIndex
            cmbDevice.Refresh()
            activeDevice = DeviceList(selectedIndex)
            connect()
            If activeDevice.Port.Open Then
                lbStatus.ForeColor = Color.Green
                lbStatus.Text = "Connected to " & DeviceList(selectedIndex).Name
            End If
        Else
            lbStatus.ForeColor = Color.Red
            lbStatus.Text = "No devices found"
        End If

        ' Overwrites the ">>" and line feed that connect left, so the console starts with a bare
        ' prompt.
        tbConsole.Text = ">>"
        tbConsole.Focus()
        tbConsole.SelectionStart = tbConsole.Text.Length
        tbConsole.ScrollToCaret()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnDetectDevices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetectDevices.Click
        detectDevices()
    End Sub

    ''' <summary>
    ''' Needs a selected cmbDevice item. Unknown serial entries are not opened. USB ports are opened
    ''' only when closed, and the other types always set Open. The console is reset either way.
    ''' </summary>
    Private Sub connect()
        If cmbDevice.SelectedItem.ToString.ToLower.Contains("unknown") Then
            lbStatus.ForeColor = Color.Red
            lbStatus.Text = "Error opening connection"

        Else
            If TypeOf activeDevice Is GPIBDevice Then
                Try
                    activeDevice.Port.Open = True
                Catch ex As Exception
                    lbStatus.ForeColor = Color.Red
                    lbStatus.Text = "Error opening connection"
                End Try

            ElseIf TypeOf activeDevice Is COMDevice Then
                Try
                    activeDevice.Port.Open = True
                Catch ex As Exception
                    lbStatus.ForeColor = Color.Red
                    lbStatus.Text = "Error opening connection"
                End Try

            ElseIf TypeOf activeDevice Is USBDevice Then
                Try
                    If Not activeDevice.Port.Open Then
                        activeDevice.Port.Open = True
                    End If
                Catch ex As Exception
                    lbStatus.ForeColor = Color.Red
                    lbStatus.Text = "Error opening connection"
                End Try

            ElseIf TypeOf activeDevice Is EthernetDevice Then
                Try
                    activeDevice.Port.Open = True
                Catch ex As Exception
                    lbStatus.ForeColor = Color.Red
                    lbStatus.Text = "Error opening connection"
                End Try

            End If

            If activeDevice.Port.Open = True Then
                lbStatus.ForeColor = Color.Green
                ' The status text uses the combo box entry, so it also names the bus and address.
                lbStatus.Text = "Connected to " + cmbDevice.Items(cmbDevice.SelectedIndex)
            End If
        End If

        btnConfigureConnection.Enabled = True
        tbConsole.Text = ">>" & Chr(10)
        tbConsole.Focus()
        tbConsole.SelectionStart = tbConsole.Text.Length
        tbConsole.ScrollToCaret()
    End Sub

    Private Sub btnConfigureConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigureConnection.Click
        If cmbDevice.SelectedIndex > -1 AndAlso TypeOf DeviceList(cmbDevice.SelectedIndex) Is GPIBDevice Then
            ' Runs before configConnection so that its connect() uses the updated settings.
            ConfigGPIB.showConfigDialog(DeviceList(cmbDevice.SelectedIndex).Port) 'board index is used when connect() opens the port again
        End If
        configConnection()
    End Sub
    ''' <summary>
    ''' Closes the previous device's port, then switches activeDevice to the selected entry. An
    ''' unknown serial entry is first passed through the serial setup dialog, and its name is
    ''' refreshed in DeviceNames. The selection is restored after rebinding, because resetting
    ''' DataSource loses it.
    ''' </summary>
    Private Sub configConnection()
        Dim selectedIndex As Integer = cmbDevice.SelectedIndex
        If selectedIndex > -1 Then
            If activeDevice IsNot Nothing Then
                activeDevice.Port.Open = False 'close connection on previous active device
            End If
            activeDevice = DeviceList(selectedIndex)

            If cmbDevice.SelectedItem.ToString.ToLower.Contains("unknown") Then
                ' activeDevice becomes the object the dialog returns; DeviceList keeps its earlier
                ' entry at this index.
                activeDevice = ConfigSerial.showConfigDialog(activeDevice)
                activeDevice.Initialize()

                If Not String.IsNullOrEmpty(activeDevice.Name) Then
                    DeviceNames(cmbDevice.SelectedIndex) = activeDevice.Name & " on " & activeDevice.Port.Address
                End If
                cmbDevice.DataSource = Nothing
                cmbDevice.DataSource = DeviceNames
                cmbDevice.SelectedIndex = selectedIndex
                cmbDevice.Refresh()
            End If
            connect()
        End If
    End Sub

    Private Sub cmbDevice_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDevice.SelectionChangeCommitted
        configConnection()
    End Sub

	Private Sub btnAddEth_Click(sender As System.Object, e As System.EventArgs) Handles btnAddEth.Click
		Dim result As DialogResult = ConfigEthernet.ShowDialog()
		If result = System.Windows.Forms.DialogResult.OK Then
			' Uses the last entries of DeviceList and DeviceNames as the new Ethernet device, so
			' both lists must have grown by one during the dialog for the selection to match.
			activeDevice = DeviceList.Last
			cmbDevice.DataSource = Nothing
			cmbDevice.DataSource = DeviceNames
			cmbDevice.SelectedIndex = DeviceNames.Count - 1
			cmbDevice.Refresh()
            connect()
        End If
	End Sub

End Class
