' Edits a GPIB device's board index in a modal dialog. showConfigDialog stores the device, then
' ShowDialog raises Load, which fills the text box and title from it. OK or Cancel sets
' DialogResult to end the dialog, and only OK parses the text back into board.
Imports CommunicationsLib

Public Class ConfigGPIB

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Load reads this field, so the form must be opened through showConfigDialog; otherwise it is
    ''' Nothing when Load runs.
    ''' </summary>
    Private tempModifiedDevice As GPIBIO = Nothing

    Public Function showConfigDialog(deviceToChange As Object) As GPIBIO


        tempModifiedDevice = CType(deviceToChange, GPIBIO)


        'Dialog
        If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Try


                ' CInt throws on empty, non-numeric or out-of-range text; the old board index is
                ' then kept and the error shown.
                tempModifiedDevice.board = CInt(tbBoardIndex.Text)
            Catch ex As Exception
                MsgBox(ex.Message)

            End Try

            Return tempModifiedDevice


        Else
            ' On Cancel or close, the device comes back without its board being changed.
            Return CType(deviceToChange, GPIBIO)

        End If


    End Function

    Private Sub ConfigGPIB_Load(sender As Object, e As EventArgs) Handles Me.Load

        tbBoardIndex.Text = tempModifiedDevice.board.ToString


        Me.Text = "Configuring GPIB " + tempModifiedDevice.Address
    End Sub
End Class
