Imports SIMS
Imports SIMS.DBmodule

''' <summary>Students, registration, guardians, fees and finance, run through the program's own forms
''' on a school database made from the base schema (one database per test, dropped after).</summary>
<Collection("SIMS globals")>
Public Class StudentsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance of this class, so each gets a database of its own: the
    ''' prefix plus the first 8 hex digits of a new GUID. Dispose drops it, together with its
    ''' "_pictures" companion.
    ''' </summary>
    Private ReadOnly dbName As String = "students_test_" & Guid.NewGuid.ToString("N").Substring(0, 8)
    ''' <summary>
    ''' Ticks of a WinForms timer arrive through the message loop. ShowDialog keeps that loop
    ''' running, so AnswerDialogs can still answer a modal dialog while the test's own call is
    ''' blocked inside it.
    ''' </summary>
    Private ReadOnly answerer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Button captions to try, in order of preference. While the array is empty, every modal dialog
    ''' is simply closed. Tests set it just before the call that may raise a dialog.
    ''' </summary>
    Private answers As String() = {}

    ''' <summary>
    ''' The timer starts first, so any dialog raised during setup is answered too. Then the session
    ''' globals and the server login are set. The schema is built from the shipped schema.sql, and
    ''' the upgrade steps run on the new database.
    ''' </summary>
    Public Sub New()
        AddHandler answerer.Tick, AddressOf AnswerDialogs
        answerer.Start()
        MainForm.SetGlobals()
        DBmodule.server = TestDb.Server : DBmodule.uid = TestDb.User : DBmodule.pwd = TestDb.Password : Version = "9.9.9"
        TestDb.Exec("CREATE DATABASE " & dbName & " CHARACTER SET utf8 COLLATE utf8_bin")
        Dim schema As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db upgrade", "schema.sql"))
        ' The file is split at each semicolon that ends a line, optionally followed by spaces.
        ' Within each piece, every line that starts with "--" is blanked (multiline mode), and
        ' what is left is trimmed. Empty pieces are dropped. For example, "CREATE TABLE a (x
        ' int);\n-- note\nCREATE TABLE b (y int);\n" yields two statements. A semicolon in the
        ' middle of a line does not split.
        DB_Structure.DBSQL(Text.RegularExpressions.Regex.Split(schema, ";\s*\r?\n").Select(Function(s) Text.RegularExpressions.Regex.Replace(s, "(?m)^--.*$", "").Trim).Where(Function(s) s <> "").ToList, TestDb.ConnStr(dbName))
        ' This is set before the three calls below, which take no database argument.
        db = dbName
        CheckSecurityTemplates()
        CheckIDcardTable()
        DB_Structure.UPdataDB(1)
        ' A school: two years (this one is 2), a class Form 1 (streams A, B), Form 2, fee items.
        TestDb.Exec("INSERT INTO acadyears (id, academic_year, year_start, bbf) VALUES (2, '2030/2031', '2030-09-01', 100000);" &
            "INSERT INTO sections (id, identifier) VALUES (1, 'ENG'); INSERT INTO series (id, series_name, sections_id) VALUES (1, '-', 1);" &
            "INSERT INTO streams (id, name) VALUES (1, 'A'), (2, 'B'); INSERT INTO classes (id, classname, level, sections_id) VALUES (1, 'Form 1', 1, 1), (2, 'Form 2', 2, 1);" &
            "INSERT INTO class_series (classes_id, series_id, streams_id, maximum) VALUES (1, 1, 1, 3), (1, 1, 2, 40), (2, 1, 1, 40);" &
            "INSERT INTO fee_items (i_id, description, default_amount) VALUES (1, 'Tuition', 50000), (2, 'Uniform', 5000), (3, 'Exam fee', 8000), (4, 'Bus', 50000);", dbName)
        ' These globals stand in for a logged-in session. Year 2 matches the acadyears row seeded
        ' above. Lim 0 means no licence cap, and RoleID 1 is the administrator role. Photos start
        ' out in the school database; the photo test switches this to the "_pictures" database.
        CurrentAcadYear = 2 : sch = 1 : lng = "en" : Lim = 0 : RoleID = 1 : Pics_in_schoolDB = True
        ' It runs after the classes are seeded, so it sees Form 1 and Form 2.
        Cache_All_Classes()
        LoadData("sections") : LoadData("gender")  ' as the start of a session does
    End Sub

    ''' <summary>
    ''' The timer is stopped before the forms are disposed, so no tick touches a form that is being
    ''' torn down. Both drops use IF EXISTS because most tests never create the "_pictures"
    ''' database.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
        TestDb.Exec("DROP DATABASE IF EXISTS " & dbName & "; DROP DATABASE IF EXISTS " & dbName & "_pictures")
    End Sub

    ''' <summary>Modal dialogs the program opens are answered with the first button named in answers, else closed.</summary>
    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' The list is a snapshot: clicking or closing a form changes OpenForms while the loop
        ' runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            ' Forms a test opens with Show are not modal, so they are left alone; only dialogs are
            ' answered.
            If Not f.Modal Then Continue For
            Dim b As Button = Nothing
            For Each a As String In answers
                ' The "&" is removed because a mnemonic caption such as "&Yes" should match "Yes".
                b = Find(Of Button)(f, Function(x) x.Text.Replace("&", "") = a)
                If b IsNot Nothing Then Exit For
            Next
            ' The order of the answers decides which button wins. With {"Yes", "OK"}, a dialog
            ' showing both buttons gets Yes. If none of the captions is found, the dialog is
            ' closed.
            If b IsNot Nothing Then b.PerformClick() Else f.Close()
        Next
    End Sub

    ''' <summary>
    ''' A depth-first search. Each child is tested, then its own descendants, before the next
    ''' sibling. The parent itself is never tested, and Nothing is returned when no control matches.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal test As Func(Of T, Boolean)) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso test(CType(c, T)) Then Return CType(c, T)
            Dim r As T = Find(Of T)(c, test)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Controls.Find matches names without regard to case, so "datagridview1" finds
    ''' "dataGridView1". If no control has the name, the index 0 throws, and the test fails at once.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' The value is returned untyped. Asserts compare it with 1L or 58000D, so the column's .NET
    ''' type (Long for COUNT, Decimal for money) must match as well as the value.
    ''' </summary>
    Private Function Q(ByVal sql As String) As Object
        Return TestDb.Scalar(sql, dbName)
    End Function

    Private Sub Seed(ByVal sql As String)
        TestDb.Exec(sql, dbName)
    End Sub

    ''' <summary>Students S1 (boy), S2 (girl), S3 (girl, registered last year), none registered this year.</summary>
    Private Sub SeedStudents()
        ' The fee setup for year 2, Form 1 stream A covers four cases. Tuition 50000 is charged to
        ' everyone. Uniform 5000 carries gender 2. Exam fee 8000 carries status 1. Stream B has
        ' only Tuition, at 60000.
        Seed("INSERT INTO students (snum, sname, gender_id, dob, doe, sections_id) VALUES ('S1', 'ABANDA PAUL', 1, '2015-01-02', '2030-09-01', 1), ('S2', 'BELLA MARIE', 2, '2015-03-04', '2030-09-01', 1), ('S3', 'CHIN ROSE', 2, '2014-05-06', '2029-09-01', 1);" &
             "INSERT INTO registration (students_snum, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id, fees) VALUES ('S3', 1, 1, 1, 1, 0);" &
             "ALTER TABLE fee_setup ADD COLUMN IF NOT EXISTS gender int(2) NOT NULL DEFAULT 0;" &  ' added on first use by Fee_Setup and Register_student
             "INSERT INTO fee_setup (acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id, fee_items_i_id, amount, gender, status) VALUES" &
             " (2, 1, 1, 1, 1, 50000, 0, 0), (2, 1, 1, 1, 2, 5000, 2, 0), (2, 1, 1, 1, 3, 8000, 0, 1), (2, 1, 1, 2, 1, 60000, 0, 0);")
    End Sub

    ''' <summary>
    ''' P(1) to P(4) are year 2, class 1, series 1, stream 1 (Form 1 A), the keys SeedStudents gives
    ''' fees to. Each grid row whose first cell holds one of snums is selected. Every other row is
    ''' deselected.
    ''' </summary>
    Private Function BulkRegister(ByVal num As Long, ParamArray snums As String()) As Register
        Dim f As New Register
        f.P(1) = 2 : f.P(2) = 1 : f.P(3) = 1 : f.P(4) = 1
        f.num = num
        f.Show()
        For Each r As DataGridViewRow In f.DataGridView1.Rows
            r.Selected = snums.Contains(r.Cells(0).Value.ToString)
        Next
        ' Set just before the click, so that the confirmation is answered Yes and any notice after
        ' it gets OK.
        answers = {"Yes", "OK"}
        f.Button1Click(Nothing, Nothing)
        Return f
    End Function

    ' ---- one test per job ----

    <Fact>
    Public Sub Panel_BulkRegistration_ChargesTheClassFeesByGenderAndStatus()
        SeedStudents()
        ' A fee added in the class fees form applies to all students by default.
        Dim fs As New Fee_Setup With {.cls = 1, .ser = 1, .strm = 2}
        fs.Show()
        answers = {"Add"}
        ' Add answers the form's prompt. The row checked next is Bus (item 4), the only item
        ' without a seeded setup, with gender 0 and status 0, which marks it for all students.
        fs.Button1Click(Nothing, Nothing)
        Assert.Equal(1L, Q("SELECT COUNT(*) FROM fee_setup WHERE class_series_streams_id=2 AND fee_items_i_id=4 AND gender=0 AND status=0"))
        ' All three go to stream A. The Bus row added just now belongs to stream B, so none of
        ' them is charged for it.
        BulkRegister(0, "S1", "S2", "S3")
        ' Tuition for all; the uniform for girls; the exam fee for new students only.
        Assert.Equal(58000D, Q("SELECT fees FROM registration WHERE students_snum='S1' AND acadyears_id=2"))
        Assert.Equal(63000D, Q("SELECT fees FROM registration WHERE students_snum='S2' AND acadyears_id=2"))
        Assert.Equal(55000D, Q("SELECT fees FROM registration WHERE students_snum='S3' AND acadyears_id=2"))
        ' The per-item rows in fees add up to the registration total.
        Assert.Equal(55000D, Q("SELECT SUM(amount) FROM fees WHERE registration_students_snum='S3' AND registration_acadyears_id=2"))
    End Sub

    <Fact>
    Public Sub Register_RefusesAboveTheClassMaximumAndTheLicenceCap()
        SeedStudents()
        ' 2 students are said to be in the class already. Adding the 2 selected would exceed the
        ' maximum of 3 on (1,1,1), and the next assertion shows that neither student went in.
        BulkRegister(2, "S1", "S2")  ' maximum 3, 2 already in the class
        Assert.Equal(0L, Q("SELECT COUNT(*) FROM registration WHERE acadyears_id=2"))
        ' The licence cap is now one student. Register_student lets S1 in and refuses S2 with a
        ' message, which is answered OK.
        Lim = 1
        Assert.True(Register_student("S1", 1, 1, 1))
        answers = {"OK"}
        Assert.False(Register_student("S2", 1, 1, 1))
        Assert.Equal(1L, Q("SELECT COUNT(*) FROM registration WHERE acadyears_id=2"))
    End Sub

    <Fact>
    Public Sub StudentRecord_NewStudentIsSavedWithDayMonthDatesAndRegistered()
        ' The button is checked to be visible before it is used, since this role is only allowed
        ' to add students.
        RoleID = 2 : SecurityX = New Hashtable From {{19, 1}}  ' a user who may add students, not edit them
        Dim f As New Student With {.cls = 1, .ser = 1, .strm = 2}
        f.Show()
        Assert.True(Ctl(Of Button)(f, "button1").Visible)
        f.textBox5.Text = "NGONO ALICE"
        f.comboBox2.SelectedValue = 2
        ' Day, month value and year are entered separately. 25, 3 and 2016 are saved as
        ' 2016-03-25. cls/ser/strm (1,1,2) place the student in stream B.
        Ctl(Of TextBox)(f, "textBox6").Text = "25" : Ctl(Of ComboBox)(f, "comboBox1").SelectedValue = 3 : Ctl(Of TextBox)(f, "textBox1").Text = "2016"
        ' The matricule the form proposes is read before saving, so the queries below can find the
        ' new student.
        Dim snum As String = Ctl(Of TextBox)(f, "textBox4").Text
        answers = {"Later", "OK"}
        f.Button1Click(Nothing, Nothing)
        Assert.Equal(New Date(2016, 3, 25), Q("SELECT dob FROM students WHERE snum='" & snum & "'"))
        Assert.Equal(2L, Q("SELECT class_series_streams_id FROM registration WHERE acadyears_id=2 AND students_snum='" & snum & "'"))
        ' Registered again from the no-class form, ticked as a repeater.
        Dim dr As New Direct_Register With {.sid = snum}
        dr.Show()
        ' The tag gives the class caption, and after the pipe the class, series and stream ids.
        dr.menuItemClick(New ToolStripMenuItem With {.Tag = "Form 1|1-1-1"}, Nothing)
        Ctl(Of CheckBox)(dr, "checkBox1").Checked = True
        dr.Button1Click(Nothing, Nothing)
        Assert.True(CBool(Q("SELECT repeater FROM registration WHERE acadyears_id=2 AND students_snum='" & snum & "'")))
        ' The same name with a backslash is found by the duplicate check, and No keeps it out.
        Seed("INSERT INTO students (snum, sname, gender_id, dob, sections_id) VALUES ('S9', 'ABA\\DOU', 1, '2015-01-02', 1)")
        Dim f2 As New Student With {.cls = 1, .ser = 1, .strm = 2}
        f2.Show()
        f2.textBox5.Text = "ABA\DOU"
        f2.comboBox2.SelectedValue = 1
        Ctl(Of TextBox)(f2, "textBox6").Text = "2" : Ctl(Of ComboBox)(f2, "comboBox1").SelectedValue = 1 : Ctl(Of TextBox)(f2, "textBox1").Text = "2015"
        answers = {"No"}
        f2.Button1Click(Nothing, Nothing)
        ' The LIKE finds only S9, so the "No" answer kept the second student out.
        Assert.Equal(1L, Q("SELECT COUNT(*) FROM students WHERE sname LIKE 'ABA%'"))
    End Sub

    <Fact>
    Public Sub Photo_CropKeepsTheCentredSquare_TheWebcamGivesAFrame_AndAStoredPhotoFollowsANewMatricule()
        Dim jpg As String = IO.Path.Combine(IO.Path.GetTempPath(), "students_crop.jpg")
        Using b As New Bitmap(300, 200), g As Graphics = Graphics.FromImage(b)
            ' The image is 300 x 200: red over x 0-99, blue over the top 40 rows.
            g.FillRectangle(Brushes.Red, 0, 0, 100, 200) : g.FillRectangle(Brushes.Blue, 0, 0, 300, 40)  ' red left third, blue top
            b.Save(jpg, Imaging.ImageFormat.Jpeg)
        End Using
        Dim crop As New ImageCrop2 With {.OriginalImage = Image.FromFile(jpg)}  ' as "From file" opens it
        crop.Show()
        Threading.Thread.Sleep(300)  ' the first crop, in the background
        crop.Docrop()
        ' The centred square of a 300 x 200 image is 200 x 200, taken from x 50 to 249.
        Assert.Equal(New Size(200, 200), crop.Original.Size)
        crop.Button3Click(New Button With {.Tag = "2"}, Nothing)  ' horizontal flip: red on the right
        ' The flips act on the whole 300-wide image. After the horizontal flip, red lies over x
        ' 200-299. The thresholds allow for JPEG colour loss.
        Assert.True(CType(crop.OriginalImage, Bitmap).GetPixel(280, 100).R > 200)
        crop.Button3Click(New Button With {.Tag = "1"}, Nothing)  ' vertical flip: blue at the bottom
        ' After the vertical flip, blue lies over rows 160-199.
        Assert.True(CType(crop.OriginalImage, Bitmap).GetPixel(150, 190).B > 200)
        crop.Button3Click(New Button With {.Tag = "3"}, Nothing)  ' rotate clockwise
        ' A clockwise turn makes the 300 x 200 image 200 wide and 300 high.
        Assert.Equal(300, crop.OriginalImage.Height)
        Dim cam As New WCam
        cam.Show()
        ' One tick supplies a frame and Button1 accepts it. The test expects a frame 640 pixels
        ' wide.
        cam.Timer1Tick(Nothing, Nothing)
        cam.Button1Click(Nothing, Nothing)
        Assert.True(cam.ok)
        Assert.Equal(640, cam.Im.Width)
        SeedStudents()
        Pics_in_schoolDB = False
        ' With the flag off, the three bytes are stored in the "_pictures" database, under S1.
        PicSave("S1", {1, 2, 3})
        Dim ed As New Student With {.Edit = True}
        ' The edit form is prepared as opening it would prepare it: the month list, the gender and
        ' section lists, then the student. All of this happens before Show.
        ed.loadMonths()
        LoadCmb(ed.comboBox2, "gender", "gender_en", "id") : LoadCmb(ed.comboBox4, "sections", "identifier", "id")
        ed.LoadStudent("S1")
        ed.Show()
        Ctl(Of TextBox)(ed, "textBox4").Text = "S1X"
        answers = {"OK"}
        ed.Button1Click(Nothing, Nothing)
        ' After the matricule changes to S1X, the stored photo is found under the new matricule.
        Assert.Equal(1L, Q("SELECT COUNT(*) FROM " & dbName & "_pictures.students WHERE snum='S1X' AND photo IS NOT NULL"))
    End Sub

    <Fact>
    Public Sub Guardians_AGuardianWithoutPhoneOrAddressIsListed_AndShowsTheChild()
        SeedStudents()
        ' The guardian has an empty email and no phone or address.
        Seed("INSERT INTO parent (id, pname, email) VALUES (7, 'ABANDA JOHN', ''); INSERT INTO student_parent (parent_id, students_snum, relationship) VALUES (7, 'S1', 1)")
        Dim f As New Student With {.Edit = True}
        f.LoadGList("S1")
        ' Because the predicate accepts everything, this returns the first badge the depth-first
        ' search reaches.
        Dim badge As parent_badge = Find(Of parent_badge)(f, Function(b) True)
        Assert.Equal(7, badge.PID)
        Dim kids As New Parent_childrent With {.ParentID = 7}
        kids.Show()
        Dim grid As DataGridView = Ctl(Of DataGridView)(kids, "dataGridView1")
        Assert.Equal("S1", grid.Rows(0).Cells(1).Value)
        ' The hovered row's menu goes on the grid (Mono opens no row menus); the header keeps the grid's own.
        kids.DataGridView1CellMouseEnter(Nothing, New DataGridViewCellEventArgs(1, 0))
        Assert.Contains(grid.ContextMenuStrip.Items.Cast(Of ToolStripItem), Function(i) i.Text = "Remove Student")
        kids.DataGridView1CellMouseEnter(Nothing, New DataGridViewCellEventArgs(1, -1))
        Assert.Equal({"Add Student"}, grid.ContextMenuStrip.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub Payment_WritesOneReceipt_AndUpdatesPaidAndBalance()
        SeedStudents()
        Register_student("S2", 1, 1, 1)
        Dim f As New Fee_Payment2("S2")
        f.Show()
        Dim items = Ctl(Of FlowLayoutPanel)(f, "flowLayoutPanel1").Controls.Cast(Of PaymentItem).ToList
        items.First(Function(p) p.feeID = 1).Payment = 20000
        items.First(Function(p) p.feeID = 2).Payment = 5000
        ' 20000 goes against Tuition and 5000 against the Uniform. SavePayment returns the receipt
        ' number the two payment rows share.
        Dim rec As Integer = f.SavePayment()
        Assert.Equal(2L, Q("SELECT COUNT(*) FROM payment WHERE rec_id=" & rec & " AND ay=2 AND yr=2 AND scholarship=0"))
        Assert.Equal(25000D, Q("SELECT paid FROM registration WHERE students_snum='S2' AND acadyears_id=2"))
        Assert.Equal(20000D, Q("SELECT amt_paid FROM fees WHERE registration_students_snum='S2' AND fee_items_i_id=1"))
        ' S2 was charged 63000 and has paid 25000, so the balance is 63000 - 25000 = 38000.
        Assert.Equal(38000D, Q("SELECT bal FROM students WHERE snum='S2'"))
        ' The receipt's title font loads from fonts/data3.font in SIMS's working folder and draws its letters
        ' after a collection (libgdiplus draws private-collection fonts as boxes, and crashed once one was collected).
        Dim cwd As String = IO.Directory.GetCurrentDirectory()
        ' The working directory is switched so the relative font path resolves beside the tests.
        ' It is restored at once.
        IO.Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        Dim title As Font = MyFonts.myfont("fonts/data3.font", 15)
        IO.Directory.SetCurrentDirectory(cwd)
        GC.Collect() : GC.WaitForPendingFinalizers()
        ' Renders the title in a 300 x 40 bitmap and returns the bitmap's bytes. The test expects
        ' the loaded font to render exactly as DejaVu Serif 15.
        Dim png = Function(ft As Font)
                      Dim b As New Bitmap(300, 40)
                      Graphics.FromImage(b).DrawString("FEE PAYMENT RECEIPT", ft, Brushes.Black, 0, 0)
                      Return CType(New ImageConverter().ConvertTo(b, GetType(Byte())), Byte())
                  End Function
        Assert.Equal(png(New Font("DejaVu Serif", 15)), png(title))
    End Sub

    <Fact>
    Public Sub FeeCharges_AnAddedChargeIsSaved_AndTheReceiptSearchShowsTheTotal()
        SeedStudents()
        Register_student("S1", 1, 1, 1)
        Dim f As New View_Fee_Charge With {.sid = "S1"}
        f.Show()
        answers = {"Add"}
        f.add()
        Ctl(Of Button)(f, "button3").PerformClick()
        ' The charge added raises S1's fees by 50000, from 58000 to 108000.
        Assert.Equal(108000D, Q("SELECT fees FROM registration WHERE students_snum='S1' AND acadyears_id=2"))
        ' Two rows share receipt 12: 30000 + 1500 = 31500.
        Seed("INSERT INTO payment (students_snum, amt, date, rec_id, ref, comt, fid, yr, ay, scholarship) VALUES ('S1', 30000, NOW(), 12, 'R12', '', 1, 2, 2, 0), ('S1', 1500, NOW(), 12, 'R12', '', 3, 2, 2, 0)")
        Dim ps As New payment_search
        ps.Show()
        Ctl(Of TextBox)(ps, "textBox1").Text = "12"
        Assert.Equal(Money(31500), Ctl(Of DataGridView)(ps, "dataGridView1").Rows(0).Cells(3).Value)
        ' The added charge deleted from its menu: the fees and the balance follow at once.
        Dim v As New View_Fee_Charge With {.sid = "S1"}
        v.Show()
        ' Handlers run in the order they were added. So on each tick, "Ok" is typed into
        ' ConfirmDelete before AnswerDialogs clicks Delete.
        RemoveHandler answerer.Tick, AddressOf AnswerDialogs  ' the confirmation is typed before it is answered
        AddHandler answerer.Tick, Sub() Application.OpenForms.OfType(Of ConfirmDelete).ToList.ForEach(Sub(d) Ctl(Of TextBox)(d, "textBox1").Text = "Ok")
        AddHandler answerer.Tick, AddressOf AnswerDialogs
        answers = {"Delete"}
        ' The row whose column 4 is below 1 is the added charge. Hovering over it makes it the row
        ' the delete item acts on.
        v.DataGridView1CellMouseEnter(Nothing, New DataGridViewCellEventArgs(1, Ctl(Of DataGridView)(v, "datagridview1").Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(4).Value < 1).Index))
        v.DeleteChargeToolStripMenuItemClick(Nothing, Nothing)
        Assert.Equal(58000D, Q("SELECT fees FROM registration WHERE students_snum='S1' AND acadyears_id=2"))
        ' Fees are back to 58000. With the 31500 already paid, the balance is 58000 - 31500 =
        ' 26500.
        Assert.Equal(26500D, Q("SELECT bal FROM students WHERE snum='S1'"))
    End Sub

    <Fact>
    Public Sub IncomeStatement_TotalsBothSides_AndItsPrintClosesCleanly()
        Seed("INSERT INTO budgethead (id, description, income) VALUES (1, 'Canteen', 1), (2, 'Salaries', 0);" &
             "INSERT INTO in_exp (acadyears_id, budgethead_id, description, amount) VALUES (2, 1, 'March', 20000), (2, 2, 'March', 70000);" &
             "INSERT INTO payment (students_snum, amt, rec_id, comt, fid, yr, ay, scholarship) VALUES ('S1', 40000, 1, '', 1, 2, 2, 0), ('S1', 10000, 2, 'scholarship', 1, 2, 2, 1)")
        Dim fs As New Finance_Summary
        fs.DisplaySummary(2)
        Assert.Equal(Money(160000), Ctl(Of TextBox)(fs, "textBox1").Text)  ' 100000 brought forward + 40000 fees + 20000 canteen
        Assert.Equal(Money(80000), Ctl(Of TextBox)(fs, "textBox2").Text)   ' 10000 scholarship + 70000 salaries
        ' 160000 - 80000 = 80000.
        Assert.Equal(Money(80000), Ctl(Of TextBox)(fs, "textBox3").Text)
        ' The year is set to 2 again after ReadProfile, so the statement covers the seeded year.
        ReadProfile() : CurrentAcadYear = 2   ' the school header the page draws
        Using rpt As New Printting.IncomeState
            rpt.PrintStatement()
            ' Its page on an A4 bitmap (printable area 0 x 0, as under Mono) holds both sides and the balance.
            Dim page As New Bitmap(827, 1169)   ' kept alive while drawn on: libgdiplus crashes on a Graphics whose bitmap was collected
            ' An 827 x 1169 page is A4 in hundredths of an inch. The margin bounds sit 40 in from
            ' each edge. HasMorePages false means the statement fits on one page.
            Dim e As New Printing.PrintPageEventArgs(Graphics.FromImage(page), New Rectangle(40, 40, 747, 1089), New Rectangle(0, 0, 827, 1169), New Printing.PageSettings)
            rpt.Statement(Nothing, e)
            GC.KeepAlive(page)
            Assert.False(e.HasMorePages)
        End Using
    End Sub

    <Fact>
    Public Sub AnnualBudget_ShowsExecutedAndRemaining_AndIsSaved()
        Seed("INSERT INTO budgethead (id, description, income) VALUES (2, 'Salaries', 0), (3, 'Repairs', 0); INSERT INTO budget_limit (ay, bh_id, amount) VALUES (2, 2, 100000);" &
             "INSERT INTO in_exp (acadyears_id, budgethead_id, description, amount) VALUES (2, 2, 'March', 70000), (1, 2, 'Last year', 5000)")
        Dim f As New Annual_Budget
        f.Show()
        Dim row As DataGridViewRow = Ctl(Of DataGridView)(f, "dataGridView1").Rows(0)
        ' Salaries counts only the 70000 of year 2; last year's 5000 is left out. That gives a
        ' limit of 100000, 70000 executed, 30000 remaining and 70.0 %.
        Assert.Equal({Money(70000), Money(30000), "70.0 %"}, {row.Cells(3).Value, row.Cells(4).Value, row.Cells(5).Value})
        row.Cells(2).Value = "120000"
        ' button2 saves the edited limit.
        Ctl(Of Button)(f, "button2").PerformClick()
        Assert.Equal(120000D, Q("SELECT amount FROM budget_limit WHERE ay=2 AND bh_id=2"))
        ReadProfile()   ' the school header the page draws
        Using p As New Printting.Annual_Budget With {.P_of = "Annual Budget", .p_from = ""}   ' its page on an A4 bitmap (printable area 0 x 0, as under Mono)
            ' The printer is fed directly, one row of three columns: head id, head name and
            ' amount.
            p.fDS.Columns.AddRange({New DataColumn("0"), New DataColumn("1"), New DataColumn("2")})
            p.fDS.Rows.Add("2", "Salaries", "120000")
            Dim page As New Bitmap(827, 1169)   ' kept alive while drawn on: libgdiplus crashes on a Graphics whose bitmap was collected
            Dim e As New Printing.PrintPageEventArgs(Graphics.FromImage(page), New Rectangle(40, 40, 747, 1089), New Rectangle(0, 0, 827, 1169), New Printing.PageSettings)
            p.Receipt(Nothing, e)
            GC.KeepAlive(page)
            Assert.False(e.HasMorePages)
        End Using
    End Sub

    <Fact>
    Public Sub Expenditure_WithExpensesAndNoBudget_ListsThem()
        Seed("INSERT INTO budgethead (id, description, income) VALUES (2, 'Salaries', 0); INSERT INTO in_exp (acadyears_id, budgethead_id, description, amount) VALUES (2, 2, 'March', 70000)")
        Dim mf As New MainForm
        mf.BtnExpenditureClick(Nothing, Nothing)
        Dim f As income_Expenditure = Find(Of income_Expenditure)(mf, Function(x) True)
        ' Reading Handle creates the window. The second click then reloads the grid, which lists
        ' the one expense even though Salaries has no budget limit.
        Dim h As IntPtr = f.Handle ' as on screen: the heads list selects "<All Budget Heads>" when filled
        mf.BtnExpenditureClick(Nothing, Nothing)
        Assert.Equal(1, Ctl(Of DataGridView)(f, "dataGridView1").Rows.Count)
    End Sub

    ' ---- rules the jobs rest on ----

    <Fact>
    Public Sub MoveToStream_RechargesTheFeesOfTheNewStream()
        SeedStudents()
        Register_student("S1", 1, 1, 1)
        Dim mf As New MainForm
        Dim rc As New RegistrationControl
        mf.Controls.Add(rc)
        rc.LoadClasses()
        ' The tag holds the caption, a filter fragment for the registration query, and a flag,
        ' separated by pipes.
        rc.menuItemClick(New ToolStripMenuItem With {.Tag = "Form 1 A| AND registration.class_series_classes_id = 1 AND registration.class_series_series_id = 1 AND registration.class_series_streams_id = 1|0"}, Nothing)
        Ctl(Of DataGridView)(rc, "dataGridView2").Rows(0).Selected = True
        ' The student moves to stream B, which charges only Tuition at 60000. With nothing paid,
        ' the balance equals the new fees.
        rc.MoveToStreamMenu(New ToolStripMenuItem With {.Tag = 2}, Nothing)
        Assert.Equal(60000D, Q("SELECT fees FROM registration WHERE students_snum='S1' AND acadyears_id=2"))
        Assert.Equal(60000D, Q("SELECT bal FROM students WHERE snum='S1'"))
    End Sub

    <Fact>
    Public Sub RegisteredStudentMenu_OffersFeeChargesAndPayment_UnlessFinanceIsShielded()
        SeedStudents()
        Register_student("S1", 1, 1, 1)
        Dim mf As New MainForm
        Dim rc As New RegistrationControl
        mf.Controls.Add(rc)
        rc.LoadClasses()
        rc.menuItemClick(New ToolStripMenuItem With {.Tag = "Form 1 A| AND registration.class_series_classes_id = 1 AND registration.class_series_series_id = 1 AND registration.class_series_streams_id = 1|0"}, Nothing)
        Dim menu As ContextMenuStrip = Ctl(Of DataGridView)(rc, "dataGridView2").ContextMenuStrip
        ' Availability is re-read on every call, because the Opening handler sets it each time.
        Dim fees = Function() {"feeChargesToolStripMenuItem", "feePaymentToolStripMenuItem"}.Select(Function(n) menu.Items(n).Available).ToArray
        rc.ContextMenuStrip10Opening(menu, New ComponentModel.CancelEventArgs)
        Assert.Equal({True, True}, fees())
        ' Shielding finance with a non-administrator role hides both items.
        ShieldFinance("True") : RoleID = 2
        rc.ContextMenuStrip10Opening(menu, New ComponentModel.CancelEventArgs)
        Assert.Equal({False, False}, fees())
    End Sub

    <Fact>
    Public Sub PaidFees_CarryTheUnpaidBalanceForward_AndCountGrantsAsPaid()
        Seed("INSERT INTO students (snum, sname, gender_id, sections_id) VALUES ('S9', 'OLD BOY', 1, 1);" &
             "INSERT INTO fees (registration_acadyears_id, registration_students_snum, fee_setup_id, fee_items_i_id, description, amount, amt_paid) VALUES (1, 'S9', 1, 1, 'Tuition', 50000, 45000), (2, 'S9', 1, 1, 'Tuition', 50000, 0);" &
             "INSERT INTO payment (students_snum, amt, rec_id, comt, fid, yr, ay, scholarship) VALUES ('S9', 10000, 1, 'scholarship', 1, 2, 2, 1)")
        ' The flag is a shared global, so it is turned off again straight away for the tests that
        ' follow.
        cummulativeFees = True
        regularizePaidFees(False, "S9")
        cummulativeFees = False
        ' Year 1 tuition was 50000 with 45000 paid, so 5000 is carried into year 2 as a row with
        ' item 0.
        Assert.Equal(5000D, Q("SELECT amount FROM fees WHERE registration_acadyears_id=2 AND fee_items_i_id=0 AND registration_students_snum='S9'"))
        ' The 10000 scholarship payment counts as paid against year 2 tuition.
        Assert.Equal(10000D, Q("SELECT amt_paid FROM fees WHERE registration_acadyears_id=2 AND fee_items_i_id=1 AND registration_students_snum='S9'"))
    End Sub
End Class
