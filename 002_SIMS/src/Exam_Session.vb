''' <summary>
''' Administration > Examination Session: the current academic year, term and sequence of profile
''' row 1. A term offers its two sequences (2t-1, 2t), or with dynamic exams the term's exams.
''' Also the settings ReadProfile and the term jobs read: 33 EnterExam (marks go to the term's
''' exam), and per term the exam's share of the term average (29-31 ExamPercent, 0-100), the
''' second sequence's share of the sequences (84-86 Seq2Percent) and the class list column names
''' (81-83 ExamNames, "seq~seq~exam").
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
        checkBox1.Checked = exm
        Dim ex As Integer() = {ExamPercent1(""), ExamPercent2(""), ExamPercent3("")}
        Dim s2 As Integer() = {Seq2Percent1(""), Seq2Percent2(""), Seq2Percent3("")}
        Dim nm As String() = {ExamNames1(""), ExamNames2(""), ExamNames3("")}
        For t As Integer = 0 To 2
            Dim n As String() = nm(t).Split("~"c)
            dataGridView1.Rows.Add(Termname(t + 1), ex(t), s2(t), n(0), n(1), n(2))
        Next
    End Sub

    ''' <summary>A percentage cell of term row t, as 0 to 100; an empty cell takes what the reader gives an unset setting (exam 0, sequence 2 50).</summary>
    Private Function Pct(t As Integer, col As Integer) As String
        Dim v As String = Convert.ToString(dataGridView1.Rows(t).Cells(col).Value).Trim
        If v = "" Then Return If(col = 1, "0", "50")
        Return Math.Max(0, Math.Min(100, CInt(Val(v)))).ToString
    End Function

    ''' <summary>The three names of term row t joined by "~"; an empty cell takes the name the reader gives an unset setting.</summary>
    Private Function Names(t As Integer) As String
        Dim n As String() = {"Seq" & (2 * t + 1), "Seq" & (2 * t + 2), "Exam" & (t + 1)}
        For k As Integer = 0 To 2
            Dim v As String = Convert.ToString(dataGridView1.Rows(t).Cells(3 + k).Value).Trim
            If v <> "" Then n(k) = v
        Next
        Return String.Join("~", n)
    End Function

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
            dataGridView1.EndEdit()
            EnterExam(checkBox1.Checked.ToString)
            ExamPercent1(Pct(0, 1)) : ExamPercent2(Pct(1, 1)) : ExamPercent3(Pct(2, 1))
            Seq2Percent1(Pct(0, 2)) : Seq2Percent2(Pct(1, 2)) : Seq2Percent3(Pct(2, 2))
            ExamNames1(Names(0)) : ExamNames2(Names(1)) : ExamNames3(Names(2))
            ReadProfile()
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
