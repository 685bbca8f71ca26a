' Lets the user see and set the teacher for each subject that one class and series offers in the
' current academic year, for one stream. loadList runs a join into SDT and copies it into the
' grid. CellMouseEnter stores the hovered cell in pp, and the click handler and the remove menu
' item read their row from pp. Choosing a teacher upserts a class_teachers row, removing deletes
' it, and both then reload the list.
Imports MySql.Data.MySqlClient
Public Partial Class Set_Subject_Teacher
	''' <summary>
	''' cls, ser and strm go straight into the title and every query, so they must be set before the
	''' form loads.
	''' </summary>
	Public schl, cls, ser, strm As Integer
	Dim SDT As New DataTable
	Dim TT As New DataTable
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		
		BackColor = clor
        FormStyle(Me, "")
	End Sub
	
    Sub Set_Subject_TeacherLoad(sender As Object, e As EventArgs)
		Me.Text = "Subject Teacher  ::::  " & classname(cls, ser, strm)
		label1.Text = Me.Text
		loadList()
	End Sub

	
	Sub loadList()
        Dim str As String
        ' The stream and year conditions sit in the LEFT JOIN's ON clause, so subjects with no
        ' teacher still appear, with null staff_tnum and tname.
        str = "SELECT * FROM subject_offers INNER JOIN subjects ON (subjects_id=id) " & _
            "LEFT JOIN (class_teachers LEFT JOIN staff ON (staff_tnum=tnum)) " & _
            "ON (class_series_classes_id=classes_id AND class_series_series_id=series_id AND subject_offers.subjects_id=class_teachers.subjects_id AND acadyears_id=" & CurrentAcadYear & " AND class_series_streams_id=" & strm & ") " & _
            "WHERE ay_id= " & CurrentAcadYear & " AND classes_id=" & cls & " AND series_id=" & ser & " ORDER BY LOWER(subject_title)"

        LoadDatatable2(SDT, str)
		dataGridView1.Rows.Clear()
		For i As Integer = 0 To SDT.Rows.Count - 1
			dataGridView1.Rows.Add()
			dataGridView1.Rows(i).Cells(0).Value = SDT.Rows(i)("id")
			dataGridView1.Rows(i).Cells(1).Value = sdt.rows(i)("staff_tnum")
			dataGridView1.Rows(i).Cells(2).Value = sdt.rows(i)("subject_title")
			' ToString turns the DBNull name of an unassigned subject into an empty cell.
			dataGridView1.Rows(i).Cells(3).Value = sdt.rows(i)("tname").ToString
			dataGridView1.Rows(i).Height = 28
			dataGridView1.Rows(i).ContextMenuStrip = contextMenuStrip1
		Next
	End Sub
''' <summary>
''' pp is the last cell the mouse entered, and it stays Nothing until the pointer first enters one.
''' </summary>
Dim pp As DataGridViewCellEventArgs
	Sub DataGridView1CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
		' A negative row index means the header, so no dialog opens; only the left button opens it.
		If e.Button <> MouseButtons.Left OrElse pp Is Nothing OrElse pp.RowIndex < 0 Then Exit Sub
		Dim dlg As Select_Teacher
		dlg = New Select_Teacher
		Try
			' Any error while copying the current teacher number is swallowed, so the dialog still
			' opens.
			dlg.SID = dataGridView1.Rows(pp.RowIndex).Cells(1).Value
		Catch ex As Exception
		End Try
		dlg.ShowDialog(Me)	
		If dlg.selected Then
			UpdateTeacher(dlg.sid, CInt(dataGridView1.Rows(pp.RowIndex).Cells(0).Value))
			' The row index is kept because loadList clears and rebuilds the grid, and the same
			' subject ordering puts the row back at that index.
			Dim x As Integer = pp.RowIndex
			loadList
			dataGridView1.CurrentCell = dataGridView1.Rows(x).Cells(3)
		End if	
		dlg.dispose
	End Sub	
	
	Sub ResetTeacher(subj As String)
		Dim strr As String
		' This deletes only the assignment for this subject, class, series, stream and current
		' year.
		strr = "DELETE FROM class_teachers WHERE subjects_id='" & MySqlHelper.EscapeString(subj) & "' AND acadyears_id=" & currentacadyear _
							& " AND class_series_series_id=" & ser & " AND class_series_classes_id=" & cls & " AND class_series_streams_id=" & strm
		runquery(strr, False, False)
	End Sub
	Sub UpdateTeacher(sid As String, subj As Integer)
		Dim str As String
		' When the insert meets an existing key, only staff_tnum is replaced, so reassigning a
		' teacher overwrites the old one.
		str = "INSERT INTO class_teachers (subjects_id, acadyears_id, class_series_series_id, class_series_classes_id, class_series_streams_id, staff_tnum) VALUES(" & subj & ", " & currentacadyear & ", " & ser & ", " & cls & "," & strm & ", '" & MySqlHelper.EscapeString(sid) & "') ON DUPLICATE KEY UPDATE staff_tnum='" & MySqlHelper.EscapeString(sid) & "'"
		runquery(str, False, False)	
	End Sub
	
	Sub DataGridView1CellMouseEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
		pp = e
		dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	
	Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
		Close()
	End Sub
	
	Sub RemoveTeacherToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
		' The row comes from pp, the last hovered row, whose menu the grid opened.
		If MsgBox("Are you sure you want to remove the teacher for " & dataGridView1.Rows(pp.RowIndex).Cells(2).Value & "?", vbYesNo) = vbYes Then
			ResetTeacher(dataGridView1.Rows(pp.RowIndex).Cells(0).Value)
			loadList
		End If
	End Sub
	
End Class
