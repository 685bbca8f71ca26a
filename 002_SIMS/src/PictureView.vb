''' <summary>
''' Displays a picture captioned with Title.Text; clicking the picture closes the window.
''' </summary>
Public Class PictureView
    Public Sub PictureViewLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        Me.Text = Title.Text
    End Sub

    Public Sub PictureBox1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
