Imports SIMS

Public Class ShellTests
    Const Name As String = "shell_simsdb_test"

    <Fact>
    Public Sub LoginAcceptsNameOrNumberAndRefusesAWrongPassword()
        TestDb.SchoolDb(Name)
        Try
            Dim mf As New MainForm
            Assert.False(mf.Login("admin", "wrong"))
            Assert.True(mf.Login("T0001", "admin"))
            Assert.True(mf.Login("admin", "admin"))
            Assert.Equal("T0001", DBmodule.CurrUserNum)
            Assert.Equal(1, DBmodule.RoleID)
            Assert.Equal("Admin", DBmodule.AccessLevel)
            Assert.True(DBmodule.LoggedIn)
            ' A deleted or barred member of staff cannot log in.
            TestDb.Exec("UPDATE staff SET allowed = 0 WHERE tnum = 'T0001'", Name)
            Assert.False(mf.Login("admin", "admin"))
        Finally
            TestDb.Exec("DROP DATABASE " & Name)
        End Try
    End Sub

    <Fact>
    Public Sub DatabaseListHoldsTheSchoolDatabasesWithTheirNames()
        TestDb.SchoolDb(Name)
        TestDb.Exec("CREATE DATABASE IF NOT EXISTS " & Name & "_pictures")
        Try
            Dim mf As New MainForm
            mf.Getdbs()
            Dim rows = mf.dbs.Select("db LIKE 'shell%'")
            Assert.Single(rows)
            Assert.Equal("New School", rows(0)("school"))
            Assert.False(CBool(rows(0)("online")))
        Finally
            TestDb.Exec("DROP DATABASE " & Name & "_pictures")
            TestDb.Exec("DROP DATABASE " & Name)
        End Try
    End Sub

    <Fact>
    Public Sub LoginStartsTheSessionOnTheHomePanelInTrial()
        TestDb.SchoolDb(Name)
        Try
            Dim mf As New MainForm
            ' The program's images (the stamp the profile falls back on) are beside the tests; Application.StartupPath is the runner's folder.
            DBmodule.imPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "images")
            Assert.Empty(TestDb.WithDialogs(Sub() mf.Show()))
            Assert.Equal("New School", mf.dbLink.Text)
            Assert.True(mf.Login("admin", "admin"))
            ' The upgrade notice of TestGrade (no subjects offered yet) is the one window expected.
            Dim shown = TestDb.WithDialogs(Sub() mf.StartSession())
            Assert.True(mf.homePanel.Visible, String.Join(vbLf, shown))
            Assert.Equal("Trial", DBmodule.lstate)
            Assert.Equal(-1, DBmodule.plim)
            Assert.Equal("New School", DBmodule.SchData(1))
            Assert.Equal("3.0.0", TestDb.Scalar("SELECT version FROM profile", Name))
            Assert.Contains("admin", mf.statusLabel.Text)
            mf.MnuLogoutClick(Nothing, Nothing)
            Assert.True(mf.loginPanel.Visible)
            Assert.DoesNotContain("admin", mf.statusLabel.Text)
            mf.Close()
        Finally
            TestDb.Exec("DROP DATABASE IF EXISTS " & Name & "_pictures")
            TestDb.Exec("DROP DATABASE " & Name)
        End Try
    End Sub

    <Fact>
    Public Sub LicenceCheckKeepsTheTrialRule()
        TestDb.SchoolDb(Name)
        Try
            DBmodule.CurrentAcadYear = 1
            DBmodule.CurrentTerm = 1
            ' No licence (reg NULL) in the first term of the first year: trial, no cap.
            Assert.True(DBmodule.CLic(Nothing, "en*New School"))
            Assert.Equal("Trial", DBmodule.lstate)
            Assert.Equal(0, DBmodule.Lim)
            ' Text that is no licence counts as none; past the first term the trial is over.
            DBmodule.CurrentTerm = 2
            Assert.False(DBmodule.CLic(Text.Encoding.UTF8.GetBytes("not a licence"), "en*New School"))
            Assert.Equal("Trial Expired", DBmodule.lstate)
            Assert.Equal(200, DBmodule.Lim)
            ' A second academic year ends it too.
            DBmodule.CurrentTerm = 1
            TestDb.Exec("INSERT INTO acadyears (id, academic_year) VALUES (2, '2099/2100')", Name)
            Assert.False(DBmodule.CLic(Nothing, "en*New School"))
            Assert.False(DBmodule.trial)
        Finally
            TestDb.Exec("DROP DATABASE " & Name)
        End Try
    End Sub
    <Fact>
    Public Sub SchoolProfileDialogWritesWhatReadProfileReads()
        TestDb.SchoolDb(Name)
        Try
            Dim mf As New MainForm
            ' The stamp and flag that ReadProfile falls back on are beside the tests, not the runner.
            DBmodule.imPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "images")
            TestDb.Exec("UPDATE profile SET motto = 'en*Old|fr*Espoir' WHERE id = 1; INSERT INTO settings (id, val) VALUES (64, 'Old‡Délégation NO')", Name)
            DBmodule.lng = "en"
            Assert.True(DBmodule.ReadProfile())
            Assert.Contains("School_Profile", TestDb.WithDialogs(Sub() mf.MnuProfileClick(Nothing, Nothing)))
            Dim f As New School_Profile
            f.Show()
            Dim box = Function(n As String) f.Controls(n)
            box("textBox2").Text = "Hope's light" : box("textBox3").Text = "Ministry of Education"
            box("textBox4").Text = "Bamenda" : box("textBox8").Text = "John Ndi"
            ' The delegations (settings 64/65, "English‡French"), the P.O. box (45) and the school kind (32).
            Assert.Equal("Old|True", box("textBox9").Text & "|" & CType(box("checkBox3"), CheckBox).Checked)
            box("textBox9").Text = "NW Delegation" : box("textBox11").Text = "P.O. Box 12"
            CType(box("checkBox3"), CheckBox).Checked = False
            ' An empty required field (the country) is refused with a message; nothing is written.
            Assert.Single(TestDb.WithDialogs(Sub() f.Button1Click(Nothing, Nothing)))
            Assert.Equal("en*Old|fr*Espoir", TestDb.Scalar("SELECT CONCAT_WS('/', motto, country) FROM profile", Name)) ' country still NULL
            box("textBox1").Text = "Cameroon"
            CType(box("checkBox1"), CheckBox).Checked = True
            CType(box("numericUpDown1"), NumericUpDown).Value = 600
            ' A logo as the file chooser hands it on: the bytes of the chosen file.
            Dim png As New MemoryStream
            Call New Bitmap(7, 5).Save(png, Imaging.ImageFormat.Png)
            CType(GetType(School_Profile).GetField("pics", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), Byte()())(0) = png.ToArray
            Assert.Empty(TestDb.WithDialogs(Sub() f.Button1Click(Nothing, Nothing)))
            ' The other language's text is kept; an apostrophe is stored as typed.
            Assert.Equal("en*Hope's light|fr*Espoir", TestDb.Scalar("SELECT motto FROM profile", Name))
            ' ReadProfile ran again, so the session prints the new values; the name stays the licence's.
            Assert.Equal("Cameroon|Hope's light|Espoir|Bamenda|John Ndi|True|600000|7", String.Join("|", DBmodule.SchData(2), DBmodule.SchData(3), DBmodule._sc.Rows(2)("fr"), DBmodule.SchData(5), DBmodule.principal, DBmodule.AyLock, DBmodule.MaxidleTime, DBmodule.logo.Width))
            Assert.Equal("New School", DBmodule.SchData(1))
            Assert.Equal("NW Delegation‡Délégation NO|‡|P.O. Box 12|0", TestDb.Scalar("SELECT GROUP_CONCAT(val ORDER BY FIELD(id, 64, 65, 45, 32) SEPARATOR '|') FROM settings WHERE id IN (64, 65, 45, 32)", Name))
            ' What ReadProfile and the letterheads read of them.
            Assert.Equal("NW Delegation|Délégation NO|P.O. Box 12|False", String.Join("|", Module1.ColData.Rows(0)("RegionalDelegation_en"), Module1.ColData.Rows(0)("RegionalDelegation_fr"), DBmodule.POBox(""), DBmodule.sec_school))
        Finally
            TestDb.Exec("DROP DATABASE " & Name)
        End Try
    End Sub

    <Fact>
    Public Sub ExaminationSessionDialogMovesTheYearTermAndSequence()
        TestDb.SchoolDb(Name)
        Try
            Dim mf As New MainForm
            DBmodule.imPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "images")
            ' The term table is UPdataDB's.
            CheckSecurityTemplates() : CheckIDcardTable() : UPdataDB(1)
            TestDb.Exec("INSERT INTO acadyears (id, academic_year, year_start) VALUES (2, '2099/2100', '2099-09-01')", Name)
            Assert.True(DBmodule.ReadProfile())
            Assert.Contains("Exam_Session", TestDb.WithDialogs(Sub() mf.MnuSessionClick(Nothing, Nothing)))
            Dim f As New Exam_Session
            f.Show()
            CType(f.Controls("comboBox1"), ComboBox).SelectedValue = 2
            CType(f.Controls("comboBox2"), ComboBox).SelectedValue = 3
            ' Term 3 offers its own two sequences.
            Dim seq = CType(f.Controls("comboBox3"), ComboBox)
            Assert.Equal("Fifth Sequence|Sixth Sequence", String.Join("|", seq.Items.Cast(Of Object)))
            seq.SelectedIndex = 1
            ' Per term: exam %, sequence 2 %, the class list's three column names (the readers' defaults while unset).
            Dim grid = CType(f.Controls("dataGridView1"), DataGridView)
            Assert.Equal("0|50|Seq5|Seq6|Exam3", String.Join("|", grid.Rows(2).Cells.Cast(Of DataGridViewCell).Skip(1).Select(Function(c) c.Value)))
            grid.Rows(2).Cells(1).Value = "40" : grid.Rows(2).Cells(2).Value = "" : grid.Rows(2).Cells(3).Value = "Mock" : grid.Rows(2).Cells(5).Value = ""
            CType(f.Controls("checkBox1"), CheckBox).Checked = True
            f.Button1Click(Nothing, Nothing)
            Assert.Equal("40|1|Mock~Seq6~Exam3|50", TestDb.Scalar("SELECT GROUP_CONCAT(val ORDER BY id SEPARATOR '|') FROM settings WHERE id IN (31, 33, 83, 86)", Name))
            ' ReadProfile: marks go to the term's exam, weighted 40 % in the term 3 average.
            Assert.Equal("True 40 40", String.Join(" ", DBmodule.exm, DBmodule.exam_p, DBmodule.exam_percentages(2)))
            Assert.Equal("2 3 6", TestDb.Scalar("SELECT CONCAT_WS(' ', currentyear, currentterm, currentseq) FROM profile", Name))
            Assert.Equal("2 3 6 1", String.Join(" ", DBmodule.CurrentAcadYear, DBmodule.CurrentTerm, DBmodule.CurrentSeq, DBmodule.PreviousAcadYear))
            ' The licence check ran with them: past the first term the trial is over.
            Assert.Equal("Trial Expired", DBmodule.lstate)
        Finally
            TestDb.Exec("DROP DATABASE IF EXISTS " & Name & "_pictures")
            TestDb.Exec("DROP DATABASE " & Name)
        End Try
    End Sub
End Class
