''' <summary>
''' Departments of the current section (or shared by all sections) with their head (a staff
''' number, which the coverage report prints): add, rename, delete.
''' </summary>
Public Partial Class Departments
    ''' <summary>
    ''' Id of the department loaded into the boxes. 0 means a new one: Button1Click then runs the
    ''' INSERT, and Button4Click does nothing.
    ''' </summary>
    Private id As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub DepartmentsLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        Dim st As DataTable = AcadTable("SELECT tnum, tname FROM staff WHERE del=false ORDER BY LOWER(tname)")
        ' A blank row at index 0 stands for "no head". Button1Click turns SelectedIndex 0 into a
        ' Nothing hod.
        st.Rows.InsertAt(st.NewRow, 0)
        comboBox1.DataSource = st
        comboBox1.DisplayMember = "tname"
        comboBox1.ValueMember = "tnum"
        LoadDepts()
    End Sub

    Sub LoadDepts()
        dataGridView1.Rows.Clear()
        ' Lists departments marked shared from every section, plus those of section sch. The LEFT
        ' JOIN keeps departments with no head, whose tname then comes back empty.
        For Each r As DataRow In AcadTable("SELECT dept.id, nm, tname, shared, hod FROM dept LEFT JOIN staff ON (tnum=hod) WHERE shared = true OR section_id=@1 ORDER BY nm", sch).Rows
            dataGridView1.Rows.Add(r("nm").ToString, r("tname").ToString, CBool(r("shared")), r("id"))
            ' The row Tag holds the head's staff number as text. DataGridView1SelectionChanged
            ' puts it back into comboBox1.SelectedValue.
            dataGridView1.Rows(dataGridView1.Rows.Count - 1).Tag = r("hod").ToString
        Next
        ' After every reload the boxes return to the New state, so a save that follows adds rather
        ' than overwrites.
        Button3Click(Nothing, Nothing)
    End Sub

    Sub DataGridView1SelectionChanged(sender As Object, e As EventArgs)
        ' Mono selects a row added by Rows.Add(values) before its cells are filled.
        If dataGridView1.SelectedRows.Count = 0 OrElse dataGridView1.SelectedRows(0).Cells(3).Value Is Nothing Then Exit Sub
        Dim r As DataGridViewRow = dataGridView1.SelectedRows(0)
        ' Cell 3 is the department id added by LoadDepts. Storing it makes the next Save an UPDATE
        ' and enables Delete.
        id = CInt(r.Cells(3).Value)
        textBox1.Text = r.Cells(0).Value.ToString
        checkBox1.Checked = CBool(r.Cells(2).Value)
        comboBox1.SelectedValue = r.Tag
        button4.Enabled = True
    End Sub

    ''' <summary>New: clears the boxes so Save adds a department.</summary>
    Sub Button3Click(sender As Object, e As EventArgs)
        id = 0
        dataGridView1.ClearSelection()
        textBox1.Clear()
        checkBox1.Checked = False
        ' Selects the blank "no head" row whenever the combo has items.
        comboBox1.SelectedIndex = If(comboBox1.Items.Count > 0, 0, -1)
        button4.Enabled = False
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim.Length = 0 Then
            MsgBox("Please enter a valid Department", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Index 0 is the blank row, so no head is passed as Nothing. Any other index passes its
        ' staff number.
        Dim hod As Object = If(comboBox1.SelectedIndex > 0, comboBox1.SelectedValue, Nothing)
        Dim q As String = "INSERT INTO dept (nm, section_id, shared, hod) VALUES (@1, @2, @3, @4)"
        ' Both statements get the same five positional values. The INSERT ignores @5, and the
        ' UPDATE leaves section_id unchanged, so a department stays in the section where it was
        ' created.
        If id > 0 Then q = "UPDATE dept SET nm=@1, shared=@3, hod=@4 WHERE id=@5"
        If AcadRun(q, textBox1.Text.Trim, sch, checkBox1.Checked, hod, id) Then LoadDepts()
    End Sub

    ''' <summary>Deletes the selected department and its subject links.</summary>
    Sub Button4Click(sender As Object, e As EventArgs)
        If id = 0 Then Exit Sub
        If MsgBox("Are you sure you want to delete the Department?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The dept_subj links are deleted first in the same batch, so no link is left pointing
            ' at the removed department.
            If AcadRun("DELETE FROM dept_subj WHERE dept_id=@1; DELETE FROM dept WHERE id=@1", id) Then LoadDepts()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
