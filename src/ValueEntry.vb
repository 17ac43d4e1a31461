''' <summary>
''' A modal prompt for one value: getUserInput puts the prompt on the label, shows the dialog, and
''' returns the box's text only when OK closed it.
''' </summary>
Public Class ValueEntry

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the prompt and returns the text typed, or Nothing on Cancel.
    ''' </summary>
    Public Function getUserInput(prompt As String) As String
        lblPrompt.Text = prompt
        If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return tbValue.Text
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The box keeps its text between prompts on one instance, and this empties it.
    ''' </summary>
    Public Sub clearValues()
        tbValue.Text = ""
    End Sub
End Class
