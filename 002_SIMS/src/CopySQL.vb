''' <summary>Shows a text (an SQL statement) so that it can be read and copied.</summary>
Public Partial Class CopySQL
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If richTextBox1.Text <> "" Then Clipboard.SetText(richTextBox1.Text)
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
