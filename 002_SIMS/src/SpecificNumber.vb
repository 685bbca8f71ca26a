''' <summary>
''' Sends the message to numbers typed by the user (separated by commas) through the SMS queue.
''' </summary>
Public Class SpecificNumber
    Public msg As String = ""

    Sub SpecificNumberLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        textBox2.Text = msg
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim = "" Or textBox2.Text.Trim = "" Then
            MsgBox(IIf(lng = "en", "Type the number(s) and the message.", "Saisir le(s) numéro(s) et le message."))
            Exit Sub
        End If
        SendSMS(textBox2.Text, textBox1.Text.Replace(";", ","))
        MsgBox(IIf(lng = "en", "Message queued for sending.", "Message en attente d'envoi."))
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
