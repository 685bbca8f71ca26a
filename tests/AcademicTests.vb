Imports SIMS

''' <summary>
''' 002_SIMS academic structure: one test per job, then the rules they rest on. Each test makes a
''' school database (academic_*) from the base schema brought up to date by UPdataDB, with one
''' section, class, series and stream, and drops it afterwards.
''' </summary>
Public Class AcademicTests
    Implements IDisposable
    ''' <summary>
    ''' Eight hex characters of a new GUID, so each instance (xUnit builds one per test) gets a
    ''' database of its own; Dispose drops it together with its "_pictures" companion.
    ''' </summary>
    Private ReadOnly name As String = "academic_" & Guid.NewGuid.ToString("N").Substring(0, 8)
    ''' <summary>
    ''' Collects the text of every modal window Quietly answers Yes to; it is never cleared, so a
    ''' later Assert.Contains also sees messages from earlier steps of the same test.
    ''' </summary>
    Private ReadOnly boxes As New List(Of String)
    ''' <summary>What a ConfirmDelete box (password, "OK") is answered with.</summary>
    Private typed As String = ""

    ''' <summary>
    ''' Globals are set first and the connection settings before any SQL runs; the schema file is
    ''' found four folders above the test output directory, under 002_SIMS/src/db upgrade.
    ''' </summary>
    Public Sub New()
        MainForm.SetGlobals()
        DBmodule.server = TestDb.Server : DBmodule.uid = TestDb.User : DBmodule.pwd = TestDb.Password
        TestDb.Exec("CREATE DATABASE `" & name & "` CHARACTER SET utf8 COLLATE utf8_bin")
        Dim schema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "002_SIMS", "src", "db upgrade", "schema.sql"))
        ' Statements are split at a semicolon that ends a line, so a semicolon inside a line stays
        ' within its statement; whole "--" comment lines are blanked (multiline mode) and empty
        ' pieces are skipped.
        For Each s As String In System.Text.RegularExpressions.Regex.Split(schema, ";\s*\r?\n")
            Dim q As String = System.Text.RegularExpressions.Regex.Replace(s, "(?m)^--.*$", "").Trim
            If q <> "" Then TestDb.Exec(q, name)
        Next
        ' The application's own database name is switched only once the base schema exists, so the
        ' security, ID card and upgrade steps below work on this test's database.
        DBmodule.db = name
        ' Year, term and sequence 1 match the ids used everywhere below (Register enrols in
        ' acadyears_id 1).
        CurrentAcadYear = 1 : CurrentTerm = 1 : CurrentSeq = 1 : sch = 1 : RoleID = 1 : AccessLevel = "Admin"
        CurrUserNum = "T0001" : LoggedIn = False : sec_school = True : exm = False : lng = "en"
        CheckSecurityTemplates()
        CheckIDcardTable()
        ' Run under Quietly so any modal window the upgrade opens is answered instead of blocking
        ' the test.
        Quietly(Sub() DB_Structure.UPdataDB(1))
        ' The fixture every test relies on: section 1, series 1 "-", streams 1 "-" and 2 "B",
        ' classes 1 "Form 1" and 2 "Form 2" (each with class_series row cls-1-1), subjects 1
        ' English and 2 French, students S1 and S2.
        Exec("INSERT INTO sections (id, identifier) VALUES (1, 'General'); INSERT INTO series (id, series_name, sections_id) VALUES (1, '-', 1);" &
             "INSERT INTO streams (id, name) VALUES (1, '-'), (2, 'B'); INSERT INTO classes (id, classname, level, sections_id) VALUES (1, 'Form 1', 1, 1), (2, 'Form 2', 2, 1);" &
             "INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (1, 1, 1), (2, 1, 1); INSERT INTO subjects (id, subject_title, sections_id) VALUES (1, 'English', 1), (2, 'French', 1);" &
             "INSERT INTO students (snum, sname, gender_id) VALUES ('S1', 'Ann', 2), ('S2', 'Bob', 1);")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' IF EXISTS lets the drop pass when the pictures database was never created.
        TestDb.Exec("DROP DATABASE IF EXISTS `" & name & "`; DROP DATABASE IF EXISTS `" & name & "_pictures`")
    End Sub

    Private Sub Exec(sql As String)
        TestDb.Exec(sql, name)
    End Sub

    ''' <summary>
    ''' CInt of a NULL result throws, so this is only for queries that always return a value, such
    ''' as COUNT(*).
    ''' </summary>
    Private Function Q(sql As String) As Integer
        Return CInt(TestDb.Scalar(sql, name))
    End Function

    ''' <summary>
    ''' Enrols a student in year 1, series 1, stream 1 of class cls; the values are formatted
    ''' straight into the SQL, so snum must not contain a quote.
    ''' </summary>
    Private Sub Register(snum As String, cls As Integer)
        Exec(String.Format("INSERT INTO registration (students_snum, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id) VALUES ('{0}', 1, {1}, 1, 1)", snum, cls))
    End Sub

    ''' <summary>
    ''' Runs body while every modal window it opens is answered: message boxes get Yes (their text
    ''' is kept in boxes), ConfirmDelete gets typed, Connected_Data Delete, other dialogs are closed.
    ''' </summary>
    Private Sub Quietly(body As Action)
        ' A Windows Forms timer ticks on the UI thread, and a modal dialog runs its own message
        ' loop, so these ticks keep firing while body is blocked inside ShowDialog.
        Dim t As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' OpenForms is copied to an array first because closing a form
                               ' changes the collection.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   ' Forms opened with Show, such as those under test in Save, are
                                   ' left alone.
                                   If Not f.Modal Then Continue For
                                   If TypeOf f Is Connected_Data Then
                                       Ctl(Of Button)(f, "button1").PerformClick()
                                   ElseIf TypeOf f Is ConfirmDelete Then
                                       CType(f, ConfirmDelete).textBox1.Text = typed
                                       CType(f, ConfirmDelete).Button1.PerformClick()
                                   Else
                                       ' A message box is recognised by its private msgbox_text
                                       ' field; any other modal form is recorded by its caption
                                       ' and still answered Yes, so an unexpected dialog does not
                                       ' hang the test.
                                       Dim fld = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       boxes.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                                       f.DialogResult = DialogResult.Yes
                                       f.Close()
                                   End If
                               Next
                           End Sub
        ' Started before body so windows opened at once are caught; Finally disposes it even when
        ' body throws, so later steps are answered only when wrapped in Quietly again.
        t.Start()
        Try
            body()
        Finally
            t.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Searches all descendants; when no control has that name, indexing the empty result throws,
    ''' which fails the test at this point.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Shows f (its Load runs), lets set fill it, then clicks its Save.</summary>
    Private Sub Save(f As Form, set_ As Action, Optional button As String = "button1")
        ' Show runs the form's Load before set_ fills the controls, and the click happens inside
        ' Quietly so any confirmation raised by saving is answered.
        Quietly(Sub()
                    f.Show()
                    set_()
                    Ctl(Of Button)(f, button).PerformClick()
                End Sub)
    End Sub

    ''' <summary>
    ''' Worked sequence: with a subject offered the delete is refused ("has 1 subjects"); with a
    ''' student registered it is refused again and class_series still has 2 rows; with neither it
    ''' goes through, leaving 1 row and 1 listed class.
    ''' </summary>
    <Fact>
    Public Sub ClassDeleteIsRefusedWhileSubjectsOrStudentsExist()
        Exec("INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id) VALUES (1, 1, 1, 1)")
        Dim mf As New MainForm
        mf.switch2Classes(True)
        Dim lv As ListView = Ctl(Of ListView)(mf._classesControl, "listView3")
        Dim del = Sub()
                      lv.Items(0).Selected = True
                      ' Besides selecting item 0, the control's private field ind is set to 0
                      ' through reflection.
                      mf._classesControl.GetType.GetField("ind", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(mf._classesControl, 0)
                      ' The password typed into the ConfirmDelete box that Quietly answers.
                      typed = "admin"
                      Quietly(Sub() mf._classesControl.DeleteClass(Nothing, Nothing))
                  End Sub
        Assert.Equal(2, lv.Items.Count)
        del()
        Assert.Contains(boxes, Function(b) b.Contains("has 1 subjects"))
        Exec("DELETE FROM subject_offers")
        Register("S1", 1)
        del()
        Assert.Contains(boxes, Function(b) b.Contains("has 1 students registered"))
        Assert.Equal(2, Q("SELECT COUNT(*) FROM class_series"))
        Exec("DELETE FROM registration")
        del()
        Assert.Equal(1, Q("SELECT COUNT(*) FROM class_series"))
        Assert.Equal(1, lv.Items.Count)
        ' With "/*" a class goes with its students' registrations; a hidden class stays unlisted.
        Register("S2", 2)
        ' The remaining class (Form 2, where S2 was just registered) is deleted; ind is not set
        ' again and keeps the 0 set earlier.
        lv.Items(0).Selected = True
        typed = "admin/*"
        Quietly(Sub() mf._classesControl.DeleteClass(Nothing, Nothing))
        Assert.Equal(0, Q("SELECT COUNT(*) FROM registration"))
        ' Class 1 comes back only through a stream with visible 0, so after reloading the list is
        ' expected to be empty.
        Exec("INSERT INTO class_series (classes_id, series_id, streams_id, visible) VALUES (1, 1, 2, 0)")
        mf._classesControl.LoadClasses()
        Assert.Equal(0, lv.Items.Count)
    End Sub

    <Fact>
    Public Sub CompulsorySubjectGivesResultsAndCopiesAndMergeFillsEmptyMarks()
        Register("S1", 1) : Register("S2", 1)
        ' Adding English (comboBox1 value 1) to Form 1 is expected to create one results row per
        ' registered student, 2 here.
        Dim a As New AddSubjects With {.cls = 1, .ser = 1, .Tag = ""}
        Save(a, Sub() Ctl(Of ComboBox)(a, "comboBox1").SelectedValue = 1)
        Assert.True(a.OK)
        Assert.Equal(2, Q("SELECT COUNT(*) FROM results WHERE subjects_id=1"))
        ' "1-1" picks Form 1, series 1 as the source; the SelectionChangeCommitted handler is
        ' called by hand because setting SelectedValue in code does not raise that event.
        Dim c As New CopySubjectsFrom With {.cls = 2, .ser = 1}
        Save(c, Sub()
                    Ctl(Of ComboBox)(c, "comboBox1").SelectedValue = "1-1"
                    c.ComboBox1SelectionChangeCommitted(Nothing, Nothing)
                End Sub)
        Assert.Equal(1, Q("SELECT COUNT(*) FROM subject_offers WHERE classes_id=2 AND subjects_id=1"))
        ' Merge English into French: French keeps its own marks, takes English's where it has none.
        Exec("INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id) VALUES (2, 1, 1, 1); UPDATE results SET seq1=12, seq2=13 WHERE subjects_id=1;" &
             "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, seq1) VALUES (1, 'S1', 2, 1, 15), (1, 'S2', 2, 1, NULL)")
        ' Worked merge: English has seq1=12, seq2=13 for both students; French has S1 seq1=15 and
        ' S2 seq1 NULL. Expected afterwards: S1 keeps 15, S2 gets 12, and S1's empty French seq2
        ' gets 13.
        Dim m As New Subject_Merge With {.cls = 1, .ser = 1}
        Save(m, Sub()
                    Ctl(Of ComboBox)(m, "comboBox1").SelectedValue = 1
                    Ctl(Of ComboBox)(m, "comboBox2").SelectedValue = 2
                End Sub, "button2")
        Assert.Equal(15, Q("SELECT seq1 FROM results WHERE subjects_id=2 AND registration_students_snum='S1'"))
        Assert.Equal(12, Q("SELECT seq1 FROM results WHERE subjects_id=2 AND registration_students_snum='S2'"))
        Assert.Equal(13, Q("SELECT seq2 FROM results WHERE subjects_id=2 AND registration_students_snum='S1'"))
        ' Copying a subject of coefficient 1.5 to Form 2 also works where the decimal separator is a comma.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' fr-FR writes 1.5 as "1,5"; the original culture is restored in Finally so later steps
        ' and tests keep their own.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        Dim ct As New CopySubjectsTo With {.SubjID = 2, .SubjCoef = 1.5F, .SubjStatus = 1, .SubjType = 1}
        Try
            ' A click on row 1 of the target grid; the assertion below expects it to be Form 2, as
            ' it checks classes_id=2.
            Save(ct, Sub() ct.DataGridView1CellClick(Nothing, New DataGridViewCellEventArgs(0, 1)), "button2")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.True(ct.Ok)
        ' Read back through CDec and compared with 1.5, so a coefficient stored as 15 or 1 would
        ' fail.
        Assert.Equal(1.5D, CDec(TestDb.Scalar("SELECT coef FROM subject_offers WHERE classes_id=2 AND subjects_id=2", name)))
        ' Moving English into French: a student with no French row keeps English's marks in French.
        Exec("DELETE FROM results WHERE subjects_id=2 AND registration_students_snum='S2'")
        ' S2's French row was deleted just before, so S2 has only English (seq1=12); afterwards no
        ' English rows should remain and S2's French row in class 1 should carry 12.
        Dim mv As New Subject_Merge With {.cls = 1, .ser = 1}
        Quietly(Sub()
                    mv.Show()
                    Ctl(Of ComboBox)(mv, "comboBox1").SelectedValue = 1
                    Ctl(Of ComboBox)(mv, "comboBox2").SelectedValue = 2
                    mv.MergeSubjectsAndDeleteSouceSubjectToolStripMenuItemClick(Nothing, Nothing)
                End Sub)
        Assert.Equal(0, Q("SELECT COUNT(*) FROM results WHERE subjects_id=1"))
        Assert.Equal(12, Q("SELECT seq1 FROM results WHERE subjects_id=2 AND registration_students_snum='S2' AND classes_id=1"))
    End Sub

    <Fact>
    Public Sub YearsAndStructureAreAddedAndLinkedRecordsBlockDeletion()
        Dim y As New Academic_Year_Add
        ' A new year is saved from the label typed into textBox1.
        Save(y, Sub() Ctl(Of TextBox)(y, "textBox1").Text = "2031-2032")
        Assert.Equal(1, Q("SELECT COUNT(*) FROM acadyears WHERE academic_year='2031-2032'"))
        ' A new year and a new class get their report card settings rows, as "All Years Report Settings" fills a year.
        Assert.Equal(2, Q("SELECT COUNT(*) FROM classesx INNER JOIN acadyears ON (ayx = id) WHERE academic_year='2031-2032'"))
        ' The new class is expected to get a classesx row for the current year (ayx = 1).
        Dim c As New Classes_Add
        Save(c, Sub() Ctl(Of TextBox)(c, "textBox1").Text = "Form 3")
        Assert.Equal(1, Q("SELECT COUNT(*) FROM classesx INNER JOIN classes ON (clsx = id) WHERE ayx = 1 AND classname = 'Form 3'"))
        ' The new series is expected in section 1, the fixture's only section so far.
        Dim s As New Series_Add
        Save(s, Sub() Ctl(Of TextBox)(s, "textBox1").Text = "A")
        Assert.Equal(1, Q("SELECT COUNT(*) FROM series WHERE series_name='A' AND sections_id=1"))
        ' A section with classes is not deletable; a new, empty one is.
        Dim used As New Connected_Data("sections") With {.key = "1"}
        ' Section 1 holds both classes, so the delete button of its Connected_Data window is
        ' expected to be disabled.
        Quietly(Sub() used.Show())
        Assert.False(Ctl(Of Button)(used, "button1").Enabled)
        Exec("INSERT INTO sections (id, identifier) VALUES (2, 'Technical')")
        Dim free As New Connected_Data("sections") With {.key = "2"}
        ' Setting the caption is only a placeholder for set_; the click on button1 deletes the
        ' empty section 2 and is expected to set ok.
        Save(free, Sub() free.Text = "")
        Assert.True(free.ok)
        ' A new test is linked to the subjects offered this year under its own id.
        Exec("INSERT INTO test (id, t_name, t_coef, t_exam) VALUES (7, 'Written', 1, 1); INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id) VALUES (1, 1, 1, 1)")
        ' Test 7 exists beforehand, so the join on st_test = test.id counts only a link that
        ' carries Oral's own id.
        Dim t As New Test_Add With {.exid = 1}
        Save(t, Sub() Ctl(Of TextBox)(t, "textBox1").Text = "Oral")
        Assert.Equal(1, Q("SELECT COUNT(*) FROM subject_test INNER JOIN test ON st_test = test.id WHERE t_name = 'Oral'"))
        ' subject_types deletes from its real table.
        Exec("DELETE FROM subject_offers")
        ' The subject offer was removed first; the private field pp is given cell (column 1, row
        ' 0) as the clicked cell, then the delete menu item is run.
        Dim st As New subject_types
        Quietly(Sub()
                    st.Show()
                    st.GetType.GetField("pp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(st, New DataGridViewCellEventArgs(1, 0))
                    st.DeleteToolStripMenuItemClick(Nothing, Nothing)
                End Sub)
        Assert.Equal(0, Q("SELECT COUNT(*) FROM subject_type WHERE id=1"))
        ' The transcript reference's term is shown again when the form reopens.
        Dim cyc = Function(f As T_Reference) CType(Ctl(Of Panel)(f, "panel1").Controls(0), ExamClasses)
        ' The form's term picker is the ExamClasses control that is panel1's first child; index 2
        ' is chosen and saved with button2.
        Dim tr As New T_Reference
        Save(tr, Sub() cyc(tr).comboBox2.SelectedIndex = 2, "button2")
        CustomRCX("True")  ' a setting of its own
        ' A fresh form is expected to show the saved choice as SelectedValue 3, the value behind
        ' index 2.
        Dim tr2 As New T_Reference
        Quietly(Sub() tr2.Show())
        Assert.Equal(3, CInt(cyc(tr2).comboBox2.SelectedValue))
        ' A stream moved to another class takes its students' marks along, not those of the class's other stream.
        Exec("INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (1, 1, 2); INSERT INTO registration (students_snum, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id) VALUES ('S1', 1, 1, 1, 1), ('S2', 1, 1, 1, 2);" &
             "INSERT INTO results (registration_students_snum, registration_acadyears_id, subjects_id, classes_id) VALUES ('S1', 1, 1, 1), ('S2', 1, 1, 1)")
        ' Edits class 1 so that stream 2 (S2's) moves to class 2; expected "S1:1,S2:2": S2's
        ' results row follows to class 2 while S1's stays in class 1 (GROUP_CONCAT sorted by
        ' snum).
        Dim ac As New AddClass With {.Edit = True, .cls = 1, .ser = 1, .sec = 2, .max = 40, .teacher = ""}
        Save(ac, Sub() ac.ComboBox2.SelectedValue = 2, "Button1")
        Assert.Equal("S1:1,S2:2", TestDb.Scalar("SELECT GROUP_CONCAT(registration_students_snum, ':', classes_id ORDER BY 1) FROM results", name))
    End Sub

    <Fact>
    Public Sub StaffRightsAreReadBackAtLoginAndAWorkingDayIsKept()
        ' The combos are filled before Show; roles is limited to id > 1 and ordered by id.
        Dim f As New Staff With {.WithDefaults = True}
        f.loadMonths()
        LoadCombo(f.comboBox5, "salute", "salutation_en", "id", -1)
        LoadCombo(f.comboBox2, "gender", "gender_en", "id", -1)
        LoadCombo(f.comboBox6, "roles", "description_en", "id", -1, "id > 1", "id")
        Save(f, Sub()
                    Ctl(Of TextBox)(f, "textBox2").Text = "Jane Teacher"
                    f.comboBox2.SelectedValue = 2
                    Dim rights As DataGridView = Ctl(Of DataGridView)(f, "dataGridView1")
                    ' On its tab the grid lies inside the page, so it scrolls to its last rows (rights 57-65).
                    Ctl(Of TabControl)(f, "tabControl1").SelectedIndex = 1
                    ' Checks that the rights grid fits inside its tab page's client area; the
                    ' message gives its bounds if not.
                    Assert.True(rights.Bottom <= rights.Parent.ClientSize.Height AndAlso rights.Right <= rights.Parent.ClientSize.Width, rights.Bounds.ToString & " in " & rights.Parent.ClientSize.ToString)
                    For Each r As DataGridViewRow In rights.Rows
                        ' Column 2 holds the right's number; only right 42 is ticked, so after
                        ' LoadSecurity 42 must be granted and 43 refused.
                        r.Cells(0).Value = (CInt(r.Cells(2).Value) = 42)
                    Next
                End Sub)
        ' The new member is the only staff row other than the fixture user T0001.
        Dim tnum As String = TestDb.Scalar("SELECT tnum FROM staff WHERE tnum <> 'T0001'", name).ToString
        ' The user's role is set to 5 before LoadSecurity reads the rights of the new staff
        ' member.
        RoleID = 5
        LoadSecurity(tnum)
        Assert.True(SecurityVal(42))
        Assert.False(SecurityVal(43))
        ' A teacher off every day is refused; off on day 1 is saved as "1".
        Dim od As New Staff_off_days
        Dim g As DataGridView = Ctl(Of DataGridView)(od, "dataGridView1")
        Dim row As Integer = -1
        Save(od, Sub()
                     For Each r As DataGridViewRow In g.Rows
                         If r.Cells(0).Value.ToString = tnum Then row = r.Index
                     Next
                     For c As Integer = 2 To g.Columns.Count - 1
                         g.Rows(row).Cells(c).Value = True
                     Next
                 End Sub, "button2")
        Assert.Contains(boxes, Function(b) b.Contains("at least one working day"))
        Quietly(Sub()
                    ' Unticking from column 3 leaves only column 2 (day 1) off; the stored text is
                    ' expected to begin "1-2[-3[": a bare "1" for the whole day off, then "n[" for
                    ' each other day, with no periods after the bracket.
                    For c As Integer = 3 To g.Columns.Count - 1
                        g.Rows(row).Cells(c).Value = False
                    Next
                    Ctl(Of Button)(od, "button2").PerformClick()
                End Sub)
        Assert.StartsWith("1-2[-3[", TestDb.Scalar("SELECT off_days FROM staff WHERE tnum='" & tnum & "'", name).ToString)
    End Sub

    <Fact>
    Public Sub StaffImportAddsNewNamesOnlyFromTheFirstRow()
        ' A throwaway workbook in the temp folder named after the test database; it is deleted
        ' after the import.
        Dim xlsx As String = Path.Combine(Path.GetTempPath(), name & ".xlsx")
        Using p As New OfficeOpenXml.ExcelPackage
            Dim ws = p.Workbook.Worksheets.Add("staff")
            ws.Cells("A1").Value = "Paul Newman" : ws.Cells("B1").Value = "M"
            ws.Cells("A2").Value = "Administrator" : ws.Cells("B2").Value = "M"
            ws.Cells("A3").Value = "Ada Ngono\Bell" : ws.Cells("B3").Value = "F"
            p.SaveAs(New FileInfo(xlsx))
        End Using
        Dim f As New Staff_Import
        Quietly(Sub()
                    f.Show()
                    f.GetType.GetField("workFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, xlsx)
                    ' workFile is set through reflection; the Hashtable pairs 2 with 0 and 3 with
                    ' 1 before Button2Click runs the import.
                    f.ReadOrderedData(0, New Hashtable From {{2, 0}, {3, 1}})
                    f.Button2Click(Nothing, Nothing)
                End Sub)
        File.Delete(xlsx)
        ' Each name is expected exactly once, so a name that is already present or differs only in
        ' case is not stored twice.
        Assert.Equal(1, Q("SELECT COUNT(*) FROM staff WHERE LOWER(tname)='paul newman'"))
        Assert.Equal(1, Q("SELECT COUNT(*) FROM staff WHERE tname='Administrator'"))
        ' VB strings have no escapes, so MySQL gets '%\\\\%': the literal turns that into %\\%,
        ' and LIKE reads \\ as one literal backslash.
        Assert.Equal(1, Q("SELECT COUNT(*) FROM staff WHERE tname LIKE '%\\\\%'"))  ' the backslash is kept
    End Sub

    <Fact>
    Public Sub TimetableKeepsTeachersDaysAndPeriodsOff()
        Dim p As New Add_Period With {.p = 1}
        For Each pp As String In {"P1", "P2", "P3"}
            ' Three periods P1 to P3 are added through the form, each with p = 1.
            p = New Add_Period With {.p = 1}
            Save(p, Sub() Ctl(Of TextBox)(p, "textBox1").Text = pp)
        Next
        ' time_start becomes id hours, so the periods sort by id; both subjects take 1 period a
        ' day on 5 days; T9 teaches English and T0001 French in class 1.
        Exec("UPDATE periods SET time_start=SEC_TO_TIME(id * 3600); INSERT INTO periods (pp, time_start, break, tt_profiles_id) VALUES ('Break', '23:00', 1, 1);" &
             "INSERT INTO staff (tnum, tname) VALUES ('T9', 'Off Monday');" &
             "INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id, ppd, dpw) VALUES (1, 1, 1, 1, 1, 5), (2, 1, 1, 1, 1, 5);" &
             "INSERT INTO class_teachers VALUES (1, 1, 1, 1, 1, 'T9'), (1, 1, 1, 1, 2, 'T0001')")
        ' The smallest id is P1, added first.
        Dim p1 As Integer = Q("SELECT MIN(id) FROM periods")
        ' T9 is off on Monday (day 1) and in period P1 on Tuesday (day 2).
        Exec("UPDATE staff SET off_days='1-2[" & p1 & "-3[-4[-5[' WHERE tnum='T9'")
        Dim tt As DataTable = Nothing
        ' Expected: T9 has nothing on Monday or in P1 on Tuesday and 4 lessons in all, one fewer
        ' than its 5 days a week; T0001 has all 5; and 5 rows carry Mark '*'.
        Quietly(Sub() tt = New TimeTableControl().Generate(1))
        ' The Day column holds weekdays.id, so the ids of day_id 1 and 2 are looked up.
        Dim mon As Integer = Q("SELECT id FROM weekdays WHERE day_id=1"), tue As Integer = Q("SELECT id FROM weekdays WHERE day_id=2")
        Assert.Empty(tt.Select("Staff='T9' AND Day=" & mon))
        Assert.Empty(tt.Select("Staff='T9' AND Day=" & tue & " AND Period=" & p1))
        Assert.Equal(4, tt.Select("Staff='T9'").Length)
        Assert.Equal(5, tt.Select("Staff='T0001'").Length)
        Assert.Equal(5, tt.Select("Mark='*'").Length)
        ' Its print, drawn on an A4 bitmap (printable area 0 x 0, as under Mono), spreads the grid over the page.
        GTT = tt
        ' The generated table goes into the global GTT before PrintTable prepares the print of
        ' class 1-1-1.
        Dim pt As New PrintTimeTable With {.ClassList = New List(Of String) From {"1-1-1"}}
        Quietly(Sub() pt.PrintTable(True))
        Using bmp As New Bitmap(827, 1169), gr As Graphics = Graphics.FromImage(bmp)
            gr.Clear(Color.White)
            ' A 827 x 1169 bitmap is an A4 page at 100 dpi; the margins are 40 on every side.
            pt.Table(Nothing, New Printing.PrintPageEventArgs(gr, New Rectangle(40, 40, 747, 1089), New Rectangle(0, 0, 827, 1169), New Printing.PageSettings))
            ' The last dark pixel on row 584 (mid page) and in column 100; LastOrDefault gives 0
            ' when none is found, which fails the range checks, so the grid must reach past x=700
            ' and y=1000.
            Dim right As Integer = Enumerable.Range(0, 827).LastOrDefault(Function(x) bmp.GetPixel(x, 584).R < 128)
            Dim bottom As Integer = Enumerable.Range(0, 1169).LastOrDefault(Function(y) bmp.GetPixel(100, y).R < 128)
            Assert.InRange(right, 700, 826)
            Assert.InRange(bottom, 1000, 1168)
        End Using
        ' French joined across both classes, two days a week, takes its two days in each class.
        Exec("DELETE FROM class_teachers; UPDATE subject_offers SET dpw=2 WHERE subjects_id=2; INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id, ppd, dpw) VALUES (2, 2, 1, 1, 1, 2);" &
             "INSERT INTO concurrent_subjects (gid, cls, ser, strm, subj) VALUES (1, 1, 1, 1, 2), (1, 2, 1, 1, 2)")
        ' French, joined in group 1 for both classes at 2 days a week, is expected in 4 rows: 2
        ' days in each of the 2 classes.
        Quietly(Sub() tt = New TimeTableControl().Generate(1))
        Assert.Equal(4, tt.Select("Subject=2").Length)
        ' French's group opened from Form 1 leaves Form 1 bis, at the same level, unticked and out of the group.
        Exec("INSERT INTO classes (id, classname, level, sections_id) VALUES (3, 'Form 1 bis', 1, 1); INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (3, 1, 1);" &
             "INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id, ppd, dpw) VALUES (2, 3, 1, 1, 1, 2)")
        ' Form 1 bis, class 3 at level 1, offers French but is not in group 1; its row is expected
        ' unticked (cell 0 False) with Tag 1.
        Dim cs As New concurrent_subjects With {.cls = 1, .ser = 1, .strm = 1, .Subj = 2}
        Quietly(Sub() cs.Show())
        Dim bis As DataGridViewRow = Ctl(Of DataGridView)(cs, "dataGridView1").Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells(1).Value) = 3)
        Assert.Equal({False, 1}, {bis.Cells(0).Value, bis.Tag})
    End Sub

    <Fact>
    Public Sub CoverageOfAnExamIsFoundAndPassFailAreCounted()
        ' Exam mode in term 2, so exam2 holds the marks here: 14 for S1 and 3 for S2.
        exm = True : CurrentTerm = 2
        Register("S1", 1) : Register("S2", 1)
        Exec("INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id) VALUES (1, 1, 1, 1);" &
             "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, exam2) VALUES (1, 'S1', 1, 1, 14), (1, 'S2', 1, 1, 3)")
        Dim f As New SyllCoverageForm With {.SubjectID = 1, .cls = 1, .Ser = 1, .Strm = 1}
        ' numericUpDown i gets value i, so the expected stored tt of 7 shows which box feeds tt.
        Save(f, Sub()
                    For i As Integer = 1 To 9
                        Ctl(Of NumericUpDown)(f, "numericUpDown" & i).Value = i
                    Next
                End Sub)
        ' The key the subjects panel checks before opening the marks (term & "3").
        Assert.Equal(1, Q("SELECT COUNT(*) FROM syllabus_coverage WHERE seq=23 AND tt=7"))
        ' The administrator's view (VP) of subject 1; its first coverage row subj0 is expected to
        ' show 4 at labsx(7), 0,1,1 at labsx(15-17) and 1,0,1 at labsx(21-23).
        Dim sc As New SyllabusCoverage With {.sj = "1", .VP = True}
        Quietly(Sub() sc.Show())
        Dim row As coverage = Ctl(Of coverage)(sc, "subj0")
        Assert.Equal(4, Val(row.labsx(7)))
        Assert.Equal({"0", "1", "1"}, {row.labsx(15), row.labsx(16), row.labsx(17)})
        Assert.Equal({"1", "0", "1"}, {row.labsx(21), row.labsx(22), row.labsx(23)})
        ' The administrator's Print > By Subjects, from the subjects panel, previews every class.
        Dim previewed As DataTable = Nothing
        ' The subject list is given subject 1 and confirmed; from the preview, the private backing
        ' field of the PrintDocument's PrintPage event yields the handler whose object's TB table
        ' is captured; any other modal window, the printer choice, gets OK.
        Dim t As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each w As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray()
                                   If TypeOf w Is Subject_List4Coverage Then
                                       CType(w, Subject_List4Coverage).SelSubj = " AND subjects_id IN (1) "
                                       CType(w, Subject_List4Coverage).Button1Click(Nothing, Nothing)
                                   ElseIf TypeOf w Is PrintPreviewDialog Then
                                       Dim doc As Printing.PrintDocument = CType(w, PrintPreviewDialog).Document
                                       Dim h = CType(GetType(Printing.PrintDocument).GetField("PrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(doc), [Delegate])
                                       previewed = CType(h.Target.GetType.GetField("TB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(h.Target), DataTable)
                                       w.Close()
                                   Else
                                       w.DialogResult = DialogResult.OK   ' the printer chosen
                                   End If
                               Next
                           End Sub
        t.Start()
        ' The menu item runs synchronously while the timer answers its windows; the timer is
        ' disposed once it returns.
        Using panel As New Subjects_panel With {.VP = True}
            panel.ToolStripMenuItem1Click(Nothing, Nothing)
        End Using
        t.Dispose()
        Assert.Equal(1, previewed.Rows.Count)
        ' Print > By Subjects lists the classes the user teaches.
        Exec("INSERT INTO class_teachers VALUES (1, 1, 1, 1, 1, 'T0001')")
        ' With T0001 now teaching class 1, PrintStat is expected to put one row in its private TB
        ' table, and again on a second run.
        Using p As New PrintSyllabusCoverage With {.IsSeq = True, .rat = sc.rats, .labs = sc.labs, .subjList = " AND subjects_id IN (1) "}
            Quietly(Sub() p.PrintStat())
            Assert.Equal(1, CType(p.GetType.GetField("TB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p), DataTable).Rows.Count)
            ' Printing again with no subject picked finds the same rows.
            Quietly(Sub() p.PrintStat())
            Assert.Equal(1, CType(p.GetType.GetField("TB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p), DataTable).Rows.Count)
        End Using
        ' The coverage report of term 2 counts each student once, however many coverage entries the term has.
        CurrentTerm = 2
        ' An extra coverage entry, seq 3 with tt 2, for the current term 2; the report's first row
        ' is expected to read tt 2 and ytt 9.
        Exec("INSERT INTO syllabus_coverage (ay, seq, subj, cls, ser, strm, tt) VALUES (1, 3, 1, 1, 1, 1, 2)")
        Using rpt As New newSyllabusCoverage With {.acadYear = 1, .EvalRange = 1}
            rpt.ReadData()
            Dim r As DataRow = CType(rpt.GetType.GetField("DT", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(rpt), DataTable).Rows(0)
            Assert.Equal("2|9", r("tt").ToString & "|" & r("ytt").ToString)
        End Using
        ' A department is listed (Mono selects the new row before its cells are filled).
        Exec("INSERT INTO dept (nm, section_id, hod) VALUES ('Sciences', 1, 'T0001')")
        ' The department row is expected in the first cell of the grid's first row once the form
        ' is shown.
        Dim d As New Departments
        Quietly(Sub() d.Show())
        Assert.Equal("Sciences", Ctl(Of DataGridView)(d, "dataGridView1").Rows(0).Cells(0).Value)
    End Sub

    <Fact>
    Public Sub CarteScolaireMapIsSavedAsTheClassName()
        ' The map is keyed by the carte scolaire class "6e A"; choosing Classname(1, 1) in cell 1
        ' is expected to be saved as the class key "1-1".
        Dim f As New Carte_scolaire_classMaps With {.lev = 1}
        f.map("6e A") = ""
        Save(f, Sub() Ctl(Of DataGridView)(f, "dataGridView1").Rows(0).Cells(1).Value = Classname(1, 1))
        Assert.Equal("1-1", getCarteScolaireMaps()("6e A"))
        ' The export's Next Class: picked by name, stored as the class key, read back for promoted students.
        Exec("UPDATE series SET fullname='General'; UPDATE class_series SET cs_name='5e A' WHERE classes_id=2")
        ' Next Class is picked by the name "Form 2 General" (class name plus series full name);
        ' CellEndEdit is called by hand since setting Value in code does not end an edit.
        Dim cc As New Carte_Scolaire_Classes With {.classes = New List(Of String)}
        Quietly(Sub() cc.Show())
        Ctl(Of DataGridView)(cc, "dataGridView1").Rows(0).Cells(5).Value = "Form 2 General"
        cc.DataGridView1CellEndEdit(Nothing, New DataGridViewCellEventArgs(5, 0))
        Dim again As New Carte_Scolaire_Classes With {.classes = New List(Of String)}
        Quietly(Sub() again.Show())
        Assert.Equal("Form 2 General", Ctl(Of DataGridView)(again, "dataGridView1").Rows(0).Cells(5).Value)
        ' Class 2 has cs_name "5e A", so the next class of 1-1 is expected to resolve to it.
        Assert.Equal("5e A", again.Next_csClassname(1, 1))
    End Sub

    <Fact>
    Public Sub ProspectiveClassListTakesTheFeederClassStudentsWithoutADecision()
        Register("S1", 1) : Register("S2", 1)
        Exec("UPDATE registration SET ccd3 = 4 WHERE students_snum = 'S1'")  ' S1 promoted, S2 not decided yet
        Schoolnames(0) = "GHS"
        Dim dir As String = Path.Combine(Path.GetTempPath(), name)
        Using t As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       ' The FolderBrowserDialog is recognised by the modal form
                                       ' whose private "owner" field holds it; it is given the
                                       ' temp folder and answered OK.
                                       Dim fb = f.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       If f.Modal AndAlso fb IsNot Nothing AndAlso TypeOf fb.GetValue(f) Is FolderBrowserDialog Then CType(fb.GetValue(f), FolderBrowserDialog).SelectedPath = dir : f.DialogResult = DialogResult.OK
                                   Next
                               End Sub
            t.Start()
            ' The folder must exist before the export writes into it.
            Directory.CreateDirectory(dir)
            Call New AcadClassesPanel().NextYearPropectiveClassListToolStripMenuItemClick(Nothing, Nothing)
        End Using
        ' The export of Form 2 may lie in a subfolder, hence the recursive search; cells A6 and A7
        ' are expected to hold S1 and S2.
        Using p As New OfficeOpenXml.ExcelPackage(New FileInfo(Directory.GetFiles(dir, "Form 2*", SearchOption.AllDirectories)(0)))
            Assert.Equal({"S1", "S2"}, {p.Workbook.Worksheets(1).Cells("A6").Text, p.Workbook.Worksheets(1).Cells("A7").Text})
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub TeacherLoadPicksAClassAndSaves()
        Exec("INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id) VALUES (1, 1, 1, 1)")
        ' Class 1 offers English, so it is expected as the first entry of ComboBox1.
        Dim a As New AddTeacherSubject With {.teacher = "T0001", .acadyear = 1}
        Save(a, Sub()
                    Ctl(Of ComboBox)(a, "ComboBox1").SelectedIndex = 0
                    Assert.Equal("Form 1", Ctl(Of ComboBox)(a, "ComboBox1").Text)
                    ' Called by hand because setting SelectedIndex in code does not raise
                    ' SelectionChangeCommitted, so without it ComboBox2 would not be refilled for
                    ' the class.
                    a.ComboBox1SelectionChangeCommitted(Nothing, Nothing)
                    Ctl(Of ComboBox)(a, "ComboBox2").SelectedValue = 1
                End Sub, "Button1")
        Assert.Equal(1, Q("SELECT COUNT(*) FROM class_teachers WHERE staff_tnum='T0001' AND class_series_classes_id=1 AND subjects_id=1"))
    End Sub

    <Fact>
    Public Sub SubjectListStoresAChangedTypeAndStatus()
        Register("S1", 1)
        ' The offer starts with type 1 and status 2, shown as "Literary Subjects" and "Optional";
        ' switching to "Scientific Subjects" and "Compulsory" is expected to store ids 2 and 1.
        Exec("INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id, subject_type_id, subject_status_id) VALUES (1, 1, 1, 1, 1, 2)")
        Dim f As New SubjectsOffered With {.cls = "1", .ser = "1", .strm = "1"}
        Save(f, Sub()
                    Dim g As DataGridView = Ctl(Of DataGridView)(f, "dataGridView1")
                    Assert.Equal({"Literary Subjects", "Optional"}, {g.Rows(0).Cells(3).Value, g.Rows(0).Cells(7).Value})
                    g.Rows(0).Cells(3).Value = "Scientific Subjects"
                    g.Rows(0).Cells(7).Value = "Compulsory"
                End Sub)
        Assert.Equal(1, Q("SELECT COUNT(*) FROM subject_offers WHERE subjects_id=1 AND subject_type_id=2 AND subject_status_id=1"))
        ' A compulsory subject gets its results rows.
        Assert.Equal(1, Q("SELECT COUNT(*) FROM results WHERE subjects_id=1 AND registration_students_snum='S1'"))
    End Sub
End Class
