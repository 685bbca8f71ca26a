Imports MySql.Data.MySqlClient
Imports System.IO

Partial Public Class Student
	
	
	#Region "Declarations"
	'module level variables
	Public m1 As Integer = -1
	Public m2 As Integer = -1
	''' <summary>
	''' Placeholder text for the birth-day box (textBox6). StudentLoad sets it by language,
	''' ClearStudentInputs writes it into the box, and the Enter and Leave handlers swap it with an
	''' empty value.
	''' </summary>
	Private D As String
	''' <summary>
	''' Placeholder text for the birth-year box (textBox1). It is kept the same way as D, through
	''' ClearStudentInputs and the TextBox1Enter and TextBox1Leave handlers.
	''' </summary>
	Private Y As String
	''' <summary>
	''' Set to True only after a save has committed. It is separate from the local ok inside
	''' SaveStudent, which tracks only the transaction result.
	''' </summary>
	Public ok As Boolean = False
	''' <summary>
	''' Chooses between UPDATE and INSERT, and decides whether StudentLoad loads combos and the
	''' class table. DataGridView1CellMouseDoubleClick switches it to True mid-session.
	''' </summary>
	Public Edit As Boolean = False
	''' <summary>
	''' JPEG bytes of the last photo picked from file or webcam. It is read only when textBox15
	''' holds more than one character, which those pickers ensure by writing "photo".
	''' </summary>
	Dim photo As IO.MemoryStream
	''' <summary>
	''' A 300x300 placeholder image with centred grey text, drawn once in New. It is shown whenever
	''' no real photo is available.
	''' </summary>
	Dim tim As New Bitmap(300, 300)
	''' <summary>
	''' Copied into the name box when a new-student session loads, then reset to an empty string so
	''' it is used only once.
	''' </summary>
	Public SearchName As String = ""
	''' <summary>
	''' Matricule of the record being saved. It is compared with snum to detect a matricule change.
	''' </summary>
	Dim SID As String
	''' <summary>
	''' When cls, ser and strm are all above zero after a plain new save, the student is registered
	''' directly. Otherwise the Direct_Register dialog is opened.
	''' </summary>
	Public cls As Integer = 0
	Public ser As Integer = 0
	Public strm As Integer = 0
	Private gid As Integer = -1
	''' <summary>
	''' Two-digit prefix for new matricules. It is taken from the current academic year text; for
	''' example "2023/2024" becomes "2023" with Left, then "23" with Right.
	''' </summary>
	Private yy As String = ""
	''' <summary>
	''' Rows joining class_series with classes, series and streams, loaded only for new-student
	''' sessions. getClass searches it to label suggestion rows.
	''' </summary>
	Dim classDT As New DataTable
	Public snum As String = ""
	''' <summary>
	''' Panel of the active tab. changeTab hides it before choosing and showing the next one.
	''' </summary>
	Private curPanel As Panel
	#End Region



	#Region "Form Methods"
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		Dim sf As New StringFormat
		sf.Alignment = StringAlignment.Center
		sf.LineAlignment = StringAlignment.Center
		' Draws the placeholder label into tim once, so every later reset can reuse the same
		' bitmap.
		Dim g As Graphics = Graphics.FromImage(tim)
		Dim rc As New Rectangle(0, 0, 300, 300)
		Dim pi As String = "Picture"
		' Non-English sessions get a different placeholder word.
		If lng <> "en" Then pi = "Photo"
		g.DrawString(pi, New Font("arial", 24), Brushes.Gray, rc, sf)
		g.Dispose()
	End Sub
	Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
		Me.Close()
	End Sub
	Public Sub Button1Click(sender As Object, e As EventArgs)
		SaveStudent()
	End Sub
	''' <summary>
	''' Prepares the form for the next new student. A fresh matricule is requested from NewMatricule
	''' using the yy prefix plus NumberFormat(""), and the remaining fields are reset to defaults.
	''' </summary>
	Private Sub ClearStudentInputs()
		Try
			Dim nn As String = yy & NumberFormat("")
			SID = NewMatricule(nn)
			textBox4.Text = SID
			textBox3.Clear()
			textBox5.Clear()
			comboBox1.SelectedIndex = -1
			' Day and year get their placeholders rather than blanks, so the Enter handlers can
			' clear them when the user focuses the box.
			textBox6.Text = D
			textBox1.Text = Y
			textBox7.Clear()
			' The enrollment date defaults to today. comboBox3 is bound by loadMonths to the
			' values 1 to 12, so Date.Today.Month selects the matching item.
			textBox8.Text = Date.Today.Day
			textBox2.Text = Date.Today.Year
			comboBox3.SelectedValue = Date.Today.Month
			comboBox2.SelectedValue = - 1
			comboBox4.SelectedValue = sch
			checkBox1.Checked = True
			pictureBox1.Image = Nothing
			button5.Enabled = False
			' Tag 0 marks that no stored photo exists. Button5Click deletes from the database only
			' when Tag is 1.
			pictureBox1.Tag = 0
		Catch ex As Exception
			MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error clearing")
		End Try
	End Sub
	
	''' <summary>
	''' Runs as the form's Load handler, and again from DataGridView1CellMouseDoubleClick after
	''' LoadStudent has switched the form into edit mode.
	''' </summary>
	Public Sub StudentLoad(ByVal sender As Object, ByVal e As EventArgs)
		BackColor = clor
		FormStyle(Me, "")
		pictureBox1.Tag = 0
		If Not UseUID Then
			label2.Visible = False
			textBox3.Visible = False
		End If

		' On the second call Edit is already True, so the combos and classDT filled by the first
		' call are kept rather than reloaded.
		If Not Edit Then
			loadMonths()
			
			LoadCmb(comboBox2, "gender", "gender_" & lng, "id", -1, False)
			LoadCmb(comboBox4, "sections", "identifier", "id", -1, False)
			
			classDT = getdatatable("SELECT * FROM class_series INNER JOIN classes ON (classes_id=classes.id) INNER JOIN series ON (series_id=series.id) INNER JOIN streams ON (streams_id=streams.id)", "", True, 0)
			
		End If
		CheckNewStudentField

		' Both tab panels are parked off-screen here; changeTab later shows the right one.
		HidePanel(panel2)
		HidePanel(panel3)
		host.Height = 320
		
		' curPanel must hold a panel before changeTab runs, because changeTab begins by hiding it.
		curPanel = panel2

		Try
			' The save button's visibility is checked against one SecurityVal code for edit
			' sessions and another for new ones. Code 20 also governs the three guardian links.
			button1.Visible = SecurityVal(If(Edit, 20, 19))
			If Not SecurityVal(20) Then
				linkLabel1.Visible = False
				linkLabel2.Visible = False
				linkLabel3.Visible = False
			End If
			If lng = "en" Then
				D = "DD"
				Y = "YYYY"
			Else
				D = "JJ"
				Y = "AAAA"
				label9.Text = "Matricule"
				label10.Text = "Nom et Prénom"
				label11.Text = "Sexe"
				label12.Text = "Date de Naissance"
				label13.Text = "Lieu de Naissance"
				label14.Text = "Date d'incription."
				checkBox1.Text = "Actif"
				label1.Text = "Section"
				label8.Text = "Classe"
				If Not Edit Then Text = "Nouvel élève"
				button1.Text = "Enreg."
				button2.Text = "Annuler"
				button3.Text = "Enreg. et Continuer"
				checkBox2.Text = "Ancien(e) élève"
				tabControl1.TabPages(0).Text = "Détail Personnel"
				tabControl1.TabPages(1).Text = "Info de Gardien"

			End If
			' Takes the first four characters of the academic year text and keeps the last two as
			' the matricule prefix.
			yy = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
			yy = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(yy, 4),2)
			If Edit Then ' this is an edit session load data
				button3.Visible = False
				' CurrentClass reads snum, so LoadStudent must have set snum before an edit
				' session reaches this line.
				textBox14.Text = CurrentClass(snum, 1)
				label8.Visible = True
				textBox14.Visible = True
				' The guardian tab is dropped when EnableParents("") returns False. The Count
				' check stops a second call from removing a tab twice.
				If Not EnableParents("") Then
					If tabControl1.TabPages.Count > 1 Then
						tabControl1.TabPages.Remove(tabControl1.TabPages(1))
					End If
				End If

			Else
				label8.Visible = False
				textBox14.Visible = False
				loadMonths()
				' ClearStudentInputs also generates the matricule, so it must run before the
				' length check below.
				ClearStudentInputs()
				textBox5.Text = SearchName
				SearchName = ""
				' The guardian tab is removed for a new student whose generated matricule is two
				' characters or fewer. LinkLabel1LinkClicked likewise refuses matricules shorter
				' than three characters.
				If textBox4.TextLength <= 2 Then
					If tabControl1.TabPages.Count > 1 Then
						tabControl1.TabPages.Remove(tabControl1.TabPages(1))
					End If

				End If
				pictureBox1.Image = tim
			End If
			changeTab(0)
			CheckPictureSchema
		Catch ex As Exception
			MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace)
		End Try
	End Sub
	
	''' <summary>
	''' Hides a panel by undocking it and moving it to a far-off location, without changing Visible.
	''' </summary>
	Public Sub HidePanel(ByVal P As Panel)
		P.Dock = DockStyle.None
		P.Location = New Point(9999, 9999)
	End Sub
	Public Sub ShowPanel(ByVal P As Panel)
		flowLayoutPanel1.Margin = New Padding(0, 0, 0, 15)
		P.Dock = DockStyle.Fill
		P.Location = New Point(0, 0)
	End Sub
	''' <summary>
	''' Builds two separate month tables, one per combo. Binding both combos to the same DataTable
	''' would make them share one currency manager and move their selections together.
	''' </summary>
	Public Sub loadMonths()
		Dim n As New DataTable
		Dim an As New DataTable
		n.Columns.Add("m", GetType(Integer))
		n.Columns.Add("mm")
		an.Columns.Add("m", GetType(Integer))
		an.Columns.Add("mm")
		For i As Integer = 0 To 11
			n.Rows.Add()
			n.Rows(i)("m") = i+1
			n.Rows(i)("mm") = MonthName(i+1)
			an.Rows.Add()
			an.Rows(i)("m") = i+1
			an.Rows(i)("mm") = MonthName(i+1)
		Next
		comboBox1.DataSource = n
		comboBox1.ValueMember = "m"
		comboBox1.DisplayMember = "mm"
		comboBox1.SelectedValue = - 1
		comboBox3.DataSource = an
		comboBox3.ValueMember = "m"
		comboBox3.DisplayMember = "mm"
		comboBox1.SelectedValue = - 1
	End Sub
	#End Region

   
	#Region "Database Activities"

	''' <summary>
	''' Main save path. It validates the inputs, chooses an UPDATE or INSERT statement, runs it
	''' together with any matricule rename inside one transaction, stores the photo in the separate
	''' picture store if needed, and then closes, clears, or continues to registration and fees.
	''' </summary>
	Private Sub SaveStudent(Optional AndNew As Boolean = False)
		Dim SQL As String = ""
		Try
			errorProvider1.Clear()
			' Names shorter than five characters are rejected before anything else is checked.
			If textBox5.TextLength < 5 Then
				errorProvider1.SetError(textBox5, "Invalid student's name")
				Exit Sub
			End If
			errorProvider1.Clear()
			' A positive gender id is required. The -1 set by ClearStudentInputs fails this test.
			If Not (comboBox2.SelectedValue > 0) Then
				errorProvider1.SetError(comboBox2, "You must select gender of student")
				Exit Sub
			End If
			errorProvider1.Clear()

			Dim st As Date
			Try
				' Builds the birth date as day/month/year text, for example "5/3/2010", and parses
				' it with culture. If parsing fails, "1/1/0001" is stored instead, so the birth
				' date is not mandatory.
				st = DateTime.Parse(textBox6.Text & "/" & comboBox1.SelectedValue & "/" & textBox1.Text, culture)
				textBox6.Tag = textBox6.Text & "/" & comboBox1.SelectedValue & "/" & textBox1.Text
				errorProvider1.Clear()
			Catch ex As Exception
				textBox6.Tag = "1/1/0001"
			End Try

			' Unlike the birth date, an enrollment date that cannot be parsed stops the save.
			Try
				st = DateTime.Parse(textBox8.Text & "/" & comboBox3.SelectedValue & "/" & textBox2.Text, culture)
				
				textBox8.Tag = textBox8.Text & "/" & comboBox3.SelectedValue & "/" & textBox2.Text
				
				errorProvider1.Clear()
			Catch ex As Exception
				errorProvider1.SetError(textBox2, "Invalid date of enrollment")
				Exit Sub
			End Try

			If Edit Then 'Is this an edit or a save
				'REM UPDATE data
				If textBox15.TextLength > 1 And Pics_in_schoolDB Then 'is a picture selected?
					SQL = "UPDATE students SET gender_id=@gender_id, sname=@sname, dob=@dob, pob=@pob, doe=@doe, active=@status, sections_id=@schl, snum=@snum, oldstudent=@oldstudent, UID=@uid, photo=@photo WHERE snum=@oldsnum;"

				Else
					SQL = "UPDATE students SET gender_id=@gender_id, sname=@sname, dob=@dob, pob=@pob, doe=@doe, active=@status, sections_id=@schl, snum=@snum, oldstudent=@oldstudent, UID=@uid WHERE snum=@oldsnum;"

				End If
				SID = textBox4.Text.Trim
				' When the matricule was edited, the save is refused if another student already
				' holds the new value.
				If snum <> SID Then
					If Dcount("students", "snum='" & MySqlHelper.EscapeString(SID) & "'", "*", False, True) > 0 Then
						MsgBox("The new matricule is already taken, try another one", MsgBoxStyle.Critical)
						Exit Sub
					End If
				End If

			Else
				'REM check if a student with same name is already in the database

				Dim nm As String = textBox5.Text.ToLower
				' Backslashes are doubled for LIKE, then the text is escaped for the SQL literal.
				nm = MySqlHelper.EscapeString(nm.Replace("\", "\\"))
				' Each word of the lower-cased name must appear somewhere in sname. For example,
				' "john doe" gives LOWER(sname) LIKE '%john%' AND LOWER(sname) LIKE '%doe%'. A
				' name with no words gives 1=2, which matches nothing.
				Dim spl() As String = {" "}

				Dim parts() As String = nm.Split(spl, StringSplitOptions.RemoveEmptyEntries)
				Dim cond As String = ""
				If parts.Length = 0 Then cond = "1=2"
				For j3 As Integer = 0 To parts.Length - 1
					If j3 > 0 Then cond = cond & " AND "
					cond = cond & " LOWER(sname) LIKE '%" & parts(j3) & "%'"
				Next
				If Dcount("students", cond, "*", False, True) > 0 Then
					If MsgBox("'" & textBox5.Text & "' already exist. Do you want to continue and add this student as a duplicate?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
						Exit Sub
					Else
						' The stricter check adds the birth date. textBox6.Tag holds "1/1/0001"
						' when no valid birth date was entered.
						If checkFullDuplicate(textBox5.Text.ToLower, DateTime.Parse(textBox6.Tag, culture)) Then
							If MsgBox("Further checks show that '" & textBox5.Text & "' already exists with thesame date of birth. Do you still want to continue and add this student as a duplicate?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
								Exit Sub
							End If
						End If

					End If
				End If
				'REM INSERT data
				If textBox15.TextLength > 1 And Pics_in_schoolDB Then 'is a picture selected?
					SQL = "INSERT INTO students(gender_id, sname, dob, pob, doe, active, sections_id, photo, snum, oldstudent, del, account, UID) VALUES (@gender_id, @sname, @dob, @pob, @doe, @status, @schl, @photo, @snum, @oldstudent, false, 0, @uid);"

				Else
					SQL = "INSERT INTO students(gender_id, sname, dob, pob, doe, active, sections_id, snum, oldstudent, del, account, UID) VALUES (@gender_id, @sname, @dob, @pob, @doe, @status, @schl, @snum, @oldstudent, false, 0, @uid);"

				End If
				' A blank matricule box gets a freshly generated matricule. If generation yields
				' an empty string, the save stops without a message.
				If textBox4.Text.Length = 0 Then
					SID = NewMatricule(yy & NumberFormat(""))
					textBox4.Text = SID
				Else
					SID = textBox4.Text
				End If
				If SID = "" Then Exit Sub
			End If
		Catch ex As Exception
			' Any exception raised during validation or duplicate checks ends the save here,
			' before the database is touched.
			MsgBox("Error, data could not be validated", MsgBoxStyle.Critical)
			Exit Sub
		End Try
		If SQL.Length = 0 Then
			MsgBox("Request to save record is not valid", MsgBoxStyle.Critical)
			Exit Sub
		End If
		' This local variable shadows the ok field. Me.ok is set separately, after the commit.
		Dim ok As Boolean = False
		' The main statement and every rename below share one transaction, so any failure rolls
		' back all of them together.
		Using cmd = New TalneVel
			Try
				cmd.InitializeTransaction
				cmd.Command.CommandText = SQL
				cmd.AddParameter("@gender_id", MySqlDbType.Int16, 50, comboBox2.SelectedValue)
				' The name is stored as returned by CapitalizeNames, not exactly as typed.
				cmd.AddParameter("@sname", MySqlDbType.VarChar, 50, CapitalizeNames(textBox5.Text))
				cmd.AddParameter("@dob", MySqlDbType.Date, 50, DateTime.Parse(textBox6.Tag, culture))
				cmd.AddParameter("@pob", MySqlDbType.VarChar, 50, textBox7.Text)
				cmd.AddParameter("@doe", MySqlDbType.Date, 15, DateTime.Parse(textBox8.Tag, culture))
				cmd.AddParameter("@status", MySqlDbType.Bit, 50, checkBox1.Checked)
				cmd.AddParameter("@schl", MySqlDbType.Int16, 25, comboBox4.SelectedValue)
				' Must use the same condition as the SQL choice above, so that @photo exists
				' exactly when the statement references it.
				If textBox15.TextLength > 1 And Pics_in_schoolDB Then 'is a picture selected?
					Dim bArray As Byte() = photo.ToArray
					cmd.AddParameter("@photo", MySqlDbType.MediumBlob, 60000, bArray)
				End If
				
				cmd.AddParameter("@snum", MySqlDbType.VarChar, 25, SID)
				cmd.AddParameter("@oldstudent", MySqlDbType.Bit, 2, checkBox2.Checked)
				cmd.AddParameter("@uid", MySqlDbType.VarChar, 50, textBox3.Text)
				' @oldsnum is referenced only by the UPDATE statements.
				If Edit Then cmd.AddParameter("@oldsnum", MySqlDbType.VarChar, 25, snum)
				cmd.Command.ExecuteNonQuery
				' Clearing parameters lets the same command object be reused for the rename
				' statements inside the same transaction.
				cmd.Command.Parameters.Clear
				
				
				' When an edit changed the matricule, each listed table/column pair is updated
				' from the old value to the new one. The pictures schema is added only when photos
				' are kept outside the main database.
				If Edit And SID <> snum Then
					Dim dts As Specialized.NameValueCollection = New Specialized.NameValueCollection()
					dts.Add("student_parent", "students_snum")
					dts.Add("student_exp", "snum")
					dts.Add("registration", "students_snum")
					dts.Add("results", "registration_students_snum")
					dts.Add("payment", "students_snum")
					dts.Add("guardian", "students_snum")
					dts.Add("fees", "registration_students_snum")
					dts.Add("class_council_record_test", "ccr_snum")
					dts.Add("class_council_record_exam", "ccr_snum")
					dts.Add("class_council_record", "ccr_snum")
					dts.Add("attendance", "students_snum")
					If Not Pics_in_schoolDB Then dts.Add("`" & db & "_pictures`.students", "snum")
					
					For j as Integer = 0 To dts.Count() - 1
						Dim tabname As String = dts.GetKey(j)
						Dim colname As String = dts.Get(j)
						' Table and column names are formatted into the SQL text because
						' parameters cannot name identifiers. The matricule values themselves are
						' bound as parameters.
						Dim SQ2 As String = String.Format("UPDATE {0} Set {1} = @newsnum WHERE {1} = @prevsnum;", tabname, colname)
						cmd.Command.CommandText = SQ2
						cmd.AddParameter("@newsnum", MySqlDbType.VarChar, 25, SID)
						cmd.AddParameter("@prevsnum", MySqlDbType.VarChar, 25, snum)
						cmd.Command.ExecuteNonQuery
						cmd.Command.Parameters.Clear
					Next
				End If
				cmd.CommitTransaction
				ok = True
			Catch exp As Exception
				' Rolls back the main statement and any renames already executed.
				cmd.RollbackTransaction
				MessageBox.Show(exp.Message, "Error saving student")
			End Try
		End Using
		' Runs only after a successful commit. The photo for the separate picture store is written
		' outside the transaction.
		If ok Then
			' snum now holds the saved matricule, so a later save from this form uses it as the
			' WHERE key.
			snum = SID
			If textBox15.TextLength > 1 And Not Pics_in_schoolDB Then 'is a picture selected?
				Dim bArray As Byte() = photo.ToArray
				' The flag passed to PicSave depends on whether PicCount finds an existing picture
				' for this matricule.
				If PicCount(SID) = 0 Then
					PicSave(SID, bArray, True)
				Else
					PicSave(SID, bArray, False)
				End If

			End If
			Me.Enabled = False
			Me.ok = True
			XMessagebox("Data saved successfully.", 1, Nothing)
			Me.Enabled = True ' Mono leaves a disabled form open on Close
			' After the save, an edit closes the form, "save and continue" clears the form for the
			' next student, and a plain save goes on to registration.
			If Edit Then
				Me.Close()
			Else
				If AndNew Then
					Me.Enabled = True
					ClearStudentInputs()
				Else
					Dim registered As Boolean = False
					' All three of cls, ser and strm must be positive to register without asking.
					' Otherwise the Direct_Register dialog collects the class, and its OK result
					' counts as registered.
					If cls > 0 And ser > 0 And strm > 0 Then
						registered = Register_student(textBox4.Text, cls, ser, strm)
					Else
						Dim dr As New Direct_Register(comboBox4.SelectedValue)
						dr.sname.Text = textBox5.Text
						dr.sid = textBox4.Text
						dr.ShowDialog(Me)
						If dr.OK Then registered = True
						dr.Dispose
					End If
					If registered Then
						Dim usefinance As Boolean = True
						' Role 1 always sees the fee steps. Other roles skip them when
						' ShieldFinance("") returns True.
						If RoleID <> 1 Then
							If ShieldFinance("") Then usefinance = False
						End If
						' The fee option dialog appears only if hasfees finds fees for this
						' student. The payment form opens only when the user chooses Pay there.
						If usefinance AndAlso hasfees(textBox4.Text) Then
							Dim nxtStp As Boolean = False
							Dim nxt As New Student_fee_option
							nxt.ShowDialog(Me)
							If nxt.Pay Then
								nxtStp = True
							End If
							nxt.Dispose
							If nxtStp Then
								Dim pmt As New Fee_Payment2(textBox4.Text)
								pmt.ShowDialog(Me)
								pmt.Dispose
							End If
						End If

					End If
					Me.Close
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Alternate save routine. Unlike SaveStudent, it runs each statement on its own rather than in
	''' one transaction, writes no UID, propagates a matricule change to five tables through
	''' RunQuery, and treats zero affected rows as a failure.
	''' </summary>
	Private Sub SaveStudent2(Optional AndNew As Boolean = False)
		Try
			errorProvider1.Clear()
			If textBox5.TextLength < 5 Then
				errorProvider1.SetError(textBox5, "Invalid student's name")
				Exit Sub
			End If
			errorProvider1.Clear()
			If Not (comboBox2.SelectedValue > 0) Then
				errorProvider1.SetError(comboBox2, "You must select gender of student")
				Exit Sub
			End If
			errorProvider1.Clear()

			Dim st As Date
			Try
				st = DateTime.Parse(textBox6.Text & "/" & comboBox1.SelectedValue & "/" & textBox1.Text, culture)
				textBox6.Tag = textBox6.Text & "/" & comboBox1.SelectedValue & "/" & textBox1.Text
				errorProvider1.Clear()
			Catch ex As Exception
				textBox6.Tag = "1/1/0001"
			End Try

			Try
				st = DateTime.Parse(textBox8.Text & "/" & comboBox3.SelectedValue & "/" & textBox2.Text, culture)
				
				textBox8.Tag = textBox8.Text & "/" & comboBox3.SelectedValue & "/" & textBox2.Text
				
				errorProvider1.Clear()
			Catch ex As Exception
				errorProvider1.SetError(textBox2, "Invalid date of enrollment")
				Exit Sub
			End Try
		Catch
			MsgBox("Error, data could not be validated", MsgBoxStyle.Critical)
			Exit Sub
		End Try


		Using cmd As New TalneVel
			Try
				If Edit Then 'Is this an edit or a save
					'REM UPDATE data
					If textBox15.TextLength > 1 And Pics_in_schoolDB Then 'is a picture selected?
						cmd.SQL = "UPDATE students SET gender_id=@gender_id, sname=@sname, dob=@dob, pob=@pob, doe=@doe, active=@status, sections_id=@schl, snum=@snum, oldstudent=@oldstudent, photo=@photo WHERE snum=@oldsnum;"

					Else
						cmd.SQL = "UPDATE students SET gender_id=@gender_id, sname=@sname, dob=@dob, pob=@pob, doe=@doe, active=@status, sections_id=@schl, snum=@snum, oldstudent=@oldstudent WHERE snum=@oldsnum;"

					End If
					SID = textBox4.Text
				Else

					'REM check if a student with same name is already in the database


					Dim nm As String = textBox5.Text.ToLower
					' Quotes are doubled because each word is placed inside a quoted LIKE literal
					' below.
					nm = nm.Replace("'", "''")
					Dim spl() As String = {" "}

					Dim parts() As String = nm.Split(spl, StringSplitOptions.RemoveEmptyEntries)
					Dim cond As String = ""
					If parts.Length = 0 Then cond = "1=2"
					For j3 As Integer = 0 To parts.Length - 1
						If j3 > 0 Then cond = cond & " AND "
						cond = cond & " LOWER(sname) LIKE '%" & parts(j3) & "%'"
					Next
					If Dcount("students", cond, "*", False, True) > 0 Then
						If MsgBox("'" & textBox5.Text & "' already exist. Do you want to continue and add this student as a duplicate?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
							Exit Sub
						Else
							If checkFullDuplicate(textBox5.Text.ToLower, DateTime.Parse(textBox6.Tag, culture)) Then
								If MsgBox("Further checks show that '" & textBox5.Text & "' already exists with thesame date of birth. Do you still want to continue and add this student as a duplicate?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
									Exit Sub
								End If
							End If
						End If
					End If
					'REM INSERT data
					If textBox15.TextLength > 1 And Pics_in_schoolDB Then 'is a picture selected?
						cmd.SQL = "INSERT INTO students(gender_id, sname, dob, pob, doe, active, sections_id, photo, snum, oldstudent, del, account) VALUES (@gender_id, @sname, @dob, @pob, @doe, @status, @schl, @photo, @snum, @oldstudent, false, 0);"

					Else
						cmd.SQL = "INSERT INTO students(gender_id, sname, dob, pob, doe, active, sections_id, snum, oldstudent, del, account) VALUES (@gender_id, @sname, @dob, @pob, @doe, @status, @schl, @snum, @oldstudent, false, 0);"

					End If
					If textBox4.Text.Length = 0 Then
						SID = NewMatricule(yy & NumberFormat(""))
						textBox4.Text = SID
					Else
						SID = textBox4.Text
					End If
					If SID = "" Then Exit Sub
				End If
				' The SQL text has to be assigned to cmd.SQL before InitializeCommand builds the
				' command from it.
				cmd.InitializeCommand()
				cmd.AddParameter("@gender_id", MySqlDbType.Int16, 50, comboBox2.SelectedValue)
				cmd.AddParameter("@sname", MySqlDbType.VarChar, 50, CapitalizeNames(textBox5.Text))
				cmd.AddParameter("@dob", MySqlDbType.Date, 50, DateTime.Parse(textBox6.Tag, culture))
				cmd.AddParameter("@pob", MySqlDbType.VarChar, 50, textBox7.Text)
				cmd.AddParameter("@doe", MySqlDbType.Date, 15, DateTime.Parse(textBox8.Tag, culture))
				cmd.AddParameter("@status", MySqlDbType.Bit, 50, checkBox1.Checked)
				cmd.AddParameter("@schl", MySqlDbType.Int16, 25, comboBox4.SelectedValue)
				If textBox15.TextLength > 1 And Pics_in_schoolDB Then 'is a picture selected?
					Dim bArray As Byte() = photo.ToArray
					cmd.AddParameter("@photo", MySqlDbType.MediumBlob, 60000, bArray)
				End If
				cmd.AddParameter("@snum", MySqlDbType.VarChar, 25, SID)
				cmd.AddParameter("@oldstudent", MySqlDbType.Bit, 2, checkBox2.Checked)
				If Edit Then cmd.AddParameter("@oldsnum", MySqlDbType.VarChar, 25, snum)
				cmd.OpenConnection()
				intRowsAffected = cmd.Command.ExecuteNonQuery()
				cmd.CloseConnection()

				' The matricule values are escaped because these updates are built as literal SQL
				' text, not parameters.
				If Edit And SID <> snum Then
					Dim eSID As String = MySqlHelper.EscapeString(SID)
					Dim eSnum As String = MySqlHelper.EscapeString(snum)
					RunQuery("UPDATE payment Set students_snum='" & eSID & "' WHERE students_snum='" & eSnum & "';", False, False)
					RunQuery("UPDATE guardian Set students_snum='" & eSID & "' WHERE students_snum='" & eSnum & "';", False, False)
					RunQuery("UPDATE registration Set students_snum='" & eSID & "' WHERE students_snum='" & eSnum & "';", False, False)
					RunQuery("UPDATE results Set registration_students_snum='" & eSID & "' WHERE registration_students_snum='" & eSnum & "';", False, False)
					RunQuery("UPDATE fees Set registration_students_snum='" & eSID & "' WHERE registration_students_snum='" & eSnum & "';", False, False)
				End If
				If textBox15.TextLength > 1 And Not Pics_in_schoolDB Then 'is a picture selected?
					Dim bArray As Byte() = photo.ToArray
					If PicCount(SID) = 0 Then
						PicSave(SID, bArray, True)
					Else
						PicSave(SID, bArray, False)
					End If

				End If
				' Zero affected rows is turned into an exception, which the Catch block below
				' shows to the user.
				If intRowsAffected = 0 Then
					Throw New Exception("Failed to Save data")
				Else
					Me.Enabled = False
					Me.ok = True
					XMessagebox("Data saved successfully.", 1, Nothing)
					If Edit Then
						Me.Close()
					Else
						If AndNew Then
							Me.Enabled = True
							ClearStudentInputs()
						Else
							' Same choice as in SaveStudent: direct registration when the class
							' ids are all set, otherwise the Direct_Register dialog.
							If cls > 0 And ser > 0 And strm > 0 Then
								Register_student(textBox4.Text, cls, ser, strm)
							Else
								Dim dr As New Direct_Register(comboBox4.SelectedValue)
								dr.sname.Text = textBox5.Text
								dr.sid = textBox4.Text
								dr.ShowDialog()
								dr.Dispose()
							End If
							Me.Close()
						End If

					End If
				End If

			Catch ex As Exception
				MessageBox.Show(ex.Message)
				Return
			End Try
		End Using
	End Sub
	
	''' <summary>
	''' Fills the form from the students row with this matricule. Any text after the first space is
	''' dropped, so "23001 John" loads "23001"; a value starting with a space is left as is.
	''' </summary>
	Public Sub LoadStudent(ByVal SID As String)
		If SID.IndexOf(" ") > 0 Then
			SID = SID.Substring(0, SID.IndexOf(" "))
		End If
		Using cmd = New TalneVel
			Try
				cmd.SQL = "Select * from students where snum=@snum"
				cmd.InitializeCommand()
				cmd.AddParameter("@snum", MySqlDbType.VarChar, 25, SID)
				cmd.OpenConnection()
				cmd.DataReader = cmd.Command.ExecuteReader()
				If cmd.DataReader.HasRows Then
					cmd.DataReader.Read()
					snum = cmd.DataReader("snum").ToString
					textBox3.Text = cmd.DataReader("UID").ToString
					textBox4.Text = cmd.DataReader("snum").ToString
					textBox5.Text = cmd.DataReader("sname").ToString
					' The window title becomes "matricule - name" for edit sessions.
					Me.Text = cmd.DataReader("snum").ToString & " - " & cmd.DataReader("sname").ToString
					comboBox2.SelectedValue = cmd.DataReader("gender_id")
					' Each stored date is split back into the day box, the month combo and the
					' year box, matching the way SaveStudent rebuilds it.
					Dim dt As Date = CType(cmd.DataReader("dob"), Date)
					textBox6.Text = dt.Day
					textBox1.Text = dt.Year
					comboBox1.SelectedValue = dt.Month
					comboBox4.SelectedValue = (cmd.DataReader("sections_id"))
					textBox7.Text = cmd.DataReader("pob").ToString
					dt = CType(cmd.DataReader("doe"), Date)
					textBox8.Text = dt.Day
					textBox2.Text = dt.Year
					comboBox3.SelectedValue = dt.Month
					checkBox1.Checked = CType(cmd.DataReader("active"), Boolean)
					checkBox2.Checked = CType(cmd.DataReader("oldstudent"), Boolean)
					' If the student has any registration with an academic year id below the
					' current one, the old-student box is forced on and locked.
					If checkBox2.Checked = False AndAlso Dcount("registration", "students_snum='" & MySqlHelper.EscapeString(snum) & "' AND acadyears_id < " & CurrentAcadYear, "*", False, True) > 0 Then
						checkBox2.Checked = True
						checkBox2.Enabled = False
					End If
					If Pics_in_schoolDB Then ' Pictures are stored in the main database in table students
						Try
							' TryCast gives Nothing for a NULL photo column, which falls back to
							' the placeholder image. A read or decode error does the same through
							' the Catch block.
							Dim img = TryCast(cmd.DataReader("photo"), Byte())

							If img IsNot Nothing Then
								pictureBox1.Image = Image.FromStream(New MemoryStream(img))
								pictureBox1.Tag = 1
								button4.Enabled = True
								button5.Enabled = True
							Else
								pictureBox1.Image = tim
								button4.Enabled = True
								button5.Enabled = False
							End If
						Catch ex As Exception
							pictureBox1.Image = tim
							button4.Enabled = True
							button5.Enabled = False
						End Try
					Else ' pictures are stored in the pictures database
						' Photos kept outside the main database are fetched by LoadPic.
						LoadPic(SID)
					End If

				End If
				cmd.DataReader.Close()
				cmd.CloseConnection()
			Catch exp As Exception
				MessageBox.Show(exp.Message & vbNewLine & exp.StackTrace, "Error Loading student data")
			End Try
		End Using
	End Sub
	
	''' <summary>
	''' Reads the photo from the companion database named db &amp; "_pictures", connecting with the
	''' same server and credentials. CheckPictureSchema runs before the query.
	''' </summary>
	Private Sub LoadPic(ByVal ID As String)
		CheckPictureSchema
		Dim cnstr = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;"
		Using cmd = New TalneVel(cnstr)
			Try
				cmd.SQL = "SELECT * FROM students WHERE snum = @snum;"
				cmd.InitializeCommand
				cmd.AddParameter("@snum", MySqlDbType.VarChar, 25, ID)
				cmd.OpenConnection
				cmd.DataReader = cmd.Command.ExecuteReader()
				If cmd.DataReader.HasRows Then
					cmd.DataReader.Read()
					Try
						Dim img = TryCast(cmd.DataReader("photo"), Byte())
						
						If img IsNot Nothing Then
							pictureBox1.Image = Image.FromStream(New MemoryStream(img))
							pictureBox1.Tag = 1
							button4.Enabled = True
							button5.Enabled = True
						Else
							pictureBox1.Image = tim
							button4.Enabled = True
							button5.Enabled = False
						End If
					Catch ex As Exception
						pictureBox1.Image = tim
						button4.Enabled = True
						button5.Enabled = False
					End Try
				End If		
				cmd.DataReader.Close
				cmd.CloseConnection
			Catch exp As Exception
				MessageBox.Show(exp.Message)
			End Try
		End Using
	End Sub
	#End Region


	#Region "Save and Add New Fucntion"
	''' <summary>
	''' Saves the record and keeps the form open for the next student.
	''' </summary>
	Public Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
		SaveStudent(True)
	End Sub
	#End Region
	Public Sub Button4Click(ByVal sender As Object, ByVal e As EventArgs)
		' Opens the photo source menu (file or webcam) just below the button.
		contextMenuStrip1.Show(button4, New Point(0, button4.Height))
	End Sub

	''' <summary>
	''' Deletes a stored photo from the database only in an edit session where Tag is 1. Otherwise
	''' it just discards the unsaved choice. Clearing textBox15 stops the next save from writing a
	''' photo.
	''' </summary>
	Public Sub Button5Click(ByVal sender As Object, ByVal e As EventArgs)
		If MsgBox("Are you sure you want to delete the image?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			If Edit AndAlso pictureBox1.Tag = 1 Then
				If Pics_in_schoolDB Then
					' The matricule is escaped because it is placed into literal SQL text.
					If RunQuery("UPDATE students SET photo=NULL WHERE snum='" & MySqlHelper.EscapeString(textBox4.Text) & "'", False, False) Then
						pictureBox1.Tag = 0
						Me.Enabled = False
						XMessagebox("Photo deleted!", 1, Nothing)
						pictureBox1.Image = tim
						button5.Enabled = False
						textBox15.Clear
						Me.Enabled = True
					Else
						MsgBox("Photo could not be deleted!", MsgBoxStyle.Critical)
					End If
				Else
					If PicDel(textBox4.Text) Then
						pictureBox1.Tag = 0
						Me.Enabled = False
						XMessagebox("Photo deleted!", 1, Nothing)
						pictureBox1.Image = tim
						button5.Enabled = False
						textBox15.Clear
						Me.Enabled = True
					Else
						MsgBox("Photo could not be deleted!", MsgBoxStyle.Critical)
					End If
				End If
			Else
				Me.Enabled = False
				XMessagebox("Photo deleted!", 1, Nothing)
				pictureBox1.Image = tim
				button5.Enabled = False
				textBox15.Clear
				
				Me.Enabled = True
			End If
			
		End If
	End Sub

	Public Sub PictureBox1DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
		Dim pv As New PictureView
		pv.pictureBox1.Image = pictureBox1.Image
		pv.Title.Text = textBox4.Text & " - " & textBox5.Text
		pv.ShowDialog
		pv.Dispose
	End Sub

	''' <summary>
	''' Clears the day placeholder when the box gets focus, so the user types into an empty box.
	''' </summary>
	Public Sub TextBox6Enter(ByVal sender As Object, ByVal e As EventArgs)
		If sender.Text = D Then
			sender.Text = ""
		End If
	End Sub
	
	''' <summary>
	''' Puts the placeholder back if the box is left empty.
	''' </summary>
	Public Sub TextBox6Leave(ByVal sender As Object, ByVal e As EventArgs)
		If sender.Text = "" Then
			sender.Text = D
		End If
	End Sub
	
	Public Sub TextBox1Enter(ByVal sender As Object, ByVal e As EventArgs)
		If sender.Text = Y Then
			sender.Text = ""
		End If
	End Sub
	
	Public Sub TextBox1Leave(ByVal sender As Object, ByVal e As EventArgs)
		If sender.Text = "" Then
			sender.Text = Y
		End If
	End Sub
	
	''' <summary>
	''' Accepts only digits and control characters such as Backspace.
	''' </summary>
	Public Sub TextBox6KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
		Dim c As Char = e.KeyChar
		If Not (Char.IsDigit(c) Or Char.IsControl(c)) Then
			e.Handled = True
		End If
	End Sub

#Region "check for Duplicate and Offer suggestion"
	
	''' <summary>
	''' Returns True when a row in tble has the same birth date and every word of nm in sname. It
	''' shows a message and returns False if the query fails.
	''' </summary>
	Private Function checkFullDuplicate(ByVal nm As String, ByVal dob As Date, Optional tble As String = "students") As Boolean
		Dim spl() As String = {" "}
		Dim ret As Boolean = False
		Dim pms As String = ""
		' Quotes are doubled here and undoubled when each word is bound below, so the bound LIKE
		' pattern carries the original text, for example "%o'neil%".
		nm = nm.Replace("'", "''")
		Dim parts() As String = nm.Split(spl, StringSplitOptions.RemoveEmptyEntries)
		For j3 As Integer = 0 To parts.Length - 1
			pms = pms & " AND lower(sname) LIKE @np" & j3
		Next
		
		Using cmd As New TalneVel
			Try
				cmd.SQL = "SELECT snum FROM  " & tble & " WHERE dob=@dob" & pms & ";"
				cmd.InitializeCommand
				cmd.AddParameter("@dob", MySqlDbType.Date,10, dob)
				For j3 As Integer = 0 To parts.Length - 1
					cmd.AddParameter("@np" & j3, MySqlDbType.VarChar, 70, "%" & parts(j3).Replace("''", "'") & "%")
				Next
				cmd.OpenConnection()
				cmd.DataReader = cmd.Command.ExecuteReader()
				If cmd.DataReader.HasRows Then
					ret = true
				Else
					ret=False
				End If
				cmd.DataReader.Close()
				cmd.CloseConnection()
			Catch exp As Exception
				MessageBox.Show(exp.Message)
			End Try
		End Using
		Return ret
	End Function
	
#End Region

	''' <summary>
	''' Unlocks the section combo.
	''' </summary>
	Public Sub Button6Click(ByVal sender As Object, ByVal e As EventArgs)
		comboBox4.Enabled = True
	End Sub

	Public Sub FromFileToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
		Try
			Dim s As String = ""
			s = OpenFile("image")
			If s = "" Then Exit Sub
			Dim fi As New IO.FileInfo(s)
			
			Dim im As Image = Image.FromFile(s)
			
			If fi.Length > 60000 Then
				im = CompressImage(im, 50)
			End If
			Dim view1 As New ImageCrop2
			view1.OriginalImage = im
			
			view1.ShowDialog()
			im = view1.Original
			' Cancelling the crop dialog leaves the current photo unchanged.
			If Not view1.done Then Exit Sub
			If Imsize(im) > 60000 Then
				im = CompressImage(im, 50)
			End If
			view1.Dispose
			' A non-square image needs the user's confirmation before it is used.
			If im.Height <> im.Width Then
				If MsgBox("It is recommended that the photo used be square. However the one you want to use is not square. Do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
			End If
			
			
			Dim ms As New MemoryStream()
			Dim bm As Bitmap = im
			bm.Save(ms, Imaging.ImageFormat.Jpeg)
			' Any text longer than one character in textBox15 is what tells the save methods that
			' a new photo is pending.
			textBox15.Text = "photo"
			photo = ms
			pictureBox1.Image = im
			button5.Enabled = True
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Same steps as the file picker, starting from a webcam capture. After cropping, the
	''' compression threshold here is 50000.
	''' </summary>
	Public Sub FromWebcamToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
		
		Dim wc As New WCam
		
		wc.ShowDialog()
		If wc.ok Then
			Dim im As Image = wc.Im
			Try
				Dim view1 As New ImageCrop2
				view1.OriginalImage = im				
				view1.ShowDialog()
				im = view1.Original
				If Not view1.done Then Exit Sub
				
				If Imsize(im) > 50000 Then
					im = CompressImage(im, 50)
				End If
				view1.Dispose
				If im.Height <> im.Width Then
					If MsgBox("It is recommended that the photo used be square. However the one you want to use is not square. Do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
				End If
				Dim ms As New MemoryStream
				Dim bm As Bitmap = im
				bm.Save(ms, Imaging.ImageFormat.Jpeg)
				textBox15.Text = "photo"
				photo = ms
				pictureBox1.Image = im
				button5.Enabled = True
			Catch exp As Exception
				MessageBox.Show(exp.Message)
			End Try
		End If
		wc.Dispose()
	End Sub
	
	Public Sub TabControl1SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
		changeTab(tabControl1.SelectedIndex)
	End Sub
	
	''' <summary>
	''' Hides the current panel and shows the one for the chosen tab. The guardian tab reloads its
	''' list on every visit; index 2 keeps the previous panel.
	''' </summary>
	Private Sub changeTab(ByVal ind As Integer)
		HidePanel(curPanel)
		Select Case ind
			Case 0
				curPanel = panel2
				button7.Visible = False
			Case 1
				LoadGList(textBox4.Text)
				curPanel = panel3
				button7.Visible = True
			Case 2
		End Select
		ShowPanel(curPanel)
	End Sub
	
	''' <summary>
	''' Removes a badge from the guardian list only; nothing is changed in the database here.
	''' </summary>
	Public Sub removeGuardian(ByVal g As Control)
		flowLayoutPanel1.Controls.Remove(g)
	End Sub
	
	''' <summary>
	''' Rebuilds the guardian badges for the student, ordered by relationship. The second phone
	''' number is appended after a slash when present, and the relation label column is chosen by
	''' lng.
	''' </summary>
	Public Sub LoadGList(ByVal sid As String)
		flowLayoutPanel1.Controls.Clear()
		Using cmd = New TalneVel
			Try
				cmd.SQL = "SELECT *, parent.id as pid FROM student_parent INNER JOIN relationships ON (relationships.id=relationship) INNER JOIN parent ON (parent.id=parent_id) WHERE students_snum = @sid ORDER BY relationship;"
				cmd.InitializeCommand()
				cmd.AddParameter("@sid", MySqlDbType.VarChar, 25, sid)
				cmd.OpenConnection()
				cmd.DataReader = cmd.Command.ExecuteReader()
				If cmd.DataReader.HasRows Then
					While cmd.DataReader.Read()
						Dim pb As New parent_badge
						flowLayoutPanel1.Controls.Add(pb)
						' The badge must already be added to the panel, and is sized 19 pixels
						' narrower than it.
						pb.Width = flowLayoutPanel1.Width - 19
						pb.PID = CType(cmd.DataReader("pid"), Integer)
						pb.StudentID = sid
						Dim ph As String = cmd.DataReader("telelephone1").ToString
						If cmd.DataReader("telelephone2").ToString <> "" Then
							ph = ph & "/" & cmd.DataReader("telelephone2").ToString
						End If
						pb.LoadData(cmd.DataReader("relation_" & lng).ToString,CType(cmd.DataReader("pname"),String), ph, cmd.DataReader("email").ToString, cmd.DataReader("address").ToString)
					End While
				End If
				cmd.DataReader.Close()
				cmd.CloseConnection()
			Catch exp As Exception
				MessageBox.Show(exp.Message)
			End Try
		End Using
	End Sub
	
	Public Sub LinkLabel1LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
		' Matricules shorter than three characters are refused before opening the Guardian dialog.
		' The list is reloaded only when that dialog reports OK.
		If textBox4.TextLength < 3 Then
			MsgBox("Student Matricule is not valid. Check matricule and try again.",MsgBoxStyle.Critical)
			Exit Sub
		End If
		Dim g As New Guardian
		g.SID = textBox4.Text
		g.ShowDialog
		If g.OK Then
			LoadGList(textBox4.Text)
		End If
		g.Dispose
	End Sub
	
	''' <summary>
	''' Double-clicking unlocks the matricule and colours it green. Leaving the box locks it again
	''' and restores the silver colour.
	''' </summary>
	Public Sub TextBox4DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
		textBox4.ReadOnly = False
		textBox4.BackColor = Color.LightGreen
	End Sub
	
	Public Sub TextBox4Leave(ByVal sender As Object, ByVal e As EventArgs)
		textBox4.ReadOnly = True
		textBox4.BackColor = Color.Silver
	End Sub
	
	Public Sub Label12Click(ByVal sender As Object, ByVal e As EventArgs)
	End Sub
	
	''' <summary>
	''' The suggestion grid stays visible only when focus moved into it, so a row can still be
	''' double-clicked.
	''' </summary>
	Public Sub TextBox5Leave(ByVal sender As Object, ByVal e As EventArgs)
		If Not dataGridView1.Focused Then
			dataGridView1.Visible = False
		End If
	End Sub
	
	''' <summary>
	''' Live look-up of existing students while a new name is typed. It needs at least three
	''' characters; each word becomes a LIKE parameter, and every match is listed with its
	''' current-year class.
	''' </summary>
	Public Sub TextBox5TextChanged(ByVal sender As Object, ByVal e As EventArgs)
		If Not Edit Then
			If textBox5.TextLength < 3 Then
				dataGridView1.Visible = False
				Exit Sub
			End If
			
			Dim spl() As String = {" "}
			Dim nm As String = textBox5.Text.ToLower
			Dim parts() As String = nm.Split(spl, StringSplitOptions.RemoveEmptyEntries)
			If parts.Length = 0 Then
				dataGridView1.Visible = False
				Exit Sub
			End If
			Dim cond As String = ""
			For j3 As Integer = 0 To parts.Length - 1
				cond = cond & " AND lower(sname) LIKE @np" & j3
			Next
			
			dataGridView1.Rows.Clear()
			Using cmd As New TalneVel
				Try
					' The LEFT JOIN keeps students with no registration in the current academic
					' year. Their class columns come back NULL and are shown as "<not
					' registered>".
					cmd.SQL = "Select snum, sname, dob, class_series_classes_id, class_series_series_id, class_series_streams_id from students LEFT JOIN registration ON (snum=students_snum AND acadyears_id=" & CurrentAcadYear & ")  WHERE del = false " & cond & ";"
					cmd.InitializeCommand
					For j3 As Integer = 0 To parts.Length - 1
						cmd.AddParameter("@np" & j3, MySqlDbType.VarChar, 72, "%" & parts(j3) & "%")
					Next
					cmd.OpenConnection
					cmd.DataReader = cmd.Command.ExecuteReader()
					Dim cnt As Integer = 0
					If cmd.DataReader.HasRows Then
						While cmd.DataReader.Read
							dataGridView1.Rows.Add
							With dataGridView1.Rows(cnt)
								.Cells(0).Value=cmd.DataReader("snum").ToString
								.Cells(1).Value=cmd.DataReader("sname").ToString
								.Cells(2).Value=Format(cmd.DataReader("dob"),"d MMM yyyy")
								If cmd.DataReader("class_series_classes_id") IsNot DBNull.Value Then
									.Cells(3).Value = getClass(CType(cmd.DataReader("class_series_classes_id"),Integer),CType(cmd.DataReader("class_series_series_id"),Integer),CType(cmd.DataReader("class_series_streams_id"),Integer))
								Else
									.Cells(3).Value = "<not registered>"
								End If
							End With
							cnt+=1
						End While
					End If
					cmd.DataReader.Close
					cmd.CloseConnection
				Catch exp As Exception
					MessageBox.Show(exp.Message,"Error Loading Existing Students list")
				End Try
			End Using
			' The grid is 22 pixels per row, capped at 220 beyond ten rows. For example, four rows
			' give a height of 88.
			If dataGridView1.Rows.Count = 0 Then
				dataGridView1.Visible = False
			Else
				dataGridView1.Visible = True
				If dataGridView1.Rows.Count > 10 Then
					dataGridView1.Height = 220
				Else
					dataGridView1.Height = dataGridView1.Rows.Count * 22
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Linear search of classDT for the class, series and stream ids. The label joins classname,
	''' series_name and name, skipping any part that is blank or "-"; for example, "Form 1", "-" and
	''' "A" give "Form 1 A". "&lt;class not found&gt;" is returned when nothing matches.
	''' </summary>
	Public Function getClass(ByVal scls As Integer, ByVal sser As Integer, ByVal sstrm As Integer) As String
		Dim shname As String="<class not found>"
		For jj As Integer = 0 To classDT.Rows.Count - 1
			With classDT.Rows(jj)
				If .Item("classes_id") = scls And .Item("series_id") = sser And .Item("streams_id") = sstrm Then
					shname = .Item("classname")
					If .Item("series_name") = "" Or .Item("series_name") = "-" Then
					Else
						shname = shname & " " & .Item("series_name")
					End If
					If .Item("name") = "" Or .Item("name") = "-" Then
					Else
						shname = shname & " " & .Item("name")
					End If
					Exit For
				End If
			End With
		Next
		Return shname
	End Function
	
	''' <summary>
	''' Order matters here: LoadStudent sets snum and the fields first, then StudentLoad reruns with
	''' Edit True and uses snum for the class box.
	''' </summary>
	Public Sub DataGridView1CellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
		Edit = True
		dataGridView1.Visible = False
		LoadStudent(CStr(dataGridView1.Rows(e.RowIndex).Cells(0).Value))
		StudentLoad(Nothing, Nothing)
	End Sub
	
	Public Sub Panel2Click(ByVal sender As Object, ByVal e As EventArgs)
		dataGridView1.Visible = False 
	End Sub
	
	''' <summary>
	''' Picks an existing parent from the list, then opens the link dialog for this student. The
	''' guardian list is reloaded only if the link dialog reports OK.
	''' </summary>
	Public Sub Button7Click(ByVal sender As Object, ByVal e As EventArgs)
		Dim pl As New Student_parents_List
		pl.EditFromStudent = True
		pl.ShowDialog(Me)
		If pl.OK Then
			Dim pas As New Parent_add_student
			pas.edit = True
			pas.ParentID = pl.ID
			pas.StudentID = textBox4.Text
			pas.EditRelationship = True
			pas.ShowDialog(Me)
			If pas.OK Then
				LoadGList(textBox4.Text)
			End If
			pas.Dispose
		End If
		pl.Dispose
	End Sub
	
	''' <summary>
	''' Unlocks the UID box. Unlike the matricule box, nothing locks it again on leave.
	''' </summary>
	Public Sub TextBox3MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
		textBox3.ReadOnly = False
	End Sub
	
End Class
