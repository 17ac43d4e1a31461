Imports XNTerminal

''' <summary>The start, the command list and the console (issue 2).</summary>
Public Class TerminalTests
    Inherits TerminalTest

    <Fact>
    Public Sub StartWritesTheCommandListAndLoadsEveryCategoryButFuncsWithoutQMark()
        IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Cybevel\Terminal\CommandList.xlsx")
        Dim term As Terminal = StartTerminal()

        Assert.Equal("Cybevel Terminal", term.Text)
        Assert.Equal(16, term.Icon.Width)
        Assert.Equal({"Source", "Measure", "System"}, term.cmbCategory.Items.Cast(Of String)())
        Assert.Equal({"*IDN?", "*RST", "VOLT #", "VOLT?", "CH#:VOLT?"}, Codes(term))
    End Sub

    <Fact>
    Public Sub ChoosingACategoryFillsTheGridWithItsCodesAndDescriptions()
        Dim term As Terminal = StartTerminal()
        term.cmbCategory.SelectedItem = "Measure"

        Assert.Equal({"MEAS:CHAN#?", "READ:RL?", "PDL", "PER", "LCL?"}, Codes(term))
        Assert.Equal("Read the return loss", term.dgvCommands.Item(1, 1).Value)
    End Sub

    <Fact>
    Public Sub CommandListButtonShowsAndHidesTheList()
        Dim term As Terminal = StartTerminal()
        Assert.False(term.dgvCommands.Visible)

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
        Assert.Equal(">>", term.tbConsole.Text)
    End Sub

    <Fact>
    Public Sub ACommandOnTheFuncsWithoutQMarkSheetWaitsForAReply()
        Dim term As Terminal = StartBench()
        Assert.Equal("Sent", Send(term, "*RST"))
        ' MEAS is listed there, so its reply is read; the stand-in gives none.
        Assert.Equal("Failed", Send(term, "MEAS"))
    End Sub
End Class
