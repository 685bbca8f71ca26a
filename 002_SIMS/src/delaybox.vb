''' <summary>
''' A message that closes by itself: delay -1 stays until the user closes it, 0 closes after 4
''' seconds, above 0 after that many seconds.
''' </summary>
Public Partial Class delaybox
    Public delay As Integer = 0

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Sub DelayboxLoad(sender As Object, e As EventArgs)
        If delay >= 0 Then
            timer1.Interval = If(delay = 0, 4, delay) * 1000
            timer1.Enabled = True
        End If
    End Sub

    Sub Timer1Tick(sender As Object, e As EventArgs)
        timer1.Enabled = False
        Me.Close()
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
