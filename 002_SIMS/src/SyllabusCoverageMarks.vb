''' <summary>
''' Settings of syllabus coverage: the pass and fail comparisons the coverage screens and reports
''' paste after the average (e.g. "&gt;= 10", "&lt; 5"), and whether teachers must fill coverage before
''' entering marks.
''' </summary>
Public Partial Class SyllabusCoverageMarks
    Public Sub New()
        InitializeComponent()
    End Sub

    Sub SyllabusCoverageMarksLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        textBox1.Text = Syllabus_covergae_pass("")
        textBox2.Text = Syllabus_covergae_fail("")
        checkBox1.Checked = MustFillSC("")
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Syllabus_covergae_pass(textBox1.Text.Trim)
        Syllabus_covergae_fail(textBox2.Text.Trim)
        MustFillSC(CStr(checkBox1.Checked))
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
