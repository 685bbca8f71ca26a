' Shows a guardian's name and the students linked to that guardian, and lets the user add, edit or
' unlink those students. The caller sets ParentID before the form loads. The load handler reads
' the name and fills the grid through LoadStudents, which each successful change calls again. OK
' turns true whenever an add or edit dialog reports success. Row actions use pp, the cell
' arguments saved on the last mouse entry, to find the row whose student number they act on.
Imports SIMS.DBmodule
Imports MySql.Data.MySqlClient
Public Partial Class Parent_childrent
	Public ParentID As Integer = 0
	Public OK As Boolean = false
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	Sub Parent_childrentLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		DBmodule.FormStyle(Me)
		label2.Text = ""
		Dim sql As String = "SELECT pname FROM parent WHERE id=" & ParentID
		Dim table As DataTable = getdatatable(sql)
		' If no parent row matches, the name label stays blank rather than failing.
		If table.Rows.Count>0 Then
			label2.Text = table.Rows(0).Item(0)
		End If
		LoadStudents
	End Sub
	Sub Button1Click(sender As Object, e As EventArgs)
		Dim f As new Parent_add_student
		f.ParentID = Me.ParentID
		f.ShowDialog(Me)
		'----------------------------------------------
		If f.OK Then
			Me.OK = true
			LoadStudents
		End If
		'----------------------------------------------
		f.Dispose
	End Sub
	Sub AddStudentToolStripMenuItemClick(sender As Object, e As EventArgs)
		Button1Click(Nothing, Nothing)
	End Sub
	Sub LoadStudents
		' The grid is cleared first so that n, counting from zero, stays the index of the row just
		' added.
		dataGridView1.Rows.Clear
		' The LEFT JOIN keeps students with no registration in CurrentAcadYear, and their class
		' columns come back null. The relation column name carries the lng suffix, so the reader
		' must look it up by the same built name.
		Dim sql As String = "SELECT snum, sname, dob, relation_" & lng & ", class_series_classes_id, class_series_series_id, class_series_streams_id FROM students " & _
			"INNER JOIN student_parent ON (student_parent.students_snum=snum) " & _
			"INNER JOIN relationships ON (id=relationship) " & _
			"LEFT JOIN registration ON (snum=registration.students_snum AND acadyears_id=" & CurrentAcadYear & ")" & _
			" WHERE parent_id=" & Me.ParentID
		Using MyAdapter As New TalneVel
			Try
				MyAdapter.SQL = sql
				MyAdapter.InitializeCommand
				MyAdapter.OpenConnection
				MyAdapter.DataReader = MyAdapter.Command.ExecuteReader
				If MyAdapter.DataReader.HasRows Then
					Dim n As Integer = 0
					While MyAdapter.DataReader.Read
						dataGridView1.Rows.Add
						' Each student row carries contextMenuStrip2, which the mouse-enter
						' handler later hands to the whole grid.
						dataGridView1.Rows(n).ContextMenuStrip = contextMenuStrip2
						dataGridView1.Rows(n).Cells(0).Value = MyAdapter.DataReader("relation_" & lng).ToString()
						dataGridView1.Rows(n).Cells(1).Value = MyAdapter.DataReader("snum").ToString()
						dataGridView1.Rows(n).Cells(2).Value = MyAdapter.DataReader("sname").ToString()
						dataGridView1.Rows(n).Cells(3).Value = Format(MyAdapter.DataReader("dob"), "d, MMM yyyy")
						' A null class id means no registration row matched for the current year.
						If MyAdapter.DataReader("class_series_classes_id") Is DBNull.Value Then
							dataGridView1.Rows(n).Cells(4).Value = "Not Registered"
						Else
							dataGridView1.Rows(n).Cells(4).Value = getClassName(MyAdapter.DataReader("class_series_classes_id"), MyAdapter.DataReader("class_series_series_id"), MyAdapter.DataReader("class_series_streams_id"))
						End If
						n+=1
					End While
				End If
				MyAdapter.DataReader.Close
				MyAdapter.CloseConnection
			Catch ex As Exception
				' Any rows already added before the error stay in the grid.
				MessageBox.Show(ex.Message, "Error loading student list")
			End Try
		End Using
	End Sub

	Sub Button3Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	Sub AddStudentToolStripMenuItem1Click(sender As Object, e As EventArgs)
		Button1Click(Nothing, Nothing)
	End Sub
	Sub RemoveStudentToolStripMenuItemClick(sender As Object, e As EventArgs)
		If MsgBox("Are you sure you want to remove the student from the guardian?", MsgBoxStyle.YesNo)=MsgBoxResult.Yes Then
			Dim sqls As String = "DELETE FROM student_parent WHERE parent_id={0} AND students_snum='{1}'"
			Dim MyQueries As New List(Of String)
			' The student number comes from column 1 of the row last hovered, with single quotes
			' doubled before it goes inside the quoted value. The unlink and the upd flag run
			' together as one transaction, and the grid reloads only when it succeeds.
			MyQueries.Add(String.Format(sqls, ParentID, Convert.ToString(dataGridView1.Rows(pp.RowIndex).Cells(1).Value).Replace("'", "''")))
			MyQueries.Add("UPDATE parent SET upd = true WHERE id=" & ParentID)
			Dim ans As Boolean = runTransactionQueries(MyQueries)
			If ans Then
				LoadStudents
			End If
		End If
	End Sub
	Public pp As DataGridViewCellEventArgs = Nothing
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
		pp = e
		' A header cell has row index -1, so it gets contextMenuStrip1 instead of a row menu.
		dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, contextMenuStrip1, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	Sub EditStudentToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim f As new Parent_add_student
		f.ParentID = Me.ParentID
		' StudentID and edit = True make the dialog edit the hovered student rather than add one.
		f.StudentID = dataGridView1.Rows(pp.RowIndex).Cells(1).Value
		f.edit = True
		f.ShowDialog(Me)
		'----------------------------------------------
		If f.OK Then
			Me.OK = true
			LoadStudents
		End If
		'----------------------------------------------
		f.Dispose
	End Sub
End Class
