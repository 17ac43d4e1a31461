Imports CommunicationsLib

Public Class ConfigEthernet

    ''' <summary>
    ''' Connects to the instrument at the address and port typed, asks its name, and appends it to
    ''' Terminal.DeviceList and Terminal.DeviceNames at the same index. A port that is not a number,
    ''' or where nothing listens, adds nothing and closes the dialog as cancelled.
    ''' </summary>
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Try
            Dim device As New EthernetDevice(tbAddress.Text, CInt(tbPort.Text))
            device.Port.Open = True
            device.Initialize()
            If Not String.IsNullOrEmpty(device.Name) Then
                Terminal.DeviceNames.Add(device.Name & " on " & device.Port.Address)
            Else
                Terminal.DeviceNames.Add("Unknown device  " & device.Port.Address)
            End If
            Terminal.DeviceList.Add(device)
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
