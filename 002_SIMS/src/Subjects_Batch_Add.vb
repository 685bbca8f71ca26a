' Lets the user pick subjects that are not yet offered to class cls and series ser in the current
' academic year, then adds them as subject offers. The load handler fills the grid with candidate
' subjects, and cell clicks toggle the tick in column 0 and the flag in column 4. The save handler
' builds insert statements from InStr and runs them in one transaction: one offer per ticked
' subject, plus a results row for each registered student when the subject is flagged. The caller
' must set cls and ser before the form loads, and OK becomes True only after a successful commit.
Public Partial Class Subjects_Batch_Add
	Public cls, ser As Integer
	Public OK As Boolean = False
	
	Dim InStr As String = "INSERT INTO subject_offers(subjects_id, classes_id, series_id, subject_status_id, coef, subject_type_id, ppd, dpw, ay_id #f) VALUES (@1, @2, @3, @4, @5, @6, @7, @8, @9 #v);"
	
	Public Sub New
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub Subjects_Batch_AddLoad(sender As Object, e As EventArgs)
		BackColor = DBModule.clor
		DBModule.FormStyle(Me, "")
		
		Dim ds As DataTable
		' Subjects already offered to this class, series and year; they are excluded from the list
		' below.
		Dim strl As String = "SELECT subjects_id FROM subject_offers WHERE classes_id="& cls &" AND series_id="& ser &" AND ay_id="& CurrentAcadYear
		' Candidates are shared subjects or those whose sections_id equals sch, sorted by title
		' without regard to case.
		Dim str As String = "SELECT id, subject_title, shared FROM subjects WHERE (shared = true OR sections_id="& sch &") AND id NOT IN ("& strl &") ORDER BY LOWER(subject_title)"
		
		ds = DBModule.getdatatable(str, "", True, 0)
		
		Dim i As Integer
		' Rows(i) lines up with table row i only if the grid starts empty. Column 4 is left unset
		' here.
		For i = 0 To ds.Rows.Count - 1
			DataGridView1.Rows.Add()
			With DataGridView1.Rows(i)
				.Cells(0).Value = False
				.Cells(1).Value = ds.Rows(i)("id")
				.Cells(2).Value = ds.Rows(i)("subject_title").ToString
				.Cells(3).Value = ds.Rows(i)("shared")
			End With
		Next i
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Dim cond As String = "SELECT "
		' For i=1 this adds seq1name, seq2name, ex1name and their percents; for i=3 it adds seq5,
		' seq6 and ex3. That makes 18 columns in all.
		For i = 1 To 3
			If i > 1 Then
				cond = cond & ", "
			End If
			
			cond = cond & String.Format("seq{0}name, seq{1}name, ex{2}name, seq{0}percent, seq{1}percent, ex{2}percent", 2*i - 1, 2*i, i)
		Next i
		
		cond = cond & String.Format(" FROM subject_offers WHERE ay_id= "& CurrentAcadYear &" AND classes_id={0} AND series_id={1} LIMIT 1", cls, ser)
		Dim ds As New DataTable
		DBModule.LoadDatatable2(ds, cond)
		
		Dim str As New System.Text.StringBuilder
		Dim str2 As New System.Text.StringBuilder
		' With no existing offer, both builders stay empty, so #f and #v disappear and only the
		' nine base columns are inserted.
		If ds.Rows.Count > 0 Then
			For j = 0 To ds.Columns.Count - 1
				str.Append(", " & ds.Columns(j).ColumnName)
				' Values are inserted as quoted text with single quotes doubled; numbers use the
				' invariant culture and missing values are inserted as NULL.
				Dim v As Object = ds.Rows(0)(j)
				If IsDBNull(v) Then
					str2.Append(", NULL")
				ElseIf TypeOf v Is String Then
					str2.Append(", '" & v.ToString.Replace("'", "''") & "'")
				Else
					str2.Append(", '" & Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture).Replace("'", "''") & "'")
				End If
				
			Next j
		End If
		
		' The field itself is rewritten, so later clicks reuse the columns substituted here.
		InStr = Replace(InStr, "#f", str.ToString)
		InStr = Replace(InStr, "#v", str2.ToString)

		' Students registered in this class and series this year; each one gets a results row for
		' flagged subjects.
		Dim dx As DataTable = DBModule.getdatatable("SELECT students_snum FROM registration WHERE acadyears_id="& CurrentAcadYear &" AND class_series_classes_id="& cls &" AND class_series_series_id="& ser, "", True, 0)
		
		Dim dn As Boolean = False
		
		Using lb As New TalneVel
			Try
				lb.InitializeTransaction
				
				Dim i As Integer
				For i = 0 To DataGridView1.Rows.Count - 1
					Dim rw2 As DataGridViewRow = DataGridView1.Rows(i)
					' Column 4 sets the status to 1 when flagged and 2 otherwise, and decides
					' whether results rows are created.
					If rw2.Cells(0).Value = True Then
						Dim s As String = InStr
						Dim k As Integer = rw2.Cells(1).Value
						s = Replace(s, "@1", k)
						s = Replace(s, "@2", cls)
						s = Replace(s, "@3", ser)
						If rw2.Cells(4).Value = True Then
							s = Replace(s, "@4", 1)
						Else
							s = Replace(s, "@4", 2)
						End If
						
						' The coefficient is 1 when sec_school is set and 20 otherwise.
						Dim coeff As Decimal = 1
						If sec_school Then
							coeff = 1
						Else
							coeff = 20
						End If
						s = Replace(s, "@5", coeff)
						
						s = Replace(s, "@6", 1)
						s = Replace(s, "@7", 1)
						s = Replace(s, "@8", 1)
						s = Replace(s, "@9", CurrentAcadYear)
						
						lb.ExecuteTransaction(s)
						
						If rw2.Cells(4).Value = True Then
							For r = 0 To dx.Rows.Count - 1
								' On a duplicate key only coef is updated, so an existing result
								' row is kept.
								lb.ExecuteTransaction("INSERT INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) VALUES (" & k & ", " & CurrentAcadYear & ", '" & dx.Rows(r)(0).ToString.Replace("'", "''") & "', " & cls & ", " & regionalize(coeff) & ") ON DUPLICATE KEY UPDATE coef=" & regionalize(coeff) & ";")
							Next r
						End If
					End If
				Next i
				
				lb.CommitTransaction
				dn = True
			Catch ex As Exception
				' Any failure undoes every insert of the batch, so nothing is saved.
				lb.RollbackTransaction
				MessageBox.Show("Could not save data. This error can be as a result of trying to create duplicate subjects in one class."& vbNewLine & ex.Message, "error saving data")
			End Try
		End Using
		
		If dn Then
			DBModule.XMessagebox("Data saved successfully.", 1, Nothing)
			Me.OK = True
			Me.Close
		End If
	End Sub
	
	Sub DataGridView1CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		' Header clicks have RowIndex -1.
		If e.RowIndex < 0 Then
			Exit Sub
		End If
		
		' The flag can be toggled only on ticked rows.
		If e.ColumnIndex = 4 Then
			If DataGridView1.Rows(e.RowIndex).Cells(0).Value = True Then
				DataGridView1.Rows(e.RowIndex).Cells(4).Value = Not DataGridView1.Rows(e.RowIndex).Cells(4).Value
			End If
			
		Else
			' A click on any other column toggles the tick. Unticking clears the flag, and ticking
			' sets it when checkBox1 is checked.
			DataGridView1.Rows(e.RowIndex).Cells(0).Value = Not DataGridView1.Rows(e.RowIndex).Cells(0).Value
			If DataGridView1.Rows(e.RowIndex).Cells(0).Value = False Then
				DataGridView1.Rows(e.RowIndex).Cells(4).Value = False
			Else
				If checkBox1.Checked Then
					DataGridView1.Rows(e.RowIndex).Cells(4).Value = True
				End If
			End If
		End If
	End Sub
End Class
