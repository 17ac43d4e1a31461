Imports XNTerminal

''' <summary>The start, the command list and the console (issue 2).</summary>
Public Class TerminalTests
    Inherits TerminalTest

    <Fact>
    Public Sub StartWritesTheCommandListAndLoadsEveryCategoryButFuncsWithoutQMark()
        ' Deleting the saved list means the terminal has to write a new one when it starts; the
        ' grid is then expected to hold these five codes.
        IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Cybevel\Terminal\CommandList.xlsx")
        Dim term As Terminal = StartTerminal()

        Assert.Equal("Cybevel Terminal", term.Text)
        ' The window icon is expected to be 16 pixels wide.
        Assert.Equal(16, term.Icon.Width)
        ' Only three categories are expected: the FuncsWithoutQMark sheet is left out of the list.
        Assert.Equal({"Source", "Measure", "System"}, term.cmbCategory.Items.Cast(Of String)())
        Assert.Equal({"*IDN?", "*RST", "VOLT #", "VOLT?", "CH#:VOLT?"}, Codes(term))
    End Sub

    <Fact>
    Public Sub AnUnreadableCommandListIsShownAndTheConsoleStillStarts()
        Dim list As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Cybevel\Terminal\CommandList.xlsx"
        ' An empty file with the .xlsx name cannot be read as a workbook, so loading the list
        ' fails.
        IO.File.WriteAllText(list, "")
        Try
            Dim shown As Form = Nothing
            ' The handler keeps the message form that appears and closes it, so the start goes on
            ' without a click.
            Answer(Sub(message)
                       shown = message
                       message.Close()
                   End Sub)
            ' This takes the project's default Terminal form instead of calling StartTerminal.
            Dim term As Terminal = XNTerminal.My.MyProject.Forms.Terminal
            term.Show()

            Assert.NotNull(shown)
            Assert.True(term.Visible)
            Assert.Empty(term.cmbCategory.Items)
        Finally
            ' Removing the empty file lets later tests start with a freshly written list.
            IO.File.Delete(list)
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingACategoryFillsTheGridWithItsCodesAndDescriptions()
        Dim term As Terminal = StartTerminal()
        term.cmbCategory.SelectedItem = "Measure"

        Assert.Equal({"MEAS:CHAN#?", "READ:RL?", "PDL", "PER", "LCL?"}, Codes(term))
        ' Item(1, 1) is column 1 of row 1, so this is the description for READ:RL?.
        Assert.Equal("Read the return loss", term.dgvCommands.Item(1, 1).Value)
    End Sub

    <Fact>
    Public Sub CommandListButtonShowsAndHidesTheList()
        Dim term As Terminal = StartTerminal()
        ' The list starts hidden.
        Assert.False(term.dgvCommands.Visible)

        ' Each click flips both controls' visibility and switches the arrows on the button text.
        term.btnDisplayCommands.PerformClick()
        Assert.True(term.cmbCategory.Visible AndAlso term.dgvCommands.Visible)
        Assert.Equal("Command List<<", term.btnDisplayCommands.Text)

        term.btnDisplayCommands.PerformClick()
        Assert.False(term.cmbCategory.Visible OrElse term.dgvCommands.Visible)
        Assert.Equal("Command List>>", term.btnDisplayCommands.Text)
    End Sub

    <Fact>
    Public Sub ClearLeavesOnlyThePrompt()
        Dim term As Terminal = StartTerminal()
        Send(term, "VOLT?")
        term.btnClear.PerformClick()
        ' Clear removes both the sent command and its result, leaving only the prompt.
        Assert.Equal(">>", term.tbConsole.Text)
    End Sub

    <Fact>
    Public Sub ACommandOnTheFuncsWithoutQMarkSheetWaitsForAReply()
        ' Send returns the status text shown for the command.
        Dim term As Terminal = StartBench()
        Assert.Equal("Sent", Send(term, "*RST"))
        ' MEAS is listed there, so its reply is read; the stand-in gives none.
        Assert.Equal("Failed", Send(term, "MEAS"))
        ' Ethernet and USB get a line feed after the command; it is still found on the sheet.
        Choose(term, "Test,USB on USB ")
        Assert.Equal("Failed", Send(term, "MEAS"))
    End Sub
End Class
