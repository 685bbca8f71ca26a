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
End Class
