' Shows how far mark entry has got for the current term and academic year. On load, one aggregate
' query gives, for each of four fill measures, the percentage of class-stream-subject groups with
' at least one mark entered. Clicking a gauge stores its measure in cs, reloads per-group detail
' into DT2 and builds classHT, then Populate lists the groups on panel2. The combo box filters
' that list and Button1 returns to the summary panel.
Partial Public Class UnSubmittedMarks2
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	''' <summary>
	''' Holds one row per class, series, stream and subject group, with student count T, teacher
	''' name and the four fill counts seq1f to seq4f. It is refilled on each gauge click and read by
	''' Populate.
	''' </summary>
	Dim DT2 As DataTable
	''' <summary>
	''' Holds the selected fill measure, 1 to 4, which picks the column seq{cs}f in Populate. It
	''' must be set before Populate runs.
	''' </summary>
	Dim cs As Integer = 0
	''' <summary>
	''' Maps keys of the form "cls-ser-strm" to the class label shown in the grid.
	''' </summary>
	Dim classHT As Hashtable
	
	Sub UnSubmittedMarks2Load(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
		Dim DR As DataRow
		Dim TM As Integer
		Dim SQL As String
		Dim DT3 As DataTable
		
		panel1.Location = New Point(12, 12)
		panel2.Location = panel1.Location
		panel1.Width = Me.Width - 20
		panel2.Width = Me.Width - 50
		panel2.Visible = False
		
		' The inner query groups registrations by class, series, stream and subject. For each
		' group it counts students with the term's first test, second test, exam, and any of the
		' three. With term t the columns are seq(2t-1), seq(2t) and exam t, so term 2 uses seq3,
		' seq4 and exam2. The outer query counts the groups as T and, for each measure, the groups
		' whose count is above zero.
		SQL = "SELECT COUNT(*) AS T, SUM(IF(seq1f > 0, 1, 0)) AS s1, SUM(IF(seq2f > 0, 1, 0)) AS s2, SUM(IF(seq3f > 0, 1, 0)) AS s3, SUM(IF(seq4f > 0, 1, 0)) AS s4 FROM ( "
		SQL &= "SELECT registration.class_series_classes_id AS cls, registration.class_series_series_id AS ser, registration.class_series_streams_id AS strm, results.subjects_id AS subj, subject_title, staff_tnum, SUM(IF(seq" & 2*CurrentTerm-1
		SQL &= " IS NULL, 0, 1)) AS seq1f, SUM(IF(seq" & 2*CurrentTerm
		SQL &= " IS NULL, 0, 1)) AS seq2f, SUM(IF(exam" & CurrentTerm & " IS NULL, 0, 1)) AS seq3f, "
		SQL &= "SUM(IF(COALESCE(seq" & 2*CurrentTerm-1 & ", seq" & 2*CurrentTerm & ", exam" & CurrentTerm & ") IS NULL, 0, 1)) AS seq4f "
		SQL &= "FROM registration INNER JOIN results ON (registration.students_snum=registration_students_snum AND registration.acadyears_id=registration_acadyears_id) INNER JOIN subjects ON (results.subjects_id=subjects.id) "
		SQL &= "LEFT JOIN class_teachers ON (registration.class_series_classes_id=class_teachers.class_series_classes_id AND registration.class_series_series_id=class_teachers.class_series_series_id AND "
		SQL &= "registration.class_series_streams_id=class_teachers.class_series_streams_id AND results.subjects_id=class_teachers.subjects_id AND class_teachers.acadyears_id=registration_acadyears_id) "
		SQL &= "WHERE registration_acadyears_id= " & CurrentAcadYear
		SQL &= " GROUP BY registration.class_series_classes_id, registration.class_series_series_id, registration.class_series_streams_id, results.subjects_id"
		SQL &= ") X"
		DT3 = getdatatable(SQL, "", True, 0)
		DR = DT3.Rows(0)
		TM = CInt(DR("T"))
		If TM > 0 Then ' with no results at all the sums are NULL
		' Gives the percentage of groups with any marks for each measure. For example, 30 of 40
		' groups gives 75.
		unsubmittedControl1.Value = CSng(DR("s1") * 100 / TM)
		unsubmittedControl2.Value = CSng(DR("s2") * 100 / TM)
		unsubmittedControl3.Value = CSng(DR("s3") * 100 / TM)
		unsubmittedControl4.Value = CSng(DR("s4") * 100 / TM)
		End If
	End Sub
	
	Sub UnsubmittedControl1Click(ByVal sender As Object, ByVal e As System.EventArgs)
	End Sub
	
	Sub Button2Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.Close
	End Sub
	
	Sub Button1Click(ByVal sender As Object, ByVal e As System.EventArgs)
		panel1.Visible = true
		panel2.Visible = false
	End Sub
	
	Sub UnsubmittedControl1OnClickx(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim SQL As String
		' The clicked gauge's Tag gives the measure number. Measure 4 is labelled Terminal and
		' maps to seq4f.
		Dim S As Integer = CInt(sender.tag)
		label2.Text = "Fill Status - "
		If S = 4 Then
			label2.Text &= "Terminal"
		Else
			label2.Text &= "Test " & S
		End If
		cs = S
		SQL = ""
		SQL &= "SELECT registration.class_series_classes_id AS cls, registration.class_series_series_id AS ser, registration.class_series_streams_id AS strm, results.subjects_id AS subj, subject_title, staff_tnum, tname, COUNT(*) as T, SUM(IF(seq" & 2*CurrentTerm-1
		SQL &= " IS NULL, 0, 1)) AS seq1f, SUM(IF(seq" & 2*CurrentTerm
		SQL &= " IS NULL, 0, 1)) AS seq2f, SUM(IF(exam" & CurrentTerm & " IS NULL, 0, 1)) AS seq3f, "
		SQL &= "SUM(IF(COALESCE(seq" & 2*CurrentTerm-1 & ", seq" & 2*CurrentTerm & ", exam" & CurrentTerm & ") IS NULL, 0, 1)) AS seq4f "
		SQL &= "FROM registration INNER JOIN results ON (registration.students_snum=registration_students_snum AND registration.acadyears_id=registration_acadyears_id) INNER JOIN subjects ON (results.subjects_id=subjects.id) "
		SQL &= "LEFT JOIN (class_teachers INNER JOIN staff ON (tnum=staff_tnum)) ON (registration.class_series_classes_id=class_teachers.class_series_classes_id AND registration.class_series_series_id=class_teachers.class_series_series_id AND "
		SQL &= "registration.class_series_streams_id=class_teachers.class_series_streams_id AND results.subjects_id=class_teachers.subjects_id AND class_teachers.acadyears_id=registration_acadyears_id) "
		SQL &= "WHERE registration_acadyears_id= " & CurrentAcadYear
		SQL &= " GROUP BY registration.class_series_classes_id, registration.class_series_series_id, registration.class_series_streams_id, results.subjects_id"
		SQL &= ""
		DT2 = getdatatable(SQL, "", True, 0)
		' Resetting to "all" can raise SelectedIndexChanged. That handler runs Populate inside a
		' Try, and Populate is called again below once classHT is built.
		comboBox1.SelectedIndex = 0
		classHT = ClassHashtable()
		Populate
	End Sub
	
	Sub Populate()
		Dim DR As DataRow
		Dim S As Integer
		Dim R As Boolean
		
		panel1.Visible = False
		panel2.Visible = True
		dataGridView1.Rows.Clear
		Dim cnt As Integer = 0
		For A As Integer = 0 To DT2.Rows.Count - 1
			DR = DT2.Rows(A)
			
			' Index 1 keeps only groups with at least one mark. Index 2 keeps only groups with
			' none. Index 0 keeps every group.
			S = CInt(DR("seq" & cs & "f"))
			R = True
			If comboBox1.SelectedIndex = 1 Then
				If S = 0 Then R = False
			ElseIf comboBox1.SelectedIndex = 2 Then
				If S > 0 Then R = False
			End If
			If R Then
				dataGridView1.Rows.Add
				' cnt tracks grid rows separately from A because filtered groups are skipped. It
				' also supplies the 1-based serial number.
				dataGridView1.Rows(cnt).Cells(0).Value = cnt + 1
				dataGridView1.Rows(cnt).Cells(1).Value = classHT(String.Format("{0}-{1}-{2}", DR("cls"), DR("ser"), DR("strm")))
				dataGridView1.Rows(cnt).Cells(2).Value = DR("subject_title").ToString
				dataGridView1.Rows(cnt).Cells(3).Value = DR("tname").ToString
				' Shows filled students over the group's student count, such as "12/40".
				dataGridView1.Rows(cnt).Cells(4).Value = String.Format("{0}/{1}", S, DR("T"))
				If S > 0 Then
					dataGridView1.Rows(cnt).Cells(5).Value = "Filled"
				Else
					dataGridView1.Rows(cnt).DefaultCellStyle.BackColor = Color.LightPink
					dataGridView1.Rows(cnt).Cells(5).Value = "Pending"
				End If
				cnt += 1
			End If
		Next A
	End Sub
	
	Sub ComboBox1SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Try
			Populate
		Catch ex As Exception
			
		End Try
	End Sub
	
	Sub Button3Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		DGV_TO_EXCEL(dataGridView1, False, "")
	End Sub
	
End Class
