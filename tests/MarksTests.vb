Imports OfficeOpenXml
Imports SIMS

''' <summary>A fresh marks database (classes, two subjects, three students, marks, grades, decisions) for each test.</summary>
Module MarksDb
    Public Const Name As String = "marks_simsdb_test"

    Public Sub Fresh()
        MainForm.SetGlobals()
        TestDb.SchoolDb(Name)
        DBmodule.CurrentAcadYear = 1 : DBmodule.CurrentTerm = 1 : DBmodule.CurrentSeq = 1 : DBmodule.exm = False : DBmodule.exam_p = 50
        DBmodule.lng = "en" : DBmodule._pm = 10 : DBmodule.AccessLevel = "Admin" : DBmodule.RoleID = 1 : DBmodule.CurrUserNum = "T1" : DBmodule.sch = 1
        DBmodule.Schoolnames = {"GOVERNMENT HIGH SCHOOL", "GHS", "GHS", "GHS"}
        TestDb.WithDialogs(Sub()
                               CheckSecurityTemplates() : CheckIDcardTable() : DB_Structure.UPdataDB(1)
                           End Sub)
        TestDb.Exec("INSERT INTO sections (id, identifier) VALUES (1, 'GEN'); INSERT INTO classes (id, classname, level, sections_id, cycle) VALUES (1, 'Form 1', 1, 1, 1);" &
            "INSERT INTO series (id, series_name, sections_id) VALUES (1, '-', 1); INSERT INTO streams (id, name) VALUES (1, 'A'); INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (1, 1, 1);" &
            "INSERT INTO subjects (id, subject_title, sections_id) VALUES (1, 'Mathematics', 1), (2, 'English', 1);" &
            "INSERT INTO subject_offers (ay_id, classes_id, series_id, subjects_id, coef) VALUES (1, 1, 1, 1, 3), (1, 1, 1, 2, 2);" &
            "UPDATE subject_offers SET seq1percent = 25, seq2percent = 25, ex1percent = 50;" &
            "INSERT INTO students (snum, sname, dob) VALUES ('S1', 'Alice', '2010-01-05'), ('S2', 'Bob', '2010-02-06'), ('S3', 'Carl', '2010-03-07');" &
            "INSERT INTO registration (acadyears_id, students_snum, class_series_classes_id, class_series_series_id, class_series_streams_id) VALUES (1, 'S1', 1, 1, 1), (1, 'S2', 1, 1, 1), (1, 'S3', 1, 1, 1);" &
            "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef, seq1, seq2, exam1) VALUES " &
            "(1, 'S1', 1, 1, 3, 12, 14, 10), (1, 'S2', 1, 1, 3, 8, 6, 9), (1, 'S3', 1, 1, 3, 15, 11, 16), (1, 'S1', 2, 1, 2, 16, NULL, 8), (1, 'S2', 2, 1, 2, NULL, NULL, NULL), (1, 'S3', 2, 1, 2, NULL, NULL, NULL);" &
            "INSERT INTO grading (cycle, lm, grade, remark_en, remark_fr, points) VALUES (1, 16, 'A', 'Very good', 'Tres bien', 4), (1, 14, 'B', 'Good', 'Bien', 3), (1, 10, 'C', 'Fair', 'Passable', 2);" &
            "UPDATE remark SET lb = 10, ub = 20 WHERE id = 1; UPDATE remark SET lb = 0, ub = 10 WHERE id = 2; UPDATE remark SET lb = 0, ub = 0 WHERE id = 3;" &
            "INSERT INTO staff (tnum, tname, upassword) VALUES ('T1', 'Mr Maths', 'pw'), ('T2', 'Ms English', 'pw');" &
            "INSERT INTO class_teachers (subjects_id, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id, staff_tnum) VALUES (1, 1, 1, 1, 1, 'T1'), (2, 1, 1, 1, 1, 'T2');", Name)
    End Sub

    Public Function Value(sql As String) As Object
        Return TestDb.Scalar(sql, Name)
    End Function

    ''' <summary>The values of sql with {0} replaced by each item, joined by commas.</summary>
    Public Function Values(sql As String, ParamArray items As String()) As String
        Return String.Join(",", items.Select(Function(i) Value(String.Format(sql, i)).ToString))
    End Function

    ''' <summary>A private field of the program's object (grids and tables the forms keep to themselves).</summary>
    Public Function Field(o As Object, n As String) As Object
        Return o.GetType().GetField(n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(o)
    End Function

End Module

Public Class MarksTests
    Implements IDisposable

    Public Sub New()
        MarksDb.Fresh()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TestDb.Exec("DROP DATABASE IF EXISTS " & MarksDb.Name & "; DROP DATABASE IF EXISTS " & MarksDb.Name & "_pictures")
    End Sub

    ' The marks rules: typed marks are saved, a mark outside 0-20 keeps the stored one, a blank clears it.
    <Fact>
    Public Sub MarksPanelSavesTypedMarks()
        Dim mf As New MainForm
        Dim p As New AcadMarksPanel
        mf._marksControl = p
        mf.Controls.Add(p)
        p.AcadMarksPanelLoad(Nothing, Nothing) ' what showing the panel raises
        mf.switch2Marks(1, 1, 1, "Form 1", 1, "Mathematics", 3, "Core", False)
        Dim g As DataGridView = CType(p.Controls.Find("MS2", True)(0), DataGridView)
        Assert.Equal(3, g.Rows.Count)
        Dim row = Function(snum As String) g.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value.ToString = snum)
        row("S1").Cells("as1").Value = "12.5"
        row("S2").Cells("as1").Value = "25"
        row("S3").Cells("as2").Value = ""
        TestDb.WithDialogs(Sub() mf.SmClick(mf.sm1, EventArgs.Empty))
        Assert.Equal(12.5D, CDec(MarksDb.Value("SELECT seq1 FROM results WHERE registration_students_snum='S1' AND subjects_id=1")))
        Assert.Equal(8D, CDec(MarksDb.Value("SELECT seq1 FROM results WHERE registration_students_snum='S2' AND subjects_id=1")))
        Assert.IsType(Of DBNull)(MarksDb.Value("SELECT seq2 FROM results WHERE registration_students_snum='S3' AND subjects_id=1"))
    End Sub

    ' The panel's reloads (after Advanced Mark Entry, Clear Marks, a competency deleted) change no mark, though a cell was left in edit.
    <Fact>
    Public Sub MarksPanelReloadKeepsMarks()
        Dim mf As New MainForm
        Dim p As New AcadMarksPanel
        mf._marksControl = p
        mf.Controls.Add(p)
        mf.Show()
        p.AcadMarksPanelLoad(Nothing, Nothing)
        ' Dan, in the class's other stream, keeps his sequence 2 mark when stream A's is cleared.
        TestDb.Exec("INSERT INTO streams (id, name) VALUES (2, 'B'); INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (1, 1, 2); INSERT INTO students (snum, sname) VALUES ('S4', 'Dan');" &
                    "INSERT INTO registration (acadyears_id, students_snum, class_series_classes_id, class_series_series_id, class_series_streams_id) VALUES (1, 'S4', 1, 1, 2);" &
                    "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef, seq2) VALUES (1, 'S4', 1, 1, 3, 7)", MarksDb.Name)
        mf.switch2Marks(1, 1, 1, "Form 1", 1, "Mathematics", 3, "Core", False)
        DBmodule.AutoSave = True
        Dim g As DataGridView = CType(p.Controls.Find("MS2", True)(0), DataGridView)
        Dim edit = Sub(col As Integer)
                       p.MS2CellMouseEnter(g, New DataGridViewCellEventArgs(col, 1)) ' Bob's cell under the mouse, in edit
                       g.CurrentCell = g.Rows(1).Cells(col)
                       g.BeginEdit(True)
                   End Sub
        Dim answer As New Timer With {.Interval = 200}, asked As New List(Of String)
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToArray()
                                        If TypeOf f Is AdvancedMarkEntry Then
                                            CType(f, AdvancedMarkEntry).DataGridView1.Rows(2).Cells(3).Value = "14"
                                            CType(f, AdvancedMarkEntry).Button1Click(Nothing, Nothing)
                                        ElseIf TypeOf f Is ConfirmDelete Then
                                            CType(f, ConfirmDelete).textBox1.Text = "pw" ' Clear Marks asks the user's password
                                            CType(f, ConfirmDelete).Button1Click(Nothing, Nothing)
                                        Else
                                            asked.Add(f.Text) : f.DialogResult = DialogResult.Yes : f.Close()
                                        End If
                                    Next
                                End Sub
        answer.Start()
        edit(2)
        p.AdvancedMarksEntryToolStripMenuItemClick(Nothing, Nothing) ' Carl gets 14 in sequence 1
        Assert.Equal("12.00,8.00,14.00", MarksDb.Values("SELECT seq1 FROM results WHERE registration_students_snum='{0}' AND subjects_id=1", "S1", "S2", "S3"))
        edit(3)
        p.ForThisExamToolStripMenuItemClick(Nothing, Nothing) ' sequence 2 cleared
        Assert.Equal("12.00,8.00,14.00|1", MarksDb.Values("SELECT seq1 FROM results WHERE registration_students_snum='{0}' AND subjects_id=1", "S1", "S2", "S3") & "|" & MarksDb.Value("SELECT COUNT(seq2) FROM results"))
        TestDb.Exec("INSERT INTO competency (ay, cls, ser, subj, term, corder, description, weight) VALUES (1, 1, 1, 1, 1, 1, 'Oral', 1.5), (1, 1, 1, 1, 1, 2, 'Written', 1);" &
                    "INSERT INTO result_competency (c_ay, c_snum, c_subj, c_term, c_order, c_weight, c_mk) VALUES (1, 'S1', 1, 1, 1, 1.5, 11), (1, 'S2', 1, 1, 1, 1.5, 9), (1, 'S2', 1, 1, 2, 1, 13)", MarksDb.Name)
        mf.switch2Marks(1, 1, 1, "Form 1", 1, "Mathematics", 3, "Core", True)
        edit(1)
        p.AdvancedMarksEntryToolStripMenuItemClick(Nothing, Nothing) ' the mouse last on a name: the last competency (Written), Carl 14
        Assert.Equal("14.00", MarksDb.Value("SELECT c_mk FROM result_competency WHERE c_snum='S3' AND c_order=2").ToString)
        edit(2)
        p.CopyMarksFromSequenceToolStripMenuItemClick(Nothing, Nothing) ' sequence 1 into Oral, weighing 1.5
        Assert.Equal("12.00x1.50,8.00x1.50,14.00x1.50", MarksDb.Value("SELECT GROUP_CONCAT(c_mk, 'x', c_weight ORDER BY c_snum) FROM result_competency WHERE c_order=1").ToString)
        p.DeleteCompetencyToolStripMenuItemClick(Nothing, Nothing) ' the competency under the mouse (Oral) and its marks go
        answer.Dispose()
        Assert.Equal("2:13.00", MarksDb.Values("SELECT GROUP_CONCAT(c_order, ':', c_mk) FROM result_competency WHERE c_snum='{0}'", "S2"))
        Assert.Equal(3, asked.Count) ' the three questions, no error box
        ' The report cards' competency check writes the average where the term's mark is still empty.
        TestDb.Exec("UPDATE results SET exam1 = NULL WHERE registration_students_snum = 'S2' AND subjects_id = 1", MarksDb.Name)
        DBmodule.checkCBA(New List(Of Integer) From {1, 1, 1})
        Dim sw = Stopwatch.StartNew()
        While IsDBNull(MarksDb.Value("SELECT exam1 FROM results WHERE registration_students_snum = 'S2' AND subjects_id = 1")) AndAlso sw.Elapsed.TotalSeconds < 10
            Threading.Thread.Sleep(100)
        End While
        Assert.Equal("13.00", MarksDb.Value("SELECT exam1 FROM results WHERE registration_students_snum = 'S2' AND subjects_id = 1").ToString)
        mf.Close()
    End Sub

    ' Settings the jobs read, written from the screens they belong to: the marks menu (71 blank marks confirmed, 24 saved as
    ' typed; on by default), the students menu (87 two receipts a page, on by default; 23 number infix), the academic menu (93 tests), the master sheet dialog, the
    ' SMS settings (72) and the sections tab (57, 73).
    <Fact>
    Public Sub SettingsAreWrittenFromTheirScreens()
        DBmodule.LoggedIn = True
        Dim mf As New MainForm
        Dim typed As New Timer With {.Interval = 200}
        AddHandler typed.Tick, Sub()
                                   For Each f In Application.OpenForms.OfType(Of ConfirmDelete).ToArray()
                                       f.textBox1.Text = "GHS" : f.Button1Click(Nothing, Nothing)
                                   Next
                               End Sub
        typed.Start()
        mf.MnuNumberInfixClick(Nothing, Nothing)
        typed.Dispose()
        mf.MnuConfirmBlankClick(Nothing, Nothing) : mf.MnuAutoSaveClick(Nothing, Nothing) : mf.MnuReceiptDoubleClick(Nothing, Nothing)
        Assert.Equal("GHS|0|1|False", MarksDb.Value("SELECT GROUP_CONCAT(val ORDER BY id SEPARATOR '|') FROM settings WHERE id IN (23, 71, 24, 87)"))
        Assert.False(DBmodule.AutoSave)
        Dim p As New AcadMarksPanel
        mf._marksControl = p
        mf.Controls.Add(p)
        p.AcadMarksPanelLoad(Nothing, Nothing)
        mf.switch2Marks(1, 1, 1, "Form 1", 2, "English", 2, "Core", False)
        Assert.Contains("ConfirmBlankMarks", TestDb.WithDialogs(Sub() p.SaveMarks())) ' blank English marks are asked about
        mf.MnuDynamicSequenceClick(Nothing, Nothing)
        Assert.True(DBmodule.DynamicExams)
        DBmodule.DynamicExams = False

        Dim r As New Ranking_Level With {.cls = 1, .ser = 1, .strm = 1}
        TestDb.WithDialogs(Sub()
                               r.Show()
                               Dim fields As CheckedListBox = CType(r.Controls.Find("checkedListBox1", True)(0), CheckedListBox)
                               fields.SetItemChecked(4, True) ' grades, this class
                               fields.SetItemChecked(8, True) ' summary table
                               CType(r.Controls.Find("numericUpDown1", True)(0), NumericUpDown).Value = 8
                               r.Button1Click(Nothing, Nothing)
                           End Sub)
        Assert.Equal("1|True|8", MarksDb.Value("SELECT CONCAT_WS('|', (SELECT marksheetgrades FROM classes WHERE id = 1), (SELECT val FROM settings WHERE id = 78), (SELECT val FROM settings WHERE id = 75))"))

        Dim sms As New SMS_Port_Settings
        TestDb.WithDialogs(Sub()
                               sms.Show()
                               CType(sms.Controls.Find("checkBox2", True)(0), CheckBox).Checked = True
                               sms.Button1Click(Nothing, Nothing)
                           End Sub)
        Dim sc As New Sections_control
        sc.Loadx()
        Assert.False(sc.Controls.Find("button3", True)(0).Enabled)
        CType(sc.Controls.Find("checkBox1", True)(0), CheckBox).Checked = True
        sc.CheckBox1Click(Nothing, Nothing)
        CType(sc.Controls.Find("numericUpDown1", True)(0), NumericUpDown).Value = 3
        Assert.True(sc.Controls.Find("button3", True)(0).Enabled) ' a section can be added
        Assert.Equal("1|1|3", MarksDb.Value("SELECT GROUP_CONCAT(val ORDER BY id SEPARATOR '|') FROM settings WHERE id IN (72, 57, 73)"))

        ' The report card's signature titles (47 English‡French; 53 a plain value of older code): the English half changes.
        TestDb.Exec("REPLACE INTO settings (id, val) VALUES (47, 'PRINCIPAL‡Chef d''établissement'), (53, 'Class master')", MarksDb.Name)
        Dim ars As New AdvancedReportSettings
        ars.AdvancedReportSettingsLoad(Nothing, Nothing)
        CType(MarksDb.Field(ars, "textBox1"), TextBox).Text = "HEADMASTER" : CType(MarksDb.Field(ars, "textBox2"), TextBox).Text = "FORM MASTER"
        Assert.Empty(TestDb.WithDialogs(Sub() ars.Button4Click(Nothing, Nothing)))
        Assert.Equal("HEADMASTER|FORM MASTER", HeadTeacher("") & "|" & ClassMasterTitle(""))
        DBmodule.lng = "fr"
        Assert.Equal("Chef d'établissement", HeadTeacher(""))
        DBmodule.lng = "en"
        DBmodule.LoggedIn = False
    End Sub

    ' A new grade below the lowest one; grades and decisions are looked up by range.
    <Fact>
    Public Sub GradesAndDecisionsByRange()
        Dim ng As New NewGrade With {.cycle = 1, .insert = True, .suprm = 10}
        ng.textBox1.Text = "D" : ng.textBox2.Text = "5" : ng.textBox3.Text = "Weak"
        Assert.Empty(TestDb.WithDialogs(Sub() ng.Button1Click(Nothing, Nothing)))
        Assert.True(ng.OK)
        Assert.Equal({"A", "B", "C", "D", ""}, {MGrade(16), MGrade(15.99), MGrade(10), MGrade(7), MGrade(4)})
        Dim bad As New NewGrade With {.cycle = 1, .insert = True, .suprm = 5}
        bad.textBox1.Text = "E" : bad.textBox2.Text = "6"
        TestDb.WithDialogs(Sub() bad.Button1Click(Nothing, Nothing))
        Assert.False(bad.OK)
        ' The grading grid's rows hold a line of text below the cell padding (Mono draws no partial line).
        Dim gf As New Grade
        gf.GradeLoad(Nothing, Nothing)
        Dim gg As DataGridView = CType(gf.Controls.Find("dataGridView1", True)(0), DataGridView)
        Assert.InRange(gg.Rows(0).Height - gg.DefaultCellStyle.Padding.Vertical - 2, gg.DefaultCellStyle.Font.Height, 100)

        Dim dr As New Decision_Ranges
        dr.sData.Columns.Add("snum") : dr.sData.Columns.Add("av", GetType(Decimal))
        dr.sData.Rows.Add("S1", 12.4D) : dr.sData.Rows.Add("S2", 7D) : dr.sData.Rows.Add("S3", 10D)
        Assert.Empty(TestDb.WithDialogs(Sub()
                                            dr.Decision_RangesLoad(Nothing, Nothing)
                                            dr.Button2Click(Nothing, Nothing)
                                        End Sub))
        Assert.True(dr.OK)
        Assert.Equal("1,2,1", MarksDb.Values("SELECT ccd1 FROM registration WHERE students_snum = '{0}'", "S1", "S2", "S3"))
    End Sub

    ' A subject is pending when none of its marks is in; each teacher is counted.
    <Fact>
    Public Sub UnsubmittedMarksPerTeacher()
        TestDb.Exec("UPDATE results SET seq1 = NULL WHERE subjects_id = 2", MarksDb.Name)
        Dim u As New UnsubmittedMarks With {.FromClass = New List(Of Integer) From {1}}
        u.UnsubmittedMarksLoad(Nothing, Nothing)
        Assert.Equal(1, u.DS.Rows.Count)
        Assert.Equal("T2", u.DS.Rows(0)("staff_tnum").ToString)
        Assert.Equal(1, CInt(u.DS.Rows(0)("still")))
        TestDb.Exec("UPDATE results SET seq1 = 11 WHERE subjects_id = 2 AND registration_students_snum = 'S2'", MarksDb.Name)
        u.Updatex()
        Assert.Equal(0, u.DS.Rows.Count)
        ' The teacher detail's Advanced "Fill nulls with zeros" does the summary's: a started column's blanks become 0.
        Dim d As New UnsubmitDetail With {.FromClass = u.FromClass, .Owner = u}
        TestDb.WithDialogs(Sub() d.FillNullsWithZerosToolStripMenuItemClick(Nothing, Nothing), DialogResult.Yes)
        Assert.Equal("0.00,11.00,0.00", MarksDb.Values("SELECT seq1 FROM results WHERE registration_students_snum='{0}' AND subjects_id=2", "S1", "S2", "S3"))
    End Sub

    ' The teacher's workbook is written in the layout the import checks, and its marks come back.
    <Fact>
    Public Sub WorkbookExportReadBackByImport()
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), "marks_T1.xlsx")
        Assert.True(DBmodule.Workbook("T1", fn, False))
        Dim wb As New ImportWorkbook With {.teacher = "T1"}
        wb.ImportWorkbookLoad(Nothing, Nothing)
        Using pck As New ExcelPackage(New IO.FileInfo(fn))
            Dim ws As ExcelWorksheet = pck.Workbook.Worksheets(1)
            Assert.Equal("1", ws.Cells(1, 1).Text)
            Assert.Equal({"1", "1", "1", "1", "T1"}, {ws.Cells(1, 3).Text, ws.Cells(1, 4).Text, ws.Cells(1, 5).Text, ws.Cells(1, 6).Text, ws.Cells(1, 7).Text})
            Assert.NotEqual("", ws.Cells(1, 8).Text)
            Assert.Equal("S1", ws.Cells(6, 1).Text)
            ws.Cells(6, 3).Value = 17 : ws.Cells(6, 5).Value = 13
            Dim g As New DataGridView
            For c = 0 To 12 : g.Columns.Add("c" & c, "") : Next
            g.Rows.Add((From c In Enumerable.Range(1, 11) Select CObj(ws.Cells(6, c).Text)).ToArray())
            Assert.True(wb.SaveMarks(ws.Cells(6, 1).Text, CInt(ws.Cells(1, 6).Text), 0, g.Rows(0)))
        End Using
        Assert.Equal("17.00,14.00,13.00", MarksDb.Values("SELECT {0} FROM results WHERE registration_students_snum='S1' AND subjects_id=1", "seq1", "seq2", "exam1"))
        IO.File.Delete(fn)
    End Sub

    ' The terminal master sheet's averages weigh subjects by coefficient and rank the students.
    <Fact>
    Public Sub MasterSheetAveragesAndRanks()
        TestDb.Exec("REPLACE INTO settings (id, val) VALUES (54, 1)", MarksDb.Name)   ' teachers and signatures
        Using ms As New MasterSheet With {.cls = 1, .ser = 1, .strm = 1}
            TestDb.WithDialogs(Sub() ms.PrintMasterSheet(3))
            Dim dt As DataTable = CType(MarksDb.Field(ms, "DT"), DataTable)
            Dim n As Integer = dt.Columns.Count
            Dim st = Function(s As String) dt.Rows.Cast(Of DataRow).First(Function(r) r(0).ToString = s)
            ' Alice: Maths (12x25+14x25+10x50)/100 = 11.5, coef 3; English (16x25+8x50)/75 = 10.67, coef 2.
            Assert.Equal(11.17D, Math.Round(CDec(st("S1")(n - 2)), 2))
            Assert.Equal("1,2,3", String.Join(",", {"S3", "S1", "S2"}.Select(Function(s) st(s)(n - 1).ToString)))
            ' Under the averages, the class figures: average of 11.17, 8 and 14.5; two of three above 10 (the fraction is drawn).
            Assert.Equal({11.22D, 66.67D}, {Math.Round(CDec(dt.Rows(dt.Rows.Count - 3)(n - 2)), 2), Math.Round(CDec(dt.Rows(dt.Rows.Count - 1)(n - 2)), 2)})
            ' Its pages (a 0 x 0 printable area under Mono) hold the three students on one page.
            Dim pages As Integer = 0, more As Boolean = True
            While more AndAlso pages < 20
                Dim page As New Bitmap(1169, 827)   ' kept alive while drawn on: libgdiplus crashes on a Graphics whose bitmap was collected
                Dim e As New Printing.PrintPageEventArgs(Graphics.FromImage(page), New Rectangle(40, 40, 1089, 747), New Rectangle(0, 0, 1169, 827), New Printing.PageSettings)
                ms.pd_PrintPage(Nothing, e)
                GC.KeepAlive(page)
                pages += 1 : more = e.HasMorePages
                ' The summary table under the teachers' block is drawn unrotated, on the page.
                If Not more Then Assert.True(e.Graphics.Transform.IsIdentity)
            End While
            Assert.Equal(1, pages)
            ' The class counts no subjects passed: that column has no width, the total coefficient beside it keeps its own.
            Dim www As List(Of Integer) = CType(MarksDb.Field(ms, "www"), List(Of Integer))
            Assert.Equal({0, True}, {CObj(www(n - 3)), CObj(www(n - 4) > 0)})
        End Using
    End Sub

    ' The broadsheet asks before another period replaces marks typed and not saved, and saves them on Yes.
    <Fact>
    Public Sub BroadsheetSavesTypedMarksBeforeAnotherPeriod()
        Dim b As New Broadsheet With {.cls = 1, .spec = 1, .strm = 1, .clsname = "Form 1"}
        b.Show()
        Dim g As DataGridView = CType(MarksDb.Field(b, "dataGridView1"), DataGridView)
        g.Rows(0).Cells(0).Value = "15"   ' Alice
        b.DataGridView1CellEndEdit(g, New DataGridViewCellEventArgs(0, 0))
        Assert.Contains("Changes were made without saving. Save changes?", TestDb.WithDialogs(Sub() b.CMSItemClick(New ToolStripMenuItem("seq2"), Nothing), DialogResult.Yes))
        Assert.Equal("15.00", MarksDb.Value("SELECT seq1 FROM results WHERE registration_students_snum = 'S1' AND subjects_id = " & g.Columns(0).HeaderText).ToString)
        b.Close()
    End Sub

    ' The results summary (terminal statistics) lists each student's coefficient-weighted averages.
    <Fact>
    Public Sub ResultSummaryShowsAverages()
        Dim f As New StudentResultSummary
        TestDb.WithDialogs(Sub() f.TerminalStatsLoad(Nothing, Nothing))
        Dim g As DataGridView = CType(f.Controls.Find("dataGridView1", True)(0), DataGridView)
        ' The class's header row names the class.
        Assert.Equal("Form 1 A", g.Rows(0).Cells(1).FormattedValue.ToString)
        Dim s1 As String = String.Join("|", g.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).FormattedValue.ToString = "S1").Cells.Cast(Of DataGridViewCell).Select(Function(c) c.FormattedValue.ToString))
        ' Seq 1: (12x3 + 16x2)/5; Exam 1: (10x3 + 8x2)/5.
        Assert.EndsWith("|13.60|14.00|9.20|11.50", s1)
    End Sub

    ' The terminal class council stores its entries in registration.
    <Fact>
    Public Sub ClassCouncilSavesEntries()
        Dim cc As New ClassCouncil With {.cls = 1, .ser = 1, .strm = 1}
        LoadCombo(cc.comboBox2, "acadyears", "academic_year", "id", 1, "id=1", "", "")
        LoadTerms(cc.comboBox1, "en", 1, True)
        cc.ClassCouncilLoad(Nothing, Nothing)
        Dim g As DataGridView = CType(cc.Controls.Find("dataGridView1", True)(0), DataGridView)
        Dim r As DataGridViewRow = g.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells(0).Value.ToString = "S1")
        Assert.Equal(11.17D, CDec(r.Cells(2).Value))
        r.Cells(4).Value = "4" : r.Cells(6).Value = True : r.Cells(9).Value = "Good work"
        TestDb.WithDialogs(Sub() cc.Button1Click(Nothing, Nothing))
        Assert.Equal("4,1,1", MarksDb.Values("SELECT {0} FROM registration WHERE students_snum='S1'", "abs1", "warn1", "ccd1"))
    End Sub

    ' The per-subject honour roll reads the subjects of each class and their best students.
    <Fact>
    Public Sub HonourRollPerSubject()
        Using h As New PrintHonourRoll With {.Terminal = 1, .Limit = 1, .DomClass = 1}
            h.ReadClasses()
            h.ReadSubjects()
            Assert.Equal(2, CType(MarksDb.Field(h, "sDT"), DataTable).Rows.Count)
            h.ReadStudents(1, 1, 1, 1)
            Assert.Equal("S3", CType(MarksDb.Field(h, "stDT"), DataTable).Rows(0)("snum").ToString)
        End Using
    End Sub

    ' The queue keeps numbers longer than 8 characters, sends through the modem, and retries a refused message.
    <Fact>
    Public Sub SmsQueueSendsThroughModem()
        Dim port As String = IO.Path.Combine(IO.Path.GetTempPath(), "marks_modem" & Process.GetCurrentProcess().Id)
        Dim log As String = port & ".log"
        IO.File.Delete(log)
        Dim m As New GsmModem.GsmModem(port, log, "+237000000000")
        m.Start()
        Try
            DBmodule.SMSPort = port
            Assert.True(SendSMS("Results are out", "12345, +237670000001,+237670000002 ,+237000000000"))
            Assert.Equal(3, DBmodule.SMSqueue.Rows.Count)
            Dim sw = Stopwatch.StartNew()
            While sw.Elapsed.TotalSeconds < 40 AndAlso Not (DBmodule.SMSqueue.Rows(0)(2) = -1 AndAlso DBmodule.SMSqueue.Rows(1)(2) = -1 AndAlso DBmodule.SMSqueue.Rows(2)(2) >= 2)
                Threading.Thread.Sleep(500)
            End While
            Assert.Equal({-1, -1}, {CInt(DBmodule.SMSqueue.Rows(0)(2)), CInt(DBmodule.SMSqueue.Rows(1)(2))})
            Assert.InRange(CInt(DBmodule.SMSqueue.Rows(2)(2)), 2, 7)
            Assert.Equal({"+237670000001" & vbTab & "Results are out", "+237670000002" & vbTab & "Results are out"}, IO.File.ReadAllLines(log))
        Finally
            m.Stop()
            IO.File.Delete(log)
        End Try
    End Sub

    ' The report cards' calculator gives each student's term average.
    <Fact>
    Public Sub CalculatorTermAverages()
        Dim c As New mCalculator(1)
        c.queryData(1, 1, 1)
        Dim s1 As DataRow = c.StudentsDT.Rows.Cast(Of DataRow).First(Function(r) r("snum").ToString = "S1")
        Assert.Equal(11.17D, Math.Round(CDec(s1("term1Avg")), 2))
        ' The same year's cards reprinted once another year is current: that year's subject offers count.
        DBmodule.CurrentAcadYear = 2
        c = New mCalculator(1)
        c.queryData(1, 1, 1)
        s1 = c.StudentsDT.Rows.Cast(Of DataRow).First(Function(r) r("snum").ToString = "S1")
        Assert.Equal(11.17D, Math.Round(CDec(s1("term1Avg")), 2))
    End Sub
End Class
