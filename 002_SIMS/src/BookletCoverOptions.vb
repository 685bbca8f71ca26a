''' <summary>
''' Options of the report booklet covers: A4 portrait, or landscape with a picture on the back
''' half (pictureBox2); print or preview. OK when the user goes on.
''' </summary>
Public Partial Class BookletCoverOptions
    Public isA4 As Boolean
    Public OK As Boolean = False
    Public preview As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub BookletCoverOptionsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        radioButton1.Checked = isA4
        radioButton2.Checked = Not isA4
    End Sub

    Public Sub RadioButton2CheckedChanged(sender As Object, e As EventArgs)
        button3.Enabled = radioButton2.Checked
        pictureBox2.Enabled = radioButton2.Checked
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        Using od As New OpenFileDialog
            od.Filter = "Pictures|*.png;*.jpg;*.jpeg;*.bmp;*.gif"
            If od.ShowDialog() = DialogResult.OK Then pictureBox2.Image = Image.FromFile(od.FileName)
        End Using
    End Sub

    Private Sub Finish(prv As Boolean)
        isA4 = radioButton1.Checked
        preview = prv
        OK = True
        Close()
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Finish(True)
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Finish(False)
    End Sub
End Class
