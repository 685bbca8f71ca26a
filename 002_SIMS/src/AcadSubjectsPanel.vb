Public Partial Class AcadSubjectsPanel
	''' <summary>
	''' Prefix joined directly to each image file name in SetTheme, as in imloc &amp; "user.png", so
	''' it must already end with whatever separator the path needs.
	''' </summary>
	Public imloc As String=""
	''' <summary>
	''' Set by LoadSubjects from the classes table for the loaded class and current academic year,
	''' and passed on to the AddSubjects dialogs and to mf.switch2Marks.
	''' </summary>
	Public CompetencyBased As Boolean=False
	''' <summary>
	''' Class, series and stream ids of the list now shown; LoadSubjects stores them and the
	''' parameterless reload and every dialog reuse them. They stay 0 until the first LoadSubjects
	''' call with arguments.
	''' </summary>
	Private cls, ser,strm,subj As Integer
	Private cname,sname As String
	''' <summary>
	''' Index of the list item under the last mouse press, or -1 when the press missed an item;
	''' every per-item action tests ind &gt; -1 before reading listView4.Items(ind).
	''' </summary>
	Private ind As Integer=-1
	''' <summary>
	''' Host form cached at load; LoadSubjects and the navigation buttons call into it, so the panel
	''' must sit on a MainForm and be loaded before LoadSubjects runs.
	''' </summary>
	Private mf As MainForm
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	''' <summary>
	''' Any language code other than "en" gets the French captions.
	''' </summary>
	Sub AcadSubjectsPanelLoad(sender As Object, e As EventArgs)
		mf = Me.FindForm
		If  DBmodule.lng = "en" Then
			openToolStripMenuItem.Text = "Open Subject"
			editToolStripMenuItem.Text = "Edit Subject"
			deleteToolStripMenuItem.Text = "Delete Subject"
			addToolStripMenuItem.Text = "Add Subject"
			addToolStripMenuItem.ToolTipText = "Add Subject"
			label77.Text = "Number of Subjects:"
		Else
			openToolStripMenuItem.Text = "Ouvrir"
			editToolStripMenuItem.Text = "Editer"
			deleteToolStripMenuItem.Text = "Supprimer"
			addToolStripMenuItem.Text = "Ajouter"
			addToolStripMenuItem.ToolTipText = "Ajouter une Matière"
			label77.Text = "Nombre de Matières:"
		End If
	End Sub
	''' <summary>
	''' An empty Tag opens the dialog in add mode; EditToolStripMenuItemClick passes "update"
	''' instead. The list is reloaded only when the dialog reports OK, and the dialog is disposed
	''' explicitly because ShowDialog does not dispose it.
	''' </summary>
	Sub AddSubject()
		Dim addsubj As New AddSubjects
		addsubj.competencyBased = CompetencyBased
		addsubj.BackColor = BackColor
		addsubj.cls = cls
		addsubj.ser = ser
		addsubj.Tag = ""
		addsubj.ShowDialog(Me)
		If addsubj.OK Then
			LoadSubjects
		End If
		addsubj.Dispose
	End Sub
	''' <summary>
	''' Reload with the stored context; dialogs call this after they change data so the list shows
	''' the new state without the caller knowing the ids.
	''' </summary>
	Public Sub LoadSubjects
		LoadSubjects(cls, ser, strm, cname)
	End Sub
	''' <summary>
	''' Stores the context, reloads icons, sets the competency flag, resets every action, then reads
	''' the subject offers of the current academic year into listView4 grouped by status or type,
	''' and finally tells the host form to show the subjects view.
	''' </summary>
	Public Sub LoadSubjects(cccls As Integer, ccser As Integer, ccstrm As Integer, ccname As String)
		cls = cccls
		ser = ccser
		strm = ccstrm
		cname = ccname
		SetTheme
		' When the column check passes, the flag comes from the row for this class and year; if no
		' row exists, the flag keeps whatever value it had before.
		If Not DB_Structure.TableExists("classes","comp_based","") Then
			CompetencyBased = False
		Else
			Dim ldat As DataTable= DBmodule.getdatatable("SELECT comp_basedx FROM classesx WHERE clsx = " & cccls & " AND ayx=" & DBmodule.CurrentAcadYear, "", True, 0)
			If  ldat.Rows.Count > 0 Then
				CompetencyBased = CBool(ldat.Rows(0)("comp_basedx"))
			End If
		End If
		' Pairs with ComboBox6SelectionChangeCommitted, which passes the chosen view to
		' DBmodule.ChangeViews for listView4.
		DBmodule.CreateView(comboBox6)
		Dim stf As Boolean = False
		' Every action starts disabled; only rows read below, or an empty result for admin levels,
		' turn them back on.
		linkLabel5.Enabled = False
		listView4.Clear
		openToolStripMenuItem.Enabled = False
		editToolStripMenuItem.Enabled = False
		deleteToolStripMenuItem.Enabled = False
		addToolStripMenuItem.Enabled = False
		copySubjectsFromToolStripMenuItem.Enabled = False
		mergeDataAndDeleteSubjectToolStripMenuItem.Visible = False
		' Admin, AAdmin and Power levels get the merge item, and add and copy follow
		' SecurityVal(37), the same flag used for them throughout this class.
		If DBmodule.AccessLevel="Admin" Or DBmodule.AccessLevel="AAdmin" Or DBmodule.AccessLevel = "Power" Then
			mergeDataAndDeleteSubjectToolStripMenuItem.Visible = True
			addToolStripMenuItem.Enabled = DBmodule.SecurityVal(37)
			copySubjectsFromToolStripMenuItem.Enabled = DBmodule.SecurityVal(37)
		End If
		label26.Text = cname
		panel31.Visible = True
		label78.Text = "0 Subject"
		Using db As New TalneVel
			Try
				' Status sorts before type normally, but type first when DBmodule.tech is set,
				' matching the grouping key chosen below so each group's items arrive together.
				Dim ord As String = " ORDER BY storder, subject_status_id, subject_type_id, sorder"
				If DBmodule.tech Then ord = " ORDER BY storder, subject_type_id, subject_status_id, sorder"
				' Admin levels see every offer for the class and series in the current year,
				' regardless of stream; the LEFT JOINs keep offers that have no matching type or
				' status row.
				If DBmodule.AccessLevel="Admin" Or DBmodule.AccessLevel="AAdmin" Or DBmodule.AccessLevel = "Power" Then
					db.SQL = "SELECT subject_title, coef, subject_status_id, status_" & DBmodule.lng & _
					", subjects_id as subj_id, subject_offers.subject_type_id as typ, type_" & DBmodule.lng & _
					", ppd, dpw" & _
					" FROM subject_offers INNER JOIN subjects ON (ay_id= " & DBmodule.CurrentAcadYear & " AND subjects_id=subjects.id) " & _
					"LEFT JOIN subject_type ON (subject_type_id=subject_type.id)" & _
					" LEFT JOIN subject_status ON (subject_status.id = subject_offers.subject_status_id)" & _
					" WHERE subject_offers.classes_id = " & cls & _
					" AND  subject_offers.series_id = " & ser & ord & ";"
				Else
					' Other users see only subjects joined to class_teachers for this stream and
					' year, limited to their own staff number (apostrophes doubled). If the user
					' is the class master of this class, series and stream, lin0 is emptied and
					' every taught subject in the stream is listed.
					Dim lin0 As String =" staff_tnum = '" & Replace(DBmodule.CurrUserNum, "'", "''") & "' AND "
					If DBmodule.CurrUserNum = DBmodule.Dlookup("class_master","class_series","classes_id = " & cls & " AND series_id = " & ser & " AND streams_id = " & strm, False) Then
						lin0 = ""
					End If
					' Unlike the admin query, the INNER JOINs here drop offers lacking a type or
					' status row, and staff_tnum is selected so it can fill subitem 11.
					db.SQL = "SELECT subject_title, coef, subject_status_id, status_" & DBmodule.lng & _
					", subject_offers.subjects_id as subj_id, subject_offers.subject_type_id as typ, type_" & DBmodule.lng & _
					", ppd, dpw" & _
					", staff_tnum" & _
					" FROM (subjects INNER JOIN ((subject_offers INNER JOIN subject_type ON ay_id= " & DBmodule.CurrentAcadYear & " AND subject_type.id = subject_offers.subject_type_id) INNER JOIN subject_status ON subject_status.id = subject_offers.subject_status_id) ON subjects.id = subject_offers.subjects_id) INNER JOIN class_teachers ON (subject_offers.subjects_id = class_teachers.subjects_id) AND (subject_offers.classes_id = class_teachers.class_series_classes_id) AND (subject_offers.series_id = class_teachers.class_series_series_id)" & _
					" WHERE subject_offers.classes_id = " & cls & _
					" AND  subject_offers.series_id = " & ser & _
					" AND  class_teachers.acadyears_id = " & DBmodule.CurrentAcadYear & _
					" AND " & lin0 & " class_series_streams_id = " & strm & ord & ";"
				End If
				' The reader is closed at the end of the Try; on an exception the Using block
				' still disposes db.
				db.InitializeCommand
				db.OpenConnection
				db.DataReader = db.Command.ExecuteReader
				' dict maps each group key to one ListViewGroup so repeated keys reuse the group
				' already added to listView4.
				Dim itemGroup As ListViewGroup = New ListViewGroup
				itemGroup.Name = "g1"
				Dim dict As Dictionary(Of String, ListViewGroup) = New Dictionary(Of String, ListViewGroup)()
				If db.DataReader.HasRows Then
					panel25.Visible = False
					panel31.Visible = False
					' j counts rows read; label78 is rewritten on every row, so after 3 rows it
					' reads "3 Subject(s)".
					Dim j As Int64=0
					While db.DataReader.Read
						Dim item1 As ListViewItem = New ListViewItem
						' Subitem layout used by index elsewhere: 1 status text, 2 status id, 3
						' coef, 4 class, 5 series, 6 stream, 7 subject id, 8 type, 9 ppd, 10 dpw,
						' 11 teacher number. openExam, edit, copy and delete read these positions,
						' so the order must not change.
						item1.Text = db.DataReader("subject_title").ToString
						item1.ToolTipText = ""
						item1.Tag = db.DataReader("subj_id").ToString
						' Image 3 is the fourth image SetTheme adds, "013.png".
						item1.ImageIndex = 3
						item1.SubItems.Add(db.DataReader("status_" & DBmodule.lng).ToString)
						item1.SubItems.Add(db.DataReader("subject_status_id").ToString)
						item1.SubItems.Add(db.DataReader("coef").ToString)
						item1.SubItems.Add(cls).ToString
						item1.SubItems.Add(ser).ToString
						item1.SubItems.Add(strm).ToString
						item1.SubItems.Add(db.DataReader("subj_id").ToString) 'idx=7
						item1.SubItems.Add(db.DataReader("typ").ToString) 'idx=8
						item1.SubItems.Add(db.DataReader("ppd").ToString) 'idx=9
						item1.SubItems.Add(db.DataReader("dpw").ToString) 'idx=10
						' Only the "User" level adds subitem 11, and only the non-admin query
						' selects staff_tnum.
						If DBmodule.AccessLevel="User" Then 'idx=11
							item1.SubItems.Add(db.DataReader("staff_tnum").ToString)
						End If
						' Under tech, groups are keyed by type id with the type name as header;
						' otherwise by status id with the status name. A group is created the
						' first time its key appears.
						If DBmodule.tech Then
							If Not dict.ContainsKey(db.DataReader("typ").ToString) Then
								itemGroup= New ListViewGroup
								itemGroup.Name = db.DataReader("typ").ToString
								itemGroup.Header = db.DataReader("type_" & DBmodule.lng).ToString
								listView4.Groups.Add (itemGroup)
								dict(db.DataReader("typ").ToString) = itemGroup
							End If
							item1.Group= dict.Item (db.DataReader("typ").ToString)
						Else
							If Not dict.ContainsKey(db.DataReader("subject_status_id").ToString) Then
								itemGroup= New ListViewGroup
								itemGroup.Name = db.DataReader("subject_status_id").ToString
								itemGroup.Header = db.DataReader("status_" & DBmodule.lng).ToString
								listView4.Groups.Add (itemGroup)
								dict(db.DataReader("subject_status_id").ToString) = itemGroup
							End If
							item1.Group= dict.Item (db.DataReader("subject_status_id").ToString)
						End If
						listView4.Items.Add(item1)
						j += 1
						' These enables repeat on each row but only matter once; they are reached
						' only when at least one row exists.
						openToolStripMenuItem.Enabled = True
						If DBmodule.AccessLevel="Admin" Or DBmodule.AccessLevel="AAdmin" Or DBmodule.AccessLevel = "Power" Then
							editToolStripMenuItem.Enabled = DBmodule.SecurityVal(38)
							deleteToolStripMenuItem.Enabled = DBmodule.SecurityVal(39)
							addToolStripMenuItem.Enabled = DBmodule.SecurityVal(37)
							copySubjectsFromToolStripMenuItem.Enabled = DBmodule.SecurityVal(37)
						End If
						If DBmodule.lng = "en" Then
							label78.Text = j & " Subject(s)"
						Else
							label78.Text = j & " Matière(s)"
						End If
					End While
				Else
					' An empty result shows both panels and hides every open, edit and delete
					' action, leaving add available only to admin levels.
					panel25.Visible = True
					panel31.Visible = True
					If DBmodule.AccessLevel="Admin" Or DBmodule.AccessLevel="AAdmin" Or DBmodule.AccessLevel = "Power" Then
						panel25.Visible = True
						linkLabel5.Enabled = True
						addToolStripMenuItem.Enabled = DBmodule.SecurityVal(37)
					End If
					openToolStripMenuItem.Enabled = False
					editToolStripMenuItem.Enabled = False
					deleteToolStripMenuItem.Enabled = False
				End If
				' Runs for both empty and filled results, but is skipped if anything above throws,
				' since control then jumps to the Catch.
				mf.switch2Subjects(cls, ser, strm, cname)
				mf.sm6.Visible = True
				mf.sm5.Visible = False
				db.DataReader.Close
				db.CloseConnection
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Admin Load Subjects")
			End Try
		End Using
	End Sub
	Sub ListView4ItemActivate(sender As Object, e As EventArgs)
		openExam
	End Sub
	''' <summary>
	''' Opens the marks view for the item under the last click. Non-admin users may first have to
	''' record syllabus coverage for the current sequence when DBmodule.MustFillSC("") is true.
	''' </summary>
	Sub openExam
		If ind >-1 Then
			Dim lvitem As ListViewItem = listView4.Items(ind)
			If DBmodule.MustFillSC("") And Not ( DBmodule.AccessLevel = "Admin" Or DBmodule.AccessLevel="AAdmin" Or DBmodule.AccessLevel = "Power") Then
				' Sequence key: the current sequence, or in exam mode the term followed by "3", so
				' term 2 gives "23".
				Dim sq As String = CType(DBmodule.CurrentSeq, String)
				If DBmodule.exm Then sq = CType(DBmodule.CurrentTerm, String) & "3"
				Dim sj As Integer= CInt(lvitem.SubItems(7).Text)
				' A coverage row counts only when all its coverage fields are non-negative and it
				' matches year, subject, class, series and stream; String.Format fills {0} to {4}
				' in that order.
				Dim s1cas As String = "xtp >= 0 AND xlp >= 0 AND xdp >= 0 AND tp >= 0 AND tt >= 0 AND lp >= 0 AND lt >= 0 AND dlp >= 0 AND dlt >= 0 AND xay={0} AND xsubj={1} AND xcls={2} AND xser={3} AND xstrm={4}"
				s1cas = String.Format (s1cas, DBmodule.CurrentAcadYear, sj,cls, ser,strm)
				' With no matching row, the coverage form is shown; marks open only if the form
				' returns OK and a recount then finds a row, otherwise the method exits without
				' switching.
				If DBmodule.Dcount("syllabus_coverage LEFT JOIN syllabus_coverage_plan ON (xay=ay AND xsubj=subj AND xcls=cls AND xser=ser AND xstrm=strm AND seq=" & sq & ")", s1cas,"*", False,true) = 0 Then
					Dim scform As New SyllCoverageForm
					scform.SubjectID = sj
					scform.cls = cls
					scform.Ser = ser
					scform.Strm = strm
					scform.label7.Text = label26.Text & " ::: " & lvitem.Text
					scform.ShowDialog(Me)
					If scform.OK Then
						If DBmodule.Dcount("syllabus_coverage LEFT JOIN syllabus_coverage_plan ON (xay=ay AND xsubj=subj AND xcls=cls AND xser=ser AND xstrm=strm AND seq=" & sq & ")", s1cas, "*", False,true) = 0 Then
							scform.Dispose
							Exit Sub
						End If
					Else
						scform.Dispose
						Exit Sub
					End If
					scform.Dispose
				End If
			End If
			' Coefficient from subitem 3 is parsed with CSng and status text from subitem 1 before
			' both go to the marks view.
			subj = CInt(lvitem.SubItems(7).Text)
			sname = lvitem.Text
			mf.switch2Marks(cls, ser, strm, cname, subj, sname,CSng(lvitem.SubItems(3).Text),lvitem.SubItems(1).Text, CompetencyBased)
			lvitem = Nothing
		End If
	End Sub
	Sub OpenToolStripMenuItemClick(sender As Object, e As EventArgs)
		ListView4ItemActivate(Nothing, Nothing)
	End Sub
	''' <summary>
	''' Pre-fills AddSubjects from the selected item's subitems and sets Tag "update" so the dialog
	''' edits rather than adds; the list reloads only on OK.
	''' </summary>
	Sub EditToolStripMenuItemClick(sender As Object, e As EventArgs)
		If ind >-1 Then
			Dim lvitem As ListViewItem = listView4.Items(ind)
			Dim subj As New AddSubjects
			subj.competencyBased = CompetencyBased
			subj.BackColor = BackColor
			subj.typ = CInt(lvitem.SubItems(8).Text)
			subj.cls = cls
			subj.ser = ser
			subj.strm = strm
			subj.subj = CInt(lvitem.SubItems(7).Text)'subj_id
			subj.stat = CInt(lvitem.SubItems(2).Text)'subj_status
			subj.coef = CInt(lvitem.SubItems(3).Text)'coef
			' Subitems 9 and 10 come from ToString on database values, so they can be empty
			' strings and are routed through DBmodule.xVal before the integer conversion.
			subj.ppd = Convert.ToInt32(DBmodule.xVal(lvitem.SubItems(9).Text.ToString))'periods per day
			subj.dpw = Convert.ToInt32(DBmodule.xVal(lvitem.SubItems(10).Text.ToString))'days per week
			subj.Tag = "update"
			subj.ShowDialog(Me)
			If subj.OK Then
				LoadSubjects
			End If
			subj.Dispose
			lvitem = Nothing
		End If
	End Sub
	''' <summary>
	''' Every press clears ind and hides context items 0, 1 and 4; ind is set only when the press
	''' lands on an item while the list has a focused and a selected item, and the three items
	''' return only on a right click.
	''' </summary>
	Sub ListView4MouseDown(sender As Object, e As MouseEventArgs)
		ind = -1
		contextMenuStrip3.Items(0).Visible = False
		contextMenuStrip3.Items(1).Visible = False
		contextMenuStrip3.Items(4).Visible = False
		If listView4.Items.Count > 0 AndAlso listView4.FocusedItem IsNot Nothing AndAlso  listView4.SelectedItems.Count > 0 Then
			Dim item As ListViewItem = listView4.GetItemAt(e.X, e.Y)
			If item IsNot Nothing Then
				ind = item.Index
				If e.Button = MouseButtons.Right then
					contextMenuStrip3.Items(0).Visible = True
					contextMenuStrip3.Items(1).Visible = True
					contextMenuStrip3.Items(4).Visible = True
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Both image lists are cleared and refilled in the same order, so an ImageIndex means the same
	''' picture in either list, for example 3 is "013.png". If any load throws, the rest of the list
	''' stays unfilled and the back color is not set.
	''' </summary>
	Private Sub SetTheme
		Try
			imageList1.Images.Clear
			imageList2.Images.Clear
			imageList2.Images.Add(LoadImageCopy(imloc & "user.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "education.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "user.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "education.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "240.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "240.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "013.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "013.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "337.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "337.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "system folder.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "system folder.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "031.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "031.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "um.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "um.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "uf.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "uf.png"))
			imageList2.Images.Add(LoadImageCopy(imloc & "bursar.png"))
			imageList1.Images.Add(LoadImageCopy(imloc & "bursar.png"))
			
			listView4.BackColor = DBmodule.clor
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub
	Sub LinkLabel9LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
		AddSubject
	End Sub
	Sub LinkLabel8LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
		CopySubjectsFromToolStripMenuItemClick(Nothing, Nothing)
	End Sub
	Sub AddToolStripMenuItemClick(sender As Object, e As EventArgs)
		AddSubject
	End Sub
	''' <summary>
	''' The dialog copies subjects into the current class and series; the list reloads only on OK.
	''' </summary>
	Sub CopySubjectsFromToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim newc As New CopySubjectsFrom
		Dim newclassid As Integer =CInt(listView4.Tag)
		newc.BackColor = BackColor
		newc.cls = cls
		newc.ser = ser
		newc.Tag = ""
		newc.ShowDialog(Me)
		If newc.OK Then
			LoadSubjects
		End If
		newc.Dispose
	End Sub
	''' <summary>
	''' Passes subject id, coefficient, status and type from subitems 7, 3, 2 and 8; the dialog is
	''' shown without an owner, unlike the others here.
	''' </summary>
	Sub CopySubjectToToolStripMenuItemClick(sender As Object, e As EventArgs)
		If ind > -1 Then
			Dim lstv As ListViewItem = listView4.Items(ind)
			Dim cpysubj As New CopySubjectsTo
			cpysubj.Text = "Copy " & lstv.Text & " to . . ."
			cpysubj.SubjID = CInt(lstv.SubItems(7).Text)
			cpysubj.SubjCoef = CSng(lstv.SubItems(3).Text)
			cpysubj.SubjStatus = CInt(lstv.SubItems(2).Text)
			cpysubj.SubjType = CInt(lstv.SubItems(8).Text)
			cpysubj.ShowDialog
			If cpysubj.Ok Then
				LoadSubjects
			End If
			cpysubj.Dispose
			lstv = Nothing
		End If
	End Sub
	Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
		DeleteSubject
	End Sub
	Sub DeleteSubject
		If ind >-1 Then
			Dim txt As String = ""
			Dim txt1 As String = ""
			Dim stmess As Boolean= False
			If DBmodule.lng = "en" Then
				txt = "Are you sure you want to delete the selected subject(s)?"
				txt1 = "To Complete Subject delete, type 'OK' in the box below and click on Delete."
			Else
				txt = "Es tu sûr tu veus supprimer les Matières selectioné?"
				txt1 = "Pour accomplir l'effacement des Matières, dactylographier 'OK' dans la boîte ci-dessous et cliquer sur supprimer."
			End If
			If MsgBox(txt, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				Dim rt1 As String = Xinterface.Xinput (txt1,"","")
				If rt1 <> "OK" Then
					MsgBox ("Invalid code")
					Exit Sub
				End If
				Dim adminpwd As String = Xinterface.Xinput ("Please enter Administrator password","Authenticate (add '/*' to remove subitems)","Enter")
				If adminpwd.EndsWith("/*") Then
					stmess = True
					adminpwd = adminpwd.Substring(0,adminpwd.Length - 2)
				End If
				Dim xpwd As String= DBmodule.Dlookup("upassword", "staff","tnum = '" & Replace(DBmodule.CurrUserNum, "'", "''") & "'", False)
				If String.Compare(adminpwd, xpwd, False) <> 0 Then
					MsgBox("Invalid password")
					Exit Sub
				End If
				Dim dno As Boolean=False
				Using db0 As New TalneVel
					Try
						db0.InitializeTransaction
						For r As Integer = 0 To listView4.Items.Count - 1
							Dim litem As ListViewItem = listView4.Items(r)
							If litem.Selected Then
								If Not stmess Then
									Dim xct As Integer = 0
									xct = DBmodule.Dcount("registration, results","registration.acadyears_id = results.registration_acadyears_id AND registration.students_snum = results.registration_students_snum AND registration.class_series_classes_id = " & litem.SubItems(4).Text & " AND registration.class_series_series_id =  " & litem.SubItems(5).Text & " AND registration.class_series_streams_id =  " & litem.SubItems(6).Text & " AND results.subjects_id =  " & litem.SubItems(7).Text & " AND registration.acadyears_id =  " & DBmodule.CurrentAcadYear,"*", False, True)
									If xct > 0 Then
										db0.RollbackTransaction
										MsgBox ("Subject '" & litem.Text & "' cannot be deleted. It has " & xct & " students offering it. Students must be removed from the subject before deleting.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly ,  "Disallowed operation")
										Exit Sub
									End If
								Else
									' Student numbers are read through DBmodule.LoadDatatable2 and
									' each student's result row for this subject and year is
									' deleted inside the transaction, with apostrophes doubled.
									Dim dat1sql As String = "SELECT students_snum FROM registration INNER JOIN results ON (registration.acadyears_id = results.registration_acadyears_id AND registration.students_snum = results.registration_students_snum)  WHERE registration.class_series_classes_id = " & litem.SubItems(4).Text & " AND registration.class_series_series_id =  " & litem.SubItems(5).Text & " AND registration.class_series_streams_id =  " & litem.SubItems(6).Text & " AND results.subjects_id =  " & litem.SubItems(7).Text & " AND registration.acadyears_id =  " & DBmodule.CurrentAcadYear
									Dim datd As New DataTable
									DBmodule.LoadDatatable2(datd,dat1sql)
									For dr As Integer = 0 To datd.Rows.Count - 1
										db0.ExecuteTransaction(String.Format("DELETE FROM results WHERE registration_students_snum = '{0}' AND registration_acadyears_id = {1} AND subjects_id = {2}", Replace(CStr(datd.Rows(dr)(0)), "'", "''"), DBmodule.CurrentAcadYear, litem.SubItems(7).Text))
									Next
								End If
								' Offers and teacher links are matched on year, subject, class and
								' series only, so these deletes cover every stream of that class
								' and series.
								db0.ExecuteTransaction("DELETE FROM subject_offers WHERE ay_id= " & DBmodule.CurrentAcadYear & " AND subjects_id=" & litem.SubItems(7).Text & " and classes_id=" & litem.SubItems(4).Text & " and series_id=" & litem.SubItems(5).Text)
								db0.ExecuteTransaction("DELETE FROM class_teachers WHERE subjects_id=" & litem.SubItems(7).Text & " AND class_series_classes_id=" & litem.SubItems(4).Text & " AND class_series_series_id=" & litem.SubItems(5).Text & " AND acadyears_id=" & DBmodule.CurrentAcadYear)
							End If
							litem = Nothing
						Next
						' Commit happens only after all selected items succeed; any exception
						' rolls back, leaves dno False and leads to the "could not be deleted"
						' message.
						db0.CommitTransaction
						dno = True
					Catch ex As Exception
						db0.RollbackTransaction
						MessageBox.Show(ex.Message, "Delete Subjects")
					End Try
				End Using
				If dno Then
					if DBmodule.lng = "en" Then
						Xinterface.XMsgBox ("Subject deleted successfully!", 1, "")
					Else
						Xinterface.XMsgBox ("Matière supprimé avec succès!", 1, "")
					End If
					LoadSubjects
				Else
					If  DBmodule.lng = "en" Then
						MsgBox ("Subject could not be deleted!" & ControlChars.NewLine & "Subject cannot be deleted if students are offering it.", MsgBoxStyle.Critical)
					Else
						MsgBox ("La Matière n'a pas pu être supprimé!" & ControlChars.NewLine & "La Matière ne peut pas être supprimé si les étudiants l'offrent.", MsgBoxStyle.Critical)
					End If
				End If
			End If
		End If
	End Sub
	Sub ComboBox6SelectionChangeCommitted(sender As Object, e As EventArgs)
		DBmodule.ChangeViews(CType(sender,ComboBox), listView4)
	End Sub
	Sub Button45Click(sender As Object, e As EventArgs)
		mf.switch2Classes(False)
	End Sub
	Sub Button44Click(sender As Object, e As EventArgs)
		mf.MainMenu(Nothing, Nothing)
	End Sub
	''' <summary>
	''' Host menu items and panel actions follow whether any item is selected. Add is disabled here
	''' and comes back only through ContextMenuStrip3Opening or a reload.
	''' </summary>
	Sub ListView4SelectedIndexChanged(sender As Object, e As EventArgs)
		mf.sm1.Visible = False
		mf.sm2.Visible = False
		mf.sm5.Visible = True
		openToolStripMenuItem.Enabled = False
		editToolStripMenuItem.Enabled = False
		deleteToolStripMenuItem.Enabled = False
		addToolStripMenuItem.Enabled = False
		For r As Integer = 0 To listView4.Items.Count - 1
			If listView4.Items(r).Selected = True Then
				' These host items use SecurityVal alone, while the panel's edit and delete items
				' also require an admin level.
				mf.sm1.Visible = DBmodule.SecurityVal(38)
				mf.sm2.Visible = DBmodule.SecurityVal(39)
				mf.sm5.Visible = False
				openToolStripMenuItem.Enabled = True
				If DBmodule.AccessLevel="Admin" Or DBmodule.AccessLevel="AAdmin" Or DBmodule.AccessLevel = "Power" Then
					editToolStripMenuItem.Enabled = DBmodule.SecurityVal(38)
					deleteToolStripMenuItem.Enabled = DBmodule.SecurityVal(39)
				End If
				Exit For
			End If
		Next
	End Sub
	''' <summary>
	''' Runs after ListView4MouseDown, so its settings decide what the menu shows. With no item
	''' under the mouse, every item except index 2 is made visible and index 2 keeps its current
	''' visibility.
	''' </summary>
	Sub ContextMenuStrip3Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
		addToolStripMenuItem.Enabled = DBmodule.SecurityVal(37)
		copySubjectsFromToolStripMenuItem.Enabled = DBmodule.SecurityVal(37)
		If ind > -1 Then
			For i As Integer = 0 To contextMenuStrip3.Items.Count - 1
				contextMenuStrip3.Items(i).Visible = True
			Next
		Else
			For i As Integer = 0 To contextMenuStrip3.Items.Count - 1
				If i <> 2 Then
					contextMenuStrip3.Items(i).Visible = True
				End If
			Next
		End If
	End Sub
	''' <summary>
	''' Opens the coverage form for the clicked subject directly, with none of the checks openExam
	''' applies.
	''' </summary>
	Sub SyllabusCoverageToolStripMenuItemClick(sender As Object, e As EventArgs)
		If ind >-1 Then
			Dim lvitem As ListViewItem = listView4.Items(ind)
			Dim sq As String = CType(DBmodule.CurrentSeq, String)
			If DBmodule.exm Then sq = CType(DBmodule.CurrentTerm, String) & "3"
			Dim sj As Integer= CInt(lvitem.SubItems(7).Text)
			Dim scform As New SyllCoverageForm
			scform.SubjectID = sj
			scform.cls = cls
			scform.Ser = ser
			scform.Strm = strm
			scform.label7.Text = label26.Text & " ::: " & lvitem.Text
			scform.ShowDialog(Me)
			scform.Dispose
			lvitem = Nothing
		End If
	End Sub
	''' <summary>
	''' Batch add for the current class and series; the list reloads only on OK.
	''' </summary>
	Sub AddManySubjectsAtOnceToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim addsubjts AS New Subjects_Batch_Add
		addsubjts.cls = cls
		addsubjts.ser = ser
		addsubjts.ShowDialog(Me)
		If addsubjts.OK Then
			LoadSubjects
		End If
		addsubjts.Dispose
	End Sub
	''' <summary>
	''' Reachable only through the item LoadSubjects makes visible for admin levels; the dialog is
	''' owned by the host form rather than the panel, and the list reloads on OK.
	''' </summary>
	Sub MergeDataAndDeleteSubjectToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim mgSubjects As New Subject_Merge
		mgSubjects.cls = cls
		mgSubjects.ser = ser
		mgSubjects.ShowDialog(Me.FindForm)
		If mgSubjects.OK Then
			LoadSubjects
		End If
		mgSubjects.Dispose
	End Sub
End Class
