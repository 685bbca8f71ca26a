' When the form loads, it shows which subjects a staff member still has to submit marks for. The
' caller sets sid, FromClass and Terminal before showing the form. The staff name is looked up,
' and one SQL query groups the current academic year's result rows by class, series, stream and
' subject, counting rows without a mark. The grid is then filled, with each group flagged Pending
' or Completed. The Advanced menu items forward to the owner form, so the form must be opened with
' an UnsubmittedMarks owner.
Imports System
Imports MySql.Data.MySqlClient
Imports System.Data
Imports SIMS.DBmodule

Public Partial Class UnsubmitDetail
	''' <summary>
	''' Staff number whose subjects are listed. It is escaped before use in SQL.
	''' </summary>
	Public sid As String
	Public DS As New DataTable
	Public field as string = ""
	''' <summary>
	''' Class ids that limit the query through an IN list built from these integers.
	''' </summary>
	Public FromClass As List(of Integer)
	''' <summary>
	''' When True, a term's combined marks are checked instead of the single current sequence.
	''' </summary>
	Public Terminal as Boolean = false
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub UnsubmitDetailLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me)
		If DBmodule.DeveloperMode then
			Me.button2.Visible = True
		End If
		' A Nothing sid becomes an empty string, and quotes are escaped, because the value is
		' placed inside quoted SQL literals below.
		Dim safeSid As String = MySqlHelper.EscapeString(If(sid, ""))
		Label1.Text = Dlookup("tname", "staff", "tnum='" & safeSid & "'")
		DS.Rows.Clear()
		Dim sq As String
		Dim sql As String
		' Builds a filter such as " AND cls IN (3,5) " from FromClass, with commas only between
		' items.
		Dim ss1 as String = " AND cls IN ("
		For i As Integer = 0 to FromClass.Count-1
			If i > 0 Then
				ss1 += ","
			End if
			ss1 += CStr(FromClass(i))
		Next
		ss1 += ") "
		sq = "seq" & CurrentSeq
		If Terminal Then
			' A row counts as marked if any of the term's two sequences or its exam has a value.
			' For example, CurrentTerm 2 checks seq3, seq4 and exam2.
			sq = "COALESCE(seq" & (2*CurrentTerm-1) & ", seq" & (2*CurrentTerm) & ", exam" & CurrentTerm & ")"
		End if
		DataGridView1.Rows.Clear()
		Try
			' still is 1 only when every row in a group is unmarked. For example, 30 rows with 30
			' nulls gives 1, and 30 rows with 29 nulls gives 0.
			sql = "SELECT cls, ser, strm, subjid, tname, 1 as subjs, if(subjt=unsub, 1, 0) as still FROM ( " & _
			"Select class_series_classes_id As cls, class_series_series_id As ser, class_series_streams_id As strm, subjects_id As subjid, count(*) As subjt, sum(If(isnull(" & sq & "), 1, 0)) As unsub, " & _
			"acadyears_id As ay FROM results, registration WHERE students_snum=registration_students_snum And acadyears_id=registration_acadyears_id And acadyears_id=" & CurrentAcadYear & _
			" GROUP BY class_series_classes_id, class_series_series_id, class_series_streams_id, subjects_id) As result, class_teachers, staff WHERE cls=class_series_classes_id And ser=class_series_series_id " & _
			"And strm=class_series_streams_id And subjid=subjects_id And ay=class_teachers.acadyears_id And staff_tnum=tnum AND tnum='" & safeSid & "' " & ss1 & " ORDER BY cls, ser, strm"
			' With dynamic exams, each student's mark is the sum of r_mark from exam results for
			' the term, and for the current exam only when not terminal. The LEFT JOIN keeps
			' registrations with no results, so their mk is NULL and they count as unsubmitted.
			If DynamicExams Then
				sq = "mk"
				Dim s2 As String = " AND e_term=" & CurrentTerm
				If Not Terminal Then
					s2 += " AND exam.id=" & currentseq
				End if
				Dim sa as String = "SELECT registration_acadyears_id, registration_students_snum, subjects_id, SUM(r_mark) as mk"
				sa += " FROM results LEFT JOIN (exam_result INNER JOIN test ON (r_test=test.id) INNER JOIN exam ON (exam.id=t_exam" & s2 & ")) ON (r_year=registration_acadyears_id AND r_snum=registration_students_snum AND r_subj=subjects_id)"
				sa += " WHERE registration_acadyears_id=" & CurrentAcadYear & " GROUP BY registration_acadyears_id, registration_students_snum, subjects_id"
				sql = "SELECT cls, ser, strm, subjid, tname, 1 as subjs, if(subjt=unsub, 1, 0) as still FROM ( " & _
				"Select class_series_classes_id As cls, class_series_series_id As ser, class_series_streams_id As strm, subjects_id As subjid, count(*) As subjt, sum(If(isnull(" & sq & "), 1, 0)) As unsub, " & _
				"acadyears_id As ay FROM (" & sa & ") X, registration WHERE students_snum=registration_students_snum And acadyears_id=registration_acadyears_id And acadyears_id=" & CurrentAcadYear & _
				" GROUP BY class_series_classes_id, class_series_series_id, class_series_streams_id, subjects_id) As result, class_teachers, staff WHERE cls=class_series_classes_id And ser=class_series_series_id " & _
				"And strm=class_series_streams_id And subjid=subjects_id And ay=class_teachers.acadyears_id And staff_tnum=tnum AND tnum='" & safeSid & "' " & ss1 & " ORDER BY cls, ser, strm"
			End if
			LoadDatatable2 (DS, sql)
			' label3 shows the number of groups, and label5 later shows how many are Pending.
			Dim n As integer = DS.Rows.Count
			label3.Text = CStr(n)
			n = 0
			For i As integer = 0 to DS.Rows.Count - 1
				dataGridView1.Rows.Add
				dataGridView1.Rows(i).Cells(0).Value = i+1
				dataGridView1.Rows(i).Cells(1).Value = Classname(DS.Rows(i).Item(0).ToString, DS.Rows(i).Item(1).ToString, DS.Rows(i).Item(2).ToString)
				dataGridView1.Rows(i).Cells(2).Value = Dlookup("subject_title", "subjects", "id=" & DS.Rows(i).Item("subjid").ToString)
				' A group is Pending only when none of its rows has a mark, so a partly entered
				' subject shows as Completed.
				If DS.Rows(i).Item("still")>0 Then
					DataGridView1.Rows(i).Cells(3).Value = "Pending"
					DataGridView1.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.LightPink
					n += 1
				Else
					DataGridView1.Rows(i).Cells(3).Value = "Completed"
					DataGridView1.Rows(i).Cells(3).Style.BackColor = System.Drawing.Color.LightGreen
				End if
			Next
			label5.Text = CStr(n)
		Catch ex As Exception
			MsgBox (ex.Message)
		End Try
	End Sub
	
	Sub ExportExcelToolStripMenuItemClick(sender As Object, e As EventArgs)
		DGV_TO_EXCEL(dataGridView1)
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		contextMenuStrip2.Show(Button2,New Point(0, Button2.Height))
	End Sub
	
	' The Advanced items do what the same items of the summary that opened this form do.
	Sub CopyFromPreviousTermToolStripMenuItemClick(sender As Object, e As EventArgs)
		CType(Owner, UnsubmittedMarks).CopyFromPreviousTermToolStripMenuItemClick(sender, e)
	End Sub
	
	Sub FillNullsWithZerosToolStripMenuItemClick(sender As Object, e As EventArgs)
		CType(Owner, UnsubmittedMarks).FillNullsWithZerosToolStripMenuItemClick(sender, e)
	End Sub
	
End Class
