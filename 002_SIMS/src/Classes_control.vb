''' <summary>
''' The Classes tab of Classes_Settings: the classes of the current section, added and edited
''' through Classes_Add and deleted after Connected_Data finds nothing depending on them.
''' </summary>
Public Class Classes_control
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Public Sub Loadx()
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = "Classes - " & section_name
        LoadClasses()
        ' The whole control stays disabled unless SecurityVal(51) allows it.
        Me.Enabled = SecurityVal(51)
    End Sub

    Sub LoadClasses()
        dataGridView1.Rows.Clear()
        Dim dt As DataTable = AcadTable("SELECT id, classname, level, cycle FROM classes WHERE sections_id=@1 ORDER BY level, classname", sch)
        For Each r As DataRow In dt.Rows
            ' The class id goes in cell 3, where SelectedId reads it.
            dataGridView1.Rows.Add(r("classname").ToString, r("level"), r("cycle"), r("id"))
        Next
        label5.Text = dt.Rows.Count & "  Records"
        editToolStripMenuItem.Enabled = dt.Rows.Count > 0
        deleteToolStripMenuItem.Enabled = dt.Rows.Count > 0
    End Sub

    Private Function SelectedId() As Integer
        If dataGridView1.SelectedRows.Count = 0 Then Return 0
        ' 0 means no row is selected, and callers treat it as nothing to edit or delete.
        Return CInt(dataGridView1.SelectedRows(0).Cells(3).Value)
    End Function

    ''' <summary>
    ''' id 0 opens Classes_Add for a new class. After OK, the section's cached classes are reloaded
    ''' through LoadData and the grid is refilled.
    ''' </summary>
    Sub Edit(id As Integer)
        Dim f As New Classes_Add
        f.Edit = id > 0
        f.id = id
        f.ShowDialog(Me)
        If f.OK Then
            LoadData("classes", "sections_id=" & sch, "level")
            LoadClasses()
        End If
        f.Dispose()
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        Edit(0)
    End Sub

    Sub AddNewToolStripMenuItemClick(sender As Object, e As EventArgs)
        Edit(0)
    End Sub

    Sub EditToolStripMenuItemClick(sender As Object, e As EventArgs)
        If SelectedId() > 0 Then Edit(SelectedId())
    End Sub

    Sub DataGridView1CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' A header double-click (row -1) is ignored. With no selected row, SelectedId gives 0 and
        ' the form opens for a new class.
        If e.RowIndex >= 0 Then Edit(SelectedId())
    End Sub

    Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim id As Integer = SelectedId()
        If id = 0 Then Exit Sub
        If MsgBox("Are you sure you want to delete the Class?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Connected_Data counts class_series, subject_offers and registration rows that use
            ' this id. ok comes back True only when there are none and the user confirms.
            Dim c As New Connected_Data("classes")
            c.key = CStr(id)
            c.ShowDialog()
            ' The class's classesx rows are removed before the class. When ok is True but AcadRun
            ' fails, no message is shown here.
            If c.ok AndAlso AcadRun("DELETE FROM classesx WHERE clsx=@1; DELETE FROM classes WHERE id=@1", id) Then
                XMessagebox("Class deleted!", 2, Nothing)
                LoadData("classes", "sections_id=" & sch, "level")
                LoadClasses()
            ElseIf Not c.ok Then
                MsgBox("Class could not be deleted!", MsgBoxStyle.Critical)
            End If
            c.Dispose()
        End If
    End Sub
End Class
