Imports SIMS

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

    Private Shared Sub DropDatabases()
        TestDb.Exec("DROP DATABASE IF EXISTS " & Name)
        TestDb.Exec("DROP DATABASE IF EXISTS " & Name & "_pictures")
    End Sub

    <Fact>
    Public Sub NewSchoolFromSchemaWizardAndUpgrade()
        DropDatabases()
        ' The wizard's files are looked up beside the program, as Install_form does.
        Dim src As String = Path.Combine(Path.GetDirectoryName(GetType(Install_form).Assembly.Location), "db upgrade")
        Dim dest As String = Path.Combine(Application.StartupPath, "db upgrade")
        If src <> dest Then
            Directory.CreateDirectory(dest)
            For Each fl As String In Directory.GetFiles(src)
                File.Copy(fl, Path.Combine(dest, Path.GetFileName(fl)), True)
            Next
        End If
        DBmodule.server = TestDb.Server : DBmodule.uid = TestDb.User : DBmodule.pwd = TestDb.Password
        DBmodule.Version = "2.23.0"
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of Install_form).FirstOrDefault
                               If f Is Nothing OrElse Not f.Visible Then Return
                               t.Stop()
                               PlayWizard(f)
                           End Sub
        t.Start()
        Try
            Assert.True(InstallSchool.InstallNewSchool(Name))
            Dim q = Function(sql As String) TestDb.Scalar(sql, Name).ToString
            ' Pool: 2 sections, 10 classes, 5 series, one shared stream "A", 11 subjects of which
            ' English Language and Mathematics are shared, 15 class series, 74 offers.
            Assert.Equal("2 10 5 1 11 2 15 74", q("SELECT CONCAT_WS(' ', (SELECT COUNT(*) FROM sections), (SELECT COUNT(*) FROM classes), (SELECT COUNT(*) FROM series), (SELECT COUNT(*) FROM streams), (SELECT COUNT(*) FROM subjects), (SELECT SUM(shared) FROM subjects), (SELECT COUNT(*) FROM class_series), (SELECT COUNT(*) FROM subject_offers))"))
            ' The administrator is staff of both sections; roles 1-5 are there.
            Assert.Equal("admin 1 2 5", q("SELECT CONCAT_WS(' ', upassword, roles_id, (SELECT COUNT(*) FROM section_staff WHERE tnum = 'T0001'), (SELECT COUNT(*) FROM roles)) FROM staff WHERE uname = 'admin'"))
            ' UPdataDB went through to its end: its tables, rows and the version stamp.
            Assert.Equal("2.23.0 3 7 1", q("SELECT CONCAT_WS(' ', version, (SELECT COUNT(*) FROM term), (SELECT COUNT(*) FROM security_question), (SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = 'subject_offers' AND COLUMN_NAME = 'ex3percent')) FROM profile WHERE id = 1"))
        Finally
            t.Dispose()
            DropDatabases()
        End Try
    End Sub
End Class
