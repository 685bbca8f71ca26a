''' <summary>
''' Edits the term's appreciation note printed on the terminal report cards; ok when saved.
''' </summary>
Public Partial Class SMS
    Public ok As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        ok = True
        Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Close()
    End Sub
End Class
