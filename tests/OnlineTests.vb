Imports SIMS
Imports System.Net

''' <summary>The replacement of the outside servers (stubs/OnlineServer), on 127.0.0.1, for the whole class.</summary>
Public Class OnlineServerFixture
    Implements IDisposable
    ''' <summary>
    ''' One listener serves the whole class on port 18765, the same port as Base. It stores into the
    ''' online_portal_test database and keeps uploaded files under the temp folder, where the report
    ''' card and backup tests read them back.
    ''' </summary>
    Public ReadOnly Listener As HttpListener = OnlineServer.OnlineServer.Start(18765, "online_portal_test", Path.Combine(Path.GetTempPath(), "online_portal_files"))

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
        ' The constructor drops this database before every test as well, so this drop only clears
        ' what the last test left.
        TestDb.Exec("DROP DATABASE IF EXISTS online_portal_test")
    End Sub
End Class

''' <summary>The online jobs against the replacement server, each on a fresh portal and school database.</summary>
Public Class OnlineTests
    Implements IClassFixture(Of OnlineServerFixture), IDisposable
    Const School As String = "online_test_school", Code As String = "2001"
    Const Base As String = "http://127.0.0.1:18765/", PortalUrl As String = Base & "portal/"

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this runs before each one. Dropping the
    ''' portal database before Store.Init keeps rows such as a registered school from leaking from
    ''' one test into the next.
    ''' </summary>
    Public Sub New(f As OnlineServerFixture)
        TestDb.Exec("DROP DATABASE IF EXISTS online_portal_test")
        OnlineServer.Store.Init("127.0.0.1", "online_portal_test", TestDb.User, TestDb.Password)
        TestDb.Exec("DROP DATABASE IF EXISTS " & School)
        TestDb.Exec("CREATE DATABASE " & School)
        Dim marks As String = ""
        For t = 1 To 3
            ' Each term t gets seq(2t-1), seq(2t) and exam(t). For example, t=2 gives seq3, seq4
            ' and exam2, which the sync tests use.
            marks &= String.Format(", seq{0} DECIMAL(5,2), seq{1} DECIMAL(5,2), exam{2} DECIMAL(5,2)", 2 * t - 1, 2 * t, t)
            For k = 1 To 3
                ' Each term t gets upd, addby, addtime, updby and updtime columns for k = 1 to 3,
                ' one per mark of the term. The tests bear out the pairing: seq4 goes with upd22
                ' and portal exam 22, and exam2 goes with upd23 and exam 23.
                marks &= String.Format(", upd{0}{1} TINYINT(1) NOT NULL DEFAULT 0, addby{0}{1} VARCHAR(50), addtime{0}{1} DATETIME, updby{0}{1} VARCHAR(50), updtime{0}{1} DATETIME", t, k)
            Next
        Next
        ' The profile row's year 5, term 2 and sequence 3 match the globals set below. The single
        ' results row (year 5, student S1, subject 3, class 1) starts with every mark NULL and
        ' every upd flag 0.
        For Each q In {"CREATE TABLE settings (id INT PRIMARY KEY, val TEXT, Description TEXT)",
                         "CREATE TABLE profile (id INT PRIMARY KEY, sch_name TEXT, currentyear INT, currentterm INT, currentseq INT, acadyear_lock TINYINT(1), online_read_only TINYINT(1) NOT NULL DEFAULT 0)",
                         "INSERT INTO profile VALUES (1, 'en*GHS|fr*LYCEE', 5, 2, 3, 0, 0)",
                         "CREATE TABLE acadyears (id INT PRIMARY KEY, academic_year VARCHAR(20))", "INSERT INTO acadyears VALUES (5, '2024/2025')",
                         "CREATE TABLE results (registration_acadyears_id INT, registration_students_snum VARCHAR(20), subjects_id INT, classes_id INT, coef DECIMAL(5,2)" & marks & ", PRIMARY KEY (registration_acadyears_id, registration_students_snum, subjects_id))",
                         "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef) VALUES (5, 'S1', 3, 1, 2)",
                         "CREATE TABLE result_competency (c_snum VARCHAR(20), c_ay INT, c_subj INT, c_term INT, c_order INT, c_weight DECIMAL(5,2), c_mk DECIMAL(5,2), upd TINYINT(1), addby VARCHAR(50), addtime DATETIME, updby VARCHAR(50), updtime DATETIME, PRIMARY KEY (c_snum, c_ay, c_subj, c_term, c_order))",
                         "CREATE TABLE staff (tnum VARCHAR(20) PRIMARY KEY, uname VARCHAR(50), tname VARCHAR(100), roles_id INT, lang VARCHAR(5), upassword VARCHAR(50), del TINYINT(1) NOT NULL DEFAULT 0, allowed TINYINT(1) NOT NULL DEFAULT 1)",
                         "CREATE TABLE security (empid VARCHAR(20), secnum INT, secval INT)", "CREATE TABLE section_staff (tnum VARCHAR(20), section_id INT)"}
            TestDb.Exec(q, School)
        Next
        ' These globals point the program's own database connection at the test school, not at a
        ' real one.
        DBmodule.server = TestDb.Server : DBmodule.uid = TestDb.User : DBmodule.pwd = TestDb.Password : DBmodule.db = School
        ' The online code is 2001. Register and every portal query use it, except the activation
        ' test, which checks the code the portal hands out.
        CurrentAcadYear = 5 : CurrentTerm = 2 : CurrentSeq = 3 : OnlineCode = Code : Webaddress = PortalUrl
        ' The sync threads started by Start write their error into this table from another thread.
        ' The expired and unregistered tests then read its "error" entry, which is why it is
        ' synchronized.
        OnlineStatus = Hashtable.Synchronized(New Hashtable) : ServerID = ""
        ' The settings that point every outside server at the replacement.
        SaveSettings.SettingsFile = Path.Combine(Path.GetTempPath(), "online_test.simsettings")
        ' The settings are written as a DataSet named config holding one Settings table with a
        ' single row, with one column per setting.
        Dim ds As New DataSet("config"), st As DataTable = ds.Tables.Add("Settings")
        ' Every outside address is on Base (port 18765). webserver_port 18766 is the port the
        ' built-in server test posts to.
        Dim values As New Dictionary(Of String, String) From {{"registry_url", Base & "registry/api.php"}, {"portal_url", PortalUrl},
            {"reportcards_url", Base & "reportcards/upload_report_cards.php"}, {"marks_api_url", Base & "sql/index.php"}, {"templates_url", Base & "templates/"},
            {"phone_url", Base & "phone/index.php"}, {"ping_host", "127.0.0.1"}, {"webserver_port", "18766"}}
        ' The columns follow Keys and the row follows Values. A Dictionary enumerates both in the
        ' same order, so each value lands under its own key.
        For Each k In values.Keys
            st.Columns.Add(k)
        Next
        st.Rows.Add(values.Values.ToArray())
        ds.WriteXml(SaveSettings.SettingsFile)
    End Sub

    ''' <summary>
    ''' Only tests that call Start set this, so Dispose can close the running engine before its
    ''' database is dropped.
    ''' </summary>
    Private started As OnlineClass

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The engine is closed before the drop so its threads are not left working on a vanished
        ' database.
        If started IsNot Nothing Then started.Close()
        TestDb.Exec("DROP DATABASE IF EXISTS " & School)
    End Sub

    Private Shared Function OnPortal(ByVal sql As String) As Object
        Return TestDb.Scalar(sql, "online_portal_test")
    End Function

    Private Shared Function Local(ByVal sql As String) As Object
        Return TestDb.Scalar(sql, School)
    End Function

    ''' <summary>A school activated earlier: registered on the portal, its setting 76 stored.</summary>
    Private Shared Sub Register(Optional ByVal expires As String = "2099-01-01", Optional ByVal cpu As String = "")
        ' The school row is active, and its expiry date and server_cpu come from the arguments.
        ' The far-future default keeps the school valid. The expired and unregistered tests pass
        ' other values to make the sync stop.
        TestDb.Exec("INSERT INTO school (school_id, expire_date, server_cpu, active, schoolname, backup_time) VALUES ('" & Code & "', '" & expires & "', '" & cpu & "', 1, 'en*GHS|fr*LYCEE', NOW())", "online_portal_test")
        ' Setting 76 holds the encrypted text "portal address@code". The activation test decrypts
        ' it with the same key to check the code it got.
        TestDb.Exec("INSERT INTO settings (id, val) VALUES (76, '" & LicCrypt.Encrypt(PortalUrl & "@" & Code, "abcdefgh") & "')", School)
    End Sub

    ''' <summary>What a teacher does on the portal.</summary>
    Private Shared Sub EditOnPortal(ByVal table As String, ByVal row As String)
        ' The school and table headers are set on the client before the post, so the portal knows
        ' which school's table the JSON row belongs to.
        Using c As New WebClient
            c.Headers("school") = Code
            c.Headers("table") = table
            c.UploadString(PortalUrl & "edit", row)
        End Using
    End Sub

    Private Shared Function Engine() As OnlineClass
        ' The engine is marked connected directly instead of through Start, so its upload and
        ' download methods can be called synchronously without the background threads.
        Dim oc As New OnlineClass(School) With {.MyOnlineCode = Code, .myWebaddress = PortalUrl, .myWebConnected = True}
        oc.ReadMyProfile()
        Return oc
    End Function

    ''' <summary>Runs the window messages until cond holds, closing message boxes, finished upload dialogs and any other window that shows up, as a user would.</summary>
    Private Shared Sub WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        ' A Tick handler of this timer only runs while messages are pumped, which the DoEvents
        ' loop below does.
        Using closer As New Timer With {.Interval = 300}
            AddHandler closer.Tick, Sub()
                                        ' The list is copied first because closing a form changes
                                        ' Application.OpenForms during the loop.
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            ' The hub windows stay open, and so does a
                                            ' ClassListProgress whose button1 does not yet read
                                            ' "Close". Closing that one early would cut its work
                                            ' short.
                                            If TypeOf f Is UploadLists OrElse TypeOf f Is ReportTemplates_Online OrElse (TypeOf f Is ClassListProgress AndAlso f.Controls.Find("button1", True)(0).Text <> "Close") Then Continue For
                                            If f.Visible Then f.Close()
                                        Next
                                    End Sub
            closer.Start()
            Dim sw = Stopwatch.StartNew()
            ' The condition is checked about every 50 ms. The loop ends when the condition holds
            ' or the time runs out, and the assert after it fails the test on timeout.
            While Not cond() AndAlso sw.Elapsed.TotalSeconds < seconds
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
        End Using
        Assert.True(cond())
    End Sub

    <Fact>
    Public Sub ActivationRegistersTheSchoolAndUploadsItsProfile()
        ' These two globals become the school name and the aylock value the portal is expected to
        ' hold after activation.
        SchlnameStr = "en*GHS ONLINE|fr*LYCEE EN LIGNE"
        AyLock = False  ' the profile's acadyear_lock
        Using hub As New UploadLists
            hub.Show()
            ' The button's handler is called directly, as if it were clicked. Activation runs
            ' asynchronously, so the test waits for panel1 to show.
            CType(hub.Controls.Find("onlineRegistration1", True)(0), OnlineRegistration).Button2Click(Nothing, Nothing)
            WaitFor(Function() hub.Controls.Find("panel1", True)(0).Visible)
        End Using
        ' The replacement registry hands out code 1001 rather than the 2001 used elsewhere, so
        ' setting 76 must name that new code.
        Assert.Equal(PortalUrl & "@1001", LicCrypt.Decrypt(Local("SELECT val FROM settings WHERE id = 76"), "abcdefgh"))
        Assert.Equal(SchlnameStr, OnPortal("SELECT schoolname FROM school WHERE school_id = '1001'"))
        Assert.Equal("0", OnPortal("SELECT aylock FROM school WHERE school_id = '1001'").ToString())
    End Sub

    <Fact>
    Public Sub StaffListReachesThePortal()
        Register()
        ' Both staff members must reach the portal, whatever their role, as the count of 2 checks.
        TestDb.Exec("INSERT INTO staff (tnum, uname, tname, roles_id, upassword) VALUES ('T1', 'ann', 'Ann Bo', 5, 'x'), ('T2', 'bob', 'Bob Co', 2, 'y')", School)
        Using p As New ClassListProgress
            p.generateStaff()
        End Using
        Assert.Equal("Bob Co", OnPortal("SELECT fullname FROM teachers WHERE school = '2001' AND staff_id = 'T2'"))
        Assert.Equal(2L, OnPortal("SELECT COUNT(*) FROM teachers"))
    End Sub

    <Fact>
    Public Sub SyncDownloadsPortalMarksAndUploadsLocalOnes()
        Register()
        Dim oc = Engine()
        ' Portal exam 21 is the first mark of term 2, which is local column seq3, by the mapping
        ' of the marks columns.
        EditOnPortal("student_mark", "{""ay"":""5"",""snum"":""S1"",""subj"":""3"",""exam"":""21"",""mk"":""15.5""}")
        oc.DownloadMarks()
        Assert.True(CDec(Local("SELECT seq3 FROM results")) = 15.5D)
        ' An acknowledged mark is not downloaded again over a local change.
        TestDb.Exec("UPDATE results SET seq3 = 9", School)
        oc.DownloadMarks()
        Assert.True(CDec(Local("SELECT seq3 FROM results")) = 9D)
        Assert.Equal(0L, OnPortal("SELECT SUM(_dl) FROM student_mark"))
        ' upd22 flags seq4 as changed, so the upload sends it as exam 22.
        TestDb.Exec("UPDATE results SET seq4 = 12, upd22 = 1", School)
        oc.myUploadMarks()
        Assert.Equal(12, Val(OnPortal("SELECT mk FROM student_mark WHERE exam = '22'")))
    End Sub

    <Fact>
    Public Sub UploadedMarksAreFlaggedAndNotSentTwice()
        Register()
        Dim oc = Engine()
        ' exam2 is the third mark of term 2, so it travels as exam 23 and is flagged by upd23.
        TestDb.Exec("UPDATE results SET exam2 = 14, upd23 = 1", School)
        oc.myUploadMarks()
        ' After the upload the flag is cleared. A TINYINT(1) column comes back as False.
        Assert.Equal(False, Local("SELECT upd23 FROM results"))
        ' The mark is overwritten on the portal. With the flag cleared, a second upload must leave
        ' it at 0.
        TestDb.Exec("UPDATE student_mark SET mk = '0'", "online_portal_test")
        oc.myUploadMarks()
        Assert.Equal("0", OnPortal("SELECT mk FROM student_mark WHERE exam = '23'"))
    End Sub

    <Fact>
    Public Sub ExpiredSchoolStopsTheSync()
        Register(expires:="2000-01-01")
        started = New OnlineClass(School)
        started.Start()
        started.Start()   ' a second start leaves the running threads alone
        ' The expiry date of 2000-01-01 makes the background check mark the engine expired, and it
        ' should also disconnect it.
        WaitFor(Function() started.myOnlineExpired, 20)
        Assert.False(started.myWebConnected)
        Assert.Contains("expired", OnlineStatus("error").ToString)
    End Sub

    <Fact>
    Public Sub ComputerNotRegisteredStopsTheSync()
        Register(cpu:="ANOTHER-PC")
        started = New OnlineClass(School)
        started.Start()
        ' Prefixing with "" turns a missing "error" entry into an empty string, so the check does
        ' not fail before the thread writes it.
        WaitFor(Function() ("" & OnlineStatus("error")).Contains("unregistered"), 20)
        Assert.False(started.myWebConnected)
    End Sub

    <Fact>
    Public Sub ReportCardUploadResumesAtTheNextPart()
        Register()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "online_reports")
        Directory.CreateDirectory(dir)
        Dim data As String = Path.Combine(dir, "5_2_1_1_1_0_data.json"), meta As String = Path.Combine(dir, "5_2_1_1_1_0_meta.json")
        ' The file is 11 + 600000 + 2 = 600013 bytes.
        File.WriteAllText(data, "{""report"":""" & New String("x"c, 600000) & """}")
        ' An upload that stopped after its first part.
        Dim first As New MultipartFormBuilder
        first.AddField("chunks", "2") : first.AddField("chunk", "1") : first.AddField("code", Code)
        first.AddField("filename", "5_2_1_1_1_0") : first.AddField("file_extension", "json")
        ' Part 1 carries the first 524289 bytes, leaving 75724 bytes for part 2. The final
        ' comparison only holds if UploadData starts exactly at byte 524289.
        first.AddBytes("report", File.ReadAllBytes(data).Take(524289).ToArray())
        Using c As New WebClientExt
            c.UploadMultipart(Base & "reportcards/upload_report_cards.php", "POST", first)
        End Using
        ' A meta upos of 2 with complete 0 tells UploadData to resume at part 2.
        File.WriteAllText(meta, "{""gdate"":""01/01/2025"",""seq"":0,""upos"":2,""complete"":0}")
        Using u As New UploadReportCards With {.fn = data, .mfn = meta}
            u.UploadData()
        End Using
        Assert.Contains("""complete"": 1", File.ReadAllText(meta))
        Assert.Equal(File.ReadAllBytes(data), File.ReadAllBytes(Path.Combine(Path.GetTempPath(), "online_portal_files", "reportcards", Code, "5_2_1_1_1_0.json")))
    End Sub

    <Fact>
    Public Sub MarksDownloaderBringsTheOnlineMarks()
        Register()
        ' The portal holds mark 11 for exam 23, which lands in local exam2. The competency row has
        ' no local table to go to.
        For Each q In {"INSERT INTO class_student (school, cls, ser, strm, snum, subj) VALUES ('2001', '1', '1', '1', 'S1', '3')",
                         "INSERT INTO class_subject (school, cls, ser, strm, subj, coef) VALUES ('2001', '1', '1', '1', '3', '2')",
                         "INSERT INTO student_mark (school, ay, snum, subj, exam, mk) VALUES ('2001', '5', 'S1', '3', '23', '11')",
                         "INSERT INTO competency (school, ay, cls, ser, subj, term, corder, description, weight) VALUES ('2001', '5', '1', '1', '3', '2', '1', 'Reads', '1')"}
            TestDb.Exec(q, "online_portal_test")
        Next
        ' The competencies cannot be saved here (this school has no competency table): that page is given up, not asked for again and again.
        Using d As New marks_downloader
            ' The load handler starts the download directly, and the label text marks its end.
            d.Marks_downloaderLoad(Nothing, Nothing)
            WaitFor(Function() d.Controls.Find("label1", True)(0).Text = "Download completed successfully", 30)
        End Using
        Assert.True(CDec(Local("SELECT exam2 FROM results")) = 11D)
    End Sub

    <Fact>
    Public Sub DatabaseBackupIsUploadedInParts()
        Register()
        ' backup_time is cleared so the next assertion proves the upload set it again.
        TestDb.Exec("UPDATE school SET backup_time = NULL", "online_portal_test")
        Engine().BackupAndUpload2()
        Assert.False(IsDBNull(OnPortal("SELECT backup_time FROM school")))
        ' A zip file starts with the bytes "PK", so a first byte of P shows the stored file is a
        ' zip.
        Assert.Equal(CByte(AscW("P")), File.ReadAllBytes(Path.Combine(Path.GetTempPath(), "online_portal_files", "backups", Code, "backup.zip"))(0))
    End Sub

    ' Marks Entry by Phone > Enable: the tables of a school made from the base schema reach the phone service, the class
    ' names built as Cache_All_Classes builds them, under the school code (third part of the school name).
    <Fact>
    Public Sub MarksByPhoneAreEnabledOnThePhoneService()
        ' SetGlobals and SchoolDb may change the settings path, so it is restored afterwards to
        ' keep the replacement addresses in use.
        Dim settings As String = SaveSettings.SettingsFile, full As String = School & "_full"
        MainForm.SetGlobals()
        TestDb.SchoolDb(full)
        SaveSettings.SettingsFile = settings
        Try
            CurrentAcadYear = 1 : CurrentTerm = 1 : SchlnameStr = "en*Government High School|fr*Lycee|en*GHS|fr*LGH"
            ' WithDialogs runs the action with dialogs answered and returns their texts, as the
            ' comparison on Generate shows.
            TestDb.WithDialogs(Sub()
                                   CheckSecurityTemplates() : CheckIDcardTable() : DB_Structure.UPdataDB(1)
                               End Sub)
            ' Form 1 is general with series "-", and the expected name is "Form 1 A". Form 2 is
            ' technical with series ELEC at level 2 and stream A, and the expected name is "ELEC -
            ' 2 A".
            TestDb.Exec("INSERT INTO sections (id, identifier, technical) VALUES (1, 'GEN', 0), (2, 'TECH', 1); INSERT INTO series (id, series_name, sections_id) VALUES (1, '-', 1), (2, 'ELEC', 2);" &
                        "INSERT INTO streams (id, name) VALUES (1, 'A'); INSERT INTO classes (id, classname, level, sections_id) VALUES (1, 'Form 1', 1, 1), (2, 'Form 2', 2, 2);" &
                        "INSERT INTO class_series (classes_id, series_id, streams_id) VALUES (1, 1, 1), (2, 2, 1); INSERT INTO classesx (ayx, clsx) VALUES (1, 1), (1, 2);" &
                        "INSERT INTO subjects (id, subject_title, sections_id) VALUES (1, 'Mathematics', 1); INSERT INTO subject_offers (ay_id, classes_id, series_id, subjects_id, coef) VALUES (1, 1, 1, 1, 3), (1, 2, 2, 1, 2)", full)
            Using m As New Marks_Messaging
                Assert.Equal({"Marks messaging enabled"}, TestDb.WithDialogs(Sub() m.Generate()))
            End Using
            Dim data As String = OnPortal("SELECT data FROM phone_upload WHERE school = 'GHS' AND ay = '1' AND tm = '1'").ToString
            Assert.Contains("|Form 1 A|", data)
            Assert.Contains("|ELEC - 2 A|", data)
        Finally
            ' Both databases are dropped even when an assertion fails.
            TestDb.Exec("DROP DATABASE IF EXISTS " & full & "; DROP DATABASE IF EXISTS " & full & "_pictures")
        End Try
    End Sub

    <Fact>
    Public Sub BuiltInServerAnswersSqlFromTheNetwork()
        WebServer.Start()
        Using c As New WebClient
            c.Headers("database") = School
            ' The reply decodes to a table whose "Rows" list holds one table per row, keyed by
            ' column alias.
            Dim reply As Hashtable = New JSON3().Decode(c.UploadString("http://127.0.0.1:18766/", "SELECT registration_students_snum AS snum FROM results"))
            Assert.Equal("S1", reply("Rows")(0)("snum"))
            ' A value holding a double quote comes back whole.
            c.Headers("database") = School
            ' The doubled quotes in the VB literal make the SQL value say "hi". It must survive
            ' the server's JSON encoding and JSON3's decoding.
            reply = New JSON3().Decode(c.UploadString("http://127.0.0.1:18766/", "SELECT 'say ""hi""' AS q"))
            Assert.Equal("say ""hi""", reply("Rows")(0)("q"))
        End Using
    End Sub
End Class
