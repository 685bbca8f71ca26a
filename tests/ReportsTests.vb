Imports System.Drawing.Printing
Imports System.Reflection
Imports SIMS

''' <summary>
''' 002_SIMS report cards and printouts. The page handlers are drawn onto a bitmap's Graphics as
''' ImgPrintDocument does, for one class of three students in database reports_simsdb_test
''' (made from the base schema, dropped after each test).
''' </summary>
Public Class ReportsTests
    Implements IDisposable
    Const DbName As String = "reports_simsdb_test"

    Private ReadOnly boxes As New List(Of String)
    Private ReadOnly closer As New Windows.Forms.Timer With {.Interval = 200}

    Public Sub New()
        ' Message boxes and dialogs the printouts open are noted and closed (Cancel).
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If f.Modal AndAlso f.Visible Then
                                            Dim t = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                            boxes.Add(If(t Is Nothing, f.Text, CStr(t.GetValue(f))))
                                            Console.WriteLine("dialog: " & boxes.Last)
                                            f.DialogResult = DialogResult.Cancel
                                            f.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        MainForm.SetGlobals()
        ReportsStart.SetPrintGlobals()
        DBmodule.server = TestDb.Server : DBmodule.uid = TestDb.User : DBmodule.pwd = TestDb.Password
        DBmodule.Version = "9.9.9"
        TestDb.Exec("DROP DATABASE IF EXISTS " & DbName & "; CREATE DATABASE " & DbName & " CHARACTER SET utf8 COLLATE utf8_bin")
        DBmodule.db = DbName
        Dim sql As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db upgrade", "schema.sql"))
        For Each s As String In System.Text.RegularExpressions.Regex.Split(sql, ";\s*\r?\n")
            Dim q As String = System.Text.RegularExpressions.Regex.Replace(s, "(?m)^--.*$", "").Trim
            If q <> "" Then TestDb.Exec(q, DbName)
        Next
        CheckSecurityTemplates() : CheckIDcardTable() : UPdataDB(1)
        TestDb.Exec("INSERT INTO sections (id, identifier) VALUES (1, 'GEN');" &
            "INSERT INTO classes (id, classname, level, cycle, sections_id) VALUES (1, 'Form 1', 1, 1, 1);" &
            "INSERT INTO series (id, series_name, fullname, sections_id) VALUES (1, 'G', 'General', 1); INSERT INTO streams (id, name) VALUES (1, 'A');" &
            "INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (1, 1, 1);" &
            "INSERT INTO subjects (id, subject_title, sections_id) VALUES (1, 'Mathematics', 1), (2, 'English', 1), (3, 'Sports', 1);" &
            "INSERT INTO subject_offers (subjects_id, classes_id, ay_id, series_id, subject_type_id, coef) VALUES (1, 1, 1, 1, 1, 4), (2, 1, 1, 1, 1, 2), (3, 1, 1, 1, 2, 1);" &
            "INSERT INTO grading (cycle, lm, grade, remark_en, remark_fr) VALUES (1, 15, 'A', 'Very good', 'TB'), (1, 10, 'B', 'Average', 'Passable'), (1, 0, 'C', 'Weak', 'Faible');" &
            "INSERT INTO students (snum, UID, sname, gender_id, dob) VALUES ('S1', 'U1', 'ANNA', 2, '2010-01-02'), ('S2', 'U2', 'BOB', 1, '2010-03-04'), ('S3', 'U3', 'CARL', 1, '2010-05-06');" &
            "INSERT INTO registration (students_snum, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id) VALUES ('S1', 1, 1, 1, 1), ('S2', 1, 1, 1, 1), ('S3', 1, 1, 1, 1);" &
            "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef, seq1, seq2) VALUES" &
            " ('1', 'S1', 1, 1, 4, 16, 18), (1, 'S1', 2, 1, 2, 10, 12), (1, 'S1', 3, 1, 1, 14, 14)," &
            " (1, 'S2', 1, 1, 4, 8, 10), (1, 'S2', 2, 1, 2, 12, 12), (1, 'S2', 3, 1, 1, NULL, NULL), (1, 'S3', 1, 1, 4, 17, 17), (1, 'S3', 2, 1, 2, 9, 11), (1, 'S3', 3, 1, 1, 10, 12);", DbName)
        ReadProfile()
        CurrentAcadYear = 1 : CurrentTerm = 1 : CurrentSeq = 1 : sch = 1 : lng = "en" : exm = False : _pm = 10
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
        TestDb.Exec("DROP DATABASE IF EXISTS " & DbName & "; DROP DATABASE IF EXISTS " & DbName & "_pictures")
    End Sub

    ''' <summary>Runs a PrintPage handler page after page on an A4 bitmap, as ImgPrintDocument does.</summary>
    Private Function Pages(handler As PrintPageEventHandler, Optional landscape As Boolean = False) As List(Of Bitmap)
        Dim list As New List(Of Bitmap)
        Dim size As New Size(If(landscape, 1169, 827), If(landscape, 827, 1169))
        Do
            Dim bmp As New Bitmap(size.Width, size.Height)
            Dim e As New PrintPageEventArgs(Graphics.FromImage(bmp), New Rectangle(40, 40, size.Width - 80, size.Height - 80), New Rectangle(Point.Empty, size), New PageSettings)
            handler(Nothing, e)
            list.Add(bmp)
            If Not e.HasMorePages OrElse list.Count > 20 Then Exit Do
        Loop
        Return list
    End Function

    Private Shared Function Field(o As Object, name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Function Students(cols As Integer) As DataTable
        Dim dt As New DataTable
        For i As Integer = 0 To cols - 1
            dt.Columns.Add(CStr(i))
        Next
        dt.Rows.Add({True, "S1", "ANNA", "02 Jan 2010", False, "15.90", "1st", "3", "12.50", "0", "", "", "U1", "", ""}.Take(cols).ToArray())
        dt.Rows.Add({True, "S2", "BOB", "04 Mar 2010", False, "10.33", "3rd", "3", "12.50", "0", "", "", "U2", "", ""}.Take(cols).ToArray())
        dt.Rows.Add({True, "S3", "CARL", "06 May 2010", False, "14.00", "2nd", "3", "12.50", "0", "", "", "U3", "", ""}.Take(cols).ToArray())
        Return dt
    End Function

    <Fact>
    Public Sub TerminalCardOnePagePerStudentWithWeightedAverage()
        Using rc As New ReportCards
            rc.StudTable = Students(15)
            rc.Initialize()
            Dim pg = Pages(AddressOf rc.ReportCard)
            Assert.Equal(3, pg.Count)
            Assert.Equal(CStr(TestDb.Scalar("SELECT academic_year FROM acadyears WHERE id = 1", DbName)), rc._ayName) ' title year
            ' Last card (CARL): term 1 averages 17, 10, 11 with coefficients 4, 2, 1.
            Assert.Equal(7.0, CDbl(Field(rc, "cf")))
            Assert.Equal(17 * 4 + 10 * 2 + 11 * 1, CDbl(Field(rc, "sm")), 2)
            ' Ties share the lower place: English averages 11, 12, 10 rank 11 second.
            Assert.Equal(Position(2), rc.SubjRank2("11", 2))
        End Using
        Using s As New StudentSelect(False)
            s.ResetFontSettingsToolStripMenuItemClick(Nothing, Nothing) ' no font was ever chosen
        End Using
    End Sub

    <Fact>
    Public Sub SequenceCardsTwoPerPage()
        Using sc As New Printting.SequenceReportCards
            sc.StudTable = Students(9)
            sc.two_cols = True
            sc.GetType().GetMethod("Read4Ranks", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(sc, Nothing)
            Assert.Equal(2, Pages(AddressOf sc.ReportCard).Count)
            ' CARL, sequence 1: 17, 9, 10 with coefficients 4, 2, 1.
            Assert.Equal(17 * 4 + 9 * 2 + 10, CDbl(Field(sc, "sm")), 2)
            Assert.Equal(Position(3), sc.SubjRank2("9", 2))
        End Using
    End Sub

    <Fact>
    Public Sub CustomDesignSurvivesSaveAndTotalsEvaluate()
        Dim rc As New RCStructure
        Dim t As New BoundTextShape With {.AllowUiUpdate = False, .datfield = "studentname"}
        rc.Drawings.Add(t)
        rc.ReportBody.Colums.Add(New ReportDetail.RCColumn With {.AllowUiUpdate = False, .DataField1 = "Title", .Total1Field = "sum(coeff*term1Avg)/sum(coeff)"})
        Dim back As New RCStructure
        back.ReportFromString(rc.ReportToString(), False)
        Assert.Equal(5, back.Drawings(0).ShapeType)
        Assert.Equal("Bound Textbox", back.Drawings(0).Nm)
        Dim subjects As New DataTable
        subjects.Columns.Add("coeff", GetType(Decimal)) : subjects.Columns.Add("term1Avg", GetType(Decimal))
        subjects.Rows.Add(4, 17) : subjects.Rows.Add(2, 10) : subjects.Rows.Add(1, DBNull.Value)
        Dim ev As New Eval.Evaluator With {.DT = subjects}
        Assert.Equal(New Printing.Margins(40, 40, 40, 40), back.PaperMargins)
        ' The row without an average still counts its coefficient in sum(coeff): 88 / 7.
        Assert.Equal(12.57, Math.Round(CDbl(ev.Eval(back.ReportBody.Colums(0).Total1Field)), 2))
    End Sub

    <Fact>
    Public Sub EvaluatorOperatorsAndFunctions()
        Dim dt As New DataTable
        dt.Columns.Add("first") : dt.Columns.Add("mark", GetType(Decimal))
        dt.Rows.Add("Ann", 12.5D) : dt.Rows.Add("Bob", DBNull.Value)
        Dim ev As New Eval.Evaluator With {.DT = dt}
        Assert.Equal(14.0, ev.Eval("2 + 3 * 4"))
        Assert.Equal(20.0, ev.Eval("(2 + 3) * 4"))
        Assert.Equal(-8.0, ev.Eval("-2 ^ 3"))
        Assert.Equal(True, ev.EvalRow("mark >= 10 and not first = 'Bob'", 0))
        Assert.Equal("Ann 12.5", ev.EvalRow("first + ' ' + mark", 0))
        Assert.Equal(DBNull.Value, ev.EvalRow("mark * 2", 1))
        Assert.Equal("pass", ev.EvalRow("iif(mark >= 10, 'pass', 'fail')", 0))
        Assert.Equal(True, ev.EvalRow("isnull(mark)", 1))
        Assert.Equal(1, ev.Eval("count(mark)"))
        Assert.Equal("12.50", ev.EvalRow("format(mark, '0.00')", 0))
        Assert.Equal("CWA", ev.Eval("cba_remark(16.5, true, 'en')"))
        GTable = New DataTable
        GTable.Columns.Add("lm", GetType(Decimal)) : GTable.Columns.Add("grade") : GTable.Columns.Add("remark_en") : GTable.Columns.Add("points")
        GTable.Rows.Add(15, "A", "Very good", 4) : GTable.Rows.Add(10, "B", "Average", 3)
        Assert.Equal("B", ev.EvalRow("grade(mark)", 0))
        Assert.Equal("3", ev.EvalRow("gradepoint(mark)", 0))
        Assert.Equal("Average", ev.EvalRow("remark(mark, 'en')", 0))
        Assert.Throws(Of Exception)(Function() ev.Eval("nosuchfield + 1"))
        Assert.Equal("", ev.EvalString(""))
    End Sub

    <Fact>
    Public Sub AmountInWords()
        Assert.Equal("one hundred and twenty-five thousand", Num2Word.num2words(125000D))
        Assert.Equal("two million and five", Num2Word.num2words(2000005D))
        Assert.Equal("zero", Num2Word.num2words(0D))
    End Sub

    <Fact>
    Public Sub PdfOfPagesThroughITextSharp()
        Dim file As String = Path.Combine(Path.GetTempPath(), "reports_test.pdf")
        Using rc As New ReportCards
            rc.StudTable = Students(15)
            rc.Initialize()
            Dim pd As New pdfPrintDocument
            pd.PrinterSettings.PrintFileName = file
            AddHandler pd.PrintPage, AddressOf rc.ReportCard
            pd.print()
        End Using
        Dim pdf As String = Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(file))
        Assert.StartsWith("%PDF", pdf)
        Assert.Equal(3, Text.RegularExpressions.Regex.Matches(pdf, "/Type\s*/Page[^s]").Count)
    End Sub

    <Fact>
    Public Sub TemplateDesignsGetRowsToSaveInto()
        TestDb.Exec("INSERT INTO reportcardtemplates (id, tname) VALUES (2, 'Second')", DbName)
        Using f As New ReportCardDesigns With {.Template = 2}
            f.GetType().GetMethod("LoadData", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        End Using
        Using t As New ReportTemplate With {.ID = 2}
            t.textBox1.Text = "Renamed"
            t.Button2Click(Nothing, Nothing)
        End Using
        Assert.Equal(13L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM reportcarddesign WHERE id BETWEEN 13 AND 24 OR id = 1002", DbName)))
        Assert.True(SaveReportCardDesign(16, New RCStructure().ReportToString()))
        Assert.StartsWith("MelreTra", LoadReportCardDesign(16))
        ' A new template saved after the newest one was deleted gets the design slots of its own id.
        TestDb.Exec("INSERT INTO reportcardtemplates (id, tname) VALUES (3, 'Gone'); DELETE FROM reportcardtemplates WHERE id = 3", DbName)
        Using t As New ReportTemplate
            t.textBox1.Text = "Third"
            t.Button2Click(Nothing, Nothing)
        End Using
        Assert.Equal("4:37", TestDb.Scalar("SELECT CONCAT(t.id, ':', MIN(rid)) FROM reportcardtemplates t INNER JOIN reportcardtemplatereports ON (tid = t.id) WHERE tname = 'Third'", DbName))
    End Sub

    <Fact>
    Public Sub ClassListOfSeveralClasses()
        TestDb.Exec("INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (1, 1, 2); UPDATE registration SET class_series_streams_id = 2 WHERE students_snum = 'S3'", DbName)
        Using cl As New ClassLists
            cl.classes = New List(Of String) From {"1-1-1", "1-1-2", "1-1-3"}
            cl.cls = 1 : cl.ser = 1 : cl.strm = 1   ' the first class of the list, as Print_Class_List sets them
            cl.colRat = New Hashtable From {{"serial", 2}, {"uniqueID", 5}, {"regnum", 4}, {"gender", 2}, {"status", 2}, {"dob", 5}}
            cl.AcadYear = 1
            For j As Integer = 0 To 5
                MKS.Columns.Add(CStr(j))
            Next
            cl.GetType().GetField("PR", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(cl, New RectangleF(0, 0, 827, 1169))
            cl.calculateColums(False)
            ' The empty last class (1-1-3) adds no blank page.
            Assert.Equal(2, Pages(AddressOf cl.ClassList).Count)
        End Using
    End Sub

    <Fact>
    Public Sub ResultSheetPrintedFromItsPreviewNumbersPagesFromOne()
        TestDb.Exec("INSERT INTO students (snum, sname, gender_id) SELECT CONCAT('R', seq), CONCAT('PUPIL ', seq), 1 FROM seq_1_to_60;" &
            "INSERT INTO registration (students_snum, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id) SELECT CONCAT('R', seq), 1, 1, 1, 1 FROM seq_1_to_60;" &
            "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef, seq1, seq2) SELECT 1, CONCAT('R', seq), 1, 1, 4, 12, 14 FROM seq_1_to_60", DbName)
        Using rs As New Printting.ResultSheets With {.cls = 1, .ser = 1, .strm = 1, .subj = 1}
            rs.PrintResultSheet()
            Dim count As Integer = Pages(AddressOf rs.ResultSheet).Count   ' the preview
            Assert.True(count > 1)
            Dim n As Integer = 0
            ' Printing from the preview renders the sheet again: its footers read Page 1, 2, ... of the same total.
            Pages(Sub(s, e)
                      n += 1
                      Assert.Equal(n, CInt(Field(rs, "CurrentPage")))
                      rs.ResultSheet(s, e)
                  End Sub)
            Assert.Equal(count, n)
        End Using
    End Sub

    <Fact>
    Public Sub ClassSubjectsListHasNoPageWithoutSubjects()
        ' Subjects are added one at a time, so one count puts the last subject just past the page's end.
        For n As Integer = 4 To 45
            TestDb.Exec($"INSERT INTO subjects (id, subject_title, sections_id) VALUES ({n}, 'Subject {n}', 1); INSERT INTO subject_offers (subjects_id, classes_id, ay_id, series_id, subject_type_id, coef) VALUES ({n}, 1, 1, 1, 1, 1)", DbName)
            If n < 30 Then Continue For
            Using cs As New Printting.CSubjects With {.all = False, .cls = 1, .ser = 1, .strm = 1}
                cs.PrintSubjects()
                Dim pg = Pages(Sub(s, e)
                                   cs.Summary(s, e)
                                   ' A page that continues the class resumes at a subject still to print.
                                   If e.HasMorePages Then Assert.True(CInt(Field(cs, "cSRec")) < CType(Field(cs, "DT"), DataTable).Rows.Count, $"{n} subjects")
                               End Sub)
                Assert.InRange(pg.Count, 1, 2)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ClassCouncilSheetOfAClass()
        ' Term 2 of a year whose first term weighs its exam double. ANNA entered two years ago, the others this year.
        ' The class prints by series (rank mode 2), and its series has two streams.
        TestDb.Exec("UPDATE acadyears SET aos = 1, s1w = 1, s2w = 1, e1w = 2, s3w = 1, s4w = 1, e2w = 1 WHERE id = 1; UPDATE results SET exam1 = 10;" &
            "UPDATE students SET doe = CURDATE(); UPDATE students SET doe = CURDATE() - INTERVAL 2 YEAR WHERE snum = 'S1';" &
            "UPDATE classes SET rankmode = 2; INSERT INTO streams (id, name) VALUES (2, 'B'); INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (1, 1, 2)", DbName)
        CurrentTerm = 2
        Using cs As New class_Council_sheet With {.filter = " classes.id = 1 AND series.id = 1 AND ", .Pcls = 1, .Pser = 1}
            cs.PrintList()
            Assert.Equal(1, cs.CT.Rows.Count)
            Assert.Single(Pages(AddressOf cs.Receipt, True))
            Dim rows = cs.DT.Rows.Cast(Of DataRow).OrderBy(Function(r) r(1).ToString).ToList()
            ' ANNA's term 1: sequences 14 and 15.71, exam 10 weighing 2.
            Assert.Equal("12.43", rows(0)(7).ToString)
            Assert.Equal({"O", "N", "N"}, rows.Select(Function(r) r(3).ToString).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub GeneralStatisticsPerClass()
        ' A deleted student counts in no enrolment figure.
        TestDb.Exec("INSERT INTO students (snum, UID, sname, gender_id, dob, del) VALUES ('S4', 'U4', 'DAN', 1, '2010-07-08', 1);" &
            "INSERT INTO registration (students_snum, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id) VALUES ('S4', 1, 1, 1, 1)", DbName)
        Using ps As New PrintStatistics With {.StatType = "Seq"}
            ps.PrintStat()
            Assert.Single(Pages(AddressOf ps.StatisticPage, True))
            Dim r As DataRow = CType(Field(ps, "Classes"), DataTable).Rows(0)
            Assert.Equal("2|1|3", String.Join("|", r(3), r(4), r(5)))
            Assert.Equal("3", r(8).ToString())
            Assert.Equal("2", r(14).ToString())
        End Using
    End Sub

    <Fact>
    Public Sub IdCardsOfADesignedTemplateExportToFiles()
        TestDb.Exec("INSERT INTO ids (idid, h, w, nm, bw, bcolor, linecolor, side) VALUES (3, 200, 320, 'Card', 0, '-1', '-16777216', 1), (3, 200, 320, 'Back', 0, '-1', '-16777216', 2);" &
            "INSERT INTO iditem (temp_id, side, pos, nm, txt, textalign, fnt, fcolor, bw, rec, bcolor, linecolor, borderrad, itemtype, imagedata, textdata, drawshape, rendermode) VALUES" &
            " (3, 1, 0, 'DataLabel1', '', '1', 'Arial, 10pt', '-16777216', 0, '10, 10, 200, 20', '0', '-16777216', 0, 'DataLabel', 0, 1, 0, 0)", DbName)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "reports_ids")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Dim dt As New DataTable
        dt.Columns.Add("snum") : dt.Columns.Add("name")
        dt.Rows.Add("S1", "ANNA") : dt.Rows.Add("S2", "BOB")
        Using f As New ExportIDs2Files With {.DT = dt, .fn = dir, .cls = "F1", .template = 3, .quality = 2}
            f.ExportingIDs()
        End Using
        Using front As Image = Image.FromFile(Path.Combine(dir, "resource", "F1", "S1a.jpg"))
            Assert.Equal(New Size(640, 400), front.Size)
        End Using
        ' Its barcodes, 4 pixels a module: EAN-13 bars one module wide between the guards, and Code 128 "T" (value 52).
        Using ean As Bitmap = CType(New Barcodes.EAN13().Generate("400638133393"), Bitmap)
            Dim x0 As Integer = Enumerable.Range(0, ean.Width).First(Function(x) ean.GetPixel(x, 20).A > 128)
            Dim bits As String = String.Concat(Enumerable.Range(0, 95).Select(Function(k) If(ean.GetPixel(x0 + 4 * k + 2, 20).A > 128, "1", "0")))
            Assert.Equal({"101", "01010", "101"}, {bits.Substring(0, 3), bits.Substring(45, 5), bits.Substring(92)})
        End Using
        Using c128 As Bitmap = CType(New Barcodes.Code128().Generate("T"), Bitmap)
            Assert.Equal("11011100010", String.Concat(Enumerable.Range(11, 11).Select(Function(k) If(c128.GetPixel(4 * k, 20).A > 128, "1", "0"))))
        End Using
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(dir, "IDs_F1.simsids"))
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        ' The designer's dropped "Photo / code" item draws the sample photo shipped in SIMS's working folder.
        Dim cwd As String = Directory.GetCurrentDirectory()
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        Using d As New ID_Designer
            Dim page As New Bitmap(320, 200)   ' kept alive while drawn on: libgdiplus crashes on a Graphics whose bitmap was collected
            d.DrawShape(Graphics.FromImage(page), New DataImage(10, 10, 60, 80))
            GC.KeepAlive(page)
        End Using
        Directory.SetCurrentDirectory(cwd)
        ' An exported design comes back with its text alignment.
        Dim pg As New IDPage(320, 200) With {.IAR = New ArrayList From {New DataLabel(10, 10, 100, 20) With {.txtalign = ContentAlignment.MiddleCenter}}}
        Dim icdx As String = Path.Combine(dir, "card.icdx")
        File.WriteAllText(icdx, "ID design" & vbCrLf & pg.ID2String())
        closer.Stop()
        Using d As New ID_Designer, answer As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler answer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            Dim fd = f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
                                            If Not f.Modal OrElse fd Is Nothing OrElse TypeOf fd.GetValue(f) IsNot OpenFileDialog Then Continue For
                                            CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fd.GetValue(f)), ComboBox).Text = icdx
                                            GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fd.GetValue(f), {Nothing, EventArgs.Empty})
                                        Next
                                    End Sub
            d.Show()
            answer.Start()
            d.ImportToolStripMenuItemClick(Nothing, Nothing)
            Assert.Equal(ContentAlignment.MiddleCenter, CType(d.AR(0), Iitem).txtalign)
        End Using
        closer.Start()
        ' The card back of template 1 draws the principal's signature in its own proportions.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "theme"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "theme", "trans.png"), Path.Combine(Application.StartupPath, "theme", "trans.png"), True)
        Dim sign As New Bitmap(200, 100)
        Graphics.FromImage(sign).Clear(Color.Red)
        IDTemplate = 1 : psign = sign : stamp = New Bitmap(10, 10) : principal = ""
        Using back As Bitmap = CType(ID_Image.IDCardBack("S1"), Bitmap)
            Assert.InRange(Enumerable.Range(0, 950).Count(Function(x) back.GetPixel(x, 690).R > 200 AndAlso back.GetPixel(x, 690).G < 60), 430, 450)
        End Using
        ' A card's student whose photo is only in the school database gets it, not the photo of the card before.
        Dim hex = Function(w As Integer) "x'" & BitConverter.ToString(CType(New ImageConverter().ConvertTo(New Bitmap(w, w), GetType(Byte())), Byte())).Replace("-", "") & "'"
        TestDb.Exec("CREATE DATABASE IF NOT EXISTS " & DbName & "_pictures; CREATE TABLE IF NOT EXISTS " & DbName & "_pictures.students (snum VARCHAR(20) PRIMARY KEY, photo MEDIUMBLOB); INSERT INTO " & DbName & "_pictures.students (snum, photo) VALUES ('S1', " & hex(5) & ");" &
                    "UPDATE " & DbName & ".students SET photo = " & hex(7) & " WHERE snum = 'S2'")
        Pics_in_schoolDB = False
        ID_Image.readData("S1")
        ID_Image.readData("S2")
        Assert.Equal(7, CType(GetType(ID_Image).GetField("im", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Image).Width)
    End Sub

    <Fact>
    Public Sub ReportCardDesignerUndoReturnsToTheStateBeforeTheEdit()
        Using d As New RCDesigner
            Dim report As New RCStructure
            GetType(RCDesigner).GetField("Report", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(d, report)
            GetType(RCDesigner).GetField("Drawings", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(d, report.Drawings)
            d.Store()  ' as the designer does before it adds a shape
            report.Drawings.Add(New LineShape)
            Dim sw = Stopwatch.StartNew()
            While sw.ElapsedMilliseconds < 1500  ' the snapshot is pushed one second after the edit
                Application.DoEvents()
            End While
            d.Button12Click(Nothing, Nothing)
            Assert.Empty(CType(GetType(RCDesigner).GetField("Drawings", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d), List(Of Shape)))
        End Using
    End Sub

    <Fact>
    Public Sub BookletCoverPerStudent()
        Using bc As New ReportBookletCover With {.ClassesList = New List(Of String) From {"1-1-1"}}
            bc.GetType().GetMethod("ReadClasses", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bc, Nothing)
            Assert.Equal(3, Pages(AddressOf bc.Cover).Count)
            Assert.Equal(3, Pages(AddressOf bc.Cover).Count) ' printed again after the preview
        End Using
        ' Two students of one name, with two contacts each, are listed one after the other.
        TestDb.Exec("INSERT INTO students (snum, sname, gender_id) VALUES ('S4', 'DAN', 1), ('S5', 'DAN', 1); INSERT INTO registration (students_snum, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id) VALUES ('S4', 1, 1, 1, 1), ('S5', 1, 1, 1, 1);" &
                    "INSERT INTO parent (id, pname, email) VALUES (91, 'P1', ''), (92, 'P2', ''), (93, 'P3', ''), (94, 'P4', ''); INSERT INTO student_parent (parent_id, students_snum, relationship) VALUES (91, 'S4', 1), (92, 'S5', 1), (93, 'S4', 1), (94, 'S5', 1)", DbName)
        Using pc As New PrintStudentContacts
            Assert.Equal("S4,S4,S5,S5", String.Join(",", pc.GetContacts().Rows.Cast(Of DataRow).Where(Function(r) r(1).ToString = "DAN").Select(Function(r) r(0))))
            pc.GetType().GetField("DT", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(pc, pc.GetContacts())
            Dim png = Function() CType(New ImageConverter().ConvertTo(Pages(AddressOf pc.ContactsReport)(0), GetType(Byte())), Byte())
            Assert.Equal(png(), png()) ' the contacts list keeps its header when printed again
        End Using
    End Sub
End Class
