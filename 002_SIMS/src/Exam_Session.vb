''' <summary>
''' Administration > Examination Session: the current academic year, term and sequence of profile
''' row 1. A term offers its two sequences (2t-1, 2t), or with dynamic exams the term's exams.
''' </summary>
Public Partial Class Exam_Session

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Exam_SessionLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        LoadCombo(comboBox1, "acadyears", "academic_year", "id", CurrentAcadYear, "", "academic_year")
        LoadCombo(comboBox2, "term", "termname", "id", CurrentTerm, "", "id")
        ComboBox2SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Sub ComboBox2SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim t As Integer
        If Not Integer.TryParse(Convert.ToString(comboBox2.SelectedValue), t) Then Exit Sub
        If DynamicExams Then
            LoadCombo(comboBox3, "exam", "e_name", "id", CurrentSeq, "e_term=" & t, "e_exam, e_name")
        Else
            comboBox3.DataSource = Nothing
            comboBox3.Items.Clear()
            comboBox3.Items.Add(Sequencename(2 * t - 1))
            comboBox3.Items.Add(Sequencename(2 * t))
            comboBox3.SelectedIndex = If(CurrentSeq = 2 * t, 1, 0)
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If comboBox1.SelectedIndex < 0 OrElse comboBox2.SelectedIndex < 0 OrElse comboBox3.SelectedIndex < 0 Then
            MsgBox("Choose the academic year, the term and the sequence.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim t As Integer = CInt(comboBox2.SelectedValue)
        Dim seq As Integer = If(DynamicExams, CInt(comboBox3.SelectedValue), 2 * t - 1 + comboBox3.SelectedIndex)
        If AcadRun("UPDATE profile SET currentyear=@1, currentterm=@2, currentseq=@3 WHERE id=1", CInt(comboBox1.SelectedValue), t, seq) Then
            ReadProfile()
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
