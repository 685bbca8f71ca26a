''' <summary>
''' Asks for a confirmation text (such as "OK" or a password); on confirm, the typed text is left
''' in Tag for Xinput to return, otherwise Tag is "".
''' </summary>
Public Partial Class ConfirmDelete
    Public Sub New()
        Me.InitializeComponent()
        Me.Tag = ""
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Me.Tag = textBox1.Text
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Tag = ""
        Me.Close()
    End Sub
End Class
