''' <summary>
''' Lists the subjects offered to one class and series in the current academic year and lets the
''' user edit each subject's type, status, coef, ppd and dpw, reorder the rows and pick a teacher,
''' then saves the changes. The caller sets cls, ser and strm before the form loads. Loading fills
''' the type and status combos first, then the grid, with one teacher lookup per row. Rows are
''' reordered by dragging or with the up and down buttons, and on save each row's grid position
''' becomes its sorder. Saving runs in one transaction that updates each offer, copies coef into
''' results and adds missing results rows for compulsory subjects, while a teacher choice is written
''' at once, outside that transaction.
''' </summary>
Public Class SubjectsOffered

	''' <summary>
	''' Class, series and stream ids set by the caller; every query binds them as Decimal
	''' parameters.
	''' </summary>
	Public cls, ser, strm As String
	''' <summary>
	''' Set to True only after the save transaction commits, so the caller can tell whether anything
	''' was saved.
	''' </summary>
	Public OK As Boolean = False
	''' <summary>Type and status names (what the combo cells hold: Mono's grid combo ignores DisplayMember/ValueMember) to their ids.</summary>
	Private ReadOnly types As New Dictionary(Of String, Object), stats As New Dictionary(Of String, Object)
	
	Public Sub New()
		InitializeComponent()
	End Sub
	
	Sub SubjectsOfferedLoad(sender As Object, e As EventArgs)
		BackColor = clor
		label1.Text = ""
		label3.Text = ""
		FormStyle(Me, "")
		dataGridView1.EditMode = DataGridViewEditMode.EditOnEnter
		dataGridView1.Rows.Clear
		' The combos are filled with names before any row is added, so the names set in cells 3 and 7 match an item.
		Names(Column5, types, "SELECT id, type_" & lng & " FROM subject_type")
		Names(Column4, stats, "SELECT id, status_" & lng & " FROM subject_status")
		Using LN as New TalneVel
			Try
				' Ordering by storder then sorder shows the rows in their saved order. Type and
				' status are LEFT JOINed, so an offer with no type or status still appears, with
				' an empty combo cell.
				LN.SQL = "SELECT subject_title, coef, subject_status_id as stat, status_" & lng & ", subjects_id as subj_id, subject_offers.subject_type_id as typ, ppd, dpw" _
					& " FROM subject_offers" _
					& " INNER JOIN subjects ON (subjects_id=subjects.id)" _
					& " LEFT JOIN subject_type ON (subject_type_id=subject_type.id)" _
					& " LEFT JOIN subject_status ON (subject_status.id = subject_offers.subject_status_id)" _
					& " WHERE ay_id= " & CurrentAcadYear _
					& " AND subject_offers.classes_id = @cls" _
					& " AND  subject_offers.series_id = @ser" _
					& " ORDER BY storder, sorder;"
				LN.InitializeCommand
				LN.AddParameter("@cls", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, cls)
				LN.AddParameter("@ser", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, ser)
				LN.OpenConnection
				LN.DataReader = LN.Command.ExecuteReader
				If LN.DataReader.HasRows then
					' count is the index of the row just added and ends as the row total; c and h
					' collect the coef and hours sums shown in the labels.
					Dim count, c, h As Integer
					c = 0
					h = 0
					Do While LN.DataReader.Read
						dataGridView1.Rows.Add
						dataGridView1.Item(0, count).Value = LN.DataReader("subj_id")
						dataGridView1.Item(1, count).Value = LN.DataReader("subject_title").ToString
						dataGridView1.Item(2, count).Value = LN.DataReader("coef")
						' The stored type id is turned back into its name by searching the
						' dictionary values; an id with no match yields the default pair, whose
						' Nothing key leaves the cell empty.
						dataGridView1.Item(3, count).Value = types.FirstOrDefault(Function(d) d.Value.ToString = LN.DataReader("typ").ToString).Key
						dataGridView1.Item(4, count).Value = LN.DataReader("ppd")
						dataGridView1.Item(5, count).Value = LN.DataReader("dpw")
						' Column 6 is ppd times dpw, e.g. ppd 2 and dpw 3 give 6; the same product
						' is added to h below.
						dataGridView1.Item(6, count).Value = LN.DataReader("ppd") * LN.DataReader("dpw")
						dataGridView1.Item(7, count).Value = stats.FirstOrDefault(Function(d) d.Value.ToString = LN.DataReader("stat").ToString).Key
						' Fills cells 8 and 9 for this row; each call opens its own connection.
						subjectTeacher(count)
						dataGridView1.Rows(count).Height = 30
						c += LN.DataReader("coef")
						h += LN.DataReader("ppd") * LN.DataReader("dpw")
						count += 1
					Loop
					' The counts are set only when rows exist; with no offers, label1 and label3
					' keep the blanks set at the start of load.
					label1.Text = count & " Subject(s)"
					label3.Text = "Sum of Coef: " & c
					label4.Text = "Sum of Hours: " & h
				End If
				LN.DataReader.Close
				LN.CloseConnection
			Catch ex As Exception
				MessageBox.Show(ex.Message , "Admin Load Subjects")
			End Try
		End Using
	End Sub
	
	''' <summary>
	''' Maps each result row's column 1 (the name) to its column 0 (the id) and adds the name to the
	''' combo; a repeated name keeps the last id but is added to the combo again.
	''' </summary>
	Private Shared Sub Names(col As DataGridViewComboBoxColumn, ids As Dictionary(Of String, Object), sql As String)
		For Each r As DataRow In getdatatable(sql, "", True, 0).Rows
			ids(r(1).ToString) = r(0)
			col.Items.Add(r(1).ToString)
		Next
	End Sub
	
	''' <summary>
	''' Turns a combo cell's name back into its id; an empty cell or an unknown name gives DBNull,
	''' so that column is saved as NULL.
	''' </summary>
	Private Shared Function Id(ids As Dictionary(Of String, Object), name As Object) As Object
		Return If(name IsNot Nothing AndAlso ids.ContainsKey(name.ToString), ids(name.ToString), DBNull.Value)
	End Function
	
	''' <summary>
	''' Puts the string returned by Teacher into cell 8, or DBNull when it is empty.
	''' </summary>
	Sub LoadLine(i As Integer)
		Dim si As Integer = dataGridView1.Rows(i).Cells(0).Value
		Dim t As String = Teacher(si, cls, ser, strm)
		If t.Length > 0 then
			dataGridView1.Rows(i).Cells(8).Value = t
		Else
			dataGridView1.Rows(i).Cells(8).Value = DBNull.Value
		End If
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Close
	End Sub
	
	Dim rowIndexFromMouseDown As Integer
	Dim rw As DataGridViewRow
	''' <summary>
	''' A left click on a single selected row starts a move drag carrying that row, and its index is
	''' kept for the drop.
	''' </summary>
	Sub DataGridView1MouseClick(sender As Object, e As MouseEventArgs)
		If dataGridView1.SelectedRows.Count = 1 AndAlso  e.Button = MouseButtons.Left  Then
			rw = dataGridView1.SelectedRows(0)
			rowIndexFromMouseDown = dataGridView1.SelectedRows(0).Index
			dataGridView1.DoDragDrop(rw, DragDropEffects.Move)
		End If
	End Sub
	
	Sub DataGridView1DragEnter(sender As Object, e As DragEventArgs)
		If dataGridView1.SelectedRows.Count > 0 Then
			e.Effect = DragDropEffects.Move
		End If
	End Sub
	
	''' <summary>
	''' The drop point arrives in screen coordinates and is converted for HitTest. A drop outside
	''' any row gives RowIndex -1 and nothing moves. The row is removed before it is inserted again
	''' at the target index.
	''' </summary>
	Sub DataGridView1DragDrop(sender As Object, e As DragEventArgs)
		Dim clientPoint As Point = dataGridView1.PointToClient(New Point(e.X, e.Y))
		Dim rowIndexOfDragTarget As Integer = dataGridView1.HitTest(clientPoint.X,clientPoint.Y).RowIndex
		If e.Effect = DragDropEffects.Move AndAlso rowIndexOfDragTarget >= 0 Then
			dataGridView1.Rows.RemoveAt(rowIndexFromMouseDown)
			dataGridView1.Rows.Insert(rowIndexOfDragTarget, rw)
			dataGridView1.Rows(rowIndexOfDragTarget).Selected = True
		End If
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Using LN As New TalneVel
			Try
				LN.InitializeTransaction
				Dim Q1 As String
				Dim n As Integer
				' Walks from the last row to the first. Each row's sorder is its grid position
				' plus one, so the top row gets 1. Parameters are cleared before each statement
				' because one command is reused for all of them.
				For n = dataGridView1.Rows.Count-1 To 0 Step -1
					LN.Command.Parameters.Clear
					Q1 = "UPDATE subject_offers SET subject_type_id=@4, subject_status_id=@5, coef=@6, sorder=@7, ppd=@8, dpw=@9 WHERE ay_id= " & CurrentAcadYear & " AND classes_id=@1 AND series_id=@2 AND subjects_id=@3"
					LN.Command.CommandText = Q1
					With dataGridView1.Rows(n)
						LN.AddParameter("@4", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, Id(types, .Cells(3).Value))
						LN.AddParameter("@5", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, Id(stats, .Cells(7).Value))
						LN.AddParameter("@6", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, .Cells(2).Value)
						LN.AddParameter("@7", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, n+1)
						LN.AddParameter("@8", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, .Cells(4).Value)
						LN.AddParameter("@9", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, .Cells(5).Value)
						LN.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, cls)
						LN.AddParameter("@2", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, ser)
						LN.AddParameter("@3", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, .Cells(0).Value)
					End With
					LN.Command.ExecuteNonQuery
					LN.Command.Parameters.Clear
					' Selects the students registered in this class and series this year, so the
					' UPDATE below gives their results rows for this subject the new coef.
					Dim StudList As String = "SELECT students_snum FROM registration WHERE acadyears_id=" & CurrentAcadYear & " AND class_series_classes_id=@1 AND class_series_series_id=@2"
					LN.Command.CommandText = "UPDATE results SET coef=@6" _
						& " WHERE registration_acadyears_id=" & CurrentAcadYear _
						& " AND subjects_id=@3" _
						& " AND classes_id=@1" _
						& " AND registration_students_snum IN (" _
						& StudList & ");"
					LN.AddParameter("@6", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, dataGridView1.Rows(n).Cells(2).Value)
					LN.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, cls)
					LN.AddParameter("@2", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, ser)
					LN.AddParameter("@3", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, dataGridView1.Rows(n).Cells(0).Value)
					LN.Command.ExecuteNonQuery
					' Missing results rows are created only for a compulsory subject (status
					' id 1), for students registered in this class and series.
					If Id(stats, dataGridView1.Rows(n).Cells(7).Value).ToString = "1" Then
						'Add non existing results to the subject
						Dim core As New DataTable
						' Selects students who already have a results row for this subject this
						' year; NOT IN then keeps only registered students who have none, and each
						' of them gets one INSERT carrying the offer's coef.
						StudList = "(SELECT registration_students_snum FROM results WHERE registration_acadyears_id=" & CurrentAcadYear _
							& " AND subjects_id=@3" _
							& ")"
						LN.Command.Parameters.Clear
						LN.Command.CommandText = "SELECT students_snum FROM registration WHERE acadyears_id=" & CurrentAcadYear _
												& " AND class_series_classes_id=@1" _
												& " AND class_series_series_id=@2" _
												& " AND students_snum NOT IN " & StudList & ";"
						LN.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, cls)
						LN.AddParameter("@2", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, ser)
						LN.AddParameter("@3", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, dataGridView1.Rows(n).Cells(0).Value)
						Using rd = LN.Command.ExecuteReader
							core.Load(rd)
						End Using
						Dim I As Integer
						For I = 0 to core.Rows.Count-1
							LN.Command.Parameters.Clear
							LN.Command.CommandText = "INSERT INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) VALUES (@3, " _
								& CurrentAcadYear _
								& ", @snum, @1, @6);"
							LN.AddParameter("@3", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, dataGridView1.Rows(n).Cells(0).Value)
							LN.AddParameter("@snum", MySql.Data.MySqlClient.MySqlDbType.VarChar, 0, core.Rows(I)(0))
							LN.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, cls)
							LN.AddParameter("@6", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, dataGridView1.Rows(n).Cells(2).Value)
							LN.Command.ExecuteNonQuery
						Next
					End If
				Next
				' Commits only after every row has been written; any exception rolls back the
				' whole save and leaves OK False, so the form stays open.
				LN.CommitTransaction
				OK = True
			Catch ex As Exception
				LN.RollbackTransaction
				MessageBox.Show(ex.Message , "Error Executing subject update transaction")
			End Try
		End Using
		If OK Then Close
	End Sub
	
	''' <summary>
	''' Moves the current row up one place by copying it. For current row 3, a blank row is inserted
	''' at 2, the original shifts to 4, its values are copied into 2, and 4 is removed. The top row
	''' does not move. With no current cell an exception is raised, which the Catch shows.
	''' </summary>
	Sub Button3Click(sender As Object, e As EventArgs)
		Try
			Dim row_index As Integer = dataGridView1.CurrentCell.RowIndex
			Dim cell_index As Integer = dataGridView1.CurrentCell.ColumnIndex
			If row_index > 0 Then
				dataGridView1.Rows.Insert(row_index-1,1)
				dataGridView1.Rows(row_index-1).Cells(cell_index).Selected = True
				dataGridView1.Rows(row_index-1).Height = dataGridView1.Rows(row_index+1).Height
				For n As Integer = 0 To dataGridView1.Columns.Count - 1
					dataGridView1.Rows(row_index-1).Cells(n).Value = dataGridView1.Rows(row_index+1).Cells(n).Value
				Next
				dataGridView1.Rows.RemoveAt(row_index+1)
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message,"Subject move error")
		End Try
	End Sub
	
	''' <summary>
	''' Moves the current row down one place. For current row 3, a blank row is inserted at 5, below
	''' the next row; the values are copied into it, and removing row 3 leaves the moved row at 4.
	''' The last row does not move.
	''' </summary>
	Sub Button4Click(sender As Object, e As EventArgs)
		Try
			Dim row_index As Integer = dataGridView1.CurrentCell.RowIndex
			Dim cell_index As Integer = dataGridView1.CurrentCell.ColumnIndex
			If row_index < dataGridView1.Rows.Count - 1 Then
				dataGridView1.Rows.Insert(row_index+2,1)
				dataGridView1.Rows(row_index+2).Cells(cell_index).Selected = True
				dataGridView1.Rows(row_index+2).Height = dataGridView1.Rows(row_index+1).Height
				For n As Integer = 0 To dataGridView1.Columns.Count - 1
					dataGridView1.Rows(row_index+2).Cells(n).Value = dataGridView1.Rows(row_index).Cells(n).Value
				Next
				dataGridView1.Rows.RemoveAt(row_index)
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message,"Subject move error")
		End Try
	End Sub
	
	''' <summary>
	''' Looks up the teacher of row i's subject for this class, series and stream. The subject id
	''' from cell 0 is joined into the SQL text, while the other ids are bound as parameters. Only
	''' the first match is read; with none, cells 8 and 9 are set to empty strings.
	''' </summary>
	Sub subjectTeacher(i As Integer)
		Dim Qt As String
		Dim subj As Integer = dataGridView1.Rows(i).Cells(0).Value
		Qt="SELECT tnum, tname FROM class_teachers" _
			& " INNER JOIN staff ON class_teachers.staff_tnum = staff.tnum" _
			& " WHERE class_teachers.subjects_id=" & subj _
			& " AND class_teachers.acadyears_id=" & CurrentAcadYear _
			& " AND class_teachers.class_series_series_id=@ser" _
			& " AND class_teachers.class_series_classes_id=@cls" _
			& " AND class_teachers.class_series_streams_id=@strm;"
		Using LN As New TalneVel
			Try
				LN.SQL=Qt
				LN.InitializeCommand
				LN.AddParameter("@ser", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, ser)
				LN.AddParameter("@cls", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, cls)
				LN.AddParameter("@strm", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, strm)
				LN.OpenConnection
				LN.DataReader=LN.Command.ExecuteReader
				If LN.DataReader.HasRows then
					LN.DataReader.Read
					dataGridView1.Rows(i).Cells(8).Value=LN.DataReader("tname").ToString
					dataGridView1.Rows(i).Cells(9).Value=LN.DataReader("tnum")
				Else
					dataGridView1.Rows(i).Cells(8).Value = ""
					dataGridView1.Rows(i).Cells(9).Value = ""
				End If
				LN.DataReader.Close
				LN.CloseConnection
			Catch ex As Exception
				MessageBox.Show(ex.Message,"Error Loading Subject Teacher")
			End Try
		End Using
	End Sub
	
	''' <summary>
	''' A click in the teacher column opens Select_Teacher, handing it the teacher number in cell 9
	''' unless that cell holds DBNull.
	''' </summary>
	Sub DataGridView1CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		If e.RowIndex > -1 and e.ColumnIndex = 8 Then
			With New Select_Teacher
				If Not dataGridView1.Rows(e.RowIndex).Cells(9).Value Is DBNull.Value Then
					.SID = dataGridView1.Rows(e.RowIndex).Cells(9).Value
				End If
				.ShowDialog(Me)
				If .selected Then
					' Saves the assignment as an upsert. On a duplicate key the stored teacher is
					' replaced, and an empty SID writes NULL for staff_tnum.
					Dim Q2 As String = "INSERT INTO class_teachers (subjects_id, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id, staff_tnum) VALUES (@subj, " & CurrentAcadYear & ", @cls, @ser, @strm, @tnum) ON DUPLICATE KEY UPDATE staff_tnum=VALUES(staff_tnum)"
					Dim tnum As Object = DBNull.Value
					If .SID.Length > 0 Then tnum = .SID
					Dim saved As Boolean = False
					Using LN As New TalneVel
						Try
							LN.SQL = Q2
							LN.InitializeCommand
							LN.AddParameter("@subj", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, dataGridView1.Rows(e.RowIndex).Cells(0).Value)
							LN.AddParameter("@cls", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, cls)
							LN.AddParameter("@ser", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, ser)
							LN.AddParameter("@strm", MySql.Data.MySqlClient.MySqlDbType.Decimal, 11, strm)
							LN.AddParameter("@tnum", MySql.Data.MySqlClient.MySqlDbType.VarChar, 0, tnum)
							LN.OpenConnection
							LN.Command.ExecuteNonQuery
							LN.CloseConnection
							saved = True
						Catch ex As Exception
							MessageBox.Show(ex.Message, "Error Saving Subject Teacher")
						End Try
					End Using
					' The row is reloaded from the database only after a successful save, so the
					' grid shows the stored teacher.
					If saved Then
						subjectTeacher(e.RowIndex)
					End If
				End If
				.Dispose
			End With
		End If
	End Sub
	
	''' <summary>
	''' When a cell value is rejected, for example combo text that is not among the items, the cell
	''' is cleared to DBNull.
	''' </summary>
	Sub DataGridView1DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
		If e.Exception IsNot Nothing Then
			dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DBNull.Value
		End If
	End Sub
	
End Class
