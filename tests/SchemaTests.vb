Imports SIMS

' SIMS keeps its session in module globals (server, db, ...) and these tests close stray windows:
' no test of this assembly may run beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SchemaTests
    Const Name As String = "schema_simsdb_test"

    ''' <summary>Plays the wizard as a user: two sections, every series, Finish.</summary>
    Private Shared Sub PlayWizard(ByVal f As Form)
        Dim panel = Function(i As Integer) f.Controls.Cast(Of Control).First(Function(c) CInt(c.Tag) = i)
        CType(panel(0).Controls.Find("radioButton4", True)(0), RadioButton).Checked = True
        CType(panel(0).Controls("button1"), Button).PerformClick()
        For p As Integer = 1 To 2
            Dim list = CType(panel(p).Controls("checkedListBox1"), CheckedListBox)
            For i As Integer = 0 To list.Items.Count - 1
                list.SetItemChecked(i, True)
            Next
            CType(panel(p).Controls("button2"), Button).PerformClick()
        Next
        CType(panel(3).Controls("button2"), Button).PerformClick()
    End Sub

    ''' <summary>Runs act on the wizard once it shows; any other window (an error message) is noted in
    ''' shown and closed, so that a fault fails the test instead of waiting for a click.</summary>
    Private Shared Function OnWizard(ByVal act As Action(Of Form), ByVal shown As List(Of String)) As Timer
        ' Windows that earlier tests left open are not this run's.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Close()
        Next
        Dim t As New Timer With {.Interval = 300}
        Dim done As Boolean = False
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If Not f.Visible Then Continue For
                                   If TypeOf f IsNot Install_form Then
                                       shown.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                       f.Close()
                                   ElseIf Not done Then
                                       done = True
                                       act(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Server login for the program, and its "db upgrade" files beside the runner (Application.StartupPath).</summary>
    Private Shared Sub Connect()
        DBmodule.server = TestDb.Server : DBmodule.uid = TestDb.User : DBmodule.pwd = TestDb.Password
        DBmodule.Version = "3.0.0"
        Dim src As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db upgrade")
        Dim dest As String = Path.Combine(Application.StartupPath, "db upgrade")
        If src = dest Then Return
        Directory.CreateDirectory(dest)
        For Each fl As String In Directory.GetFiles(src)
            File.Copy(fl, Path.Combine(dest, Path.GetFileName(fl)), True)
        Next
    End Sub

    Private Shared Sub DropDatabases()
        TestDb.Exec("DROP DATABASE IF EXISTS " & Name)
        TestDb.Exec("DROP DATABASE IF EXISTS " & Name & "_pictures")
    End Sub

    <Fact>
    Public Sub NewSchoolFromSchemaWizardAndUpgrade()
        DropDatabases()
        Connect()
        Dim shown As New List(Of String)
        Dim t As Timer = OnWizard(AddressOf PlayWizard, shown)
        Try
            Assert.True(InstallSchool.InstallNewSchool(Name), String.Join(vbLf, shown))
            Assert.Empty(shown)
            Dim q = Function(sql As String) TestDb.Scalar(sql, Name).ToString
            ' Pool: 2 sections, 10 classes, 5 series, one shared stream "A", 11 subjects of which
            ' English Language and Mathematics are shared, 15 class series, 74 offers.
            Assert.Equal("2 10 5 1 11 2 15 74", q("SELECT CONCAT_WS(' ', (SELECT COUNT(*) FROM sections), (SELECT COUNT(*) FROM classes), (SELECT COUNT(*) FROM series), (SELECT COUNT(*) FROM streams), (SELECT COUNT(*) FROM subjects), (SELECT SUM(shared) FROM subjects), (SELECT COUNT(*) FROM class_series), (SELECT COUNT(*) FROM subject_offers))"))
            ' The administrator is staff of both sections; roles 1-5 are there.
            Assert.Equal("admin 1 2 5", q("SELECT CONCAT_WS(' ', upassword, roles_id, (SELECT COUNT(*) FROM section_staff WHERE tnum = 'T0001'), (SELECT COUNT(*) FROM roles)) FROM staff WHERE uname = 'admin'"))
            ' The school name in four parts: the phone marks service takes the third, less its "en*", as the school code.
            Assert.Equal("New School", q("SELECT sch_name FROM profile").Split("|"c)(2).Substring(3))
            ' UPdataDB went through to its end: its tables, rows and the version stamp.
            ' The report card settings hold the year's classes, as "All Years Report Settings" fills them.
            Assert.Equal("10", q("SELECT COUNT(*) FROM classesx INNER JOIN profile ON (ayx = currentyear)"))
            Assert.Equal("3.0.0 3 7 1", q("SELECT CONCAT_WS(' ', version, (SELECT COUNT(*) FROM term), (SELECT COUNT(*) FROM security_question), (SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = 'subject_offers' AND COLUMN_NAME = 'ex3percent')) FROM profile WHERE id = 1"))
            ' A photo left in the school database moves to its "_pictures" database, where SIMS now reads it.
            TestDb.Exec("INSERT INTO students (snum, photo) VALUES ('S1', x'FFD8FF')", Name)
            DB_Structure.TransferPic()
            Assert.Equal("1 0", q("SELECT CONCAT_WS(' ', (SELECT COUNT(*) FROM " & Name & "_pictures.students WHERE photo IS NOT NULL), (SELECT COUNT(*) FROM students WHERE photo IS NOT NULL))"))
            ' The next upgrade keeps a database account's stored password and its own rights.
            TestDb.Exec("DROP USER IF EXISTS 'schema_clerk'@'localhost'; CREATE USER 'schema_clerk'@'localhost' IDENTIFIED BY 'pw1'; GRANT SELECT ON *.* TO 'schema_clerk'@'localhost'")
            TestDb.Exec("INSERT INTO simsuser VALUES ('localhost', 'schema_clerk', 'pw1'); UPDATE profile SET version = '2.9.9'", Name)
            DB_Structure.UPdataDB(1)
            Assert.Equal("pw1 3.0.0", q("SELECT CONCAT_WS(' ', upass, (SELECT version FROM profile)) FROM simsuser WHERE uname = 'schema_clerk'"))
            Assert.DoesNotContain("ALL PRIVILEGES", TestDb.Scalar("SHOW GRANTS FOR 'schema_clerk'@'localhost'").ToString)
        Finally
            t.Dispose()
            TestDb.Exec("DROP USER IF EXISTS 'schema_clerk'@'localhost'")
            DropDatabases()
        End Try
    End Sub

    <Fact>
    Public Sub CancelledWizardLeavesNoDatabase()
        DropDatabases()
        Connect()
        Using t As Timer = OnWizard(Sub(f) f.Close(), New List(Of String))
            Assert.False(InstallSchool.InstallNewSchool(Name))
        End Using
        Assert.Equal(0L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM information_schema.schemata WHERE schema_name = '" & Name & "'")))
    End Sub
End Class
