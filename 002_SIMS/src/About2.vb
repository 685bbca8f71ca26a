''' <summary>
''' The service window behind About's service password or a time-limited code (otp): what a
''' technician needs to know about this installation. It changes nothing.
''' </summary>
Public Partial Class About2
    Public otp As Boolean = False

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Sub About2Load(sender As Object, e As EventArgs)
        textBox1.Text = "Version: " & Version & vbCrLf &
            "Access: " & If(otp, "time-limited code", "service password") & vbCrLf &
            "Server: " & server & "   Database: " & db & "   User: " & uid & vbCrLf &
            "Server threads: " & MySQLThreads & vbCrLf &
            "Licence: " & lstate & "   Trial: " & trial & "   Registration limit: " & Lim & vbCrLf &
            "Processor: " & cpuID()
    End Sub
End Class
