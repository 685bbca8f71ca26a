Partial Public Class RegistrationControl
	Inherits UserControl


    ''' <summary>
    ''' Holds the containing form, set by LoadClasses through FindForm. LoadRegisteredList,
    ''' menuItemClick and DataGridView2SelectionChanged use it without a null check, so LoadClasses
    ''' must run first.
    ''' </summary>
    Private mf As MainForm
    ''' <summary>
    ''' Holds an SQL fragment that starts with " AND", or is empty. It is appended after the
    ''' academic-year test in every list query, contacts query and contacts report. An empty value
    ''' means no class filter ("&lt;All Classes&gt;"); a class-only value means a whole class; a
    ''' full value also fixes the series and the stream.
    ''' </summary>
    Private cond As String = ""
    ''' <summary>
    ''' Holds the row index into cDT of the chosen class/series/stream combination, or -1 when
    ''' "&lt;All Classes&gt;" or a whole multi-stream class is chosen. Register, fee, mark-sheet and
    ''' move-to-stream actions test it before reading cDT.
    ''' </summary>
    Private cInd As Integer = -1
    ''' <summary>
    ''' Holds the class_series table from LoadClassList. cInd indexes its rows, and RegList and the
    ''' mark sheet scan all of its rows.
    ''' </summary>
    Private cDT As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "  Register student "


    ''' <summary>
    ''' Sets the grid headers and labels for the interface language, then builds the class menu and
    ''' loads the list. Every language other than "en" gets the French texts. Columns 5 to 7 hold
    ''' ids and are not relabelled.
    ''' </summary>
    Public Sub LoadClasses()
        ' FindForm returns the hosting Form, which is assigned to a MainForm field. It is Nothing
        ' if the control is not yet placed on a form.
        mf = Me.FindForm

        If lng = "en" Then

            Me.dataGridView2.Columns(0).HeaderText = "Reg. No."
            Me.dataGridView2.Columns(1).HeaderText = "Unique ID"
            Me.dataGridView2.Columns(2).HeaderText = "Class"
            Me.dataGridView2.Columns(3).HeaderText = "    Name"
            Me.dataGridView2.Columns(4).HeaderText = "Date of Birth"
            Me.dataGridView2.Columns(8).HeaderText = "Repeater"

            label35.Text = "Registered Students"
            label37.Text = "Class"
            Me.label82.Text = "Search"
        Else

            Me.dataGridView2.Columns(0).HeaderText = "Matricule"
            Me.dataGridView2.Columns(1).HeaderText = "Id. Unique"
            Me.dataGridView2.Columns(2).HeaderText = "Classe"
            Me.dataGridView2.Columns(3).HeaderText = "    Nom et Prénom"
            Me.dataGridView2.Columns(4).HeaderText = "Date de naissance"
            Me.dataGridView2.Columns(8).HeaderText = "Redoublant(e)"

            label35.Text = "Elèves inscrits"
            label37.Text = "Classe"
            Me.label82.Text = "Recherche"
        End If
        ' The class menu is built first because it sets cond and cInd to the first class row. The
        ' list load that follows is therefore filtered to that first entry, not to all classes.
        LoadClassList()
        LoadRegisteredList()
    End Sub
    ''' <summary>
    ''' Builds contextMenuStrip1 from the class_series rows. Each item's Tag is "label|condition" or
    ''' "label|condition|rowIndex", and menuItemClick splits it on "|". A class with a single
    ''' combination gets one top-level item carrying its row index. A class with several gets a
    ''' top-level item filtered by class only, plus one sub-item per combination that carries the
    ''' index.
    ''' </summary>
    Private Sub LoadClassList()
        ' This is a placeholder; the loop replaces it with the label of row 0. If the query
        ' returns no rows, the label stays and cond and cInd keep their earlier values.
        label1.Text = "<All Classes>"
        Me.contextMenuStrip1.Items.Clear()
        Dim itm As New ToolStripMenuItem
        ' The empty part after "|" gives menuItemClick s(1) = "" and only two parts. The result is
        ' no class filter and cInd = -1.
        itm.Tag = "<All Classes>|"
        itm.Text = "<All Classes>"
        AddHandler itm.Click, AddressOf menuItemClick
        contextMenuStrip1.Items.Add(itm)
        Dim sql1 As String
        Dim cnd As String
        ' The rows are ordered by class id, then series, then stream. The rows of one class are
        ' therefore contiguous, and the loop detects a new class only by comparing classes_id with
        ' ccls.
        sql1 = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level, technical" & _
        " FROM series INNER JOIN (streams INNER JOIN (classes INNER JOIN class_series ON classes.id = class_series.classes_id) ON streams.id = class_series.streams_id) ON (series.id = class_series.series_id)" & _
        " INNER JOIN sections ON (classes.sections_id=sections.id)" & _
        " WHERE visible = true AND (classes.sections_id=" & sch & " OR classes.level <= " & MaxGeneralLevel("") & ") ORDER BY class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"

        Dim dt As DataTable = getdatatable(sql1, "", True, 0)
        ' Holds the class id of the group being built. It starts at 0, so a first row with any
        ' other class id opens a group.
        Dim ccls As Integer = 0
        Dim itm2 As ToolStripMenuItem = Nothing
        ' True while the current class has several rows. Each such row, including the first,
        ' becomes a sub-item instead of the parent being selectable.
        Dim genel As Boolean = True
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim cls = ""
            ' A change of classes_id starts a new top-level item. At this point it gets a
            ' class-only condition and no row index.
            If ccls <> dt.Rows(i).Item("classes_id") Then
                genel = True
                cnd = String.Format(" AND registration.class_series_classes_id = {0}", dt.Rows(i).Item("classes_id"))

                itm2 = New ToolStripMenuItem
                itm2.Tag = dt.Rows(i).Item("classname") & "|" & cnd
                itm2.Text = dt.Rows(i).Item("classname")
                contextMenuStrip1.Items.Add(itm2)
                ccls = dt.Rows(i).Item("classes_id")
                ' Counts this class's rows through a DataView filter, to decide between a single
                ' selectable item and a parent with sub-items.
                Dim dv As New DataView(dt)
                AddHandler itm2.Click, AddressOf menuItemClick
                dv.RowFilter = String.Format("classes_id={0}", dt.Rows(i).Item("classes_id"))
                Dim changer = dv.ToTable
                ' With exactly one row, the parent item is rewritten as a specific entry. Example:
                ' class 3, "Form 1", series "-", row 5 gives the text "Form 1" and a Tag of "Form
                ' 1| AND ...classes_id = 3 AND ...series_id = s AND ...streams_id = t|5".
                If changer.Rows.Count = 1 Then
                    genel = False
                    cls = dt.Rows(i).Item("classname")
                    ' A series name of "-" or "" is left out of the label, so only the class name
                    ' shows.
                    If Not (dt.Rows(i).Item("series_name") = "-" Or dt.Rows(i).Item("series_name") = "") Then
                        cls = String.Format("{0} {1}", dt.Rows(i).Item("classname"), dt.Rows(i).Item("series_name"))
                    End If
                    cnd = String.Format(" AND registration.class_series_classes_id = {0} AND registration.class_series_series_id = {1} AND registration.class_series_streams_id = {2}", ccls, dt.Rows(i).Item("series_id"), dt.Rows(i).Item("streams_id"))
                    itm2.Text = cls
                    itm2.Tag = cls & "|" & cnd & "|" & i

                End If

            End If
            ' For a multi-row class, each row adds a sub-item whose condition fixes the class,
            ' series and stream, and whose Tag carries the row index i.
            If genel Then
                cnd = String.Format(" AND registration.class_series_classes_id = {0} AND registration.class_series_series_id = {1} AND registration.class_series_streams_id = {2}", ccls, dt.Rows(i).Item("series_id"), dt.Rows(i).Item("streams_id"))

                Dim itm3 As New ToolStripMenuItem
                itm3.Text = dt.Rows(i).Item("series_name")
                ' Technical rows are labelled "series - level" instead of "classname series". For
                ' example, series "Elec" at level 2 gives "Elec - 2".
                If dt.Rows(i).Item("technical") Then
                    cls = String.Format("{0} - {1}", dt.Rows(i).Item("series_name"), dt.Rows(i).Item("level"))
                Else
                    cls = String.Format("{0} {1}", dt.Rows(i).Item("classname"), dt.Rows(i).Item("series_name"))
                End If

                ' The stream name is shown in brackets on the sub-item and appended to the label,
                ' unless it is "" or "-". For example, "Form 4", "A", "Blue" gives the sub-item
                ' text "A [Blue]" and the label "Form 4 A Blue".
                If Not (dt.Rows(i).Item("name") = "" Or dt.Rows(i).Item("name") = "-") Then
                    itm3.Text &= " [" & dt.Rows(i).Item("name") & "]"
                    cls &= " " & dt.Rows(i).Item("name")
                End If
                itm3.Tag = cls & "|" & cnd & "|" & i
                AddHandler itm3.Click, AddressOf menuItemClick

                itm2.DropDownItems.Add(itm3)

            End If

            ' Row 0 becomes the initial selection. Row 0 takes either the single-item branch or
            ' the sub-item branch, so cond here always fixes the class, series and stream, and
            ' cInd is 0.
            If i = 0 Then
                label1.Text = cls
                cond = cnd
                cInd = i
            End If
        Next
        ' The table is kept so that later cInd values index the same rows that were used for the
        ' menu Tags.
        cDT = dt
    End Sub
    ''' <summary>
    ''' Handles every class-menu item. A Tag with a third part is a specific combination: it enables
    ''' the class-level actions and hides the class column. A Tag without one clears cInd and
    ''' disables those actions.
    ''' </summary>
    Public Sub menuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sss As String = sender.tag
        Dim s As String() = sss.Split("|")

        ' cond is set before the reload so the grid is filtered by the new choice.
        ' LoadRegisteredList still sees the previous cInd, so column 2's visibility is set again
        ' below.
        cond = s(1)
        label1.Text = s(0)
        LoadRegisteredList()
        ' Only Tags built for a specific combination have a third part. That part is the row index
        ' into cDT.
        If s.Length > 2 Then
            cInd = CInt(s(2))
            mf.sm1.Visible = True

            mf.sm4.Visible = True
            'print class list available
            dataGridView2.Columns(2).Visible = False
            addRegisterStudentToolStripMenuItem.Enabled = True
            printClassListToolStripMenuItem.Enabled = True
            registerStudentsToolStripMenuItem.Enabled = True
            classFeesToolStripMenuItem.Enabled = True
            ' Adding a new student needs SecurityVal(11), the same check that
            ' ContextMenuStrip10Opening applies.
            If SecurityVal(11) Then
                addNewStudentToolStripMenuItem1.Enabled = True
            Else
                addNewStudentToolStripMenuItem1.Enabled = False
            End If
        Else
            cInd = -1
            mf.sm1.Visible = False

            mf.sm4.Visible = False
            'print class list disabled
            dataGridView2.Columns(2).Visible = True
            addRegisterStudentToolStripMenuItem.Enabled = False
            printClassListToolStripMenuItem.Enabled = False
            registerStudentsToolStripMenuItem.Enabled = False
            classFeesToolStripMenuItem.Enabled = False
            addNewStudentToolStripMenuItem1.Enabled = False
        End If
        ' The unique-id column is shown only when UseUID is set, whichever class is chosen.
        If UseUID Then
            dataGridView2.Columns(1).Visible = True
        Else
            dataGridView2.Columns(1).Visible = False
        End If

        ' The menu is hidden explicitly, because the click may come from a nested sub-item.
        contextMenuStrip1.Hide()


    End Sub


    ''' <summary>
    ''' Rewrites grid row i in place from the database for student SID, using the same joins and the
    ''' current cond. If no row matches, row i is left unchanged. If several match, each one
    ''' overwrites the same row in turn. The quotes in SID are doubled before the id goes into the
    ''' SQL text.
    ''' </summary>
    Public Sub LoadRegisteredStudent(ByVal SID As String, ByVal i As Integer)
        Dim cnd As String
        Using db As New TalneVel
            Try
                db.SQL = "SELECT classname, dob, sname, snum, UID, class_series_streams_id, class_series_series_id, class_series_classes_id, name, series_name, level, repeater" &
                    " FROM  (((students INNER JOIN registration ON students.snum = registration.students_snum)" &
                    " INNER JOIN classes ON registration.class_series_classes_id = classes.id)" &
                    " INNER JOIN series ON registration.class_series_series_id = series.id)" &
                    " INNER JOIN streams ON registration.class_series_streams_id = streams.id " &
                    " WHERE (students.sections_id=" & sch & " OR classes.level <= " & MaxGeneralLevel("") & ")" &
                    " AND registration.acadyears_id = " & CurrentAcadYear & cond & " AND snum = '" & SID.Replace("'", "''") & "' order by sname;"

                db.InitializeCommand()
                db.OpenConnection()
                db.DataReader = db.Command.ExecuteReader
                If db.DataReader.HasRows Then
                    While db.DataReader.Read
                        dataGridView2.Rows(i).Cells(0).Value = (db.DataReader.Item("snum")).ToString
                        dataGridView2.Rows(i).Cells(1).Value = (db.DataReader.Item("UID")).ToString
                        ' Ordinals 7, 6 and 5 are the class, series and stream ids, by their
                        ' position in the SELECT list above.
                        dataGridView2.Rows(i).Cells(2).Value = Classname(db.DataReader(7), db.DataReader(6), db.DataReader(5))
                        dataGridView2.Rows(i).Cells(3).Value = (db.DataReader.Item("sname")).ToString
                        ' "dd MMMM yyyy" gives the full month name, while LoadRegisteredList
                        ' writes "dd MMM yyyy". A refreshed row can therefore differ in format
                        ' from the others.
                        dataGridView2.Rows(i).Cells(4).Value = Format(db.DataReader.Item("dob"), "dd MMMM yyyy")
                        ' The hidden columns 5, 6 and 7 hold the stream, series and class ids.
                        ' Student_Subjects and RegnEdit read them back.
                        dataGridView2.Rows(i).Cells(5).Value = db.DataReader(5)
                        dataGridView2.Rows(i).Cells(6).Value = db.DataReader(6)
                        dataGridView2.Rows(i).Cells(7).Value = db.DataReader(7)
                        dataGridView2.Rows(i).Cells(8).Value = db.DataReader.Item("repeater")
                        ' The tooltip of the UID cell describes the class. Non-technical example:
                        ' classname "Form 5", series "-", stream "B" gives "Form 5 B". The
                        ' technical form with series "-" and level 3 gives "3".
                        If tech Then
                            cnd = IIf((db.DataReader.Item("series_name")).ToString = "-", "", (db.DataReader.Item("series_name")).ToString & " - ")
                            cnd &= (db.DataReader.Item("level")).ToString
                            cnd &= IIf((db.DataReader.Item("name")).ToString = "-", "", " " & (db.DataReader.Item("name")).ToString)
                        Else
                            cnd = (db.DataReader.Item("classname")).ToString
                            cnd &= IIf((db.DataReader.Item("series_name")).ToString = "-", "", " " & (db.DataReader.Item("series_name")).ToString)
                            cnd &= IIf((db.DataReader.Item("name")).ToString = "-", "", " " & (db.DataReader.Item("name")).ToString)
                        End If
                        dataGridView2.Rows(i).Cells(1).ToolTipText = cnd

                    End While
                End If
                ' The reader and connection are closed only on success. On an exception, the Using
                ' block still disposes db.
                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Load Reg. Student")
            End Try


        End Using


    End Sub
    ''' <summary>
    ''' Opens the Student form preset with the chosen combination's stream, series and class ids.
    ''' The list is reloaded only when the form reports ok.
    ''' </summary>
    Public Sub AddNewStudentToolStripMenuItem1Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' A specific combination is required because the ids come from cDT.Rows(cInd).
            If cInd > -1 Then

                'Load Student 
                Dim form As Student = New Student()
                form.BackColor = Me.BackColor

                form.strm = cDT.Rows(cInd).Item("streams_id")
                form.ser = cDT.Rows(cInd).Item("series_id")
                form.cls = cDT.Rows(cInd).Item("classes_id")


                form.button3.Visible = False
                form.ShowDialog(Me)


                If form.ok Then
                    LoadRegisteredList()
                End If

                form.Dispose()
            Else
                ' The exception is caught a few lines below and shown as an information message.
                ' This is how the missing class choice reaches the user.
                Throw New SystemException("Please select a specific Class")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Student Class error!")
        End Try

    End Sub

    ''' <summary>
    ''' Calls RegStudent with empty sender and event arguments, which that method does not read.
    ''' </summary>
    Public Sub RegisterStudentsToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RegStudent(Nothing, Nothing)
    End Sub
    Public Sub ExportListToolStripMenuItem1Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ExportReg(sender, e)
    End Sub
    ''' <summary>
    ''' Exports the grid exactly as it is filled, so any active search filter or class choice limits
    ''' what is exported.
    ''' </summary>
    Public Sub ExportReg(ByVal sender As Object, ByVal e As System.EventArgs)
        DGV_TO_EXCEL(dataGridView2, False, "")
    End Sub

    ''' <summary>
    ''' Builds a throwaway grid whose five columns match GetContacts' column order. The copy loop
    ''' below fills cells by column index j.
    ''' </summary>
    Public Sub ExportStudentContactsToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dgv As New DataGridView
        dgv.Columns.Add("snum", "Reg. No")
        dgv.Columns.Add("sname", "Student Name")
        dgv.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgv.Columns.Add("Relationship", "Relationship")
        dgv.Columns.Add("Guardian", "Guardian Name")
        dgv.Columns.Add("Telephone", "Telephone")

        Dim dt As DataTable = GetContacts()
        If dt.Rows.Count > 0 Then
            ' One row is added, then AddCopies duplicates it to reach dt.Rows.Count rows. For
            ' example, 4 contacts means Add gives row 0 and AddCopies(0, 3) gives rows 1 to 3.
            dgv.Rows.Add()

            If dt.Rows.Count > 1 Then
                dgv.Rows.AddCopies(0, (dt.Rows.Count - 1))
            End If
            For i As Integer = 0 To dt.Rows.Count - 1
                For j As Integer = 0 To dt.Columns.Count - 1
                    dgv.Rows(i).Cells(j).Value = dt.Rows(i)(j).ToString
                Next
            Next
        End If
        ' The export runs even when there are no contacts, which produces a sheet with headers
        ' only.
        DGV_TO_EXCEL(dgv, False, "")
    End Sub

    ''' <summary>
    ''' Returns one row per student–parent pair registered in the current year under cond. The LEFT
    ''' JOIN keeps students with no parent, with blank relationship, name and phone fields. Rows are
    ''' sorted by lower-cased name, then snum. On a database error, the table is returned with
    ''' whatever rows were added before the failure.
    ''' </summary>
    Public Function GetContacts() As DataTable
        Dim dg As New DataTable

        dg.Columns.Add("snum")
        dg.Columns.Add("sname")
        dg.Columns.Add("relationship")
        dg.Columns.Add("contact_name")
        dg.Columns.Add("Telephone")

        Using db As New TalneVel
            Try

                ' The telelephone1 and telelephone2 spellings must match the column names the
                ' query returns, because the loop reads them by name.
                Dim sql = "SELECT snum, sname, pname, email, telelephone1, telelephone2, relation_en, relation_fr FROM students" & _
                    " INNER JOIN registration ON (snum=students_snum) LEFT JOIN (student_parent" & _
                    " INNER JOIN parent ON (parent.id=parent_id) INNER JOIN relationships ON (relationships.id=relationship))" & _
                    " ON (snum=student_parent.students_snum) WHERE acadyears_id=" & CurrentAcadYear & cond & " ORDER BY LOWER(sname), snum"

                db.SQL = sql
                Dim dt As New DataTable
                db.FillDataTable(dt, False)

                Dim snum As String = ""
                Dim contact As String = ""
                For j As Integer = 0 To dt.Rows.Count - 1
                    dg.Rows.Add()
                    snum = dt.Rows(j)("snum").ToString

                    dg.Rows(j)(0) = dt.Rows(j)("snum").ToString
                    dg.Rows(j)(1) = dt.Rows(j)("sname").ToString
                    ' Only the English relationship label is copied, whatever the interface
                    ' language.
                    dg.Rows(j)(2) = dt.Rows(j)("relation_en").ToString
                    dg.Rows(j)(3) = dt.Rows(j)("pname").ToString
                    ' The two phone numbers are merged. "111" and "222" give "111/222"; only the
                    ' second gives "222"; only the first gives "111"; neither gives "".
                    contact = dt.Rows(j)("telelephone1").ToString
                    If dt.Rows(j)("telelephone2").ToString <> "" Then
                        If contact = "" Then
                            contact = dt.Rows(j)("telelephone2").ToString
                        Else
                            contact &= "/" & dt.Rows(j)("telelephone2").ToString
                        End If
                    End If
                    dg.Rows(j)(4) = contact
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Load Datatable Error")
            End Try

        End Using
        Return dg

    End Function
    ''' <summary>
    ''' The report receives the visible class label and the same cond as the grid, so it covers the
    ''' same students.
    ''' </summary>
    Public Sub PrintStudentContactsToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Using rep As New PrintStudentContacts
            rep.preview = True
            rep.classname = label1.Text
            rep.cond = cond
            rep.PrintReport()
        End Using

    End Sub
    Public Sub ViewSubjectsToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Student_Subjects()
    End Sub
    ''' <summary>
    ''' Reloads the whole grid for the current year and cond, optionally narrowed by search text.
    ''' Class labels come from mf.LoadClassesHastable, keyed "class-series-stream". label38.Tag ends
    ''' up holding the row count, which RegStudent passes to the Register form.
    ''' </summary>
    Public Sub LoadRegisteredList(Optional search As String = "")
        Dim clsDic As Hashtable = mf.LoadClassesHastable
        ' The count is reset first, so a failed or empty query leaves 0.
        label38.Tag = 0
        ' Quotes are doubled once here. Every LIKE pattern below is built from this escaped text.
        search = search.Replace("'", "''")

        Using db As New TalneVel

            ' The grid is cleared before the query, so an error leaves it empty rather than stale.
            dataGridView2.Rows.Clear()

            Dim i As Integer

            Try


                Dim cnd As String = ""
                ' The whole search text is matched against name, snum, birthplace and birth date.
                ' Alternatively, every space-separated word must appear in the name. For example,
                ' "ann mbe" matches "Mbe Ann" through lower(sname) like '%ann%' AND lower(sname)
                ' like '%mbe%'.
                If search <> "" Then
                    cnd = " and ("
                    cnd &= "lower(sname) like '%" & search.ToLower & "%'" & _
                        " OR lower(snum) like '%" & search.ToLower & "%'" & _
                        " OR lower(pob) like '%" & search.ToLower & "%'" & _
                        " OR lower(dob) like '%" & search.ToLower & "%'" & _
                        " OR ("

                    'add the SearchList
                    Dim dilim() As Char = New Char() {" "c}
                    Dim st As String() = search.ToLower.Split(dilim, StringSplitOptions.RemoveEmptyEntries)
                    ' If the text is only spaces, no words remain. "1=2" keeps the parenthesised
                    ' group valid and false, so only the whole-text tests can match.
                    If st.Length > 0 Then
                        For i = 0 To st.Length - 1
                            If i > 0 Then cnd &= " AND "
                            cnd &= "lower(sname) like '%" & st(i) & "%'"
                        Next
                    Else
                        cnd &= " 1=2 "
                    End If

                    cnd &= "))"

                End If

                ' Unlike LoadRegisteredStudent, this query also requires del = false.
                db.SQL = "SELECT classname, dob, sname, snum, UID, class_series_streams_id, class_series_series_id, class_series_classes_id, name, series_name, level, repeater" &
                    " FROM  (((students INNER JOIN registration ON students.snum = registration.students_snum)" &
                    " INNER JOIN classes ON registration.class_series_classes_id = classes.id)" &
                    " INNER JOIN series ON registration.class_series_series_id = series.id)" &
                    " INNER JOIN streams ON registration.class_series_streams_id = streams.id " &
                    " WHERE del = false AND (classes.sections_id=" & sch & " OR classes.level <= " & MaxGeneralLevel("") & ")" &
                    " and registration.acadyears_id = " & CurrentAcadYear & cond & cnd & " order by sname;"

                db.InitializeCommand()
                db.OpenConnection()


                db.DataReader = db.Command.ExecuteReader
                ' i both counts the rows read and indexes the row just added, because the grid
                ' starts empty.
                i = 0
                If db.DataReader.HasRows Then

                    While db.DataReader.Read
                        dataGridView2.Rows.Add()
                        ' Each row gets contextMenuStrip10, whose Opening handler rebuilds its
                        ' items each time it opens.
                        dataGridView2.Rows(i).ContextMenuStrip = Me.contextMenuStrip10

                        dataGridView2.Rows(i).Cells(0).Value = (db.DataReader.Item("snum")).ToString
                        dataGridView2.Rows(i).Cells(1).Value = (db.DataReader.Item("UID")).ToString
                        Dim clsnum As String = ""
                        ' The key is built from the class, series and stream ids. For example,
                        ' "3-1-2" looks up the class label; a missing key leaves the cell blank.
                        Dim tmp As String = db.DataReader(7) & "-" & db.DataReader(6) & "-" & db.DataReader(5)
                        If clsDic.ContainsKey(tmp) Then clsnum = clsDic(tmp)
                        dataGridView2.Rows(i).Cells(2).Value = clsnum
                        dataGridView2.Rows(i).Cells(3).Value = (db.DataReader.Item("sname")).ToString
                        ' A missing birth date, or one not after 1 Jan 1900, is shown as "01 Jan
                        ' 1900".
                        Dim dateofbirth As New Date(1900, 1, 1)
                        If Not db.DataReader("dob") Is DBNull.Value AndAlso db.DataReader("dob") > dateofbirth Then dateofbirth = db.DataReader("dob")
                        dataGridView2.Rows(i).Cells(4).Value = Format(dateofbirth, "dd MMM yyyy")
                        dataGridView2.Rows(i).Cells(5).Value = db.DataReader(5)
                        dataGridView2.Rows(i).Cells(6).Value = db.DataReader(6)
                        dataGridView2.Rows(i).Cells(7).Value = db.DataReader(7)

                        Dim repeater As Boolean = False
                        ' A null repeater value is shown as False, so the checkbox column always
                        ' receives a Boolean.
                        If Not (db.DataReader.Item("repeater") Is DBNull.Value) Then repeater = CBool(db.DataReader.Item("repeater"))
                        dataGridView2.Rows(i).Cells(8).Value = repeater


                        Dim xj As String = ""
                        If tech Then
                            xj = IIf((db.DataReader.Item("series_name")).ToString = "-", "", (db.DataReader.Item("series_name")).ToString & " - ")
                            xj &= (db.DataReader.Item("level")).ToString
                            xj &= IIf((db.DataReader.Item("name")).ToString = "-", "", " " & (db.DataReader.Item("name")).ToString)
                        Else
                            xj = (db.DataReader.Item("classname")).ToString
                            xj &= IIf((db.DataReader.Item("series_name")).ToString = "-", "", " " & (db.DataReader.Item("series_name")).ToString)
                            xj &= IIf((db.DataReader.Item("name")).ToString = "-", "", " " & (db.DataReader.Item("name")).ToString)
                        End If
                        dataGridView2.Rows(i).Cells(1).ToolTipText = xj

                        i += 1

                        ' The Tag is updated on every row, so after the loop it equals the total
                        ' count.
                        label38.Tag = i


                    End While
                    ' Column 2 is shown only when no specific combination is chosen, because only
                    ' then can the listed classes differ.
                    If cInd > -1 Then
                        dataGridView2.Columns(2).Visible = False
                    Else
                        dataGridView2.Columns(2).Visible = True
                    End If


                    mf.sm2.Visible = False

                    mf.sm3.Visible = False
                    mf.sm4.Visible = False
                    mf.sm5.Visible = True
                Else
                    ' With no rows, the class column is hidden whatever cInd is.
                    mf.sm5.Visible = False
                    dataGridView2.Columns(2).Visible = False
                End If

                If lng = "en" Then
                    label38.Text = i & " Student"
                Else
                    label38.Text = i & " Elève"
                End If
                ' The plural ending is added only above one. Examples: "0 Student", "1 Elève", "3
                ' Students".
                If i > 1 Then
                    label38.Text &= "s"
                End If
                If i = 0 Then
                    mf.sm4.Visible = False
                    exportListToolStripMenuItem1.Enabled = False
                Else
                    exportListToolStripMenuItem1.Enabled = True
                End If

                ' Full-row multi-selection is needed because MoveToStreamMenu, UnregStudent and
                ' RegnEdit walk each row's Selected flag.
                dataGridView2.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                dataGridView2.MultiSelect = True

                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Load Reg. List")
            End Try

        End Using

    End Sub
    ''' <summary>
    ''' Opens the Student editor for the current row. On ok, only that row is refreshed, through
    ''' LoadRegisteredStudent with the snum the form returns.
    ''' </summary>
    Public Sub ViewEditStudentDetailInformationToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If dataGridView2.SelectedRows.Count > 0 Then
            Dim form As Student = New Student()
            Dim snum As String

            form.Edit = True

            form.loadMonths()

            ' The gender list reads the column "gender_" & lng, for example "gender_en" when lng
            ' is "en". The section list reads "identifier".
            LoadCmb(form.comboBox2, "gender", "gender_" & lng, "id", -1, False)
            LoadCmb(form.comboBox4, "sections", "identifier", "id", -1, False)

            snum = dataGridView2.CurrentRow.Cells(0).Value
            form.LoadStudent(snum)

            form.ShowDialog(Me)

            If form.ok Then
                ' The row index comes from CurrentRow, as the snum did above.
                LoadRegisteredStudent(form.snum, dataGridView2.CurrentRow.Index)
            End If

            form.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Opens the Register form for the chosen combination. Entries 1 to 4 of frm.P receive the
    ''' academic year, stream, series and class ids, and num receives the current row count. The
    ''' list is reloaded after the dialog closes, whatever its result.
    ''' </summary>
    Public Sub RegStudent(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If cInd > -1 Then
                Dim frm As New Register
                frm.BackColor = Me.BackColor

                frm.P(2) = cDT.Rows(cInd).Item("streams_id")
                frm.P(3) = cDT.Rows(cInd).Item("series_id")
                frm.P(4) = cDT.Rows(cInd).Item("classes_id")

                frm.P(1) = CurrentAcadYear
                If textBox31.Text <> "" Then textBox31.Clear() ' reloads the whole class, so label38.Tag counts it all
                frm.num = CLng(label38.Tag)
                frm.ShowDialog(Me)
                frm.Dispose()
                LoadRegisteredList()
            Else
                ' This is caught below and shown as an information message, like the check in
                ' AddNewStudentToolStripMenuItem1Click.
                Throw New SystemException("Select Class into which student(s) will be registered.")

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Student Class error!")
        End Try

    End Sub

    ' students: a class's fees (fee_setup), and one student's charges and payments.
    Public Sub ClassFeesToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Without a specific combination, the fee setup has no class, series and stream to open,
        ' so nothing happens.
        If cInd < 0 Then Exit Sub
        Dim f As New Fee_Setup
        f.cls = cDT.Rows(cInd).Item("classes_id")
        f.ser = cDT.Rows(cInd).Item("series_id")
        f.strm = cDT.Rows(cInd).Item("streams_id")
        f.ShowDialog(Me)
        f.Dispose()
    End Sub
    Public Sub FeeChargesToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If dataGridView2.CurrentRow Is Nothing Then Exit Sub
        Dim f As New View_Fee_Charge
        ' Column 0 holds the student's snum.
        f.sid = dataGridView2.CurrentRow.Cells(0).Value
        f.ShowDialog(Me)
        f.Dispose()
    End Sub
    Public Sub FeePaymentToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If dataGridView2.CurrentRow Is Nothing Then Exit Sub
        ' The snum is passed to the constructor instead of being set as a property.
        Dim f As New Fee_Payment2(dataGridView2.CurrentRow.Cells(0).Value)
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    Public Sub ModifyRecordToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)

        RegnEdit(sender, e)

    End Sub
    Public Sub MoveToStreamToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Moves every selected student to the stream whose id is in the clicked item's Tag, set in
    ''' ContextMenuStrip10Opening, for the current year only. Each successful update rebuilds that
    ''' student's fees. The list is reloaded only if at least one update succeeded.
    ''' </summary>
    Public Sub MoveToStreamMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ens As Integer = CInt(sender.tag)
        Dim snum1 As String = ""
        Dim i As Integer = 0
        For r As Integer = 0 To dataGridView2.Rows.Count - 1
            If dataGridView2.Rows(r).Selected = True Then

                snum1 = dataGridView2.Rows(r).Cells(0).Value
                Dim sql As String = "UPDATE registration SET class_series_streams_id=" & ens & " WHERE students_snum='" & snum1.Replace("'", "''") & "' AND acadyears_id=" & CurrentAcadYear

                ' On a single-line If, both colon-separated statements run only when RunQuery
                ' returns True.
                If RunQuery(sql, False, False) Then i += 1 : RebuildFees(snum1, ens)
            End If
        Next
        If i > 0 Then
            LoadRegisteredList()
        End If
    End Sub
    ''' <summary>fee_setup is per stream: the class charges follow the student to the new stream (local
    ''' charges stay, as RegEdit filters by gender and status), then fees, paid amounts and balance are refreshed.</summary>
    Private Sub RebuildFees(ByVal snum As String, ByVal strm As Integer)
        Using db As New TalneVel
            Try
                ' All four statements share one transaction. A failure in any of them rolls back
                ' the fee changes and both totals together.
                db.InitializeTransaction()
                db.AddParameter("@s", MySql.Data.MySqlClient.MySqlDbType.VarChar, 25, snum)
                db.AddParameter("@ay", MySql.Data.MySqlClient.MySqlDbType.Int32, 11, CurrentAcadYear)
                ' The class and series come from cDT.Rows(cInd). This relies on cInd being a valid
                ' row, which holds because the move-to-stream submenu is filled only when cInd >
                ' -1.
                db.AddParameter("@c", MySql.Data.MySqlClient.MySqlDbType.Int32, 11, cDT.Rows(cInd).Item("classes_id"))
                db.AddParameter("@sr", MySql.Data.MySqlClient.MySqlDbType.Int32, 11, cDT.Rows(cInd).Item("series_id"))
                db.AddParameter("@st", MySql.Data.MySqlClient.MySqlDbType.Int32, 11, strm)
                ' Only rows with fee_setup_id > 0 are removed. Rows with 0 or below are kept.
                db.ExecuteTransaction("DELETE FROM fees WHERE registration_acadyears_id=@ay AND registration_students_snum=@s AND fee_setup_id > 0;")
                ' Gender 0 applies to everyone. Status 0 applies to everyone, 2 to old students
                ' and 1 to new ones. A student counts as old when the oldstudent flag is set or a
                ' registration exists in an earlier year. For example, a student registered last
                ' year gets the status-0 and status-2 items of the new stream.
                db.ExecuteTransaction("INSERT INTO fees (registration_acadyears_id, registration_students_snum, fee_setup_id, fee_items_i_id, description, amount, fee_items_school_acc)" &
                    " SELECT @ay, @s, F.id, F.fee_items_i_id, I.description, F.amount, I.school_acc FROM fee_setup F INNER JOIN fee_items I ON (I.i_id = F.fee_items_i_id) INNER JOIN students S ON (S.snum = @s)" &
                    " WHERE F.acadyears_id=@ay AND F.class_series_classes_id=@c AND F.class_series_series_id=@sr AND F.class_series_streams_id=@st AND (F.gender = 0 OR F.gender = S.gender_id)" &
                    " AND (F.status = 0 OR F.status = IF(S.oldstudent OR EXISTS (SELECT 1 FROM registration WHERE students_snum=@s AND acadyears_id < @ay), 2, 1));")
                ' The registration's fee total for this year is recomputed from the rebuilt rows,
                ' with COALESCE giving 0 when there are none.
                db.ExecuteTransaction("UPDATE registration SET fees=(SELECT COALESCE(SUM(amount), 0) FROM fees WHERE registration_students_snum=@s AND registration_acadyears_id=@ay) WHERE students_snum=@s AND acadyears_id=@ay;")
                ' The balance spans all years: total fees minus total payments. For example, fees
                ' of 50000 and 60000 with 80000 paid gives 30000.
                db.ExecuteTransaction("UPDATE students SET bal=((SELECT COALESCE(SUM(fees), 0) FROM registration WHERE students_snum=@s)-(SELECT COALESCE(SUM(amt), 0) FROM payment WHERE students_snum=@s)) WHERE snum=@s;")
                db.CommitTransaction()
            Catch ex As Exception
                db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Fees of the new stream")
            End Try
        End Using
        ' This runs after the Using block, so it runs even when the transaction was rolled back.
        regularizePaidFees(False, snum)
    End Sub
    ''' <summary>
    ''' Runs each time a row menu opens. It sets the texts for the language, re-derives each item's
    ''' Enabled state from its SecurityVal number, and rebuilds the move-to-stream submenu for the
    ''' chosen combination.
    ''' </summary>
    Public Sub ContextMenuStrip10Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)


        If lng = "en" Then
            addNewStudentToolStripMenuItem1.Text = "Add New Student"
            registerStudentsToolStripMenuItem.Text = "Register Students"
            viewSubjectsToolStripMenuItem.Text = "View Registered subjects"
            addRegisterStudentToolStripMenuItem.Text = "Add (Register) Student"
            modifyRecordToolStripMenuItem.Text = "Modify Record"
            unregisterStudentToolStripMenuItem.Text = "Unregister Student"
            exportListToolStripMenuItem1.Text = "Export List"
            exportStudentContactsToolStripMenuItem.Text = "Export Student Contacts"
            printClassListToolStripMenuItem.Text = "Print Class List"
            printStudentContactsToolStripMenuItem.Text = "Print Student Contacts"


        Else
            addNewStudentToolStripMenuItem1.Text = "Ajouter un Elève"
            registerStudentsToolStripMenuItem.Text = "Inscrire les Elèves"
            viewSubjectsToolStripMenuItem.Text = "Voir les Matières Choisies"
            addRegisterStudentToolStripMenuItem.Text = "Ajouter (Inscrire) un Elève"
            modifyRecordToolStripMenuItem.Text = "Modifier les données"
            unregisterStudentToolStripMenuItem.Text = "Exclure un Elève"
            exportListToolStripMenuItem1.Text = "Exporter la Liste"
            exportStudentContactsToolStripMenuItem.Text = "Exporter les contacts des étudiants"
            printClassListToolStripMenuItem.Text = "Imprimer la liste d'une Classe"
            printStudentContactsToolStripMenuItem.Text = "Imprimer les contacts des éleves"
        End If

        ' Each item is first enabled and then disabled if its permission is missing. Otherwise a
        ' state set for one user or class would carry over to the next opening.
        viewSubjectsToolStripMenuItem.Enabled = True
        addNewStudentToolStripMenuItem1.Enabled = True
        If Not SecurityVal(11) Then addNewStudentToolStripMenuItem1.Enabled = False
        If Not SecurityVal(28) Then viewSubjectsToolStripMenuItem.Enabled = False
        modifyRecordToolStripMenuItem.Enabled = True
        moveToStreamToolStripMenuItem.Enabled = True
        If Not SecurityVal(24) Then
            modifyRecordToolStripMenuItem.Enabled = False
            moveToStreamToolStripMenuItem.Enabled = False
        End If
        ' Fees: hidden from non-super-admin users when finance is shielded, as at registration.
        classFeesToolStripMenuItem.Visible = RoleID = 1 OrElse Not ShieldFinance("")
        ' Available returns the value just assigned to Visible, while reading Visible would return
        ' False as long as the menu is not yet on screen.
        feeChargesToolStripMenuItem.Visible = classFeesToolStripMenuItem.Available
        feePaymentToolStripMenuItem.Visible = classFeesToolStripMenuItem.Available
        unregisterStudentToolStripMenuItem.Enabled = True
        If Not SecurityVal(25) Then unregisterStudentToolStripMenuItem.Enabled = False
        exportListToolStripMenuItem1.Enabled = True
        printClassListToolStripMenuItem.Enabled = True
        If Not SecurityVal(26) Then
            exportListToolStripMenuItem1.Enabled = False
            printClassListToolStripMenuItem.Enabled = False
        End If
        printStudentContactsToolStripMenuItem.Enabled = True
        exportStudentContactsToolStripMenuItem.Enabled = True
        If Not SecurityVal(27) Then
            printStudentContactsToolStripMenuItem.Enabled = False
            exportStudentContactsToolStripMenuItem.Enabled = False
        End If

        ' The old stream items are cleared on every opening, so they don't pile up or point at
        ' another class.
        Me.moveToStreamToolStripMenuItem.DropDownItems.Clear()
        Try
            ' The submenu stays hidden unless a specific combination is chosen, because the stream
            ' list depends on cDT.Rows(cInd).
            moveToStreamToolStripMenuItem.Visible = False
            If cInd > -1 Then
                Dim dt As New DataTable
                Dim clas() As Integer = New Integer(2) {}

                clas(2) = cDT.Rows(cInd).Item("streams_id")
                clas(1) = cDT.Rows(cInd).Item("series_id")
                clas(0) = cDT.Rows(cInd).Item("classes_id")
                moveToStreamToolStripMenuItem.Visible = True
                ' Lists the other streams that exist for the same class and series, excluding the
                ' current one.
                LoadDatatable2(dt, "SELECT id, name FROM class_series INNER JOIN streams ON (id=streams_id) WHERE classes_id=" & clas(0) & " AND series_id=" & clas(1) & " AND streams_id <> " & clas(2))
                moveToStreamToolStripMenuItem.Text = "Move to Stream"
                ' With no other stream, the item stays visible but disabled.
                If dt.Rows.Count = 0 Then
                    moveToStreamToolStripMenuItem.Enabled = False
                    moveToStreamToolStripMenuItem.Text &= "<No other Streams found>"
                Else
                    For i As Integer = 0 To dt.Rows.Count - 1
                        Dim itm As New ToolStripMenuItem
                        itm.Text = dt.Rows(i).Item(1)
                        ' The Tag holds the stream id, which MoveToStreamMenu converts with CInt.
                        itm.Tag = dt.Rows(i).Item(0)
                        AddHandler itm.Click, AddressOf MoveToStreamMenu
                        moveToStreamToolStripMenuItem.DropDownItems.Add(itm)

                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error loading Streams")

        End Try
    End Sub


    Public Sub DataGridView2CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Student_Subjects()
    End Sub
    ''' <summary>
    ''' Opens the subject selection for the current row, using the hidden class, series and stream
    ''' ids in columns 7, 6 and 5. It requires a selected row and SecurityVal(28). Because And does
    ''' not short-circuit, both conditions are always evaluated.
    ''' </summary>
    Private Sub Student_Subjects()
        If dataGridView2.SelectedRows.Count > 0 And SecurityVal(28) Then
            Dim form As New students_subjects
            form.cls = dataGridView2.CurrentRow.Cells(7).Value
            form.ser = dataGridView2.CurrentRow.Cells(6).Value
            form.strm = dataGridView2.CurrentRow.Cells(5).Value
            form.sid = dataGridView2.CurrentRow.Cells(0).Value
            form.label2.Text = dataGridView2.CurrentRow.Cells(3).Value
            form.label4.Text = dataGridView2.CurrentRow.Cells(2).Value
            form.Text &= " - " & form.sid
            form.ShowDialog(Me)
            form.Dispose()

        End If
    End Sub
	
    Public Sub UnregisterStudentToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)

        UnregStudent(sender, e)

    End Sub
    ''' <summary>
    ''' Removes the current-year registration of every selected student after a Yes/No prompt and a
    ''' password check. Exam results, competencies, results and registration rows are deleted in one
    ''' transaction. The fee deletions are collected and run only after the commit.
    ''' </summary>
    Public Sub UnregStudent(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim m(4) As String
        If lng = "en" Then
            m(0) = "Removing a student will also erase all the academic information about the student for this Academic year." & Chr(13) & Chr(10) & _
                        "THIS ACTION CANNOT BE UNDONE" & Chr(13) & Chr(10) & "Are you sure you want to continue?"
            m(1) = "Please enter 'OK' to confirm Unregister"
            m(2) = "Confirm Unregister"
            m(3) = "Unregister"
            m(4) = "Please enter Administrator password"

        Else
            m(0) = "L'enlèvement d'un éleve effacera également toutes les informations scolaires sur l'éleve pendant cette année scolaire." & Chr(13) & Chr(10) & _
                        "CETTE ACTION EST NE PEUT PAS ÊTRE DÉFAITE " & Chr(13) & Chr(10) & "Es tu sûr tu veus continuer?"
            m(1) = "Veuillez dactylographier 'OK' pour confirmer l'effacement"
            m(2) = "Confirmer L'Effacement"
            m(3) = "L'Effacement"
            m(4) = "Please enter Administrator password"

        End If
        ' Any answer other than Yes ends the method without deleting anything.
        If (MsgBox(m(0), MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
            Dim snum As String
            dataGridView2.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dataGridView2.MultiSelect = True
            Dim reply As String = Xinterface.Xinput(m(4), "Authenticate", "Enter")
            ' String.Compare with ignoreCase False returns 0 only on an exact, case-sensitive
            ' match. The reply is compared with the upassword stored for the current user.
            If (String.Compare(reply, Dlookup("upassword", "staff", "tnum = '" & CStr(CurrUserNum).Replace("'", "''") & "'", False), False) = 0) Then
                Dim success As Boolean = False
                ' The fee deletions are collected here rather than executed, so a rolled-back
                ' transaction leaves fees untouched. They are handed to DB_Structure.DBSQL only
                ' after success.
                Dim sqlList As New List(Of String)
                Using db As New TalneVel
                    Try
                        db.InitializeTransaction()
                        For i As Integer = 0 To dataGridView2.Rows.Count - 1
                            If dataGridView2.Rows(i).Selected = True Then
                                snum = dataGridView2.Rows(i).Cells(0).Value
                                snum = snum.Replace("'", "''")
                                sqlList.Add(String.Format("DELETE FROM fees WHERE registration_students_snum='{0}' AND registration_acadyears_id={1};", snum, CurrentAcadYear))
                                ' The dependent result rows go before the registration row of the
                                ' same student and year.
                                db.ExecuteTransaction(String.Format("DELETE FROM exam_result WHERE r_snum='{0}' AND r_year={1};", snum, CurrentAcadYear))
                                db.ExecuteTransaction(String.Format("DELETE FROM result_competency WHERE c_snum='{0}' AND c_ay={1};", snum, CurrentAcadYear))

                                db.ExecuteTransaction("DELETE from results WHERE registration_students_snum='" & snum & "' AND registration_acadyears_id = " & CurrentAcadYear & ";")
                                db.ExecuteTransaction("DELETE from registration WHERE registration.students_snum='" & snum & "' AND registration.acadyears_id = " & CurrentAcadYear & ";")
                            End If
                        Next
                        db.CommitTransaction()
                        success = True
                    Catch ex As Exception
                        db.RollbackTransaction()
                        ' CommandText shows the statement that was running when the error
                        ' occurred.
                        MessageBox.Show(ex.Message & vbCrLf & db.Command.CommandText, "Error Unregistering")
                    End Try
                End Using
                If success Then
                    ' The fee statements run here, outside the transaction that has already been
                    ' committed.
                    DB_Structure.DBSQL(sqlList, "", True)
                    LoadRegisteredList()
                    Xinterface.XMsgBox("Student Unregistered successfully", 1, "")
                Else
                    MsgBox("Unregister Operation failed", MsgBoxStyle.Critical)
                End If
            Else
                MessageBox.Show("Incorrect password", "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits the first selected row in a RegEdit dialog, then stops at Exit For. On ok, the whole
    ''' list is reloaded if the class, series or stream changed. Otherwise only that row is
    ''' refreshed, and it is reloaded anyway if its column 1 value no longer equals its neighbour's:
    ''' the previous row, or the next one for row 0.
    ''' </summary>
    Public Sub RegnEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        'Load Student 
        Dim form As New RegEdit()
        form.BackColor = Me.BackColor


        For i As Integer = 0 To dataGridView2.Rows.Count - 1
            If dataGridView2.Rows(i).Selected = True Then
                form.ComboBox2.SelectedValue = dataGridView2.Rows(i).Cells(0).Value
                form.TextBox1.Text = dataGridView2.Rows(i).Cells(3).Value

                ' Each combo preselects the row's current id. The series are limited to those
                ' linked to the class, and the streams to those linked to the class and series,
                ' through class_series.
                LoadCombo(form.ComboBox2, "classes", "classname", "id", dataGridView2.Rows(i).Cells(7).Value, "sections_id=" & sch & " and id IN (SELECT classes_id from class_series)", "", "")
                LoadCombo(form.ComboBox3, "series", "series_name", "id", dataGridView2.Rows(i).Cells(6).Value, "sections_id=" & sch & " AND id IN (SELECT series_id from class_series WHERE classes_id = " & dataGridView2.Rows(i).Cells(7).Value & ")", "", "")
                LoadCombo(form.ComboBox4, "streams", "name", "id", dataGridView2.Rows(i).Cells(5).Value, "id IN (SELECT streams_id from class_series WHERE classes_id = " & dataGridView2.Rows(i).Cells(7).Value & " AND series_id=" & dataGridView2.Rows(i).Cells(6).Value & ")", "", "")

                form.TextBox1.Tag = dataGridView2.Rows(i).Cells(0).Value
                form.checkBox1.Checked = CBool(dataGridView2.Rows(i).Cells(8).Value)
                form.classID = (dataGridView2.Rows(i).Cells(7).Value)

                form.snum = dataGridView2.Rows(i).Cells(0).Value

                form.ShowDialog(Me)

                If form.ok Then
                    ' Compares the hidden id columns with the ids chosen in the dialog. A changed
                    ' class, series or stream can move the student out of the current filter, so
                    ' the list is reloaded.
                    If (dataGridView2.Rows(i).Cells(7).Value <> form.ComboBox2.SelectedValue) Or _
                        (dataGridView2.Rows(i).Cells(6).Value <> form.ComboBox3.SelectedValue) Or _
                        (dataGridView2.Rows(i).Cells(5).Value <> form.ComboBox4.SelectedValue) Then
                        LoadRegisteredList()
                    Else
                        LoadRegisteredStudent(form.snum, i)
                        If dataGridView2.Rows.Count > 1 Then
                            If i > 0 Then
                                If dataGridView2.Rows(i).Cells(1).Value <> dataGridView2.Rows(i - 1).Cells(1).Value Then
                                    LoadRegisteredList()
                                End If
                            Else
                                If dataGridView2.Rows(i).Cells(1).Value <> dataGridView2.Rows(i + 1).Cells(1).Value Then
                                    LoadRegisteredList()
                                End If
                            End If
                        End If
                        ' Reselects the row, whose selection may have been lost during the
                        ' refresh.
                        dataGridView2.Rows(i).Selected = True

                    End If
                End If
                Exit For
            End If
        Next


    End Sub

    ''' <summary>
    ''' With a specific combination, opens the class-list report for it. Otherwise it asks for
    ''' confirmation and passes a list of "class-series-stream" keys: those of one class when cond
    ''' holds a class-only filter, or those of every cDT row.
    ''' </summary>
    Public Sub RegList(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            If cInd > -1 Then

                Dim rep As New Print_Class_List
                rep.cls = cDT.Rows(cInd).Item("classes_id")
                rep.ser = cDT.Rows(cInd).Item("series_id")
                rep.strm = cDT.Rows(cInd).Item("streams_id")
                rep.ShowDialog(Me)
                rep.Dispose()

            Else
                Dim str As String = "Are you sure you want to print the class lists for the whole section?"
                ' With cInd at -1, cond is either "" (all classes) or a class-only fragment. A
                ' length over 5 selects the class case.
                If cond.Length > 5 Then
                    str = "Are you sure you want to print the class lists for the whole class?"
                End If
                If (MsgBox(str, MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    Dim list As New List(Of String)
                    If cond.Length > 5 Then
                        ' The class id is the text after the last space. For example, " AND
                        ' registration.class_series_classes_id = 7" yields " 7", and CInt gives 7.
                        Dim ind As Integer = cond.LastIndexOf(" ")
                        Dim cls As Integer = CInt(cond.Substring(ind))
                        For i As Integer = 0 To cDT.Rows.Count - 1
                            If cDT.Rows(i).Item("classes_id") = cls Then
                                Dim st As String = String.Format("{0}-{1}-{2}", cDT.Rows(i).Item("classes_id"), cDT.Rows(i).Item("series_id"), cDT.Rows(i).Item("streams_id"))
                                ' Only keys longer than four characters are added. The shortest
                                ' possible key, such as "1-1-1", has five.
                                If st.Length > 4 Then list.Add(st)
                            End If
                        Next
                    Else
                        For i As Integer = 0 To cDT.Rows.Count - 1
                            Dim st As String = String.Format("{0}-{1}-{2}", cDT.Rows(i).Item("classes_id"), cDT.Rows(i).Item("series_id"), cDT.Rows(i).Item("streams_id"))
                            If st.Length > 4 Then list.Add(st)
                        Next
                    End If
                    Dim rep As New Print_Class_List
                    rep.classes = list
                    rep.ShowDialog(Me)
                    rep.Dispose()
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Student Class error!")
        End Try

    End Sub
    Public Sub PrintClassListToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RegList(sender, e)
    End Sub
    ''' <summary>
    ''' Every text change reloads the grid from the database with the typed text as the search.
    ''' </summary>
    Public Sub TextBox31TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadRegisteredList(textBox31.Text)
    End Sub
    Public Sub RegistrationControlLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
    End Sub
    ''' <summary>
    ''' The loop stops at the first selected row; en is True if any row is selected.
    ''' </summary>
    Public Sub DataGridView2SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim en As Boolean = False
        For i As Long = 0 To dataGridView2.Rows.Count - 1
            If dataGridView2.Rows(i).Selected Then


                en = True
                Exit For
            End If
        Next

        mf.sm2.Visible = en
        mf.sm3.Visible = en

    End Sub
    Public Sub Button53Click(ByVal sender As Object, ByVal e As System.EventArgs)
        mf.MainMenu(Nothing, Nothing)
    End Sub
    Public Sub Label1Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The menu is shown just below the label's bottom edge.
        contextMenuStrip1.Show(label1, New Point(0, label1.Height + 1))
    End Sub


    ''' <summary>
    ''' Builds the same "class-series-stream" key list as RegList, but a specific combination is
    ''' printed without a prompt. Declining the prompt leaves the list empty, so nothing is printed.
    ''' </summary>
    Public Sub PrintMarkSheetToolStripMenuItemClick(sender As Object, e As EventArgs)
        Try
            Dim classes = New List(Of String)

            If cInd > -1 Then
                Dim st As String = String.Format("{0}-{1}-{2}", cDT.Rows(cInd).Item("classes_id"), cDT.Rows(cInd).Item("series_id"), cDT.Rows(cInd).Item("streams_id"))
                If st.Length > 4 Then classes.Add(st)
            Else
                Dim str As String = "Are you sure you want to print the class lists for the whole section?"
                If cond.Length > 5 Then
                    str = "Are you sure you want to print the class lists for the whole class?"
                End If
                If (MsgBox(str, MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    If cond.Length > 5 Then
                        Dim ind As Integer = cond.LastIndexOf(" ")
                        Dim cls As Integer = CInt(cond.Substring(ind))
                        For i As Integer = 0 To cDT.Rows.Count - 1
                            If cDT.Rows(i).Item("classes_id") = cls Then
                                Dim st As String = String.Format("{0}-{1}-{2}", cDT.Rows(i).Item("classes_id"), cDT.Rows(i).Item("series_id"), cDT.Rows(i).Item("streams_id"))
                                If st.Length > 4 Then classes.Add(st)
                            End If
                        Next
                    Else
                        For i As Integer = 0 To cDT.Rows.Count - 1
                            Dim st As String = String.Format("{0}-{1}-{2}", cDT.Rows(i).Item("classes_id"), cDT.Rows(i).Item("series_id"), cDT.Rows(i).Item("streams_id"))
                            If st.Length > 4 Then classes.Add(st)
                        Next
                    End If
                End If
            End If
            If classes.Count > 0 Then
                Dim marksheet As New PrintMarkSheet
                marksheet.classes = classes
                marksheet.PrintSheet()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Student Class error!")
        End Try
    End Sub

    ''' <summary>
    ''' The dialog is owned by the form that hosts this control.
    ''' </summary>
    Public Sub UpdateCarteScolaireClassFilesToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim upd = New Carte_Scolaire_Class
        upd.ShowDialog(Me.FindForm)
        upd.Dispose()
    End Sub
#End Region

End Class
