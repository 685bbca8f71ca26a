''' <summary>
''' Adds the ticked subjects (shared or of the current section) to department dept (dept_subj).
''' </summary>
Public Partial Class Subject_List
    Public dept As Integer
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Subject_ListLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        Me.Text = "Add Subjects to " & Dlookup("nm", "dept", "id=" & dept, False)
        ' Lists subjects that are shared or belong to section sch and are not yet in dept. Each
        ' grid row holds a tick (False), the title and the id in column 2.
        For Each r As DataRow In AcadTable("SELECT id, subject_title FROM subjects WHERE (shared = true OR sections_id=@1) AND id NOT IN (SELECT subj_id FROM dept_subj WHERE dept_id=@2) ORDER BY LOWER(subject_title)", sch, dept).Rows
            dataGridView1.Rows.Add(False, r("subject_title").ToString, r("id"))
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        ' EndEdit commits the tick in the cell being edited; without it the last click could be
        ' missed.
        dataGridView1.EndEdit()
        Dim q As New System.Text.StringBuilder
        For Each r As DataGridViewRow In dataGridView1.Rows
            ' Adds one INSERT IGNORE per ticked row, so pairs already in dept_subj are skipped.
            ' CInt keeps only a number in the SQL.
            If CBool(r.Cells(0).Value) Then q.Append("INSERT IGNORE INTO dept_subj (dept_id, subj_id) VALUES (@1, " & CInt(r.Cells(2).Value) & ");")
        Next
        ' With nothing ticked, nothing runs and the form stays open.
        If q.Length > 0 AndAlso AcadRun(q.ToString, dept) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
