Imports System.IO.Ports
Imports CommunicationsLib
Imports CommunicationsLib.PortInterface

Public Class ConfigSerial

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the serial settings of the device's port. OK sets the port to the values shown, Cancel
    ''' leaves it as it was; the same device is returned either way. A device that is not on a serial
    ''' port has no such settings and is returned at once.
    ''' </summary>
    Public Function showConfigDialog(deviceToChange As Device) As Device
        If Not TypeOf deviceToChange.Port Is Serial Then Return deviceToChange
        Dim port As SerialPort = DirectCast(deviceToChange.Port, Serial).SerialPort

        Me.Text = "Configuring " + port.PortName
        tbBaudRate.Text = port.BaudRate.ToString
        cmbParity.SelectedItem = port.Parity.ToString
        tbDataBits.Text = port.DataBits.ToString
        cmbStopBits.SelectedItem = port.StopBits.ToString

        If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' As in ConfigGPIB, text that is not a number keeps the old value and the error is shown.
            Try
                port.BaudRate = CInt(tbBaudRate.Text)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                port.DataBits = CInt(tbDataBits.Text)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            port.Parity = CType([Enum].Parse(GetType(Parity), cmbParity.Text), Parity)
            port.StopBits = CType([Enum].Parse(GetType(StopBits), cmbStopBits.Text), StopBits)
        End If

        Return deviceToChange
    End Function
End Class
