' Shows, for each subject and class group, syllabus coverage next to enrolment and pass/fail
' counts, and lets the user save the coverage figures. The constructor sets column weights and
' header captions. The load handler then sets the pass/fail comparisons, turns the weights into
' pixel widths, draws the headers and calls LoadStats. LoadStats adds one row control per result
' group, and every row is given the shared wds array. Key handlers move focus between the rows,
' and Button4Click writes every row's inputs back in one transaction.
Imports MySql.Data.MySqlClient

Public Partial Class SyllabusCoverage
	''' <summary>
	''' Pixel width of each of the 23 columns, with index 0 unused; Calwidths fills it, and both
	''' DrawControls and every row control use it, so it must be filled before either runs.
	''' </summary>
	Public wds(23) As Integer
	''' <summary>
	''' Header caption for each column index; DrawControls writes its own group captions above
	''' these.
	''' </summary>
	Public labs(23) As String
	''' <summary>
	''' Work buffer for one data row, indexed like the columns; LoadStats clears and refills it for
	''' each result row before handing it to the row control.
	''' </summary>
	Public labsx(23) As String
	''' <summary>
	''' Subject id filter for LoadStats; an empty string lists all subjects.
	''' </summary>
	Public sj As String = "3"
	Public st As String = ""
	''' <summary>
	''' Relative column weights; Calwidths splits the 1261-pixel table width in proportion to them.
	''' </summary>
	Public rats(23) As Decimal
	Dim max As Integer = 0
	''' <summary>
	''' When True, rows are not limited to the current user's teaching assignments and rows are
	''' marked as not for a teacher.
	''' </summary>
	Public VP As Boolean = False
	''' <summary>
	''' SQL comparison text placed straight after the score column, e.g. "seq2 &gt;=10"; the load
	''' handler replaces it, and header captions show it verbatim.
	''' </summary>
	Dim PassCompare As String= ">=10"
	Dim failCompare As String  = "<5"
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		
				Me.Height = 700
		rats(0) = 0
		rats(1) = 3 + 1
		rats(2) = 2 + 1 'Class
		rats(3) = 1 'B
		rats(4) = 1 'G
		rats(5) = 1 'T
		
		rats(6) = 1 + 1
		rats(7) = 1 
		rats(8) = 1 + 0.5
		
		rats(9) = 1 
		rats(10) = 1 + 1 
		rats(11) = 1 
		rats(12) = 1 + 0.5
		
		rats(13) = 1
		rats(14) = 1 + 0.5
		rats(15) = 1
		rats(16) = 1 
		
		rats(17) = 1
		rats(18) = 1 
		rats(19) = 1 
		
		rats(20) = 1 
		rats(21) = 1 
		rats(22) = 1
		rats(23) = 1
		
				
		' Columns 6, 10 and 14 stay empty because DrawControls gives those columns their own
		' captions.
		labs(1) = "Subjects"
		labs(2) = "Class"
		labs(3) = "B"
		labs(4) = "G"
		labs(5) = "T"
		
		labs(6) =  ""
		labs(7) =  "Planned"
		labs(8) =  "Taught"
		labs(9) =  "%"
		
		labs(10) =  ""
		labs(11) =  "Planned"
		labs(12) =  "Taught"
		labs(13) =  "%"
		
		labs(14) = ""
		labs(15) = "B"
		labs(16) = "G"
		labs(17) = "T"
		
		labs(18) = "B"
		labs(19) = "G"
		labs(20) = "T"
		
		labs(21) = "B"
		labs(22) = "G"
		labs(23) = "T"
		
	End Sub
	Public sub Button3Click(sender As Object, e As EventArgs)
		
		Me.Close()
	End Sub
	''' <summary>
	''' Comparisons are set before DrawControls and LoadStats because both embed them, and Calwidths
	''' runs first because both read wds.
	''' </summary>
	Public Sub SyllabusCoverageLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me,"button2")
		PassCompare = Syllabus_covergae_pass("")
		failCompare = Syllabus_covergae_fail("")
		button2.Text = st
		Calwidths()
		DrawControls()
		LoadStats(sj)
		If exm Then
			label1.text  = "Exam " & currentTerm & " Syllabus Coverage"
		Else
			label1.text = "Sequence " & currentSeq &  " Syllabus Coverage"
		End If
	End Sub
	
	''' <summary>
	''' Builds one grouped statistics query, then runs a second query per result row for its
	''' coverage figures, and stacks one coverage control per row in panel2.
	''' </summary>
	Private Sub LoadStats(Optional subj As String = "")
		
		Me.BackColor = clor
		FormStyle(Me, "")
		' Chooses the score column, e.g. CurrentSeq 2 gives "seq2" and exam term 1 gives "exam1".
		Dim col as String = "seq"&CurrentSeq
		If exm Then
			col = "exam"&CurrentTerm
		End If
		Using Conn As New TalneVel
			Try
				
				Dim com As String =", SUM(if(gender_id=1, 1, 0)) AS eboys"
				Dim girlsSum As String =", SUM(if(gender_id=2, 1, 0)) AS egirls"
				Dim filtR As String
				filtR = "AND subjects_id=@subj"
				If subj = "" Then filtR = ""
				Dim fil As String =""
				' Subquery of the current user's subject/class assignments for the year; joining
				' on it keeps only those groups, and VP removes both the join and the @tnum
				' parameter.
				fil = "SELECT subjects_id as subj, class_series_classes_id as cls, class_series_series_id as ser, class_series_streams_id as strm FROM `class_teachers` WHERE acadyears_id="& CurrentAcadYear &" And staff_tnum=@tnum"
				Dim filr As String =" INNER JOIN ("& fil &") X ON (subjects_id=subj AND class_series_classes_id=cls AND class_series_series_id=ser AND class_series_streams_id=strm)"
				If VP Then filr = ""
				' Groups results by subject, class, series and stream, counting enrolment by
				' gender and pass (pb, pg) and fail (fb, fg) counts by gender using the comparison
				' texts.
				conn.SQL = "SELECT subjects_id, subject_title, classname, level, class_series_classes_id as ycls, class_series_series_id as yser, class_series_streams_id as ystrm,  count(*) as enrolment"& com & girlsSum &", max("& col &") as mx, min("& col &") as mn, avg("& col &") as av, " _
			& " SUM(if("& col &" "& PassCompare &" AND gender_id = 2, 1, 0)) AS girls, SUM(if("& col &" "& PassCompare &" AND gender_id=1, 1, 0)) AS pb, SUM(if("& col &" "& PassCompare &" AND gender_id=2, 1, 0)) AS pg, SUM(if("& col &" "& failCompare &" AND gender_id=1, 1, 0)) AS fb, SUM(if("& col &" "& failCompare &" AND gender_id=2, 1, 0)) AS fg" _
			& ", SUM(if("& col &" "& PassCompare &" AND gender_id = 1, 1, 0)) AS boys, SUM(if("& col &" "& failCompare &" , 1, 0)) AS tot " _
			& " FROM results" _
			& " INNER JOIN registration ON (registration_acadyears_id=acadyears_id AND registration_students_snum=students_snum)" _
			& " INNER JOIN classes ON (class_series_classes_id=classes.id)" _
			& " INNER JOIN students ON (students_snum=students.snum)" _
			& " INNER JOIN subjects ON (subjects_id=subjects.id) "& filr &" WHERE 1=1 " & filtR & " AND registration_acadyears_id="& CurrentAcadYear &" GROUP BY subjects_id, class_series_classes_id, class_series_series_id, class_series_streams_id ORDER BY subjects_id, class_series_classes_id, class_series_series_id, class_series_streams_id;"
				
				Conn.InitializeCommand
				If subj <> "" Then Conn.AddParameter("@subj", MySqlDbType.VarChar, 20, subj)
				If Not VP Then Conn.AddParameter("@tnum", MySqlDbType.VarChar, 50, CurrUserNum)
				Conn.OpenConnection
				Conn.DataReader = Conn.Command.ExecuteReader
				If conn.DataReader.HasRows Then
					Dim l As Integer =0
					Dim t As Integer =0
					Do While conn.DataReader.Read
						' Clearing first keeps the previous row's values from showing, e.g.
						' columns 6–13 stay blank when no coverage row is found.
						for i = 0 to 23
							labsx(i) = ""
						next
						labsx(1) =   conn.DataReader("subject_title").ToString()
						labsx(2) =   Classname(CInt(conn.DataReader("ycls")), CInt(conn.DataReader("yser")), CInt(conn.DataReader("ystrm")))
						labsx(3) =   conn.DataReader("eboys").ToString()
						labsx(4) =   conn.DataReader("egirls").ToString()
						labsx(5) =   conn.DataReader("enrolment").ToString()
						
						labsx(14) =   RoundAZ(xVal(conn.DataReader("av").ToString()), 2)
						labsx(15) =   conn.DataReader("pb").ToString()
						labsx(16) =   conn.DataReader("pg").ToString()
						labsx(17) =   CStr(conn.DataReader("pb") + conn.DataReader("pg"))
						
						' Percent passed per gender, e.g. 12 boys enrolled and 9 passing gives
						' 100*9/12 = 75; with zero enrolled the cell stays blank instead of
						' dividing by zero.
						Dim max As Integer = CInt(conn.DataReader("eboys"))
						If max > 0 Then
							labsx(18) = RoundAZ(CDec((100 * conn.DataReader("pb")) / max), 1)
						End If
						max = CInt(conn.DataReader("egirls"))
						If max > 0 Then
							labsx(19) = RoundAZ(CDec((100 * conn.DataReader("pg")) / max), 1)
						End If
						max = CInt(conn.DataReader("enrolment"))
						If max > 0 Then
							labsx(20) = RoundAZ(CDec((100 * (conn.DataReader("pg") + conn.DataReader("pb"))) / max), 1)
						End If
						
						labsx(21) = conn.DataReader("fb").ToString()
						labsx(22) = conn.DataReader("fg").ToString()
						labsx(23) = CStr(conn.DataReader("fb") + conn.DataReader("fg"))
						
						' A separate connection is used because the outer reader stays open on
						' Conn while this query runs.
						Using Lcon As New TalneVel
							Try
								' An exam is stored as the term followed by "3" (term 2 gives seq
								' 23), the key the subjects panel and the report read.
								Dim cseq As String = CurrentSeq
								If exm Then
									cseq = currentTerm & "3"
								End If
								' The inner join to the yearly plan means figures appear only when
								' both the sequence record and the plan record exist for the
								' group.
								Lcon.SQL = "SELECT * FROM syllabus_coverage " _
							& "INNER JOIN syllabus_coverage_plan ON (ay=xay and cls=xcls and subj=xsubj AND ser=xser AND strm=xstrm)" _
							& " WHERE ay=" & CurrentAcadYear & " AND seq=" & cseq & " AND subj=" & conn.DataReader("subjects_id") & " AND cls=" & conn.DataReader("ycls") & " AND ser=" & conn.DataReader("yser") & " AND strm="&conn.DataReader("ystrm")&";"
								Lcon.InitializeCommand()
								lcon.OpenConnection()
								lcon.DataReader = Lcon.Command.ExecuteReader
								' Only the first matching record is read.
								If lcon.DataReader.HasRows Then
									lcon.DataReader.Read()
									labsx(6) = lcon.datareader("xtp").ToString()
									labsx(7) = lcon.datareader("tp").ToString()
									labsx(8) = lcon.datareader("tt").ToString()
									' Any error in this percentage, such as a null planned value,
									' is ignored and the cell stays blank; e.g. 6 taught of 8
									' planned gives 75.
									try
									if lcon.datareader("tp") > 0 then
										labsx(9) = RoundAZ(CDec(100 * lcon.datareader("tt") / lcon.datareader("tp")), 1)
									end if
									catch ex As Exception
									End Try
									
									labsx(10) = lcon.datareader("xlp").ToString()
									labsx(11) = lcon.datareader("lp").ToString()
									labsx(12) = lcon.datareader("lt").ToString()
									try
									if lcon.datareader("lp") > 0 then
										labsx(13) = RoundAZ(CDec(100 * lcon.datareader("lt") / lcon.datareader("lp")), 1)
									end if
									catch ex As Exception
									End Try
								End If
								lcon.DataReader.Close
								lcon.CloseConnection
							Catch ex1 As Exception
								MessageBox.Show(ex1.Message, "Error Loading Syllabus details.")
							End Try
						End Using
						
						' The row's name "subj"&l and id l give its position, which NextClassx
						' uses to find neighbouring rows.
						Dim itm As New coverage()
						itm.level = CInt( conn.DataReader("ycls"))
						itm.Ser =  CInt(conn.DataReader("yser"))
						itm.Strm =  CInt(conn.DataReader("ystrm"))
						itm.subjID = CInt( conn.DataReader("subjects_id"))
						itm.labsx = labsx
						If VP Then
							itm.teacher = False
						Else
							itm.teacher = True
						End If
						itm.sc = Me
						itm.Name = "subj" & l
						itm.id = l
						itm.wds = wds
						panel2.Controls.Add(itm)
						itm.Width = 1263
						' Rows stack downward, each placed at the sum of the heights above it.
						itm.Location = New Point(0, t)
						t += itm.Height
						l += 1
					Loop
				End If
				conn.DataReader.Close
				Conn.CloseConnection
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Load classes List")
			End Try
		End Using
		me.Refresh 
	End Sub
	''' <summary>
	''' Enter or character 40 moves to the same column in the next row; the Up branch moves to the
	''' row above.
	''' </summary>
	Public Sub NextClass(sender As Object, e As KeyPressEventArgs)
		If e.KeyChar = Convert.ToChar(Keys.Enter) OrElse e.KeyChar = Convert.ToChar(40) Then
			' The sender's grandparent is expected to be the row control (its id is the row
			' index), and its tag is the column number; NextClassx adds 1, so id moves down and
			' id-2 moves up.
			NextClassx(CInt(sender.parent.parent.id), CInt(sender.tag))
			e.Handled = True
		ElseIf e.KeyChar = Convert.ToChar(Keys.Up) Then
			NextClassx(CInt(sender.parent.parent.id - 2), CInt(sender.tag))
			e.Handled = True
		End If
	End Sub
	Public Sub NextClassy(sender As Object, e As KeyEventArgs)
		If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Down Then
			NextClassx(CInt(sender.parent.parent.id), CInt(sender.tag))
			e.Handled = True
		ElseIf e.KeyCode = Keys.Up Then
			NextClassx(CInt(sender.parent.parent.id - 2), CInt(sender.tag))
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' Focuses input j in row i+1, e.g. from row 3 Down gives subj4 and Up gives 3-2+1 = subj2;
	''' past the first or last row the lookup fails and the error is ignored, so focus stays put.
	''' </summary>
	Public Sub NextClassx(i As Integer, j As Integer)
		Try
			Dim cov As coverage = panel2.Controls("subj" & i +1 )
			Dim inp As Usercontrol1 = cov.Controls("input" & j  )
			inp.richtextbox1.Focus
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' xw is each column's left edge, advanced by wds(i) after each column; headers fill 27-pixel
	''' bands from y 54 to 189, and a group caption is drawn at its first column, spanning the
	''' widths of the columns that follow.
	''' </summary>
	Public sub DrawControls()
		Dim xw As Integer = 11
		for i = 1 to 23
			Dim lbls As Label
			Select Case i
				Case 1, 2
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 54)
					lbls.Size = New Size(wds(i), 135)
					lbls.Text = labs(i)
					lbls.TextAlign = ContentAlignment.MiddleCenter
				Case 3
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 54)
					' "Enrolment" spans three columns above the B/G/T captions, which start at y
					' 162.
					lbls.Size = New Size(wds(i) *3  , 108)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Enrolment"
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw,162)
					lbls.Size = New Size(wds(i) , 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = labs(i)
				Case 4, 5
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw,162)
					lbls.Size = New Size(wds(i) , 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = labs(i)
				Case 6
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 81)
					lbls.Size = New Size(wds(i) *1, 108)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Planned for the Year"
					
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 54)
					lbls.Size = New Size(wds(i) +wds(i+1)+wds(i+2)+wds(i+3), 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "TOPICS"
					
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw + wds(i), 81)
					lbls.Size = New Size( wds(i+1)+wds(i+2)+wds(i+3), 54)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Sequence"
				Case 7,8,9
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 135)
					lbls.Size = New Size(wds(i) , 54)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = labs(i)
				Case 10
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 81)
					lbls.Size = New Size(wds(i) *1, 108)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Planned for the Year"
					
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 54)
					lbls.Size = New Size(wds(i) +wds(i+1)+wds(i+2)+wds(i+3), 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "TEACHING PERIODS"
										
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw + wds(i), 81)
					lbls.Size = New Size( wds(i+1)+wds(i+2)+wds(i+3), 54)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Sequence"
				Case 11,12,13
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 135)
					lbls.Size = New Size(wds(i) , 54)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = labs(i)
				Case 14
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 81)
					lbls.Size = New Size(wds(i) *1, 108)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "CLASS AV."
					
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 54)
					' "PERFORMANCE" spans columns 14 to 23.
					lbls.Size = New Size(wds(i) +wds(i+1)+wds(i+2)+wds(i+3)+wds(i+4)+wds(i+5)+wds(i+6)+wds(i+7)+wds(i+8)+wds(i+9), 27)
					
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "PERFORMANCE"
										
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw + wds(i), 81)
					lbls.Size = New Size( wds(i+1)+wds(i+2)+wds(i+3)+wds(i+4)+wds(i+5)+wds(i+6)+wds(i+7)+wds(i+8)+wds(i+9), 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Number of Students With"
										
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw + wds(i), 108)
					lbls.Size = New Size( wds(i+1)+wds(i+2)+wds(i+3)+wds(i+4)+wds(i+5)+wds(i+6), 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Average "& PassCompare
										
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					' The fail header starts after columns 14–20 and covers columns 21–23.
					lbls.Location = New Point(xw + wds(i)+ wds(i+1)+wds(i+2)+wds(i+3)+wds(i+4)+wds(i+5)+wds(i+6), 108)
					lbls.Size = New Size( wds(i+7)+wds(i+8)+wds(i+9), 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Average "& failCompare
					
					
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw + wds(i), 135)
					lbls.Size = New Size( wds(i+1)+wds(i+2)+wds(i+3), 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "Number Passed"
										
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw + wds(i)+ wds(i+1)+wds(i+2)+wds(i+3), 135)
					lbls.Size = New Size( wds(i+4)+wds(i+5)+wds(i+6), 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = "% Passed"

				Case 15,16,17,18,19,20
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					lbls.Location = New Point(xw, 162)
					lbls.Size = New Size(wds(i) , 27)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = labs(i)
				Case 21,22,23
					lbls = New Label
					lbls.BorderStyle = BorderStyle.FixedSingle
					Me.Controls.Add(lbls)
					' Fail columns have no "Number"/"%" band above them, so their captions start
					' at 135 and are 54 tall.
					lbls.Location = New Point(xw,135)
					lbls.Size = New Size(wds(i) , 54)
					lbls.TextAlign = ContentAlignment.MiddleCenter
					lbls.Text = labs(i)
				
			End Select
				xw+=(wds(i) + 0)
		Next
	End Sub
	
	
	''' <summary>
	''' Example: the weights sum to 31.5, so pw = 1261/31.5 ≈ 40.03, giving wds(1) = 4*40.03 ≈ 160
	''' and wds(3) ≈ 40.
	''' </summary>
	Public sub Calwidths()
		Dim r As Decimal=0
		Dim pw As Decimal = 0
		For i = 1 To 23
			r += rats(i)
		Next
		pw = (1261 / r)
		For i = 1 To 23
			' The Decimal product is rounded to the nearest Integer on assignment, so the widths
			' may not add up to exactly 1261.
			wds(i) = pw * rats(i)
		Next
		
	End Sub
		
	''' <summary>
	''' Saves every row in one transaction; if any statement fails, everything is rolled back and a
	''' failure message is shown.
	''' </summary>
	Public Sub Button4Click(sender As Object, e As EventArgs)
		
		dim flg as Boolean = False
		Using EnterConn As New TalneVel
			Try
				EnterConn.InitializeTransaction()
				' Uses the same sequence key as LoadStats: CurrentSeq, or the term followed by "3"
				' for an exam.
				Dim col as String = CurrentSeq
				If exm Then
					col = currentTerm & "3"
				End If
				' Each control in panel2 is cast to coverage; LoadStats adds only coverage
				' controls there.
				For Each Dat As coverage In panel2.Controls
					
					' Inputs 7, 8, 11 and 12 are the sequence planned/taught topic and period
					' cells; the same values are bound twice (a1–a4, a5–a8) so an existing record
					' is overwritten.
					EnterConn.Command.CommandText = "INSERT INTO syllabus_coverage (ay, seq, subj, cls, ser, strm, tp, tt, lp, lt) VALUES ("& CurrentAcadYear &","& col &","& Dat.subjID &","& Dat.level &","& Dat.Ser &","& Dat.Strm &",@a1, @a2, @a3, @a4) ON DUPLICATE KEY UPDATE tp=@a5, tt=@a6, lp=@a7, lt=@a8;"
					EnterConn.AddParameter("@a1", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input7").Text))
					EnterConn.AddParameter("@a2", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input8").Text))
					EnterConn.AddParameter("@a3", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input11").Text))
					EnterConn.AddParameter("@a4", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input12").Text))
					
					EnterConn.AddParameter("@a5", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input7").Text))
					EnterConn.AddParameter("@a6", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input8").Text))
					EnterConn.AddParameter("@a7", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input11").Text))
					EnterConn.AddParameter("@a8", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input12").Text))
					
					EnterConn.Command.ExecuteNonQuery()
					' Clearing the parameters stops this row's names from clashing with the next
					' statement's.
					EnterConn.Command.Parameters.Clear()
					
					' The yearly plan has no sequence column, so saving any sequence replaces the
					' year's planned totals from inputs 6 and 10.
					EnterConn.Command.CommandText = "INSERT INTO syllabus_coverage_plan(xay, xsubj, xcls, xser, xstrm, xtp, xlp) VALUES (@1, @2, @3, @4, @5, @6, @7) ON DUPLICATE KEY UPDATE xtp=@8, xlp=@9"
					EnterConn.AddParameter("@1", MySqlDbType.Int16, 20, CurrentAcadYear)
					EnterConn.AddParameter("@2", MySqlDbType.Int16, 20, Dat.subjID)
					EnterConn.AddParameter("@3", MySqlDbType.Int16, 20, Dat.level)
					EnterConn.AddParameter("@4", MySqlDbType.Int16, 20, Dat.Ser)
					EnterConn.AddParameter("@5", MySqlDbType.Int16, 20, Dat.Strm)
					EnterConn.AddParameter("@6", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input6").Text))
					EnterConn.AddParameter("@7", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input10").Text))
					EnterConn.AddParameter("@8", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input6").Text))
					EnterConn.AddParameter("@9", MySqlDbType.Decimal, 20, xvalx(Dat.Controls("input10").Text))
					
					EnterConn.Command.ExecuteNonQuery()
					EnterConn.Command.Parameters.Clear()
				Next
				EnterConn.CommitTransaction
				flg = true
			Catch ex As Exception
				EnterConn.RollbackTransaction
				MessageBox.Show(ex.Message & chr(13)&chr(10) &ex.StackTrace , "Error Saving data")
			End Try
		End Using
		if flg then
			MessageBox.Show("Data saved Successfully", "Saving")
		Else
			MessageBox.Show("Data failed to save", "Error Saving")
		End If
	End Sub
	''' <summary>
	''' Turns empty input text into Nothing; any other text is passed on unchanged.
	''' </summary>
	Public Function xvalx(s As String) As object
		If s = "" Then Return Nothing
		Return s
	End Function
	
End Class
