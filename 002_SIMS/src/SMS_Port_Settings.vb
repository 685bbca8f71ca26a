''' <summary>
''' The SMS settings: the serial port of the GSM modem (DBmodule.SMSPort, for this session; a port
''' name or a device path can be typed) and whether SMS messaging is enabled (settings id 61).
''' </summary>
Public Class SMS_Port_Settings

    Sub SMS_Port_SettingsLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        comboBox1.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        comboBox1.Text = SMSPort
        checkBox1.Checked = SMS_Enabled("")
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        SMSPort = comboBox1.Text.Trim
        SMS_Enabled(checkBox1.Checked.ToString)
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
