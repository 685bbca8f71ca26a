' Lets the user group one subject in one class, series and stream with other subjects offered at
' the same class level, stored as rows of concurrent_subjects that share one gid. On load the form
' resolves the group in one of two ways: from the gid set by the caller, or by looking up the cls,
' ser and Subj fields set by the caller. It then fills the grid with candidate class-subject rows
' and ticks those already in the group. Clicking a row toggles its tick unless the row is locked.
' Saving replaces every row of the group in one transaction and sets OK, so the caller can tell a
' save happened.
Public Partial Class concurrent_subjects
	Public cls As Integer, ser As Integer, strm As Integer, Subj As Integer
	''' <summary>
	''' OK turns True only after a successful save; gid 0 means no group is known yet.
	''' </summary>
	Public OK As Boolean=False,gid As Integer=0
	
	Public Sub New()
		
		InitializeComponent()
	End Sub
	
	Sub Concurrent_subjectsLoad(sender As Object, e As EventArgs)
		Me.BackColor=DBmodule.clor
		DBmodule.FormStyle(Me, "")
		Dim periods,sql As String, lvl As Integer
		' Without a gid, look for an existing group of this subject, class and series; the stream
		' is not part of this lookup, and gid stays 0 when nothing matches.
		If gid=0 Then
			Dim odt As New DataTable
			odt=getdatatable("SELECT gid FROM concurrent_subjects WHERE subj="& Subj.ToString & " AND cls="& cls.ToString & " AND ser="& ser.ToString,"",True, 0)
			If odt.Rows.Count>0 Then gid=odt.Rows(0).Item(0)
		Else
			' With a gid, the group's first row becomes the anchor class, series, stream and
			' subject.
			Dim odt As DataTable= getdatatable("SELECT * FROM concurrent_subjects WHERE gid = "& gid.toString,"",True, 0)
			If odt.Rows.Count>0 Then
				cls=odt.Rows(0).Item("cls")
				ser=odt.Rows(0).Item("ser")
				strm=odt.Rows(0).Item("strm")
				Subj=odt.Rows(0).Item("subj")
			End If
		End If
		lvl= Dlookup("level","classes", "id=" & cls.ToString, False)
		' Because both conditions test the same `level` column, every offered subject at that
		' level is a candidate when the level is above 3, and only the anchor subject otherwise.
		' The left join attaches any existing group row for that exact class, series, stream and
		' subject.
		sql="Select class_series.classes_id as ocls, class_series.series_id as oser, class_series.streams_id as ostrm, subjects_id, classname, series_name, name, subject_title, concurrent_subjects.* " & _
			"FROM class_series " & _
			"INNER JOIN classes On (class_series.classes_id = classes.id) " & _
			"INNER JOIN series On (class_series.series_id = series.id) " & _
			"INNER JOIN streams ON (class_series.streams_id = streams.id) " & _
			"INNER JOIN subject_offers ON (class_series.classes_id=subject_offers.classes_id AND class_series.series_id=subject_offers.series_id) " & _
			"INNER JOIN subjects ON (subject_offers.subjects_id=subjects.id) " & _
			"LEFT JOIN concurrent_subjects ON (class_series.classes_id=cls AND class_series.series_id=ser AND subjects_id=subj  AND class_series.streams_id=strm) " & _
			"WHERE (subjects_id=" & Subj.ToString & " OR `level` > 3) AND `level`=" & lvl.ToString & " ORDER BY subjects_id"
			
		Using lb as New TalneVel
			dataGridView1.Rows.Clear()
			Try
				lb.SQL=sql
				lb.InitializeCommand()
				lb.OpenConnection()
				lb.DataReader=lb.Command.ExecuteReader()
				Dim l As Integer=0
				If lb.DataReader.HasRows Then
					Do While lb.DataReader.Read()
						' Rows already belonging to a different group are skipped; ungrouped rows
						' and rows of this group are shown.
						If Not (lb.DataReader.Item("gid") IsNot DBNull.Value AndAlso lb.DataReader.Item("gid")<>gid) Then
							dataGridView1.Rows.Add()
							dataGridView1.Rows(l).Tag=1
							' The anchor row is always ticked, greyed and given Tag 0 so a click
							' cannot untick it.
							If  lb.DataReader.Item("ocls")=cls AND lb.DataReader.Item("oser")=ser AND lb.DataReader.Item("ostrm")=strm AND lb.DataReader.Item("subjects_id")=Subj Then
								dataGridView1.Rows(l).Cells(0).Value= True
								dataGridView1.Rows(l).DefaultCellStyle.BackColor =System.Drawing.Color.Gray
								dataGridView1.Rows(l).Tag=0
							Else
								' Any other row with a group row must belong to this gid at this
								' point, so it starts ticked.
								If lb.DataReader.Item("subj") Is DbNull.Value Then
									dataGridView1.Rows(l).Cells(0).Value=False
								Else
									dataGridView1.Rows(l).Cells(0).Value=True
								End If
								
							End If
							dataGridView1.Rows(l).Cells(1).Value=lb.DataReader.Item("ocls")
							dataGridView1.Rows(l).Cells(2).Value=lb.DataReader.Item("oser")
							dataGridView1.Rows(l).Cells(3).Value=lb.DataReader.Item("ostrm")
							dataGridView1.Rows(l).Cells(4).Value=lb.DataReader.Item("subjects_id")
							periods=lb.DataReader.Item("classname").ToString
							' A series or stream name of "-" or blank is left out of the label,
							' which reads class, space series, hyphen stream, then " - " subject.
							If Not "- ".Contains(lb.DataReader.Item("series_name").ToString) Then periods &= " "& lb.DataReader.Item("series_name").ToString
							If Not "- ".Contains(lb.DataReader.Item("name").ToString) Then periods &= "-"& lb.DataReader.Item("name").ToString
							periods &= " - "& lb.DataReader.Item("subject_title")
							dataGridView1.Rows(l).Cells(5).Value=periods
							l+=1
						End If
					Loop
				End If
				lb.DataReader.Close()
				lb.CloseConnection()
			Catch ex As Exception
				MessageBox.Show(ex.Message,"Error Loading list")
			End Try
		End Using
	End Sub
	Sub Button1Click(sender As Object, e As EventArgs)
		Close
	End Sub
	Sub DataGridView1CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		' Header clicks give RowIndex -1, and the locked anchor row has Tag 0, so neither toggles.
		If e.RowIndex >= 0 AndAlso dataGridView1.Rows(e.RowIndex).Tag=1 Then
			dataGridView1.Rows(e.RowIndex).Cells(0).Value = Not dataGridView1.Rows(e.RowIndex).Cells(0).Value
		End If
			
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		If MsgBox("Saving will update the periods per day and days per week of concurrent subjects."& vbNewLine & "Continue?",vbYesNo)=vbNo Then Exit Sub
		Dim j As Integer=0
		For i As Integer=0 To dataGridView1.Rows.Count-1
			If dataGridView1.Rows(i).Cells(0).Value=True Then j+=1
		Next
		' A new group takes the highest stored gid plus one; Val turns a missing maximum into 0,
		' so the first group is 1.
		If gid=0 Then gid=Val(DMax("concurrent_subjects", "gid", "", False).ToString)+1
		Dim saved As Boolean=False
		Using lb as New TalneVel
			Try
				lb.InitializeTransaction()
				' Deleting first drops unticked rows; with fewer than two ticked rows nothing is
				' reinserted, so the group simply disappears.
				lb.ExecuteTransaction("DELETE FROM concurrent_subjects WHERE gid=" & gid.ToString)
				If j > 1 then
					For i As Integer=0 To dataGridView1.Rows.Count-1
						
						If dataGridView1.Rows(i).Cells(0).Value=True Then
							lb.ExecuteTransaction("INSERT INTO concurrent_subjects (gid, cls, ser, strm, subj) VALUES (" & gid.ToString & ", "& dataGridView1.Rows(i).Cells(1).Value & ", "& dataGridView1.Rows(i).Cells(2).Value & ", "& dataGridView1.Rows(i).Cells(3).Value & ", "& dataGridView1.Rows(i).Cells(4).Value & ")")
						End If
					Next
				End If
				lb.CommitTransaction()
				saved=True
			Catch ex As Exception
				' On failure the old rows survive the rollback and the form stays open with OK
				' still False.
				lb.RollbackTransaction()
				MessageBox.Show(ex.Message,"Error saving list")
			End Try
		End Using
		If saved Then 
			MsgBox("Data saved!")
			OK=True
			Close()
		End If
	End Sub
End Class
