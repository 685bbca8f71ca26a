''' <summary>
''' Options of the printed syllabus coverage report (newSyllabusCoverage): year, sequence/term/year,
''' class grouping, whole school/section/department/teacher, failure columns, preview.
''' </summary>
Public Partial Class newCoverageOptions
    Public Sub New()
        InitializeComponent()
    End Sub

    Sub newCoverageOptionsLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        LoadCombo(comboBox1, "acadyears", "academic_year", "id", CurrentAcadYear, "", "id")
        ' When exm is set, the first entry names the current exam term instead of the current
        ' sequence, but its index is still 0 for EvalRange.
        comboBox2.Items.AddRange({If(exm, "Exam " & CurrentTerm, "Sequence " & CurrentSeq), "Term " & CurrentTerm, "Whole year"})
        ' This list runs from the finest grouping down, so RankLevel 1 is class, series and
        ' stream, and 3 is class alone.
        comboBox3.Items.AddRange({"Class, series and stream", "Class and series", "Class"})
        comboBox4.Items.AddRange({"Whole school", "Section", "Department", "Teacher and subject"})
        comboBox2.SelectedIndex = 0
        comboBox3.SelectedIndex = 2
        comboBox4.SelectedIndex = 1
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Using rpt As New newSyllabusCoverage
            rpt.acadYear = CInt(comboBox1.SelectedValue)
            rpt.EvalRange = comboBox2.SelectedIndex
            rpt.RankLevel = comboBox3.SelectedIndex + 1
            rpt.departmental = comboBox4.SelectedIndex
            rpt.failCompare = checkBox1.Checked
            rpt.preview = checkBox2.Checked
            rpt.PrintReport()
        End Using
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
