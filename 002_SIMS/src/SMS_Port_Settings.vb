''' <summary>
''' The SMS settings: the serial port of the GSM modem (DBmodule.SMSPort, for this session; a port
''' name or a device path can be typed), whether SMS messaging is enabled (settings id 61) and whether SMS go
''' through SIMS Online (id 72, SMSonline: the SMS centre then shows the credit).
''' </summary>
Public Class SMS_Port_Settings

    Sub SMS_Port_SettingsLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        comboBox1.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        comboBox1.Text = SMSPort
        checkBox1.Checked = SMS_Enabled("")
        checkBox2.Checked = SMSonline("")
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        SMSPort = comboBox1.Text.Trim
        SMS_Enabled(checkBox1.Checked.ToString)
        SMSonline(checkBox2.Checked.ToString)
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
