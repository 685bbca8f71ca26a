Imports System.Net.Sockets
Imports SIMS

''' <summary>
''' 002_SIMS administration: rights, database users, administrator check, restore, migration,
''' photos, contacts, input box. Each test makes its own databases (admin_*) and drops them.
''' </summary>
Public Class AdminTests
    Implements IDisposable
    Private ReadOnly made As New List(Of String)
    Private ReadOnly boxes As New List(Of String)

    Public Sub New()
        MainForm.SetGlobals()
        DBmodule.server = TestDb.Server : DBmodule.uid = TestDb.User : DBmodule.pwd = TestDb.Password
        SaveSettings.SettingsFile = Path.Combine(Path.GetTempPath(), "admin_tests.simsettings")
        File.Delete(SaveSettings.SettingsFile)
        LoggedIn = False : RoleID = 1 : Pics_in_schoolDB = False : CurrentAcadYear = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each d As String In made
            TestDb.Exec("DROP DATABASE IF EXISTS `" & d & "`")
        Next
    End Sub

    ''' <summary>A new database of that name, made current, with the tables given.</summary>
    Private Sub UseDb(name As String, Optional sql As String = "")
        TestDb.Exec("DROP DATABASE IF EXISTS `" & name & "`; CREATE DATABASE `" & name & "`")
        made.Add(name)
        DBmodule.db = name
        If sql <> "" Then TestDb.Exec(sql, name)
    End Sub

    ''' <summary>
    ''' Runs body while a timer of this thread hands every modal dialog to act: the program's
    ''' message boxes and dialogs run their own loop on this thread, so the timer reaches them.
    ''' </summary>
    Private Sub WithDialogs(act As Action(Of Form), body As Action)
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        Dim busy As New HashSet(Of Form)
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   ' Posted, so that a dialog act opens in turn is seen by the next tick.
                                   Dim g As Form = f
                                   If g.Modal AndAlso g.Visible AndAlso busy.Add(g) Then g.BeginInvoke(New MethodInvoker(Sub()
                                                                                                                            act(g)
                                                                                                                            busy.Remove(g)
                                                                                                                        End Sub))
                               Next
                           End Sub
        t.Start()
        Try
            body()
        Finally
            t.Dispose()
        End Try
    End Sub

    ''' <summary>Notes and closes a message box (a No to a question).</summary>
    Private Sub CloseBoxes(f As Form)
        Dim text = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        SyncLock boxes
            boxes.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
        End SyncLock
        f.Close()
    End Sub

    Private Function HasBox(text As String) As Boolean
        SyncLock boxes
            Return boxes.Any(Function(b) b.Contains(text))
        End SyncLock
    End Function

    Private Shared Function Ctl(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub RightsComeFromTheRoleTemplateUnlessTheUserHasHisOwn()
        UseDb("admin_rights_simsdb", "CREATE TABLE roles (id INT PRIMARY KEY, description_en VARCHAR(45), description_fr VARCHAR(45)); INSERT INTO roles VALUES (1,'Administrator',''),(4,'Teacher','')")
        Dim f As New SecurityTemplate
        WithDialogs(AddressOf CloseBoxes, Sub()
                                              f.Show()
                                              Assert.Equal(4, CInt(Ctl(Of ComboBox)(f, "comboBox1").SelectedValue))
                                              ' The teacher may print (43) but not enter marks (42).
                                              For Each si As securityItem In Ctl(Of Panel)(f, "panel1").Controls(0).Controls
                                                  If si.si Then si.checkBox1.Checked = (si.id <> 42)
                                              Next
                                              f.Button1Click(Nothing, Nothing)
                                              f.Close()
                                          End Sub)
        Assert.Contains(boxes, Function(b) b.Contains("Settings Saved"))
        RoleID = 4
        LoadSecurity("T1")
        Assert.False(SecurityVal(42))
        Assert.True(SecurityVal(43))
        ' A user's own rights replace the template only when they cover at least as many items.
        TestDb.Exec("INSERT INTO security (empid, secnum, secval) SELECT 'T2', itemid, IF(itemid = 42, '1', '0') FROM security_items", DBmodule.db)
        TestDb.Exec("INSERT INTO security (empid, secnum, secval) VALUES ('T3', 42, '1')", DBmodule.db)
        LoadSecurity("T2")
        Assert.True(SecurityVal(42))
        Assert.False(SecurityVal(43))
        LoadSecurity("T3")
        Assert.False(SecurityVal(42))
        RoleID = 1
        Assert.True(SecurityVal(42))
    End Sub

    <Fact>
    Public Sub NewDatabaseUserIsListedAndLogsIn()
        UseDb("admin_users_simsdb", "CREATE TABLE simsuser (uhost VARCHAR(60), uname VARCHAR(60), upass VARCHAR(60), PRIMARY KEY (uhost, uname))")
        TestDb.Exec("DROP USER IF EXISTS 'admin_clerk'@'%'")
        Dim f As New Database_user
        WithDialogs(AddressOf CloseBoxes, Sub()
                                              f.Show()
                                              Ctl(Of TextBox)(f, "textBox1").Text = "admin_clerk"
                                              Ctl(Of TextBox)(f, "textBox3").Text = "pw1"
                                              Ctl(Of TextBox)(f, "textBox4").Text = "pw1"
                                              Ctl(Of CheckBox)(f, "checkBox1").Checked = True
                                              f.Button1Click(Nothing, Nothing)
                                          End Sub)
        Assert.True(f.OK)
        Assert.Contains(boxes, Function(b) b.Contains("settings file"))
        Assert.Equal("admin_clerk", SaveSettings.GetSetting("uid", ""))
        Assert.Equal("pw1", SaveSettings.GetSetting("pwd", ""))
        Using c As New MySql.Data.MySqlClient.MySqlConnection("server=127.0.0.1;uid=admin_clerk;pwd=pw1;database=admin_users_simsdb")
            c.Open()
        End Using
        Dim l As New Database_Users
        l.LoadList()
        Assert.Contains(Ctl(Of DataGridView)(l, "dataGridView1").Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(0).Value) = "admin_clerk")
        l.DataGridView1CellMouseEnter(Nothing, New DataGridViewCellEventArgs(0, 0))  ' a hovered row puts its menu on the grid (Mono opens no row menus)
        Assert.Contains(Ctl(Of DataGridView)(l, "dataGridView1").ContextMenuStrip.Items.Cast(Of ToolStripItem), Function(i) i.Text = "Delete User")
        ' Renaming the user to a name already taken fails and leaves the user and its row as they were.
        TestDb.Exec("DROP USER IF EXISTS 'admin_clerk2'@'%'; CREATE USER 'admin_clerk2'@'%' IDENTIFIED BY 'x'")
        Dim ed As New Database_user With {.edit = True, .username = "admin_clerk", .userhost = "%"}
        WithDialogs(AddressOf CloseBoxes, Sub()
                                              ed.Show()
                                              Ctl(Of TextBox)(ed, "textBox1").Text = "admin_clerk2"
                                              Ctl(Of TextBox)(ed, "textBox3").Text = "pw2"
                                              Ctl(Of TextBox)(ed, "textBox4").Text = "pw2"
                                              ed.Button1Click(Nothing, Nothing)
                                          End Sub)
        Assert.False(ed.OK)
        Using c As New MySql.Data.MySqlClient.MySqlConnection("server=127.0.0.1;uid=admin_clerk;pwd=pw1;database=admin_users_simsdb")
            c.Open()
        End Using
        Assert.Equal("admin_clerk:pw1", TestDb.Scalar("SELECT GROUP_CONCAT(uname, ':', upass) FROM simsuser", "admin_users_simsdb"))
        TestDb.Exec("DROP USER 'admin_clerk'@'%'; DROP USER 'admin_clerk2'@'%'")
    End Sub

    <Fact>
    Public Sub SwitchingDatabaseNeedsAnAdministratorOfIt()
        Dim staff As String = "CREATE TABLE staff (tnum VARCHAR(11), uname VARCHAR(45), upassword VARCHAR(45), roles_id INT, del TINYINT(1) DEFAULT 0); INSERT INTO staff VALUES ('T1','head','h1',1,0),('T4','teacher','t4',4,0)"
        UseDb("admin_b_simsdb", staff)
        UseDb("admin_a_simsdb", staff)
        Dim dt As New DataTable
        dt.Columns.Add("db") : dt.Columns.Add("school") : dt.Columns.Add("online", GetType(Boolean)) : dt.Columns.Add("ro", GetType(Boolean))
        dt.Rows.Add("admin_a_simsdb", "A", False, False)
        dt.Rows.Add("admin_b_simsdb", "B", False, False)
        For Each login As String() In {New String() {"teacher", "t4"}, New String() {"head", "h1"}}
            Dim l As New Databases_List With {.DT = dt, .Lab = New Label}
            l.Show()
            l.DataGridView1CellMouseEnter(Nothing, New DataGridViewCellEventArgs(0, 1))
            Assert.Contains(Ctl(Of DataGridView)(l, "dataGridView1").ContextMenuStrip.Items.Cast(Of ToolStripItem), Function(i) i.Text.StartsWith("Online Access"))
            WithDialogs(Sub(d)
                            If TypeOf d Is Database_authenticate Then
                                Ctl(Of TextBox)(d, "textBox1").Text = login(0)
                                Ctl(Of TextBox)(d, "textBox2").Text = login(1)
                                CType(d, Database_authenticate).Button1Click(Nothing, Nothing)
                                d.Close()
                            Else
                                CloseBoxes(d)
                            End If
                        End Sub, Sub() l.DataGridView1CellClick(Nothing, Nothing))
            l.Dispose()
            Assert.Equal(If(login(0) = "head", "admin_b_simsdb", "admin_a_simsdb"), DBmodule.db)
        Next
    End Sub

    <Fact>
    Public Sub RepairWizardRestoresTheBackupProgramsFullAndHourlyFiles()
        Dim tables As New Text.StringBuilder("CREATE TABLE students (snum VARCHAR(20) PRIMARY KEY, sname VARCHAR(60)); CREATE TABLE simsuser (uhost VARCHAR(60), uname VARCHAR(60), upass VARCHAR(60));" &
            "CREATE TABLE acadyears (id INT PRIMARY KEY, academic_year VARCHAR(20)); INSERT INTO acadyears VALUES (1,'2024/2025'); CREATE TABLE profile (id INT PRIMARY KEY, currentyear INT); INSERT INTO profile VALUES (1,1);")
        For i As Integer = 1 To 77
            tables.Append("CREATE TABLE t" & i & " (id INT);")
        Next
        UseDb("admin_restore_simsdb", tables.ToString & "INSERT INTO students VALUES ('S1','Ann')")
        Dim dir As String = Path.Combine(Path.GetTempPath(), "admin_bkl")
        Dim dbDir As String = Path.Combine(dir, DBmodule.db)
        Directory.CreateDirectory(Path.Combine(dbDir, "Hourly"))
        ' Made by 001_Autobackup4x's own code: the daily full backup, then the hourly one.
        Autobackup_4.x.XModule.server = TestDb.Server : Autobackup_4.x.XModule.uid = TestDb.User : Autobackup_4.x.XModule.pwd = TestDb.Password
        Autobackup_4.x.XModule.Dir = dir
        ' An account that the restore finds on the server keeps its own rights.
        TestDb.Exec("DROP USER IF EXISTS 'admin_lim'@'localhost'; CREATE USER 'admin_lim'@'localhost' IDENTIFIED BY 'pw'; GRANT SELECT ON *.* TO 'admin_lim'@'localhost'")
        TestDb.Exec("INSERT INTO simsuser VALUES ('localhost', 'admin_lim', 'pw')", DBmodule.db)
        Autobackup_4.x.XModule.CreateBackup(DBmodule.db)
        TestDb.Exec("INSERT INTO students VALUES ('S2','Ben')", DBmodule.db)
        Autobackup_4.x.XModule.CreateHourly(DBmodule.db)
        Assert.Equal("", Autobackup_4.x.XModule.ErrorMsg)
        TestDb.Exec("DROP DATABASE admin_restore_simsdb")
        File.WriteAllText(SaveSettings.SettingsFile, "<config><Settings><bkl>" & dir & "</bkl></Settings></config>")
        Dim w As New mysql_repair
        WithDialogs(AddressOf CloseBoxes, Sub() w.restore())
        Assert.Empty(boxes)
        Assert.Equal("admin_restore_simsdb", DBmodule.db)
        Assert.Equal(2L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM students", "admin_restore_simsdb")))
        Assert.DoesNotContain("ALL PRIVILEGES", TestDb.Scalar("SHOW GRANTS FOR 'admin_lim'@'localhost'").ToString)
        TestDb.Exec("DROP USER 'admin_lim'@'localhost'")
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub MigratesASchoolDatabaseToPostgreSQL()
        UseDb("admin_mig_simsdb", "CREATE TABLE classes (id INT(11) NOT NULL AUTO_INCREMENT PRIMARY KEY, cname VARCHAR(45) DEFAULT 'new', fee DECIMAL(10,2), active TINYINT(1) NOT NULL DEFAULT 1, opened DATE, logo LONGBLOB);" &
              "INSERT INTO classes VALUES (1, 'Form 1', 1500.50, 1, '2024-09-02', X'FFD8'), (2, 'O''Level', NULL, 0, NULL, NULL);" &
              "CREATE TABLE `class list` (`order` INT, `user` VARCHAR(20)); INSERT INTO `class list` VALUES (1, 'admin')")
        Dim migrate = Sub()
                          Using c As New Npgsql.NpgsqlConnection("Server=127.0.0.1;Database=postgres;User Id=sims;Password=sims")
                              c.Open()
                              For Each q As String In {"DROP DATABASE IF EXISTS admin_mig", "CREATE DATABASE admin_mig"}
                                  Using cmd As New Npgsql.NpgsqlCommand(q, c) : cmd.ExecuteNonQuery() : End Using
                              Next
                          End Using
                          Dim m As New DataMigration
                          Dim host As New Form
                          host.Controls.Add(m)
                          host.Show()
                          Ctl(Of ComboBox)(m, "comboBox2").SelectedValue = 5
                          m.ComboBox2SelectionChangeCommitted(Nothing, Nothing)
                          For Each p As FlowLayoutPanel In {Ctl(Of FlowLayoutPanel)(m, "flowLayoutPanel1"), Ctl(Of FlowLayoutPanel)(m, "flowLayoutPanel2")}
                              Dim v As String() = If(p.Name = "flowLayoutPanel1", {"127.0.0.1", "admin_mig_simsdb", "sims", "sims"}, {"127.0.0.1", "admin_mig", "sims", "sims"})
                              For i As Integer = 0 To 3
                                  CType(p.Controls(i), DatabaseInput).Input = v(i)
                              Next
                          Next
                          WithDialogs(AddressOf CloseBoxes, Sub() m.Button2Click(Nothing, Nothing))
                          host.Dispose()
                      End Sub
        migrate()
        Assert.Equal({"2", "Complete"}, boxes.Select(Function(b) b.Trim()).ToArray())
        Using c As New Npgsql.NpgsqlConnection("Server=127.0.0.1;Database=admin_mig;User Id=sims;Password=sims")
            c.Open()
            Dim t As New DataTable
            Using a As New Npgsql.NpgsqlDataAdapter("SELECT * FROM classes ORDER BY id", c) : a.Fill(t) : End Using
            Assert.Equal(2, t.Rows.Count)
            Assert.Equal("O'Level", t.Rows(1)("cname"))
            Assert.Equal(1500.5D, CDec(t.Rows(0)("fee")))
            Assert.Equal(True, t.Rows(0)("active"))
            Assert.Equal(New Date(2024, 9, 2), t.Rows(0)("opened"))
            Assert.Equal(New Byte() {&HFF, &HD8}, t.Rows(0)("logo"))
            Using cmd As New Npgsql.NpgsqlCommand("SELECT ""order"" || ""user"" FROM ""class list""", c) : Assert.Equal("1admin", cmd.ExecuteScalar()) : End Using
        End Using
        ' A table whose rows cannot be read (a zero date) stops the migration with its error; it is not reported complete.
        TestDb.Exec("SET SESSION sql_mode = ''; CREATE TABLE zero (d DATE); INSERT INTO zero VALUES ('0000-00-00')", "admin_mig_simsdb")
        Npgsql.NpgsqlConnection.ClearAllPools()
        boxes.Clear()
        migrate()
        Assert.DoesNotContain("Complete", boxes.Select(Function(b) b.Trim()))
        Npgsql.NpgsqlConnection.ClearAllPools()
        Using c As New Npgsql.NpgsqlConnection("Server=127.0.0.1;Database=postgres;User Id=sims;Password=sims")
            c.Open()
            Using cmd As New Npgsql.NpgsqlCommand("DROP DATABASE admin_mig", c) : cmd.ExecuteNonQuery() : End Using
        End Using
    End Sub

    Private Shared Function Jpeg() As Byte()
        Using b As New Bitmap(8, 8), ms As New MemoryStream
            b.Save(ms, Imaging.ImageFormat.Jpeg)
            Return ms.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub PhotoNamesWrittenByTheExportAreReadBackByTheImport()
        UseDb("admin_pics_simsdb_pictures", "CREATE TABLE students (snum VARCHAR(20) PRIMARY KEY, photo MEDIUMBLOB)")
        UseDb("admin_pics_simsdb", "CREATE TABLE students (snum VARCHAR(20) PRIMARY KEY, sname VARCHAR(60), photo MEDIUMBLOB); CREATE TABLE registration (students_snum VARCHAR(20), acadyears_id INT, class_series_classes_id INT, class_series_series_id INT, class_series_streams_id INT);" &
              "INSERT INTO students (snum, sname) VALUES ('GB/24/001', 'Ann Bee'), ('GB24002', 'Carl Dee'); INSERT INTO registration VALUES ('GB/24/001', 1, 1, 1, 1), ('GB24002', 1, 1, 1, 1)")
        Using c As New MySql.Data.MySqlClient.MySqlConnection(TestDb.ConnStr("admin_pics_simsdb_pictures")), cmd As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO students VALUES ('GB/24/001', @p), ('GB24002', @p)", c)
            c.Open()
            cmd.Parameters.AddWithValue("@p", Jpeg())
            cmd.ExecuteNonQuery()
        End Using
        Dim dir As String = Path.Combine(Path.GetTempPath(), "admin_photos")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        ' The whole school, then one class into its own folder.
        For Each cls As Integer In {0, 1}
            Dim b As New Backup_Pictures With {.cls = cls, .ser = 1, .strm = 1, .pic_dir = "Form 1"}
            WithDialogs(Sub(d)
                            If d.GetType.Name.Contains("MessageBox") Then CloseBoxes(d) Else SetFolder(d, dir)
                        End Sub, Sub()
                                     b.Show()
                                     b.Button1Click(Nothing, Nothing)
                                     Dim t0 As Date = Now
                                     ' The export reports from its own thread.
                                     While Not HasBox("backedup") AndAlso Now < t0.AddSeconds(20)
                                         Application.DoEvents()
                                     End While
                                 End Sub)
            b.Dispose()
            boxes.Clear()
        Next
        Assert.True(File.Exists(Path.Combine(dir, "GB(1)24(1)001.jpg")))
        Assert.True(File.Exists(Path.Combine(dir, "Form 1", "GB_24_001_Ann_Bee.jpg")))
        TestDb.Exec("DELETE FROM students", "admin_pics_simsdb_pictures")
        Dim r As New Restore_Pictures
        WithDialogs(AddressOf CloseBoxes, Sub()
                                              r.Show()
                                              Ctl(Of TextBox)(r, "textBox1").Text = dir
                                              Ctl(Of CheckBox)(r, "checkBox1").Checked = True
                                              r.SearchFiles()
                                              r.Restore()
                                          End Sub)
        r.Dispose()
        Assert.Contains("4 Pictures Restored", boxes(0))
        Assert.Equal(2L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM students WHERE photo IS NOT NULL", "admin_pics_simsdb_pictures")))
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>Answers Mono's folder dialog with dir.</summary>
    Private Shared Sub SetFolder(d As Form, dir As String)
        Dim fb = CType(d.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d), FolderBrowserDialog)
        fb.SelectedPath = dir
        d.DialogResult = DialogResult.OK
    End Sub

    <Fact>
    Public Sub PhonePhotoReceivedOnPort51041IsSaved()
        UseDb("admin_net_simsdb_pictures", "CREATE TABLE students (snum VARCHAR(20) PRIMARY KEY, photo MEDIUMBLOB)")
        UseDb("admin_net_simsdb", "CREATE TABLE students (snum VARCHAR(20) PRIMARY KEY, photo MEDIUMBLOB); INSERT INTO students VALUES ('S7', NULL)")
        StartReceivingPhotos()
        Try
            Dim msg As Byte() = Text.Encoding.UTF8.GetBytes("0004" & "1$S7")
            Dim body As Byte() = msg.Concat(Jpeg()).ToArray()
            Using c As New TcpClient("127.0.0.1", 51041), s As NetworkStream = c.GetStream()
                Dim head As Byte() = Text.Encoding.UTF8.GetBytes(body.Length.ToString("00000000"))
                s.Write(head.Concat(body).ToArray(), 0, head.Length + body.Length)
                Dim buf(4095) As Byte
                s.ReadTimeout = 10000
                Dim answer As String = Text.Encoding.UTF8.GetString(buf, 0, s.Read(buf, 0, buf.Length))
                Assert.StartsWith("[ { ""snum"" : ""S7"", ""photo"" : ""/9j/", answer)
            End Using
            Assert.Equal(1L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM students WHERE snum = 'S7' AND photo IS NOT NULL", "admin_net_simsdb_pictures")))
            ' A value holding a quote and a backslash comes back as JSON that reads back whole.
            Using c As New TcpClient("127.0.0.1", 51041), s As NetworkStream = c.GetStream()
                Dim sql As String = "SELECT 'say ""hi"" \\' AS q", q As Byte() = Text.Encoding.UTF8.GetBytes(sql.Length.ToString("0000") & sql)
                s.Write(Text.Encoding.UTF8.GetBytes(q.Length.ToString("00000000")).Concat(q).ToArray(), 0, 8 + q.Length)
                Dim buf(4095) As Byte
                s.ReadTimeout = 10000
                Dim rows As List(Of Object) = New JSON3().Decode(Text.Encoding.UTF8.GetString(buf, 0, s.Read(buf, 0, buf.Length)))
                Assert.Equal("say ""hi"" \", rows(0)("q"))
            End Using
        Finally
            AbortReceivingPhotos()
        End Try
        Threading.Thread.Sleep(300)
        Assert.Throws(Of SocketException)(Sub()
                                                 Using c As New TcpClient("127.0.0.1", 51041)
                                                 End Using
                                             End Sub)
    End Sub

    <Fact>
    Public Sub StaffContactsAreSavedWhenLongerThanFourCharacters()
        UseDb("admin_contacts_simsdb", "CREATE TABLE contact_types (type_id INT PRIMARY KEY, type_name VARCHAR(20)); INSERT INTO contact_types VALUES (1,'Mobile'),(4,'E-mail');" &
              "CREATE TABLE contacts (id INT AUTO_INCREMENT PRIMARY KEY, contact_types_type_id INT, staff_tnum VARCHAR(11), address VARCHAR(100))")
        Dim f As New Contact With {.tid = "T9"}
        WithDialogs(AddressOf CloseBoxes, Sub()
                                              f.Show()
                                              Dim g As DataGridView = Ctl(Of DataGridView)(f, "dataGridView1")
                                              g.Rows(0).Cells(1).Value = 4
                                              g.Rows(0).Cells(3).Value = "t9@school.cm"
                                              g.Rows.Add("", "", "", "677")
                                              g.Rows.Add("", "", "", New String("6"c, 101))  ' too long for its column: this save fails
                                              f.Button2Click(Nothing, Nothing)
                                              g.Rows(2).Cells(3).Value = "677123456"
                                              f.Button2Click(Nothing, Nothing)  ' saved again: the e-mail is not added twice
                                          End Sub)
        Assert.Equal("t9@school.cm", TestDb.Scalar("SELECT address FROM contacts WHERE staff_tnum = 'T9' AND contact_types_type_id = 4", DBmodule.db))
        Assert.Equal(2L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM contacts", DBmodule.db)))
    End Sub

    <Fact>
    Public Sub NewSchoolRefusesANameWithoutSimsdb()
        Dim mf As New MainForm
        WithDialogs(Sub(d)
                        If TypeOf d Is InputBoxForm Then
                            CType(d, InputBoxForm).textBox1.Text = "admin_myschool"
                            CType(d, InputBoxForm).Button1Click(Nothing, Nothing)
                        Else
                            CloseBoxes(d)
                        End If
                    End Sub, Sub() mf.BtnInstallClick(Nothing, Nothing))
        mf.Dispose()
        Assert.Equal({"The name of a school database must contain ""simsdb""."}, boxes.ToArray())
        Assert.Equal(0L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM information_schema.schemata WHERE schema_name = 'admin_myschool'")))
    End Sub

    <Fact>
    Public Sub AMadeUpLicenceFileIsRefusedAndSimsStaysOpen()
        Dim lic As String = Path.Combine(Path.GetTempPath(), "admin_made_up.lic")
        File.WriteAllText(lic, Convert.ToBase64String(New Byte(29) {}))
        Dim a As New About
        WithDialogs(Sub(d)
                        Dim fd = d.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If fd IsNot Nothing AndAlso TypeOf fd.GetValue(d) Is OpenFileDialog Then
                            ' Mono's file dialog: the name typed, then Open.
                            Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                            CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(fd.GetValue(d)), ComboBox).Text = lic
                            GetType(FileDialog).GetMethod("OnClickOpenSaveButton", flags).Invoke(fd.GetValue(d), {Nothing, EventArgs.Empty})
                        Else
                            CloseBoxes(d)
                        End If
                    End Sub, Sub()
                                 a.Show()
                                 a.LinkLabel1LinkClicked(Nothing, Nothing)
                             End Sub)
        Assert.Contains(boxes, Function(b) b.Contains("License Error"))
        Assert.Contains(boxes, Function(b) b.Contains("Invalid or empty license"))
        Assert.False(a.OK)
        Assert.True(a.Visible)
        a.Dispose()
        File.Delete(lic)
    End Sub

    <Fact>
    Public Sub InputBoxReturnsTheTextOnlyWhenConfirmed()
        For Each ok As Boolean In {True, False}
            Dim got As String = Nothing
            WithDialogs(Sub(d)
                            Dim ib As InputBoxForm = CType(d, InputBoxForm)
                            ib.textBox1.Text = "secret"
                            If ok Then ib.Button1Click(Nothing, Nothing) Else ib.Button2Click(Nothing, Nothing)
                        End Sub, Sub() got = InputX(Nothing, "Password?", True))
            Assert.Equal(If(ok, "secret", ""), got)
        Next
    End Sub
End Class
