' Keeps one school's local MySQL database in step with an online school service over HTTP, moving
' data both ways on background threads. Start reads the web address, school code and exam mode
' from settings and launches two loops: CheckConnection polls the server summary and sets the
' shared flags (myWebConnected, myOnlineLock, myOnlineExpired and the three summary slots), while
' OnlineThread runs a fixed cycle of downloads followed by uploads whenever that flag is up.
' Downloads write received rows through a TalneVel transaction and send the keys back through
' UpdateOnlineMarks only after the commit; uploads send rows whose upd flag is set, in groups, and
' clear the flag for each group the server accepts. A zipped dump of the whole database is sent in
' chunks when the server reports its last backup as more than a day old. Progress and errors go to
' the shared OnlineStatus dictionary and SetError, mostly only when the global db names this
' instance's database.
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Threading
Imports ICSharpCode.SharpZipLib.Zip
Imports MySql.Data.MySqlClient

''' <summary>
''' One instance serves one database. Its public fields double as status that other code can read,
''' and CheckConnection, the sync loop, the upload routines and the backup routines each write them
''' from their own threads.
''' </summary>
Public Class OnlineClass
    ''' <summary>
    ''' Database name given to the constructor. It is compared with the global db to decide whether
    ''' this instance may write status and errors, and it also names the backup folder and the
    ''' companion database with _pictures appended.
    ''' </summary>
    Public myDB As String
    Private MyConnStr As String
    Private schName As String
    ''' <summary>
    ''' Filled by ReadMyProfile at the start of each OnlineThread cycle and 0 until the first
    ''' successful read. It is sent as the acadyear or ay header, and it is written into the rows
    ''' the downloads create for the current year.
    ''' </summary>
    Private myCurrentAcadYear As Integer
    ''' <summary>
    ''' Also filled from the profile. myUploadMarks turns it into sequence column names and
    ''' two-digit exam codes: term 2 gives the columns seq3, seq4 and exam2, with the codes 21, 22
    ''' and 23.
    ''' </summary>
    Private myCurrentTerm As Integer
    ''' <summary>
    ''' School code, taken from the second part of setting 76. It goes out as the school header on
    ''' every request, and OnlineThread only syncs when it has more than three characters.
    ''' </summary>
    Public MyOnlineCode As String
    ''' <summary>
    ''' Single endpoint for all requests; a command, table or method header tells the server what
    ''' each request is for. An address starting with https switches the process-wide protocol to
    ''' TLS 1.2 before each request.
    ''' </summary>
    Public myWebaddress As String
    ''' <summary>
    ''' Set by StartUploadAllMArks for as long as a full upload runs, so that RunMarksUpload can
    ''' refuse a second one.
    ''' </summary>
    Public myAllMarksUploading As Boolean
    ''' <summary>
    ''' Read from the profile's online_read_only column. When it is set, uploads, acknowledgements
    ''' and backups are skipped, but the downloads still write to the local tables.
    ''' </summary>
    Public MyOnlineReadOnly As Boolean
    Public myActive As Boolean
    ''' <summary>
    ''' Read from setting 93. It switches between marks kept in exam_result, keyed by test id, and
    ''' marks kept in the fixed seq and exam columns of results. The switch applies when storing
    ''' downloaded marks, when selecting marks to upload and when clearing their flags.
    ''' </summary>
    Public MydynamicExams As Boolean
    ''' <summary>
    ''' True while BackupAndUpload2 runs. CheckConnection starts no new backup while it is set, and
    ''' OnlineBackupResume clears it when it is done.
    ''' </summary>
    Public myOnlineDBUploading As Boolean
    ''' <summary>
    ''' Progress of the backup upload: myOnlineDBsize holds the chunk count of the current zip and
    ''' myOnlineDBuploaded the number of the last chunk handled.
    ''' </summary>
    Public myOnlineDBuploaded As Integer
    Public myOnlineDBsize As Integer
    ''' <summary>
    ''' True only when the server's recorded server_cpu, lower-cased, equals ServerID. It is cleared
    ''' whenever the summary cannot be decoded or names another machine.
    ''' </summary>
    Public myOnlineLock As Boolean
    ''' <summary>
    ''' Written only by CheckConnection. OnlineThread and each download and upload check it before
    ''' contacting the server.
    ''' </summary>
    Public myWebConnected As Boolean
    ''' <summary>
    ''' Result of the last successful ping. When it is False, myWebConnected is cleared before the
    ''' summary request of the same pass.
    ''' </summary>
    Public myGoogle As Boolean
    ''' <summary>
    ''' True when the summary's fee_upload field reads exactly 1.
    ''' </summary>
    Public myUploadFee As Boolean
    ''' <summary>
    ''' From the summary's latest_date, or seven days from now when the server sends null or leaves
    ''' the field out.
    ''' </summary>
    Public mylatestdate As Date
    Public myOnlineExpireDate As Date
    ''' <summary>
    ''' When the summary marks the service as expired, CheckConnection keeps myWebConnected False,
    ''' so no sync step contacts the server.
    ''' </summary>
    Public myOnlineExpired As Boolean
    ''' <summary>
    ''' Time of the server's last stored backup. It starts at Date.MinValue, so until the server
    ''' sends a backup_time, the more-than-a-day test in CheckConnection passes on every accepted
    ''' summary.
    ''' </summary>
    Public myLastOnlineBackup As DateTime
    ''' <summary>
    ''' Two-line school name picked out of the summary's schoolname field; CheckConnection shows how
    ''' the parts are chosen.
    ''' </summary>
    Public myOnlinename As String
    ''' <summary>
    ''' Three summary slots, filled in the order the summary list arrives. For each slot the arrays
    ''' hold the exam's cnt, its cnt2, the shared total from the reply's count and the exam label.
    ''' </summary>
    Public myonline() As Integer
    Public myreceived() As Integer
    Public mytotal() As Integer
    Public myonlineExam() As String

    ''' <summary>
    ''' th runs OnlineThread, th2 runs CheckConnection and th3 runs RunOnlineMarksReset. Each one is
    ''' replaced only after the previous thread has ended.
    ''' </summary>
    Private th As Thread
    Private th2 As Thread
    Private th3 As Thread
    ''' <summary>The engine of one school database: its connection string and the status slots of the summary.</summary>
    Public Sub New(ByVal dbName As String)
        myDB = dbName
        ' The connection string combines the shared server, uid and pwd with this database's name.
        ' convertzerodatetime=true makes the connector return MySQL zero dates as
        ' DateTime.MinValue instead of throwing.
        MyConnStr = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & dbName & ";CharSet=utf8;convertzerodatetime=true;"
        ' ReDim 2 gives indexes 0 to 2, the three slots that CheckConnection resets and refills on
        ' every accepted summary.
        ReDim myonline(2) : ReDim myreceived(2) : ReDim mytotal(2) : ReDim myonlineExam(2)
    End Sub
    ''' <summary>
    ''' Must run before any sync method. It loads the web address, the school code and the
    ''' dynamic-exams flag that the threads depend on, then starts the two worker loops. It can be
    ''' called again: the settings are re-read, but a loop that is still running is not duplicated.
    ''' </summary>
    Public Sub Start()
        ' Only settings 76 and 93 are read. A missing row simply leaves its field as it was.
        Using da As New MySqlDataAdapter("SELECT id, val FROM settings WHERE id IN (76, 93) ORDER BY id", MyConnStr)
            Dim dt As New DataTable
            da.Fill(dt)
            For i = 0 To dt.Rows.Count - 1
                ' id is read through Val, so the numeric comparisons below work whatever column
                ' type the driver returns.
                Dim myval As String = dt.Rows(i)("val").ToString
                Dim myid As Double = Val(dt.Rows(i)("id").ToString)
                If myid = 76 Then
                    ' Setting 76 is stored encrypted and, once decrypted, is split on @. The first
                    ' part becomes the web address and the second the school code; any further
                    ' parts are ignored. With fewer than two parts, neither field changes.
                    myval = LicCrypt.Decrypt(myval, "abcdefgh")
                    Dim onlin() As String = myval.Split("@"c)
                    If onlin.Length > 1 Then
                        myWebaddress = onlin(0)
                        MyOnlineCode = onlin(1)
                    End If
                ElseIf myid = 93 Then
                    ' Conv2bool turns the stored text into the flag that routes all mark handling
                    ' through exam_result or through the results columns.
                    MydynamicExams = Conv2bool(myval)
                End If
            Next
        End Using
        ' A thread is created and started only when there is none or the previous one has ended;
        ' one still running is left as it is.
        If th2 Is Nothing OrElse Not th2.IsAlive Then
            th2 = New Thread(AddressOf CheckConnection)
            th2.SetApartmentState(ApartmentState.MTA)
            ' Background threads do not keep the process alive once the application's foreground
            ' threads end.
            th2.IsBackground = True
            ' CheckConnection is started first. OnlineThread begins with a 5-second wait, so it
            ' first reads myWebConnected after the check loop has had that long to run.
            th2.Start()
        End If
        If th Is Nothing OrElse Not th.IsAlive Then
            th = New Thread(AddressOf OnlineThread)
            th.SetApartmentState(ApartmentState.MTA)
            th.IsBackground = True
            th.Start()
        End If
    End Sub
    Public Sub OnlineThread()
        Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")
        Thread.Sleep(5000)
        Dim cnt As Integer = 0
        ' _exit is only tested between cycles, so a stop request waits for the current cycle and
        ' all its pauses to finish.
        While Not _exit

            If myWebConnected Then
                If MyOnlineCode.Length > 3 Then ' School CODE MUST be 4 chars
                    ReadMyProfile()
                    Download_Subject_teacher()
                    Thread.Sleep(5000)
                    DownloadMarks()
                    Thread.Sleep(5000)
                    DownloadSyllabusCoverage()
                    Thread.Sleep(5000)
                    DownloadStudents()
                    Thread.Sleep(5000)
                    DownloadStudentPhotos()
                    Thread.Sleep(5000)
                    DownloadContacts()
                    Thread.Sleep(5000)
                    DownloadAttendance()
                    Thread.Sleep(5000)
                    ' Called with its default argument, so only marks whose upd flags are set are
                    ' sent in the regular cycle.
                    myUploadMarks()
                    Thread.Sleep(5000)
                    Dim uploadAll As Boolean = False
                    ' cnt is 0 only in the first connected cycle after the thread starts. In that
                    ' cycle parents and attendance are uploaded in full, with the purge headers;
                    ' in later cycles only changed rows are sent.
                    If cnt = 0 Then uploadAll = True
                    UploadParents(uploadAll)
                    Thread.Sleep(5000)
                    UploadAttendance(uploadAll)
                    ' The fixed pauses alone make a full cycle last at least 105 seconds: nine
                    ' 5-second gaps plus this minute, before any time the requests themselves
                    ' take.
                    Thread.Sleep(60000)
                    cnt += 1

                Else
                    ' A code of three or fewer characters, including an empty one, waits a minute
                    ' and checks again. ReadMyProfile is not run in that case, so year and term
                    ' stay as they were.
                    Thread.Sleep(60000)
                End If
            Else
                ' When not connected, the loop looks again after 20 seconds. Only CheckConnection
                ' can change the flag in the meantime.
                Thread.Sleep(20000)
            End If
        End While
    End Sub
    ''' <summary>
    ''' Reads only latest_date from the same summary command that CheckConnection uses, without the
    ''' server-id header, and leaves every other field alone. It shares the readprofile status key
    ''' with CheckConnection, so the two can overwrite each other's text.
    ''' </summary>
    Public Sub myReadOnlineProfile()
        ' The key is added first because the status is assigned by index below.
        If Not OnlineStatus.ContainsKey("readprofile") Then OnlineStatus.Add("readprofile", "")
        If db = myDB Then OnlineStatus("readprofile") = "Reading online profile"
        Try
            Using wc As New WebClient()
                Try
                    ' ServicePointManager's protocol setting is process-wide, so it also applies
                    ' to requests made elsewhere. An exception here, for instance from a Nothing
                    ' address, is ignored; the request below then fails and is reported by the
                    ' outer Catch.
                    If myWebaddress.StartsWith("https") Then
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try

                ' Same headers as CheckConnection's summary request, without server-id.
                ' DownloadString sends them with a GET.
                wc.Headers("Content-Type") = "application/json"
                wc.Headers("school") = MyOnlineCode
                wc.Headers("count") = "true"
                wc.Headers("command") = "summary"
                wc.Headers("prefer") = "resolution=merge-duplicates"
                Dim response As String = wc.DownloadString(myWebaddress)
                Dim JSON3_Decoder As New JSON3
                Dim result = JSON3_Decoder.Decode(response)

                ' A reply that decodes to Nothing, or whose Result is not OK, is ignored without
                ' any message, leaving mylatestdate unchanged.
                If Not result Is Nothing AndAlso result("Result") = "OK" Then
                    If result("school")("latest_date") IsNot Nothing AndAlso result("school")("latest_date").ToString <> "null" Then
                        ' Date.Parse uses the culture of the calling thread, so an ambiguous date
                        ' such as 03/04 is read in that thread's day-month order.
                        mylatestdate = Date.Parse(result("school")("latest_date").ToString)
                    Else
                        mylatestdate = Date.Now.AddDays(7)
                    End If

                End If
            End Using
        Catch ex As Exception
            If db = myDB Then SetError("Web Request error:" + vbCrLf + ex.Message)
        End Try
        If db = myDB Then OnlineStatus("readprofile") = ""

    End Sub
    ''' <summary>
    ''' Loop on th2 that decides whether the server may be used. It pings the configured host, then
    ''' asks for the summary with this machine's ServerID. Only an OK summary that names no machine
    ''' or this machine, and is not expired, sets myWebConnected True. Each pass ends with a
    ''' 10-second wait, plus 20 seconds more after an accepted summary.
    ''' </summary>
    Private Sub CheckConnection()
        Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")
        ' The key is added once, before the loop, because every later write indexes the dictionary
        ' directly.
        If Not OnlineStatus.ContainsKey("readprofile") Then OnlineStatus.Add("readprofile", "")
        While Not _exit
            If db = myDB Then OnlineStatus("readprofile") = "Checking connection to server"
            Try
                ' IsAvailable reports whether any network connection is up; the ping is only tried
                ' when it is.
                If My.Computer.Network.IsAvailable Then
                    Try
                        Dim myping As New Ping
                        ' The host comes from the ping_host setting, with a built-in default. If
                        ' Send throws, myGoogle keeps its value from the previous pass and only
                        ' the error is shown.
                        myGoogle = IIf(myping.Send(SaveSettings.GetSetting("ping_host", "www.google.com")).Status = IPStatus.Success, True, False)
                    Catch ex As Exception
                        If db = myDB Then
                            OnlineStatus("readprofile") = ""
                            SetError("Unable to access the internet")
                        End If
                    End Try
                Else
                    myGoogle = False
                    If db = myDB Then
                        OnlineStatus("readprofile") = ""
                        SetError("Internet disconnected")
                    End If
                End If
            Catch ex As Exception
                myGoogle = False
                If db = myDB Then
                    OnlineStatus("readprofile") = ""
                    SetError(ex.Message)
                End If
            End Try

            ' A failed ping only clears myWebConnected. The summary request below still runs and
            ' can set the flag True again in the same pass.
            If Not myGoogle Then myWebConnected = False
            Try
                Using wc As New WebClient()
                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex1 As Exception

                    End Try
                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    wc.Headers("count") = "true"
                    wc.Headers("command") = "summary"
                    wc.Headers("prefer") = "resolution=merge-duplicates"
                    ' server-id identifies this computer. The server answers with the machine it
                    ' has on record in server_cpu, which the Select below checks.
                    wc.Headers("server-id") = ServerID

                    Dim response As String = wc.DownloadString(myWebaddress)

                    Try
                        Dim JSON3_Decoder As New JSON3
                        Dim result = JSON3_Decoder.Decode(response)
                        ' An undecodable reply clears both flags and shows the raw text. Continue
                        ' While then restarts after only 5 seconds, skipping the status clear and
                        ' the 10-second wait at the end of the pass.
                        If result Is Nothing Then
                            myWebConnected = False
                            myOnlineLock = False
                            If db = myDB Then SetError("Error: Unrecognized Response from server" + vbCrLf + response)
                            Thread.Sleep(5000)
                            Continue While
                        End If
                        If result("Result") = "OK" Then
                            Dim DDD As Hashtable = result("school")
                            Dim DDD2 As String = ""
                            If DDD("server_cpu") IsNot Nothing Then DDD2 = DDD("server_cpu").ToString
                            ' Accepted server_cpu values are empty, the text NULL in any case, or
                            ' this ServerID ignoring case. Any other value means another computer
                            ' is registered, and Case Else disconnects and shows the ID the server
                            ' expects.
                            Select Case DDD2.ToUpper
                                Case "", "NULL", ServerID.ToUpper
                                    ' The lock is set only on an exact lower-case match. An empty
                                    ' or NULL record still lets this machine connect, but with
                                    ' myOnlineLock False.
                                    If DDD2.ToLower = ServerID Then
                                        myOnlineLock = True
                                    Else
                                        myOnlineLock = False
                                    End If
                                    ' fee_upload is compared as text, so only the exact string 1
                                    ' turns fee upload on.
                                    Dim ss As String = result("school")("fee_upload").ToString
                                    If ss = "1" Then
                                        myUploadFee = True
                                    Else
                                        myUploadFee = False
                                    End If
                                    If result("school")("latest_date") IsNot Nothing AndAlso result("school")("latest_date").ToString <> "null" Then
                                        mylatestdate = Date.Parse(result("school")("latest_date").ToString)
                                    Else
                                        mylatestdate = Date.Now.AddDays(7)
                                    End If

                                    ' Both lines rely on VB's implicit conversion from String to
                                    ' Date and to Boolean. A value that cannot be converted
                                    ' throws, and the whole summary is reported as a decode error
                                    ' before myWebConnected is set.
                                    myOnlineExpireDate = result("school")("expire_date").ToString
                                    myOnlineExpired = result("school")("exp").ToString
                                    Dim strr As String = result("school")("schoolname").ToString
                                    If result("school")("backup_time") IsNot Nothing AndAlso result("school")("backup_time").ToString <> "null" Then
                                        myLastOnlineBackup = Date.Parse(result("school")("backup_time").ToString)
                                    End If
                                    ' schoolname holds parts separated by |, and from each part
                                    ' the text after its first * is taken. With more than three
                                    ' parts, parts 2 and 3 form the two lines, otherwise parts 0
                                    ' and 1. So a*X|b*Y gives X and Y on two lines, and
                                    ' p*A|q*B|r*C|s*D gives C and D.
                                    Dim strr2() As String = Split(strr, "|")
                                    If strr2.Length > 3 Then
                                        myOnlinename = Split(strr2(2), "*")(1) + vbCrLf + Split(strr2(3), "*")(1)
                                    Else
                                        myOnlinename = Split(strr2(0), "*")(1) + vbCrLf + Split(strr2(1), "*")(1)
                                    End If
                                    ' Connected is set before the expiry test, so the expired
                                    ' branch can clear it again in the same pass.
                                    myWebConnected = True

                                    If myOnlineExpired Then
                                        myWebConnected = False
                                        If db = myDB Then
                                            OnlineStatus("readprofile") = ""
                                            SetError("Error: Access to Online Service has expired. Please renew your access.")
                                        End If
                                    Else
                                        ' The backup runs synchronously on this thread. Connection
                                        ' checks pause until the dump, the zip and the upload have
                                        ' all finished, and myWebConnected keeps the value set
                                        ' above during that time.
                                        If Date.Now.AddDays(-1) > myLastOnlineBackup Then
                                            If Not MyOnlineReadOnly AndAlso Not myOnlineDBUploading Then
                                                BackupAndUpload2()
                                            End If
                                        End If
                                        ' All three slots are cleared first, so an exam that has
                                        ' dropped out of the summary does not keep its old counts.
                                        For i = 0 To 2
                                            myonline(i) = 0
                                            mytotal(i) = 0
                                            myreceived(i) = 0
                                            myonlineExam(i) = ""
                                        Next
                                        ' count is one total shared by every slot. Each summary
                                        ' entry that has an exam fills its slot's counts and
                                        ' label; an entry without one only gets the total.
                                        Dim totcnt As Integer = result("count")
                                        For i = 0 To result("summary").count - 1
                                            Dim RES As Hashtable = result("summary")(i)

                                            mytotal(i) = totcnt
                                            If RES("exam") IsNot Nothing Then
                                                myonline(i) = RES("cnt")
                                                mytotal(i) = totcnt
                                                myreceived(i) = RES("cnt2")
                                                myonlineExam(i) = RES("exam").ToString
                                            End If
                                        Next
                                        If db = myDB Then
                                            OnlineStatus("readprofile") = ""
                                            SetError("")
                                        End If
                                    End If
                                    ' This 20-second pause follows every accepted summary, expired
                                    ' or not, and comes on top of the 10 seconds at the end of the
                                    ' loop.
                                    Thread.Sleep(20000)
                                Case Else
                                    myWebConnected = False
                                    myOnlineLock = False
                                    If db = myDB Then
                                        OnlineStatus("readprofile") = ""
                                        SetError("Error: Computer ID is unregistered on SIMS server, expecting " + DDD2)
                                    End If
                            End Select
                        Else
                            If db = myDB Then
                                OnlineStatus("readprofile") = ""
                                ' On a non-OK Result neither flag is changed here. A connection
                                ' accepted on an earlier pass therefore stays accepted while the
                                ' server reports errors, unless the ping failed in this pass.
                                SetError(result("Message"))
                            End If
                        End If

                    Catch ex As Exception
                        If db = myDB Then
                            OnlineStatus("readprofile") = ""
                            SetError("Error decoding summary response:" + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
                        End If
                    End Try
                End Using
            Catch ex As Exception
                If db = myDB Then
                    OnlineStatus("readprofile") = ""
                    SetError("Web Request error:" + vbCrLf + ex.Message)
                End If
            End Try
            If db = myDB Then OnlineStatus("readprofile") = ""
            Thread.Sleep(10000)
        End While
    End Sub
    ''' <summary>
    ''' Loads the school name, current year, current term and read-only flag from the first profile
    ''' row. Any error, such as a missing table or column, is swallowed and the fields keep their
    ''' previous values. On a first failure, year and term stay 0.
    ''' </summary>
    Public Sub ReadMyProfile()
        Using oL As New TalneVel(MyConnStr)
            Try
                oL.SQL = "SELECT id, sch_name, currentyear, currentterm, currentseq, acadyear_lock, online_read_only FROM profile;"
                oL.InitializeCommand()
                oL.OpenConnection()
                oL.DataReader = oL.Command.ExecuteReader
                ' Only the first row is read, so profile is treated as a single-row table.
                If oL.DataReader.HasRows Then
                    oL.DataReader.Read()
                    schName = oL.DataReader("sch_name").ToString
                    ' These implicit conversions throw on NULL. The exception lands in the empty
                    ' Catch before the later fields are read.
                    myCurrentAcadYear = oL.DataReader("currentyear")
                    myCurrentTerm = oL.DataReader("currentterm")
                    MyOnlineReadOnly = Conv2bool(oL.DataReader("online_read_only").ToString)
                End If
                oL.DataReader.Close()
                oL.CloseConnection()
            Catch ex As Exception

            End Try

        End Using
    End Sub
    ''' <summary>
    ''' Applies the server's subject-teacher assignments to class_teachers for the current year,
    ''' then acknowledges every processed record as class_subject. A record with a teacher number
    ''' upserts the assignment, and one without it deletes the assignment, so an empty tnum from the
    ''' server clears it locally.
    ''' </summary>
    Public Sub Download_Subject_teacher()
        If Not OnlineStatus.ContainsKey("teacheronline") Then OnlineStatus.Add("teacheronline", "")
        If db = myDB Then OnlineStatus("teacheronline") = "Downloading Online subject teachers"
        If myWebConnected Then
            Try
                Using wc As New WebClient()
                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception

                    End Try
                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    wc.Headers("command") = "subject_teachers"

                    Dim response As String = wc.DownloadString(myWebaddress)
                    Dim JSON3_Decoder As New JSON3
                    Dim result = JSON3_Decoder.Decode(response)
                    ' If the reply decoded to Nothing, this lookup throws, and the outer Catch
                    ' reports it as a download error and waits 10 seconds.
                    If result("Result") = "OK" Then
                        Dim records As List(Of Object) = result("Records")

                        Dim uplist As New List(Of Object)
                        Dim savedone As Boolean = False
                        Using oLB As New TalneVel(MyConnStr)
                            Try
                                ' All writes for this reply go through one transaction begun here.
                                ' CommitTransaction is reached only after every record has been
                                ' written.
                                oLB.InitializeTransaction()
                                For i = 0 To records.Count - 1
                                    Dim rec As Hashtable = records.Item(i)
                                    If rec("tnum") IsNot Nothing AndAlso rec("tnum") <> "" Then
                                        ' When the insert hits an existing unique key, only
                                        ' staff_tnum is updated, which is why the teacher number
                                        ' is bound a second time as @7.
                                        oLB.Command.CommandText = "INSERT INTO class_teachers(class_series_classes_id," &
                                        " class_series_series_id, class_series_streams_id, subjects_id, acadyears_id, staff_tnum) " +
                                            "VALUES(@1, @2, @3, @4, @5, @6) ON DUPLICATE KEY UPDATE staff_tnum = @7"
                                        ' Int16 parameters hold values from -32768 to 32767. The
                                        ' delete branch passes the same fields as text.
                                        oLB.AddParameter("@1", MySqlDbType.Int16, 50, rec("cls"))
                                        oLB.AddParameter("@2", MySqlDbType.Int16, 50, rec("ser"))
                                        oLB.AddParameter("@3", MySqlDbType.Int16, 50, rec("strm"))
                                        oLB.AddParameter("@4", MySqlDbType.Int16, 50, rec("subj"))
                                        oLB.AddParameter("@5", MySqlDbType.Int16, 50, myCurrentAcadYear)
                                        oLB.AddParameter("@6", MySqlDbType.VarChar, 50, rec("tnum"))
                                        oLB.AddParameter("@7", MySqlDbType.VarChar, 50, rec("tnum"))
                                        oLB.Command.ExecuteNonQuery()
                                        oLB.Command.Parameters.Clear()
                                    Else
                                        Dim sSql As String = "DELETE FROM class_teachers WHERE acadyears_id=@1 AND class_series_classes_id=@2 AND class_series_series_id=@3 AND class_series_streams_id=@4 AND subjects_id=@5"
                                        oLB.Command.CommandText = sSql
                                        oLB.AddParameter("@1", MySqlDbType.VarChar, 50, myCurrentAcadYear)
                                        oLB.AddParameter("@2", MySqlDbType.VarChar, 50, rec("cls"))
                                        oLB.AddParameter("@3", MySqlDbType.VarChar, 50, rec("ser"))
                                        oLB.AddParameter("@4", MySqlDbType.VarChar, 50, rec("strm"))
                                        oLB.AddParameter("@5", MySqlDbType.VarChar, 50, rec("subj"))
                                        oLB.Command.ExecuteNonQuery()
                                        oLB.Command.Parameters.Clear()
                                    End If
                                    ' Every record is acknowledged with only its four key fields,
                                    ' whether it was upserted or deleted.
                                    Dim uprec As New Hashtable
                                    uprec.Add("subj", rec("subj"))
                                    uprec.Add("cls", rec("cls"))
                                    uprec.Add("ser", rec("ser"))
                                    uprec.Add("strm", rec("strm"))
                                    uplist.Add(uprec)
                                Next
                                oLB.CommitTransaction()
                                savedone = True
                            Catch ex As Exception
                                ' On any failure savedone stays False, so nothing from this reply
                                ' is acknowledged. The message box blocks this worker thread until
                                ' the user closes it.
                                oLB.RollbackTransaction()
                                MessageBox.Show(ex.Message, "Error Executing update command")
                            End Try
                        End Using
                        If savedone Then
                            If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "class_subject")
                        End If
                    Else
                        ' A server-side error is appended to the status text, and the line at the
                        ' end of the method clears it again.
                        If db = myDB Then OnlineStatus("teacheronline") &= vbCrLf & "Server error processing request: " & result("Message")
                    End If
                End Using
            Catch ex As Exception
                If db = myDB Then SetError("Error downloading Subject Teacher: " + ex.Message + vbCrLf + ex.StackTrace)
                Thread.Sleep(10000)
            End Try
        End If
        If db = myDB Then OnlineStatus("teacheronline") = ""
    End Sub
    ''' <summary>
    ''' Two-phase download for the current year. Phase one (download_class_subjects) stores
    ''' competencies, subject offers with their teachers and subject enrolments. Phase two
    ''' (download) stores marks and competency marks, and repeats while a page returns 1000 or more
    ''' rows, up to ten requests. Each phase commits its own transaction before acknowledging
    ''' through UpdateOnlineMarks.
    ''' </summary>
    Public Sub DownloadMarks()
        If Not OnlineStatus.ContainsKey("marksonline") Then OnlineStatus.Add("marksonline", "")
        If db = myDB Then OnlineStatus("marksonline") = "Downloading Online marks"
        If myWebConnected Then

            OnlineStatus("marksonline") = "Downloading Online subject students"
            Try
                Using wc As New WebClient()
                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception

                    End Try

                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    ' Header values are strings, so the integer year is sent as its text.
                    wc.Headers("acadyear") = myCurrentAcadYear


                    wc.Headers("command") = "download_class_subjects"
                    Dim response As String = wc.DownloadString(myWebaddress)
                    Dim JSON3_Decoder As New JSON3
                    Dim result = JSON3_Decoder.Decode(response)
                    ' A decoded reply whose Result is not OK ends the whole method after a
                    ' 10-second pause, so phase two does not run in that cycle.
                    If Not result Is Nothing AndAlso result("Result") = "OK" Then
                        Dim subj As List(Of Object) = result("subjects")
                        Dim students As List(Of Object) = result("students")
                        Dim competencies As List(Of Object) = result("competency")
                        If Not OnlineStatus.ContainsKey("savingmarks") Then OnlineStatus.Add("savingmarks", "")

                        ' Three acknowledgement lists, sent under the table names competency,
                        ' class_subject and class_student once the transaction has committed.
                        Dim uplist As New List(Of Object)
                        Dim upListStud As New List(Of Object)
                        Dim updCompentancy As New List(Of Object)

                        Dim savedone As Boolean = False
                        Using oLB As New TalneVel(MyConnStr)
                            Dim sSql As String = ""
                            Try
                                oLB.InitializeTransaction()

                                'add subject competency

                                If db = myDB Then OnlineStatus("savingmarks") = "Saving subject competencies 0 of " & competencies.Count & " records"
                                ' Competencies are stored first. When the row exists, only
                                ' description and weight change; description is bound with a
                                ' length of 65535 so that long text fits.
                                For i = 0 To competencies.Count - 1
                                    Dim comp As Hashtable = competencies.Item(i)
                                    sSql = "INSERT INTO competency (cls, ser, subj, term, corder, description, weight, ay)" &
                                                    " VALUES (@1, @2, @3, @4, @5, @6, @7, @8) ON DUPLICATE KEY UPDATE description=@6, weight=@7;"
                                    Dim coo As String = CStr(comp("description"))
                                    oLB.Command.CommandText = sSql
                                    oLB.AddParameter("@1", MySqlDbType.VarChar, 50, comp("cls"))
                                    oLB.AddParameter("@2", MySqlDbType.VarChar, 50, comp("ser"))
                                    oLB.AddParameter("@3", MySqlDbType.VarChar, 50, comp("subj"))
                                    oLB.AddParameter("@4", MySqlDbType.VarChar, 50, comp("term"))
                                    oLB.AddParameter("@5", MySqlDbType.VarChar, 50, comp("corder"))
                                    oLB.AddParameter("@6", MySqlDbType.VarChar, 65535, coo)
                                    oLB.AddParameter("@7", MySqlDbType.VarChar, 50, comp("weight"))
                                    oLB.AddParameter("@8", MySqlDbType.VarChar, 50, myCurrentAcadYear)
                                    oLB.Command.ExecuteNonQuery()
                                    oLB.Command.Parameters.Clear()
                                    'add to upload list
                                    Dim uprec As New Hashtable
                                    ' The acknowledgement carries the key fields the server sent
                                    ' plus the local year, not the stored row.
                                    uprec.Add("school", comp("school"))
                                    uprec.Add("cls", comp("cls"))
                                    uprec.Add("ser", comp("ser"))
                                    uprec.Add("subj", comp("subj"))
                                    uprec.Add("term", comp("term"))
                                    uprec.Add("corder", comp("corder"))
                                    uprec.Add("ay", myCurrentAcadYear)
                                    updCompentancy.Add(uprec)
                                    If db = myDB Then OnlineStatus("savingmarks") = "Saving subject competencies " & (i + 1) & " of " & competencies.Count & " records"

                                Next
                                'add subject records
                                'insert class_subject records
                                If db = myDB Then OnlineStatus("savingmarks") = "Saving subjects 0 of " & subj.Count & " records"
                                For i = 0 To subj.Count - 1
                                    Dim rec2 As Hashtable = subj.Item(i)

                                    ' Each subject record also carries its teacher. An empty or
                                    ' missing tnum removes the class_teachers row for that class,
                                    ' series, stream and subject; otherwise the row is upserted,
                                    ' as in Download_Subject_teacher.
                                    If rec2("tnum") Is Nothing OrElse rec2("tnum") = "" Then
                                        Dim iSsql As String = "DELETE FROM class_teachers WHERE acadyears_id=@1 AND class_series_classes_id=@2 AND class_series_series_id=@3 AND class_series_streams_id=@4 AND subjects_id=@5"
                                        oLB.Command.CommandText = iSsql
                                        oLB.AddParameter("@1", MySqlDbType.VarChar, 50, myCurrentAcadYear)
                                        oLB.AddParameter("@2", MySqlDbType.VarChar, 50, rec2("cls"))
                                        oLB.AddParameter("@3", MySqlDbType.VarChar, 50, rec2("ser"))
                                        oLB.AddParameter("@4", MySqlDbType.VarChar, 50, rec2("strm"))
                                        oLB.AddParameter("@5", MySqlDbType.VarChar, 50, rec2("subj"))
                                        oLB.Command.ExecuteNonQuery()
                                        oLB.Command.Parameters.Clear()
                                    Else
                                        Dim iSsql As String = "INSERT INTO class_teachers (acadyears_id," &
                                    " class_series_classes_id, class_series_series_id, class_series_streams_id," &
                                    " subjects_id, staff_tnum) VALUES (@1, @2, @3, @4, @5, @6) ON DUPLICATE KEY UPDATE staff_tnum=@6"
                                        oLB.Command.CommandText = iSsql
                                        oLB.AddParameter("@1", MySqlDbType.VarChar, 50, myCurrentAcadYear)
                                        oLB.AddParameter("@2", MySqlDbType.VarChar, 50, rec2("cls"))
                                        oLB.AddParameter("@3", MySqlDbType.VarChar, 50, rec2("ser"))
                                        oLB.AddParameter("@4", MySqlDbType.VarChar, 50, rec2("strm"))
                                        oLB.AddParameter("@5", MySqlDbType.VarChar, 50, rec2("subj"))
                                        oLB.AddParameter("@6", MySqlDbType.VarChar, 50, rec2("tnum"))
                                        oLB.Command.ExecuteNonQuery()
                                        oLB.Command.Parameters.Clear()
                                    End If


                                    ' #f and #v are placeholders, filled just below with extra
                                    ' column names and parameter names.
                                    sSql = "INSERT INTO subject_offers (subjects_id, classes_id, series_id, subject_type_id, subject_status_id," &
                                                            " coef, ppd, dpw, ay_id #f) VALUES (@1, @2, @3, @4, @5, @6, @7, @8, @9 #v) ON DUPLICATE KEY UPDATE subject_type_id=@4, subject_status_id=@5, coef=@6"

                                    ' Builds a SELECT of 18 columns, six per pass of seqSt. For
                                    ' seqSt 2 they are seq3name, seq4name, ex2name, seq3percent,
                                    ' seq4percent and ex2percent.
                                    Dim SQL1 As String = "SELECT "
                                    Dim seqSt As Integer = 1
                                    Do
                                        If seqSt > 1 Then SQL1 &= ", "
                                        SQL1 &= "seq" & 2 * seqSt - 1 & "name, "
                                        SQL1 &= "seq" & 2 * seqSt & "name, "
                                        SQL1 &= "ex" & seqSt & "name, "
                                        SQL1 &= "seq" & 2 * seqSt - 1 & "percent, "
                                        SQL1 &= "seq" & 2 * seqSt & "percent, "
                                        SQL1 &= "ex" & seqSt & "percent"
                                        seqSt += 1
                                    Loop Until seqSt > 3
                                    ' LIMIT 1 takes the offer of any one subject in the same
                                    ' class, series and year as a template. A newly inserted offer
                                    ' then copies its sequence names and percentages, while the
                                    ' update part leaves those columns of an existing offer
                                    ' untouched.
                                    SQL1 &= " FROM subject_offers WHERE classes_id={0} AND series_id={1} AND ay_id={2} LIMIT 1"

                                    'IN CASE NEW RECORD WE GET THE VALUES IN THE TABLE
                                    SQL1 = String.Format(SQL1, SqlText(rec2("cls")), SqlText(rec2("ser")), myCurrentAcadYear)
                                    ' The template is read through getdatatable, not through oLB.
                                    Dim ff As DataTable = getdatatable(SQL1, "", True, 0)
                                    Dim ff1 As New Text.StringBuilder, ff2 As New Text.StringBuilder
                                    ' With no template row both builders stay empty, the
                                    ' placeholders vanish and only the nine base columns are
                                    ' inserted. With a template, #f becomes ", seq1name, …,
                                    ' ex3percent" and #v becomes ", @v0, …, @v17".
                                    If ff.Rows.Count > 0 Then
                                        For jj = 0 To ff.Columns.Count - 1
                                            ff1.Append(", " & ff.Columns(jj).ColumnName)
                                            ff2.Append(", @v" & jj)
                                        Next
                                    End If
                                    sSql = Replace(sSql, "#f", ff1.ToString)
                                    sSql = Replace(sSql, "#v", ff2.ToString)
                                    oLB.Command.CommandText = sSql
                                    oLB.AddParameter("@1", MySqlDbType.VarChar, 50, rec2("subj"))
                                    oLB.AddParameter("@2", MySqlDbType.VarChar, 50, rec2("cls"))
                                    oLB.AddParameter("@3", MySqlDbType.VarChar, 50, rec2("ser"))
                                    oLB.AddParameter("@4", MySqlDbType.VarChar, 50, rec2("subject_type_id"))
                                    oLB.AddParameter("@5", MySqlDbType.VarChar, 50, rec2("subject_status_id"))
                                    oLB.AddParameter("@6", MySqlDbType.VarChar, 50, rec2("coef"))
                                    ' ppd and dpw are inserted as 1 and are not in the update
                                    ' list, so an existing offer keeps its own values for them.
                                    oLB.AddParameter("@7", MySqlDbType.VarChar, 50, 1)
                                    oLB.AddParameter("@8", MySqlDbType.VarChar, 50, 1)
                                    oLB.AddParameter("@9", MySqlDbType.VarChar, 50, myCurrentAcadYear)
                                    If ff.Rows.Count > 0 Then
                                        For jj = 0 To ff.Columns.Count - 1
                                            ' Template values are passed as text with commas
                                            ' turned into periods, so a percentage that reads 12,5
                                            ' under a comma-decimal culture is stored as 12.5.
                                            oLB.AddParameter("@v" & jj, MySqlDbType.VarChar, 255, ff.Rows(0)(jj).ToString.Replace(",", "."))
                                        Next
                                    End If
                                    oLB.Command.ExecuteNonQuery()
                                    oLB.Command.Parameters.Clear()
                                    ' When subject_status_id is 1, a results row is created, or
                                    ' its coef refreshed, for every student registered in that
                                    ' class and series this year. Other statuses add no results
                                    ' rows here.
                                    If rec2("subject_status_id") = 1 Then
                                        sSql = "SELECT students_snum FROM registration WHERE acadyears_id={0} AND class_series_classes_id={1} AND class_series_series_id={2}"
                                        Dim dt As DataTable = getdatatable(String.Format(sSql, myCurrentAcadYear, SqlText(rec2("cls")), SqlText(rec2("ser"))), "", True, 0)
                                        For sS As Integer = 0 To dt.Rows.Count - 1
                                            sSql = "INSERT INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) VALUES (@1, @2, @3, @4, @5) ON DUPLICATE KEY UPDATE coef=@5"
                                            oLB.Command.CommandText = sSql
                                            oLB.AddParameter("@1", MySqlDbType.VarChar, 50, rec2("subj"))
                                            oLB.AddParameter("@2", MySqlDbType.VarChar, 50, myCurrentAcadYear)
                                            oLB.AddParameter("@3", MySqlDbType.VarChar, 50, dt.Rows(sS)("students_snum"))
                                            oLB.AddParameter("@4", MySqlDbType.VarChar, 50, rec2("cls"))
                                            oLB.AddParameter("@5", MySqlDbType.VarChar, 50, rec2("coef"))
                                            oLB.Command.ExecuteNonQuery()
                                            oLB.Command.Parameters.Clear()
                                        Next
                                    End If
                                    Dim uprec As New Hashtable
                                    uprec.Add("school", rec2("school"))
                                    uprec.Add("cls", rec2("cls"))
                                    uprec.Add("ser", rec2("ser"))
                                    uprec.Add("strm", rec2("strm"))
                                    uprec.Add("snum", rec2("snum"))
                                    uprec.Add("subj", rec2("subj"))
                                    uplist.Add(uprec)
                                    If db = myDB Then OnlineStatus("savingmarks") = "Saving Subjects " & (i + 1) & " of " & subj.Count & " records"
                                Next

                                'add students records
                                'insert class_student records
                                If db = myDB Then OnlineStatus("savingmarks") = "Saving subject students 0 of " & students.Count & " records"
                                ' Per-student enrolments only take effect when getdatatable finds
                                ' a matching subject_offers row. If there is none, no results row
                                ' is made, but the record is still acknowledged.
                                For i = 0 To students.Count - 1

                                    Dim rec As Hashtable = students.Item(i)
                                    sSql = "SELECT coef FROM subject_offers WHERE classes_id={0} AND series_id={1} AND subjects_id={2} AND ay_id={3}"
                                    Dim dt = getdatatable(String.Format(sSql, SqlText(rec("cls")), SqlText(rec("ser")), SqlText(rec("subj")), myCurrentAcadYear), "", True, 0)
                                    If dt.Rows.Count > 0 Then
                                        sSql = "INSERT INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) VALUES (@1, @2, @3, @4, @5) ON DUPLICATE KEY UPDATE coef=@5"
                                        oLB.Command.CommandText = sSql
                                        oLB.AddParameter("@1", MySqlDbType.VarChar, 50, rec("subj"))
                                        oLB.AddParameter("@2", MySqlDbType.VarChar, 50, myCurrentAcadYear)
                                        oLB.AddParameter("@3", MySqlDbType.VarChar, 50, rec("snum"))
                                        oLB.AddParameter("@4", MySqlDbType.VarChar, 50, rec("cls"))
                                        ' coef is taken from the local offer, not from the server
                                        ' record.
                                        oLB.AddParameter("@5", MySqlDbType.VarChar, 50, dt.Rows(0)("coef"))
                                        oLB.Command.ExecuteNonQuery()
                                        oLB.Command.Parameters.Clear()
                                    End If
                                    Dim uprec As New Hashtable
                                    uprec.Add("school", rec("school"))
                                    uprec.Add("cls", rec("cls"))
                                    uprec.Add("ser", rec("ser"))
                                    uprec.Add("strm", rec("strm"))
                                    uprec.Add("snum", rec("snum"))
                                    uprec.Add("subj", rec("subj"))
                                    upListStud.Add(uprec)
                                    If db = myDB Then OnlineStatus("savingmarks") = "Saving subject students " & (i + 1) & " of " & students.Count & " records"
                                Next

                                oLB.CommitTransaction()
                                savedone = True
                            Catch ex As Exception
                                oLB.RollbackTransaction()
                                ' Connection failures get no message box; any other error is shown
                                ' in a box that blocks this thread until it is closed.
                                If Not ex.Message.Contains("unable to connect to any of the specified mysql") Then
                                    MessageBox.Show(ex.Message + vbCrLf + ex.StackTrace, "Error saving subject students")
                                End If
                            End Try
                        End Using
                        ' Acknowledgements go out in the order competency, class_subject,
                        ' class_student, each only when its list has entries.
                        If savedone Then
                            If db = myDB Then OnlineStatus("savingmarks") = "Marks page Saved, Finalizing . . ."
                            If updCompentancy.Count > 0 Then UpdateOnlineMarks(updCompentancy, "competency")
                            If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "class_subject")
                            If upListStud.Count > 0 Then UpdateOnlineMarks(upListStud, "class_student")
                            OnlineStatus("savingmarks") = ""
                        End If
                    Else
                        If db = myDB Then SetError("Server error processing request: " & result("Message"))
                        Thread.Sleep(10000)
                        OnlineStatus("marksonline") = ""
                        Exit Sub
                    End If
                End Using
            Catch ex As Exception

            End Try
            ' Phase two runs even when phase one failed locally and rolled back; only a non-OK
            ' server reply in phase one returns early.
            OnlineStatus("marksonline") = "Downloading Online marks"
            Try
                ' The request carries no page number. Each repeat sends the same headers after the
                ' previous page has been acknowledged.
                Dim doagain As Boolean = False
                Dim page As Integer = 1
                Do
                    doagain = False
                    Using wc As New WebClient()
                        Try
                            If myWebaddress.StartsWith("https") Then
                                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                            End If
                        Catch ex As Exception
                        End Try
                        wc.Headers("Content-Type") = "application/json"
                        wc.Headers("school") = MyOnlineCode
                        wc.Headers("acadyear") = myCurrentAcadYear

                        wc.Headers("command") = "download"
                        Dim response As String = wc.DownloadString(myWebaddress)
                        Dim JSON3_Decoder As New JSON3
                        Dim result = JSON3_Decoder.Decode(response)
                        If result("Result") = "OK" Then
                            Dim marks As List(Of Object) = result("marks")
                            If Not OnlineStatus.ContainsKey("savingmarks") Then OnlineStatus.Add("savingmarks", "")
                            If db = myDB Then OnlineStatus("savingmarks") = "Saving marks 0 of " & marks.Count & " records"
                            Dim uplist As New List(Of Object)
                            Dim savedone As Boolean = False
                            Using oLB As New TalneVel(MyConnStr)
                                Try
                                    oLB.InitializeTransaction()
                                    For i = 0 To marks.Count - 1
                                        ' INSERT IGNORE makes sure a results row exists for the
                                        ' mark without changing an existing one, so the update
                                        ' below finds a row to change.
                                        Dim sSql As String = "INSERT IGNORE INTO results (registration_acadyears_id," &
                                                " registration_students_snum, subjects_id, classes_id, coef) VALUES (@1, @2, @3, @4, @5)"
                                        oLB.Command.CommandText = sSql
                                        oLB.AddParameter("@1", MySqlDbType.VarChar, 50, marks(i)("ay"))
                                        oLB.AddParameter("@2", MySqlDbType.VarChar, 50, marks(i)("snum"))
                                        oLB.AddParameter("@3", MySqlDbType.VarChar, 50, marks(i)("subj"))
                                        oLB.AddParameter("@4", MySqlDbType.VarChar, 50, marks(i)("cls"))
                                        oLB.AddParameter("@5", MySqlDbType.VarChar, 50, marks(i)("coef"))
                                        oLB.Command.ExecuteNonQuery()
                                        oLB.Command.Parameters.Clear()
                                        ' With dynamic exams, each mark is upserted into
                                        ' exam_result keyed by year, student, subject and test.
                                        ' The mark goes in as text, or as NULL when mk is absent.
                                        If MydynamicExams Then
                                            Dim ppp As Hashtable = marks(i)
                                            Dim xmk As Object = DBNull.Value
                                            If ppp("mk") IsNot Nothing Then xmk = CStr(ppp("mk"))
                                            sSql = "INSERT INTO exam_result (r_year, r_snum, r_subj, r_test, r_coef, r_mark," &
                                                " addby, addtime, updby, updtime) VALUES (@1, @2, @3, @4, @5, @6," &
                                                " @7, @8, @9, @10) ON DUPLICATE KEY UPDATE r_mark = @6, updby = @9, updtime = @10"
                                            ' The coefficient comes from the local test row. When
                                            ' no row is found 1 is used, and a comma decimal is
                                            ' turned into a period.
                                            Dim dt As DataTable = getdatatable("SELECT t_coef FROM test WHERE id = " & SqlText(ppp("exam")), myDB, False, 0)
                                            Dim xCoef As String = 1
                                            If dt.Rows.Count > 0 Then
                                                xCoef = dt.Rows(0)(0).ToString
                                                xCoef = xCoef.Replace(",", ".")
                                            End If
                                            oLB.Command.CommandText = sSql
                                            oLB.AddParameter("@1", MySqlDbType.VarChar, 50, ppp("ay"))
                                            oLB.AddParameter("@2", MySqlDbType.VarChar, 50, ppp("snum"))
                                            oLB.AddParameter("@3", MySqlDbType.VarChar, 50, ppp("subj"))
                                            oLB.AddParameter("@4", MySqlDbType.VarChar, 50, ppp("exam"))
                                            oLB.AddParameter("@5", MySqlDbType.VarChar, 50, xCoef)
                                            oLB.AddParameter("@6", MySqlDbType.VarChar, 50, xmk)
                                            ' paramValue with True turns empty strings into NULL,
                                            ' so blank audit fields are stored as NULL.
                                            oLB.AddParameter("@7", MySqlDbType.VarChar, 255, paramValue(ppp("addby"), True))
                                            oLB.AddParameter("@8", MySqlDbType.VarChar, 255, paramValue(ppp("addtime"), True))
                                            oLB.AddParameter("@9", MySqlDbType.VarChar, 255, paramValue(ppp("updby"), True))
                                            oLB.AddParameter("@10", MySqlDbType.VarChar, 255, paramValue(ppp("updtime"), True))
                                            oLB.Command.ExecuteNonQuery()
                                            oLB.Command.Parameters.Clear()
                                        Else
                                            Dim sssExam As String = marks(i)("exam")
                                            ' With fixed exams, the exam code is spliced into
                                            ' column names, so it must consist of digits only.
                                            ' Anything else throws and rolls back the whole page.
                                            If String.IsNullOrEmpty(sssExam) OrElse Not sssExam.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then
                                                Throw New FormatException("Unrecognized exam code [" & sssExam & "]")
                                            End If
                                            Dim addQuery As String = ", addby{0} = @5, addtime{0} = @6, updby{0} = @7, updtime{0} = @8"
                                            ' For exam 21 the extra columns are addby21,
                                            ' addtime21, updby21 and updtime21, and Session maps
                                            ' 21 to seq3.
                                            addQuery = String.Format(addQuery, sssExam)

                                            Dim sSql1 As String = "UPDATE results SET {0} = @1 {1} WHERE subjects_id=@2" &
                                                    " AND registration_acadyears_id = @3 AND registration_students_snum = @4"
                                            ' Both the column name from Session and the audit
                                            ' suffixes go in through String.Format, which is why
                                            ' the code is checked for digits first.
                                            oLB.Command.CommandText = String.Format(sSql1, Session(sssExam), addQuery)
                                            oLB.AddParameter("@1", MySqlDbType.Decimal, 10, marks(i)("mk"))
                                            oLB.AddParameter("@2", MySqlDbType.Int32, 10, marks(i)("subj"))
                                            oLB.AddParameter("@3", MySqlDbType.Int32, 10, marks(i)("ay"))
                                            oLB.AddParameter("@4", MySqlDbType.VarChar, 10, marks(i)("snum"))
                                            oLB.AddParameter("@5", MySqlDbType.VarChar, 255, paramValue(marks(i)("addby"), True))
                                            oLB.AddParameter("@6", MySqlDbType.VarChar, 255, paramValue(marks(i)("addtime"), True))
                                            oLB.AddParameter("@7", MySqlDbType.VarChar, 255, paramValue(marks(i)("updby"), True))
                                            oLB.AddParameter("@8", MySqlDbType.VarChar, 255, paramValue(marks(i)("updtime"), True))
                                            oLB.Command.ExecuteNonQuery()
                                            oLB.Command.Parameters.Clear()
                                        End If

                                        Dim uprec As New Hashtable

                                        uprec.Add("snum", marks(i)("snum"))
                                        uprec.Add("subj", marks(i)("subj"))
                                        uprec.Add("exam", marks(i)("exam"))
                                        uprec.Add("ay", marks(i)("ay"))
                                        uprec.Add("time_upd", marks(i)("time_upd"))
                                        uplist.Add(uprec)
                                        If db = myDB Then OnlineStatus("savingmarks") = "Saving marks " & (i + 1) & " of " & marks.Count & " records"
                                    Next
                                    oLB.CommitTransaction()
                                    savedone = True
                                    ' A page of 1000 or more marks asks for another request.
                                    If uplist.Count > 999 Then
                                        doagain = True
                                    End If
                                Catch ex As Exception
                                    oLB.RollbackTransaction()
                                    If db = myDB Then SetError("Error saving online marks1: " & ex.Message)
                                End Try
                            End Using
                            If savedone Then
                                If db = myDB Then OnlineStatus("savingmarks") = "Marks page Saved, Finalizing . . ."
                                If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "student_mark")
                                OnlineStatus("savingmarks") = ""
                            End If
                            ' Competency marks come in the same reply but get their own
                            ' transaction and acknowledgement. A failure here does not undo the
                            ' marks already committed above.
                            If result.ContainsKey("marks_competency") Then
                                Dim marksc As List(Of Object) = result("marks_competency")
                                If db = myDB Then OnlineStatus("savingmarks") = "Saving Competency marks 0 of " & marksc.Count & " records"
                                ' uplist and savedone are reused, so the competency
                                ' acknowledgement is separate from the marks acknowledgement.
                                uplist = New List(Of Object)
                                savedone = False
                                Using oLB As New TalneVel(MyConnStr)
                                    Try
                                        oLB.InitializeTransaction()

                                        For i = 0 To marksc.Count - 1

                                            Dim nwMark As Object = DBNull.Value
                                            ' c_mk is kept as text or NULL. A NULL mark is left
                                            ' out of the weighted average below.
                                            If marksc(i)("c_mk") IsNot Nothing Then nwMark = CStr(marksc(i)("c_mk"))
                                            Dim snum As String = marksc(i)("c_snum")
                                            ' These Integer conversions throw on a value that is
                                            ' not numeric, which rolls back the whole competency
                                            ' page.
                                            Dim ay As Integer = marksc(i)("c_ay")
                                            Dim subj As Integer = marksc(i)("c_subj")
                                            Dim term As Integer = marksc(i)("c_term")
                                            Dim corder As Integer = marksc(i)("c_order")
                                            ' Both new and updated rows get upd 0, so marks that
                                            ' came from the server are not picked up again by the
                                            ' upload of changed competency rows (upd = 1).
                                            Dim sSql As String = "INSERT INTO result_competency (c_snum, c_ay, c_subj," &
                                        " c_term, c_order, c_weight, c_mk, upd, addby, addtime) VALUES (@1, @2, @3," &
                                        " @4, @5, @6, @7, 0, @8, @9) ON DUPLICATE KEY UPDATE c_mk = @7, upd=0," &
                                            " updby=@10, updtime=@11"
                                            oLB.Command.CommandText = sSql
                                            oLB.AddParameter("@1", MySqlDbType.VarChar, 50, snum)
                                            oLB.AddParameter("@2", MySqlDbType.Int32, 10, ay)
                                            oLB.AddParameter("@3", MySqlDbType.Int32, 10, subj)
                                            oLB.AddParameter("@4", MySqlDbType.Int32, 10, term)
                                            oLB.AddParameter("@5", MySqlDbType.Int32, 10, corder)
                                            oLB.AddParameter("@6", MySqlDbType.VarChar, 50, marksc(i)("c_weight"))
                                            oLB.AddParameter("@7", MySqlDbType.VarChar, 50, nwMark)
                                            oLB.AddParameter("@8", MySqlDbType.VarChar, 255, paramValue(marksc(i)("addby")))
                                            oLB.AddParameter("@9", MySqlDbType.VarChar, 255, paramValue(marksc(i)("addtime")))
                                            oLB.AddParameter("@10", MySqlDbType.VarChar, 255, paramValue(marksc(i)("updby")))
                                            oLB.AddParameter("@11", MySqlDbType.VarChar, 255, paramValue(marksc(i)("updtime")))
                                            oLB.Command.ExecuteNonQuery()
                                            oLB.Command.Parameters.Clear()
                                            ' Recomputes exam{term} in results as the weighted
                                            ' mean of this student's competency marks for that
                                            ' subject and term. With weights 2 and 3 and marks 10
                                            ' and 15, it is (20 + 45) / 5 = 13; if the second mark
                                            ' is NULL, it is 20 / 2 = 10.
                                            sSql = "UPDATE results SET exam{0} = (SELECT SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL," &
                                            " 0, c_weight)) FROM result_competency WHERE c_snum=@3 AND c_ay=@2 AND c_subj=@1 AND c_term={0})" &
                                            " WHERE subjects_id=@1 AND registration_acadyears_id=@2 AND registration_students_snum=@3"
                                            ' The term is spliced into both the column name and
                                            ' the subquery. It was converted to Integer above, so
                                            ' only a number can appear there.
                                            sSql = String.Format(sSql, term)
                                            oLB.Command.CommandText = sSql
                                            oLB.AddParameter("@1", MySqlDbType.Int32, 10, subj)
                                            oLB.AddParameter("@2", MySqlDbType.Int32, 10, ay)
                                            oLB.AddParameter("@3", MySqlDbType.VarChar, 50, snum)
                                            oLB.Command.ExecuteNonQuery()
                                            oLB.Command.Parameters.Clear()
                                            Dim uprec As New Hashtable
                                            uprec.Add("c_snum", snum)
                                            uprec.Add("c_subj", subj)
                                            uprec.Add("c_order", corder)
                                            uprec.Add("c_ay", ay)
                                            uprec.Add("c_term", term)
                                            uplist.Add(uprec)
                                            If db = myDB Then OnlineStatus("savingmarks") = "Saving competency marks " & (i + 1) & " of " & marksc.Count & " records"
                                        Next
                                        oLB.CommitTransaction()
                                        savedone = True
                                        ' doagain stays True if the marks list already asked for
                                        ' another page; otherwise a competency page of 1000 or
                                        ' more rows can ask for one.
                                        If Not doagain Then
                                            If uplist.Count > 999 Then
                                                doagain = True
                                            End If
                                        End If
                                    Catch ex As Exception
                                        oLB.RollbackTransaction()
                                        If db = myDB Then SetError("Error saving online marks2: " & ex.Message)
                                    End Try
                                End Using
                                If savedone Then
                                    If db = myDB Then OnlineStatus("savingmarks") = "Marks page Saved, Finalizing . . ."
                                    If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "result_competency")
                                    OnlineStatus("savingmarks") = ""
                                End If
                            End If
                        Else
                            If db = myDB Then SetError("Server error processing request: " & result("Message"))
                            Thread.Sleep(10000)
                        End If
                    End Using
                    ' Page 11 is never requested: reaching it ends the loop, so one call makes at
                    ' most ten requests, with a 2-second pause between them.
                    If doagain Then
                        page += 1
                        If page > 10 Then doagain = False
                        If db = myDB Then OnlineStatus("marksonline") = "Downloading Online marks (Page " & page & ")"
                        Thread.Sleep(2000)
                    End If
                Loop Until Not doagain
            Catch ex As Exception
                If db = myDB Then SetError("Error downloading marks: " & ex.Message)
                Thread.Sleep(10000)
            End Try


        End If

        If db = myDB Then OnlineStatus("marksonline") = ""
    End Sub
    ''' <summary>
    ''' Builds a MySQL string literal for inline SQL. Nothing or DBNull give unquoted NULL, and
    ''' single quotes are doubled, so it's becomes 'it''s'. With forceNull, an empty string also
    ''' gives NULL.
    ''' </summary>
    Public Function mysqlStringValue(ByVal obj As Object, Optional ByVal forceNull As Boolean = False) As String
        If obj Is DBNull.Value OrElse obj Is Nothing Then Return "NULL"
        Dim nwOBJ As String = obj.ToString
        nwOBJ = nwOBJ.Replace("'", "''")
        If forceNull AndAlso nwOBJ.Length = 0 Then Return "NULL"
        Return "'" & nwOBJ & "'"
    End Function
    ''' <summary>
    ''' Like mysqlStringValue, but backslashes are doubled first, because MySQL reads a backslash
    ''' inside a quoted string as an escape: a\b'c becomes 'a\\b''c'. Numbers come back quoted as
    ''' well, so 7 becomes '7'.
    ''' </summary>
    Private Function SqlText(ByVal obj As Object) As String
        If obj Is Nothing OrElse obj Is DBNull.Value Then Return "NULL"
        Return "'" & obj.ToString.Replace("\", "\\").Replace("'", "''") & "'"
    End Function
    ''' <summary>
    ''' Turns a hex string with a 0x prefix into bytes, two digits per byte. An odd digit count gets
    ''' a leading zero, so 0xABC gives the bytes 0A and BC. A missing prefix or any pair that is not
    ''' hex returns Nothing, which the photo callers turn into a FormatException.
    ''' </summary>
    Private Function HexLiteralBytes(ByVal literal As String) As Byte()
        If literal Is Nothing OrElse Not literal.StartsWith("0x", StringComparison.Ordinal) Then Return Nothing
        Dim digits As String = literal.Substring(2)
        If digits.Length Mod 2 = 1 Then digits = "0" & digits
        ' digits.Length \ 2 - 1 is the upper bound, so six digits give three bytes and an empty
        ' digit string gives an empty array.
        Dim result(digits.Length \ 2 - 1) As Byte
        For i = 0 To result.Length - 1
            ' AllowHexSpecifier accepts hex digits in either case, without a prefix.
            If Not Byte.TryParse(digits.Substring(2 * i, 2), Globalization.NumberStyles.AllowHexSpecifier, Globalization.CultureInfo.InvariantCulture, result(i)) Then Return Nothing
        Next
        Return result
    End Function
    ''' <summary>
    ''' Writes one photo through its own MySqlConnection, opened and closed here, so the write
    ''' commits on its own, separate from the caller's oLB transaction. With resetUpd, the row's upd
    ''' is also set to 0.
    ''' </summary>
    Private Sub SaveStudentPhoto(ByVal connStr As String, ByVal snum As String, ByVal photo As Byte(), ByVal resetUpd As Boolean)
        ' A new snum inserts a row; when the insert hits an existing unique key, only the photo is
        ' replaced.
        Dim sql As String = "INSERT INTO students (snum, photo) VALUES (@snum, @photo) ON DUPLICATE KEY UPDATE photo = @photo;"
        If resetUpd Then sql = "INSERT INTO students (snum, photo, upd) VALUES (@snum, @photo, 0) ON DUPLICATE KEY UPDATE photo = @photo, upd = 0;"
        Using cn As New MySqlConnection(connStr)
            Using cmd As New MySqlCommand(sql, cn)
                cmd.Parameters.Add("@snum", MySqlDbType.VarChar).Value = snum
                cmd.Parameters.Add("@photo", MySqlDbType.LongBlob).Value = photo
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Parameter counterpart of mysqlStringValue. It returns DBNull for Nothing, for DBNull and,
    ''' with forceNull, for an empty string; otherwise it returns the value's text, since the
    ''' callers bind these parameters as strings.
    ''' </summary>
    Private Function paramValue(ByVal obj As Object, Optional ByVal forceNull As Boolean = False) As Object
        If obj Is DBNull.Value OrElse obj Is Nothing Then Return DBNull.Value
        Dim nwOBJ As String = obj.ToString
        If forceNull AndAlso nwOBJ.Length = 0 Then Return DBNull.Value
        Return nwOBJ
    End Function
    ''' <summary>
    ''' Strings are quoted, with single quotes doubled. Any other value is returned unquoted and
    ''' turned into a String by the return's implicit conversion, which uses the culture of the
    ''' calling thread.
    ''' </summary>
    Public Function mysqlValue(ByVal obj As Object) As String
        If obj Is DBNull.Value OrElse obj Is Nothing Then Return "NULL"
        If TypeOf obj Is String Then
            Dim nwOBJ As String = obj.ToString
            nwOBJ = nwOBJ.Replace("'", "''")
            Return "'" & nwOBJ & "'"
        End If
        Return obj

    End Function
    ''' <summary>
    ''' Applies server edits to existing students: name, birth date and place, and optionally
    ''' gender, UID and photo. Each snum is then acknowledged as student. Only UPDATE is used, so a
    ''' snum missing from the local students table changes nothing but is still acknowledged.
    ''' </summary>
    Public Sub DownloadStudents()
        If Not OnlineStatus.ContainsKey("studentsonline") Then OnlineStatus.Add("studentsonline", "")
        If db = myDB Then OnlineStatus("studentsonline") = "Downloading Students"
        If myWebConnected Then
            Try
                Using wc As New WebClient()

                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception
                    End Try
                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    wc.Headers("command") = "students"
                    Dim response As String = wc.DownloadString(myWebaddress)

                    Dim JSON3_Decoder As New JSON3
                    Dim result = JSON3_Decoder.Decode(response)
                    If result("Result") = "OK" Then
                        Dim records As List(Of Object) = result("Records")
                        Dim uplist As New List(Of Object)
                        Dim savedone As Boolean = False
                        Using oLB As New TalneVel(MyConnStr)
                            Try

                                oLB.InitializeTransaction()
                                Dim SQL As String = ""
                                For i = 0 To records.Count - 1
                                    Dim rec As Hashtable = records.Item(i)
                                    ' A record without snum throws here, which rolls back the
                                    ' batch.
                                    Dim snum As String = rec("snum").ToString
                                    Dim genderUpd As String = ""
                                    ' gender_id is set only when sex is non-empty text found
                                    ' inside "12", that is 1, 2 or 12. Any other value leaves the
                                    ' stored gender as it is.
                                    If rec.ContainsKey("sex") AndAlso rec("sex") IsNot Nothing AndAlso rec("sex").ToString <> "" AndAlso "12".Contains(rec("sex")) Then
                                        genderUpd = ", gender_id=" & rec("sex")
                                    End If
                                    ' UID is included only when the key is present with a value.
                                    ' Its parameter @5 is added under the same test below, so the
                                    ' SQL and the parameters stay in step.
                                    If rec.ContainsKey("UID") AndAlso rec("UID") IsNot Nothing Then
                                        genderUpd &= ", UID = @5"
                                    End If

                                    oLB.Command.CommandText = "UPDATE students SET sname=@1, dob=@2, pob=@3" & genderUpd & " WHERE snum=@4"
                                    oLB.AddParameter("@1", MySqlDbType.VarChar, 150, rec("sname"))
                                    oLB.AddParameter("@2", MySqlDbType.Date, 50, rec("dob"))
                                    oLB.AddParameter("@3", MySqlDbType.VarChar, 150, rec("pob"))
                                    oLB.AddParameter("@4", MySqlDbType.VarChar, 50, snum)
                                    If rec.ContainsKey("UID") AndAlso rec("UID") IsNot Nothing Then
                                        oLB.AddParameter("@5", MySqlDbType.VarChar, 255, rec("UID").ToString)
                                    End If
                                    oLB.Command.ExecuteNonQuery()
                                    oLB.Command.Parameters.Clear()
                                    ' A photo needs more than the two characters of the 0x prefix
                                    ' to count. It is written through SaveStudentPhoto into the
                                    ' database named after myDB with _pictures appended, and its
                                    ' upd is left untouched.
                                    If rec.ContainsKey("photo") Then
                                        If rec("photo").ToString.Length > 2 Then
                                            Dim photoBytes As Byte() = HexLiteralBytes(rec("photo").ToString)
                                            ' Bad hex aborts the whole batch: the exception rolls
                                            ' back oLB and no student from this reply is
                                            ' acknowledged. Photos already saved through their own
                                            ' connection stay saved.
                                            If photoBytes Is Nothing Then Throw New FormatException("Unrecognized photo data for student " & snum)
                                            Dim pConnStr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & myDB & "_pictures;"
                                            SaveStudentPhoto(pConnStr, snum, photoBytes, False)
                                        End If
                                    End If

                                    Dim uprec As New Hashtable
                                    uprec.Add("snum", snum)
                                    uprec.Add("school", MyOnlineCode)
                                    uplist.Add(uprec)

                                Next
                                oLB.CommitTransaction()
                                savedone = True
                            Catch ex As Exception
                                oLB.RollbackTransaction()
                                MessageBox.Show(ex.Message, "Error Executing update command")
                            End Try
                        End Using
                        If savedone Then
                            If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "student")
                        End If
                    Else
                        If db = myDB Then OnlineStatus("studentsonline") &= vbCrLf & "Server error processing request: " & result("Message")
                    End If
                End Using
            Catch ex As Exception
                If db = myDB Then SetError("Error downloading student updates: " + ex.Message)
                Thread.Sleep(10000)
            End Try
        End If
        If db = myDB Then OnlineStatus("studentsonline") = ""
    End Sub
    ''' <summary>
    ''' Photo-only counterpart of DownloadStudents. Each photo is saved with upd reset to 0 and
    ''' acknowledged as student_photo with photo_upd 0. Records without a photo key are skipped and
    ''' not acknowledged.
    ''' </summary>
    Public Sub DownloadStudentPhotos()
        If Not OnlineStatus.ContainsKey("studentsonline") Then OnlineStatus.Add("studentsonline", "")
        If db = myDB Then OnlineStatus("studentsonline") = "Downloading Student Photos"
        If myWebConnected Then
            Try
                Using wc As New WebClient()

                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception

                    End Try

                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    wc.Headers("command") = "student_photos"
                    Dim response As String = wc.DownloadString(myWebaddress)

                    Dim JSON3_Decoder As New JSON3
                    Dim result = JSON3_Decoder.Decode(response)
                    If result("Result") = "OK" Then
                        Dim records As List(Of Object) = result("Records")
                        Dim uplist As New List(Of Object)
                        Dim savedone As Boolean = False
                        Using oLB As New TalneVel(MyConnStr)
                            Try

                                oLB.InitializeTransaction()
                                Dim SQL As String = ""
                                For i = 0 To records.Count - 1
                                    Dim rec As Hashtable = records.Item(i)
                                    Dim snum As String = rec("snum").ToString
                                    If rec.ContainsKey("photo") Then
                                        Dim photo As String = rec("photo").ToString
                                        ' A photo of two characters or fewer raises a message box
                                        ' that blocks this thread; that record is neither saved
                                        ' nor acknowledged, and the loop then goes on.
                                        If photo.Length > 2 Then
                                            Dim photoBytes As Byte() = HexLiteralBytes(photo)
                                            If photoBytes Is Nothing Then Throw New FormatException("Unrecognized photo data for student " & snum)
                                            Dim pConnStr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & myDB & "_pictures;"
                                            SaveStudentPhoto(pConnStr, snum, photoBytes, True)
                                            Dim uprec As New Hashtable
                                            uprec.Add("snum", snum)
                                            uprec.Add("photo_upd", 0)
                                            uprec.Add("school", MyOnlineCode)
                                            uplist.Add(uprec)
                                        Else
                                            MsgBox("Photo not found, but was expected")
                                        End If
                                    End If
                                Next
                                oLB.CommitTransaction()
                                savedone = True
                            Catch ex As Exception
                                oLB.RollbackTransaction()
                                MessageBox.Show(ex.Message, "Error Executing update command")
                            End Try
                        End Using
                        If savedone Then
                            If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "student_photo")
                        End If
                    Else
                        If db = myDB Then OnlineStatus("studentsonline") &= vbCrLf & "Server error processing request: " & result("Message")
                    End If
                End Using
            Catch ex As Exception
                If db = myDB Then SetError("Error downloading student updates: " + ex.Message)
                Thread.Sleep(10000)
            End Try
        End If
        If db = myDB Then OnlineStatus("studentsonline") = ""
    End Sub
    ''' <summary>
    ''' Fetches syllabus coverage for the current year (the ay header) and hands the raw reply to
    ''' ProcessSyllabusCoverage, which decodes, stores and acknowledges it. Only errors in the
    ''' request itself are reported here.
    ''' </summary>
    Public Sub DownloadSyllabusCoverage()
        If Not OnlineStatus.ContainsKey("coverageonline") Then OnlineStatus.Add("coverageonline", "")
        If db = myDB Then OnlineStatus("coverageonline") = "Downloading Syllabus Coverage"
        If myWebConnected Then
            Try
                Using wc As New WebClient()

                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception

                    End Try

                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    wc.Headers("ay") = myCurrentAcadYear
                    wc.Headers("command") = "syllabus_coverage"
                    Dim response As String = wc.DownloadString(myWebaddress)

                    ProcessSyllabusCoverage(response)
                End Using
            Catch ex As Exception
                If db = myDB Then SetError("Error downloading Syllabus Coverage: " + ex.Message)
                Thread.Sleep(10000)
            End Try
        End If
        If db = myDB Then OnlineStatus("coverageonline") = ""
    End Sub
    ''' <summary>
    ''' Every record upserts its plan row in syllabus_coverage_plan. A record with a non-empty seq
    ''' also upserts its row in syllabus_coverage for that sequence. After a single commit, the
    ''' plans and the sequence rows are acknowledged as two separate tables.
    ''' </summary>
    Public Sub ProcessSyllabusCoverage(ByVal str As String)
        Dim jjs As New JSON3
        Dim data = jjs.Decode(str)
        If data("Result") = "OK" Then
            Dim savedone As Boolean = False
            Dim uplist As New List(Of Object)
            Dim upListCoverage As New List(Of Object)
            Using oLB As New TalneVel(MyConnStr)
                Try
                    oLB.InitializeTransaction()
                    Dim SQL As String = ""
                    ' The record list is looked up on each pass through late binding. An empty
                    ' list writes nothing, and since both lists stay empty, nothing is
                    ' acknowledged.
                    For i = 0 To data("Records").count - 1
                        Dim rec As Hashtable = data("Records")(i)
                        Dim ay As String = rec("xay").ToString
                        Dim subj As String = rec("xsubj").ToString
                        Dim cls As String = rec("xcls").ToString
                        Dim ser As String = rec("xser").ToString
                        Dim strm As String = rec("xstrm").ToString

                        Dim seq As String = rec("seq").ToString
                        ' paramValue without forceNull keeps empty strings as empty text; only
                        ' missing values become NULL.
                        Dim xtp As Object = paramValue(rec("xtp"))
                        Dim xlp As Object = paramValue(rec("xlp"))
                        Dim xdp As Object = paramValue(rec("xdp"))


                        SQL = "INSERT INTO syllabus_coverage_plan(xay, xsubj, xcls, xser, xstrm, xtp, xlp, xdp) VALUES(@1, @2, @3, @4, @5, @6, @7, @8) ON DUPLICATE KEY UPDATE" &
                                   " xtp = @6, xlp = @7, xdp = @8;"
                        oLB.Command.CommandText = SQL
                        oLB.AddParameter("@1", MySqlDbType.VarChar, 50, ay)
                        oLB.AddParameter("@2", MySqlDbType.VarChar, 50, subj)
                        oLB.AddParameter("@3", MySqlDbType.VarChar, 50, cls)
                        oLB.AddParameter("@4", MySqlDbType.VarChar, 50, ser)
                        oLB.AddParameter("@5", MySqlDbType.VarChar, 50, strm)
                        oLB.AddParameter("@6", MySqlDbType.VarChar, 50, xtp)
                        oLB.AddParameter("@7", MySqlDbType.VarChar, 50, xlp)
                        oLB.AddParameter("@8", MySqlDbType.VarChar, 50, xdp)
                        oLB.Command.ExecuteNonQuery()
                        oLB.Command.Parameters.Clear()
                        Dim uprec As New Hashtable
                        uprec.Add("xay", ay)
                        uprec.Add("xsubj", subj)
                        uprec.Add("xcls", cls)
                        uprec.Add("xser", ser)
                        uprec.Add("xstrm", strm)
                        uprec.Add("xschool", MyOnlineCode)
                        upListCoverage.Add(uprec)

                        ' Rows with an empty seq only update the plan and are not acknowledged as
                        ' syllabus_coverage.
                        If seq.Length > 0 Then
                            Dim tp As Object = paramValue(rec("tp"))
                            Dim tt As Object = paramValue(rec("tt"))
                            Dim lp As Object = paramValue(rec("lp"))
                            Dim lt As Object = paramValue(rec("lt"))
                            Dim dlp As Object = paramValue(rec("dlp"))
                            Dim dlt As Object = paramValue(rec("dlt"))

                            SQL = "INSERT INTO syllabus_coverage(ay, seq, subj, cls, ser, strm, tp, tt, lp, lt, dlp, dlt) VALUES(@1, @2, @3, @4, @5, @6, @7, @8, @9, @10, @11, @12) ON DUPLICATE KEY UPDATE" &
                                   " tp = @7, tt = @8, lp = @9, lt = @10, dlp = @11, dlt = @12;"
                            oLB.Command.CommandText = SQL
                            oLB.AddParameter("@1", MySqlDbType.VarChar, 50, ay)
                            oLB.AddParameter("@2", MySqlDbType.VarChar, 50, seq)
                            oLB.AddParameter("@3", MySqlDbType.VarChar, 50, subj)
                            oLB.AddParameter("@4", MySqlDbType.VarChar, 50, cls)
                            oLB.AddParameter("@5", MySqlDbType.VarChar, 50, ser)
                            oLB.AddParameter("@6", MySqlDbType.VarChar, 50, strm)
                            oLB.AddParameter("@7", MySqlDbType.VarChar, 50, tp)
                            oLB.AddParameter("@8", MySqlDbType.VarChar, 50, tt)
                            oLB.AddParameter("@9", MySqlDbType.VarChar, 50, lp)
                            oLB.AddParameter("@10", MySqlDbType.VarChar, 50, lt)
                            oLB.AddParameter("@11", MySqlDbType.VarChar, 50, dlp)
                            oLB.AddParameter("@12", MySqlDbType.VarChar, 50, dlt)
                            oLB.Command.ExecuteNonQuery()
                            oLB.Command.Parameters.Clear()
                            uprec = New Hashtable
                            uprec.Add("ay", ay)
                            uprec.Add("subj", subj)
                            uprec.Add("cls", cls)
                            uprec.Add("ser", ser)
                            uprec.Add("strm", strm)
                            uprec.Add("seq", seq)
                            uprec.Add("school", MyOnlineCode)
                            uplist.Add(uprec)
                        End If
                    Next
                    oLB.CommitTransaction()
                    savedone = True
                Catch ex As Exception
                    oLB.RollbackTransaction()
                    ' This error is reported whichever database is selected, because the db test
                    ' is not applied here.
                    SetError("Error processing Syllabus Coverage: " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
                ' Acknowledgements are sent only after the commit, plans first.
                If savedone Then
                    If upListCoverage.Count > 0 Then UpdateOnlineMarks(upListCoverage, "syllabus_coverage_plan")
                    If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "syllabus_coverage")
                End If
            End Using
        Else
            If db = myDB Then SetError("Error downloading Syllabus Coverage: " & data("Message"))
        End If
    End Sub
    ''' <summary>
    ''' Plain text for inline SQL, with no quoting or escaping: Nothing or DBNull give Null, and
    ''' anything else gives its ToString, so strings come back unquoted.
    ''' </summary>
    Public Function sqlValue(ByVal obj As Object) As String
        If obj Is Nothing OrElse obj Is DBNull.Value Then Return "Null"
        Return obj.ToString
    End Function
    ''' <summary>
    ''' Stores the staff phone numbers and e-mail addresses received from the server through
    ''' UpdateContact, then acknowledges each staff_id as teachers. An absent field (Nothing) is
    ''' skipped, while an empty string is passed on.
    ''' </summary>
    Public Sub DownloadContacts()
        If Not OnlineStatus.ContainsKey("contactsonline") Then OnlineStatus.Add("contactsonline", "")
        If db = myDB Then OnlineStatus("contactsonline") = "Downloading Staff Contacts"

        If myWebConnected Then
            Try
                Using wc As New WebClient()
                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception

                    End Try

                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    wc.Headers("command") = "teachers"
                    Dim response As String = wc.DownloadString(myWebaddress)
                    Dim JSON3_Decoder As New JSON3
                    Dim result = JSON3_Decoder.Decode(response)
                    If result("Result") = "OK" Then
                        Dim records As List(Of Object) = result("Records")
                        Dim uplist As New List(Of Object)
                        Dim savedone As Boolean = False
                        Using oLB As New TalneVel(MyConnStr)
                            Try
                                oLB.InitializeTransaction()
                                For i = 0 To records.Count - 1
                                    Dim rec As Hashtable = records.Item(i)
                                    Dim staffCode As String = rec("staff_id").ToString
                                    If rec("tel") IsNot Nothing Then
                                        Dim tel As String = rec("tel").ToString
                                        ' UpdateContact gets the contact slot as a number: tel
                                        ' goes to 1, tel2 to 2 and email to 4. All three calls go
                                        ' through the same oLB.
                                        UpdateContact(oLB, staffCode, 1, tel)
                                    End If
                                    If rec("tel2") IsNot Nothing Then
                                        Dim tel2 As String = rec("tel2").ToString
                                        UpdateContact(oLB, staffCode, 2, tel2)
                                    End If
                                    If rec("email") IsNot Nothing Then
                                        Dim email As String = rec("email").ToString
                                        UpdateContact(oLB, staffCode, 4, email)
                                    End If
                                    Dim uprec As New Hashtable
                                    uprec.Add("staff_id", staffCode)
                                    uprec.Add("school", MyOnlineCode)
                                    uplist.Add(uprec)
                                Next
                                oLB.CommitTransaction()
                                savedone = True
                            Catch ex As Exception
                                oLB.RollbackTransaction()
                                MessageBox.Show(ex.Message, "Error Executing update command")
                            End Try
                        End Using
                        If savedone Then
                            If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "teachers")
                        End If
                    Else
                        If db = myDB Then
                            OnlineStatus("contactsonline") &= vbCrLf & "Server error processing request: " & result("Message")
                            Thread.Sleep(10000)
                        End If
                    End If
                End Using
            Catch ex As Exception
                If db = myDB Then SetError("Error downloading teachers contacts: " + ex.Message + vbCrLf + ex.StackTrace)
                Thread.Sleep(10000)
            End Try
        End If
        If db = myDB Then OnlineStatus("contactsonline") = ""
    End Sub
    ''' <summary>
    ''' Stores the attendance received from the server, one row per date, student and p value, and
    ''' acknowledges each row back by school, date, p and student as attendance.
    ''' </summary>
    Public Sub DownloadAttendance()
        If Not OnlineStatus.ContainsKey("attendanceonline") Then OnlineStatus.Add("attendanceonline", "")
        If db = myDB Then OnlineStatus("attendanceonline") = "Downloading Attendance"
        If myWebConnected Then
            Try
                Using wc As New WebClient()
                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception

                    End Try
                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    wc.Headers("command") = "attendance"
                    Dim response As String = wc.DownloadString(myWebaddress)
                    Dim JSON3_Decoder As New JSON3
                    Dim result = JSON3_Decoder.Decode(response)
                    If result("Result") = "OK" Then
                        Dim records As List(Of Object) = result("Records")
                        Dim uplist As New List(Of Object)
                        Dim savedone As Boolean = False
                        Using oLB As New TalneVel(MyConnStr)
                            Try
                                oLB.InitializeTransaction()
                                Dim SQL As String = ""
                                For i = 0 To records.Count - 1
                                    Dim rec As Hashtable = records.Item(i)
                                    Dim yy As String = rec("yy").ToString
                                    Dim mm As String = rec("mm").ToString
                                    Dim dd As String = rec("dd").ToString
                                    Dim snum As String = rec("students_snum").ToString
                                    Dim ay As String = rec("ay").ToString
                                    Dim seq As String = rec("seq").ToString
                                    Dim pp As String = rec("p").ToString
                                    Dim present As String = rec("present").ToString

                                    SQL = "INSERT INTO attendance (yy, mm, dd, students_snum, ay, seq, present, upd, p)" &
                                                " VALUES (@1, @2, @3, @4, @5, @6, @7, @8, @9) ON DUPLICATE KEY UPDATE "
                                    ' When the row exists, only present and upd change; the stored
                                    ' ay, seq and p stay as they were.
                                    SQL &= "present = @7, upd = @8"
                                    oLB.Command.CommandText = SQL
                                    oLB.AddParameter("@1", MySqlDbType.VarChar, 50, yy)
                                    oLB.AddParameter("@2", MySqlDbType.VarChar, 50, mm)
                                    oLB.AddParameter("@3", MySqlDbType.VarChar, 50, dd)
                                    oLB.AddParameter("@4", MySqlDbType.VarChar, 50, snum)
                                    oLB.AddParameter("@5", MySqlDbType.VarChar, 50, ay)
                                    oLB.AddParameter("@6", MySqlDbType.VarChar, 50, seq)
                                    ' An empty present value is stored as NULL, not as empty text.
                                    oLB.AddParameter("@7", MySqlDbType.VarChar, 50, If(present = "", CObj(DBNull.Value), present))
                                    ' upd is written as 0, so rows that came from the server are
                                    ' not picked up by the changed-rows query of UploadAttendance
                                    ' (upd = true).
                                    oLB.AddParameter("@8", MySqlDbType.VarChar, 50, 0)
                                    oLB.AddParameter("@9", MySqlDbType.VarChar, 50, pp)
                                    oLB.Command.ExecuteNonQuery()
                                    oLB.Command.Parameters.Clear()

                                    Dim uprec As New Hashtable
                                    uprec.Add("school", MyOnlineCode)
                                    uprec.Add("yy", yy)
                                    uprec.Add("mm", mm)
                                    uprec.Add("dd", dd)
                                    uprec.Add("p", pp)
                                    uprec.Add("students_snum", snum)
                                    uplist.Add(uprec)
                                Next
                                oLB.CommitTransaction()
                                savedone = True
                            Catch ex As Exception
                                oLB.RollbackTransaction()
                                MessageBox.Show(ex.Message, "Error Executing update command")
                            End Try
                        End Using
                        If savedone Then
                            If uplist.Count > 0 Then UpdateOnlineMarks(uplist, "attendance")
                        End If
                    Else
                        If db = myDB Then
                            OnlineStatus("attendanceonline") &= vbCrLf & "Server error processing request: " & result("Message")
                            Thread.Sleep(10000)
                        End If
                    End If
                End Using
            Catch ex As Exception
                If db = myDB Then SetError("Error downloading teachers contacts: " + ex.Message + vbCrLf + ex.StackTrace)
                Thread.Sleep(10000)
            End Try
        End If
        If db = myDB Then OnlineStatus("attendanceonline") = ""
    End Sub
    ''' <summary>
    ''' Selects marks to upload and passes them to SendMarks one exam at a time. With myAll False,
    ''' only rows whose upd flag is set are chosen; with myAll True, every row of the current year
    ''' is. Nothing runs when disconnected or read-only.
    ''' </summary>
    Public Sub myUploadMarks(Optional ByVal myAll As Boolean = False)
        If Not OnlineStatus.ContainsKey("uploadmarks") Then OnlineStatus.Add("uploadmarks", "")
        If db = myDB Then
            If myAll Then
                OnlineStatus("uploadmarks") = "Uploading ALL Marks"
            Else
                OnlineStatus("uploadmarks") = "Uploading Marks"
            End If
        End If
        If myWebConnected AndAlso Not MyOnlineReadOnly Then
            If MydynamicExams Then
                Dim selectstr As String = "'" & MyOnlineCode & "' as school, r_year as ay, r_snum as snum, r_subj as subj, r_test as exam, r_mark as mk, addby, addtime, updby, updtime"
                ' With dynamic exams, the tests uploaded are those whose t_exam equals the global
                ' CurrentSeq, and each test's rows are sent under its id.
                Dim eSDT As DataTable = getdatatable("SELECT id FROM test WHERE t_exam = " & CurrentSeq, myDB, False, 0)
                Dim ACS As String = " AND upd = TRUE"
                If myAll Then ACS = ""
                For i = 0 To eSDT.Rows.Count - 1
                    Dim sql As String = "SELECT " & selectstr & " FROM exam_result " _
                        & "WHERE r_year=" & myCurrentAcadYear _
                        & " AND r_test=" & eSDT.Rows(i)(0) & ACS & ""
                    Dim DT1 As DataTable = getdatatable(sql, myDB, True, 0)
                    DT1.TableName = "student_mark"
                    If DT1.Rows.Count > 0 Then
                        ' A test whose upload still fails after its retries stops the remaining
                        ' tests for this call.
                        If Not SendMarks(DT1, eSDT.Rows(i)(0), myAll) Then Exit For
                    End If
                Next
            Else

                ' With fixed exams, j picks the first sequence, the second sequence and the exam
                ' column of the current term. For term 2 these are seq3, seq4 and exam2, each with
                ' the audit and upd columns of the same two-digit suffix.
                For j = 1 To 3
                    ' Term and j are joined as text, so term 2 and j 3 give exam code 23.
                    Dim selectstr As String = "'" & MyOnlineCode & "' as school, registration_students_snum as snum, subjects_id as subj, '" & myCurrentTerm & j & "' exam, registration_acadyears_id as ay, "
                    Dim seqfld As String = ""
                    Select Case j
                        Case 1
                            seqfld = "seq" & 2 * myCurrentTerm - 1
                        Case 2
                            seqfld = "seq" & 2 * myCurrentTerm
                        Case 3
                            seqfld = "exam" & myCurrentTerm
                    End Select
                    selectstr &= seqfld

                    selectstr &= " as mk"
                    Dim updFld As String = myCurrentTerm & j
                    selectstr &= String.Format(", addby{0} as addby, addtime{0} as addtime, updby{0} as updby, updtime{0} as updtime", updFld)

                    ' upd followed by the code marks a mark changed since the last upload;
                    ' SendMarks clears it for rows the server has accepted.
                    Dim addUFD As String = " AND upd" & updFld & "=TRUE"
                    If myAll Then addUFD = ""
                    Dim sql As String = "SELECT " & selectstr & " FROM results WHERE registration_acadyears_id=" & myCurrentAcadYear & addUFD & " "
                    Dim DT1 As DataTable = getdatatable(sql, myDB, True, 0)
                    DT1.TableName = "student_mark"
                    If DT1.Rows.Count > 0 Then
                        ' Exit For stops only the remaining sequence columns; the competency loop
                        ' below still runs.
                        If Not SendMarks(DT1, updFld, myAll) Then Exit For
                    End If
                Next
                'competency marks
                For i = 1 To 3
                    ' Competency rows are uploaded for terms 1 to 3, not only the current term,
                    ' and upd = 1 selects the changed ones.
                    Dim addUFD As String = " AND upd = 1"
                    If myAll Then addUFD = ""
                    ' SELECT * sends every stored column of result_competency, with the school
                    ' code added.
                    Dim sql As String = "SELECT *, '" & MyOnlineCode & "' as school FROM result_competency WHERE c_ay=" & myCurrentAcadYear & " AND c_term=" & i & addUFD & " "
                    Dim DT1 As DataTable = getdatatable(sql, myDB, True, 0)
                    DT1.TableName = "result_competency"
                    If DT1.Rows.Count > 0 Then
                        If Not SendMarks(DT1, "", myAll) Then Exit For
                    End If
                Next
            End If
        End If
        If db = myDB Then OnlineStatus("uploadmarks") = ""
    End Sub
    ''' <summary>
    ''' Starts RunOnlineMarksReset on th3 unless a previous reset is still running, in which case
    ''' the user is told to wait.
    ''' </summary>
    Public Sub UnmarkMarks()
        If th3 Is Nothing OrElse Not th3.IsAlive Then
            th3 = New Thread(AddressOf RunOnlineMarksReset)
            th3.IsBackground = True
            th3.Start()
        Else
            MessageBox.Show("Process already running. Wait for it to complete", "Resetting online flags")
        End If
    End Sub
    ''' <summary>
    ''' Sends the resetmarks command for the current year and shows the outcome under the
    ''' trigger_download status key.
    ''' </summary>
    Public Sub RunOnlineMarksReset()
        Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")
        If Not OnlineStatus.ContainsKey("trigger_download") Then OnlineStatus.Add("trigger_download", "")
        If db = myDB Then OnlineStatus("trigger_download") = "Initializing download All . . ."
        Try
            Using wc As New WebClient()
                Try
                    If myWebaddress.StartsWith("https") Then
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception
                End Try

                wc.Headers("Content-Type") = "application/json"
                wc.Headers("school") = MyOnlineCode
                wc.Headers("acadyear") = myCurrentAcadYear

                wc.Headers("command") = "resetmarks"
                Dim response As String = wc.DownloadString(myWebaddress)
                Dim JSON3_Decoder As New JSON3
                Dim result = JSON3_Decoder.Decode(response)

                If result("Result") = "OK" Then
                    If db = myDB Then
                        OnlineStatus("trigger_download") = "Download All initialized successfully . . ."
                        Thread.Sleep(5000)
                    End If
                Else

                    ' A non-OK reply becomes an exception, so it reaches SetError through the same
                    ' Catch as network errors.
                    Throw New Exception(result("Message"))

                End If
            End Using
        Catch ex As Exception
            If db = myDB Then SetError(ex.Message)
            Thread.Sleep(5000)
        End Try
        If db = myDB Then
            OnlineStatus("trigger_download") = ""
            Thread.Sleep(5000)
        End If
    End Sub
    ''' <summary>
    ''' Starts a full upload of every mark of the current year on a new background thread. The flag
    ''' check refuses a second request while one is running.
    ''' </summary>
    Public Sub RunMarksUpload()
        If myAllMarksUploading Then
            MsgBox("Upload all marks already running", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim thUpload As New Thread(AddressOf StartUploadAllMArks)
        thUpload.IsBackground = True
        thUpload.Start()
    End Sub
    Public Sub StartUploadAllMArks()
        Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")
        ' The flag is checked again on the new thread and held for the duration of
        ' myUploadMarks(True).
        If myAllMarksUploading Then Exit Sub
        myAllMarksUploading = True
        myUploadMarks(True)
        myAllMarksUploading = False
    End Sub
    ''' <summary>
    ''' Acknowledges downloaded records by sending the key lists built by the download methods as
    ''' JSON in a PUT, with a table header naming the records. The reply is not examined, so only an
    ''' exception, such as a network failure, is reported, followed by a 10-second pause.
    ''' </summary>
    Private Sub UpdateOnlineMarks(ByVal lines As List(Of Object), ByVal table As String)
        For i = 0 To lines.Count - 1
            Dim lin As Hashtable = lines.Item(i)
            Dim key As String
            For Each key In lin.Keys
                ' Keys with leading or trailing spaces are reported, but the list is still sent.
                If key.Trim <> key Then
                    SetError("Error in key [" & key & "] in table [" & table & "]: Invalid additional characters")
                End If
            Next
        Next

        ' Read-only schools send no acknowledgement at all.
        If MyOnlineReadOnly Then
            Exit Sub
        End If
        Try
            Dim jjs As New JSON3
            Dim sjson As String = jjs.Encode(lines, 3, True)
            Using wc As New WebClient()

                Try
                    If myWebaddress.StartsWith("https") Then
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception
                End Try

                wc.Headers("Content-Type") = "application/json"
                wc.Headers("school") = MyOnlineCode
                wc.Headers("table") = table


                wc.Headers("prefer") = "resolution=merge-duplicates"
                ' The method header repeats PUT, the verb that UploadString uses below.
                wc.Headers("method") = "PUT"
                Dim response As String = wc.UploadString(myWebaddress, "PUT", sjson)
            End Using
        Catch ex As Exception
            If db = myDB Then SetError("Error updating received " & table & ": " + ex.Message)
            Thread.Sleep(10000)
        End Try
    End Sub
    ''' <summary>
    ''' Uploads parent accounts and their links to students. With all False, only parents flagged
    ''' upd are sent, and then each of those parents' complete set of student links is sent with a
    ''' group purge on parent_id. With all True, every parent is sent in purge mode and no links are
    ''' sent in this call.
    ''' </summary>
    Private Sub UploadParents(ByVal all As Boolean)
        If Not OnlineStatus.ContainsKey("upload_parent") Then OnlineStatus.Add("upload_parent", "")
        If db = myDB Then OnlineStatus("upload_parent") = "Uploading Parents"
        If myWebConnected AndAlso Not MyOnlineReadOnly Then
            For j = 0 To 0
                If db = myDB Then
                    If j = 0 Then
                        OnlineStatus("upload_parent") = "Uploading Parents . . ."
                    ElseIf j = 1 Then
                        OnlineStatus("upload_parent") = "Uploading Parent-student relationships . . ."
                    End If
                End If
                Try
                    If j = 0 Then
                        ' school and del are added as constant columns: the school code and 0.
                        Dim sql As String = "SELECT id, pname, email, telelephone1, telelephone2, pwd, active, '" & MyOnlineCode & "' as school, 0 as del FROM parent WHERE upd = true"
                        If all Then
                            sql = "SELECT id, pname, email, telelephone1, telelephone2, pwd, active, '" & MyOnlineCode & "' as school, 0 as del FROM parent"
                        End If
                        Dim dt As DataTable = getdatatable(sql, myDB, True, 0)
                        dt.TableName = "parent"
                        UploadParentInfo(dt, , all)
                        ' Exit For leaves the j loop right after the full parent upload, so the
                        ' per-parent link uploads are skipped.
                        If all Then Exit For
                        For i = 0 To dt.Rows.Count - 1
                            Dim parent_id As Integer = dt.Rows(i)("id")
                            'get students
                            Dim dtS As DataTable = getdatatable("SELECT parent_id, students_snum, relationship, '" & MyOnlineCode & "' as school, 0 as del FROM student_parent WHERE parent_id = " & parent_id, myDB, True, 0)
                            dtS.TableName = "student_parent"
                            ' grouppurge parent_id=<id> goes out URL-encoded in the
                            ' prepare-grouppurge header of the first group of that parent's links.
                            UploadParentInfo(dtS, "parent_id=" & parent_id)
                        Next
                    Else
                        Dim sql As String = "SELECT parent_id, students_snum, relationship, '" & MyOnlineCode & "' as school, 0 as del FROM student_parent WHERE upd = true"
                        Dim dt As DataTable = getdatatable(sql, myDB, True, 0)
                        dt.TableName = "student_parent"
                        UploadParentInfo(dt)
                    End If

                Catch ex As Exception
                    ' An exception from any upload stops the remaining link uploads for this
                    ' cycle, and the error is shown with its stack trace.
                    If db = myDB Then SetError(ex.Message + vbCrLf + ex.StackTrace)
                    Thread.Sleep(5000)
                End Try
            Next
        End If
        If db = myDB Then
            OnlineStatus("upload_parent") = ""
            Thread.Sleep(5000)
        End If
    End Sub
    ''' <summary>
    ''' Sends oDT in groups of 500 rows, or 1000 when all is True, each wrapped as the table name
    ''' mapped to its rows. Each accepted group has its upd flags cleared through FlagTables. A
    ''' group is tried up to four times, and the fourth failure throws with the server's message.
    ''' </summary>
    Public Sub UploadParentInfo(ByVal oDT As DataTable, Optional ByVal grouppurge As String = "", Optional ByVal all As Boolean = False)
        Dim groupsz As Integer = 500
        If all Then groupsz = 1000
        ' The row count is divided by the group size and rounded up: 1200 rows in groups of 500
        ' give 3 groups of 500, 500 and 200. No rows give no groups and no request, so no purge
        ' header is sent either.
        Dim grps As Integer = Math.Ceiling(oDT.Rows.Count / groupsz)
        For g = 0 To grps - 1

            ' FilterDT is asked for at most the group size of rows, starting at g times the group
            ' size.
            Dim DD As DataTable = FilterDT(oDT, g * groupsz, groupsz)
            Dim hst As New Hashtable
            hst.Add(DD.TableName, DD)
            Dim JSON3Encoder As New JSON3
            Dim new_jsonstr As String = JSON3Encoder.Encode(hst, 3, True)
            Dim recountAttempts As Integer = 0
            Do
                Using wc As New WebClient()
                    Try
                        If myWebaddress.StartsWith("https") Then
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception

                    End Try

                    wc.Headers("Content-Type") = "application/json"
                    wc.Headers("school") = MyOnlineCode
                    wc.Headers("table") = oDT.TableName
                    wc.Headers("prefer") = "resolution=merge-duplicates"
                    wc.Headers("method") = "POST"
                    wc.Headers("process-as") = "POST"
                    ' In full mode the first group carries prepare-purge and the last one carries
                    ' purge, so a single group carries both.
                    If all Then
                        If g = 0 Then
                            wc.Headers("prepare-purge") = "true"
                        End If
                        If g = grps - 1 Then
                            wc.Headers("purge") = "true"
                        End If
                    Else
                        If grouppurge.Length > 0 Then
                            If g = 0 Then
                                wc.Headers("prepare-grouppurge") = URLEncode(grouppurge)
                            End If
                        End If
                    End If
                    ' The request goes out as PUT while naming POST in the method and process-as
                    ' headers.
                    Dim response As String = wc.UploadString(myWebaddress, "PUT", new_jsonstr)
                    Dim jss As New JSON3
                    Dim data = jss.Decode(response)
                    If Not data Is Nothing Then
                        If data("Result") = "OK" Then
                            FlagTables(DD)
                            Exit Do
                        End If
                    End If
                    Dim myerr As String = ""
                    ' An empty reply gets its own message; otherwise the server's Message is used.
                    If response = "" Then
                        myerr = "Server returned an empty string."
                    Else
                        myerr = data("Message")
                    End If
                    recountAttempts += 1
                    If recountAttempts > 3 Then
                        Throw New Exception(myerr)
                    End If
                End Using
            Loop
            ' Successful is appended to the status text after each group, without a separator.
            OnlineStatus("upload_parent") &= "Successful"
            Thread.Sleep(3000)
        Next
    End Sub
    ''' <summary>
    ''' Clears upd on each uploaded row, matching on the key columns of its table: id for parent,
    ''' parent_id and students_snum for student_parent, and yy, mm, dd and students_snum for
    ''' attendance. All updates commit together; on any error they are rolled back without a
    ''' message, and the rows keep upd set, so they are sent again next time.
    ''' </summary>
    Public Sub FlagTables(ByVal DT As DataTable)
        Using oL As New TalneVel(MyConnStr)
            Try
                oL.InitializeTransaction()
                For i = 0 To DT.Rows.Count - 1
                    Dim SQL As String = "UPDATE {0} SET upd=false WHERE {1}"

                    Select Case DT.TableName
                        Case "parent"
                            SQL = String.Format(SQL, DT.TableName, "id=@1")
                            oL.AddParameter("@1", MySqlDbType.VarChar, 50, DT.Rows(i)("id"))
                        Case "student_parent"
                            SQL = String.Format(SQL, DT.TableName, "parent_id=@1 AND students_snum=@2")
                            oL.AddParameter("@1", MySqlDbType.VarChar, 50, DT.Rows(i)("parent_id"))
                            oL.AddParameter("@2", MySqlDbType.VarChar, 50, DT.Rows(i)("students_snum"))
                        Case "attendance"
                            ' attendance rows are matched without p, so every row of that day and
                            ' student is cleared, whatever its p value.
                            SQL = String.Format(SQL, DT.TableName, "yy=@1 AND mm=@2 AND dd=@3 AND students_snum=@4")
                            oL.AddParameter("@1", MySqlDbType.VarChar, 50, DT.Rows(i)("yy"))
                            oL.AddParameter("@2", MySqlDbType.VarChar, 50, DT.Rows(i)("mm"))
                            oL.AddParameter("@3", MySqlDbType.VarChar, 50, DT.Rows(i)("dd"))
                            oL.AddParameter("@4", MySqlDbType.VarChar, 50, DT.Rows(i)("students_snum"))
                    End Select
                    oL.Command.CommandText = SQL
                    oL.Command.ExecuteNonQuery()
                    oL.Command.Parameters.Clear()
                Next
                oL.CommitTransaction()
            Catch ex As Exception
                oL.RollbackTransaction()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Sends this year's attendance rows flagged upd, or all of them, in groups of 5000, or 10000
    ''' in full mode. It uses the same purge headers and four-attempt retry as UploadParentInfo, and
    ''' clears upd through FlagTables for each accepted group.
    ''' </summary>
    Private Sub UploadAttendance(ByVal all As Boolean)
        If Not OnlineStatus.ContainsKey("upload_attendance") Then OnlineStatus.Add("upload_attendance", "")
        If db = myDB Then OnlineStatus("upload_attendance") = "Uploading Attendance"
        If myWebConnected AndAlso Not MyOnlineReadOnly Then
            Try
                Dim sql As String = "SELECT yy, mm, dd, p, students_snum, ay, seq, present, '" & MyOnlineCode & "' as school, 0 as del FROM attendance WHERE upd = true AND ay=" & myCurrentAcadYear
                If all Then
                    sql = "SELECT yy, mm, dd, p, students_snum, ay, seq, present, '" & MyOnlineCode & "' as school, 0 as del FROM" &
                        " attendance WHERE ay=" & myCurrentAcadYear
                End If

                Dim dtA As DataTable = getdatatable(sql, myDB, True, 0)
                dtA.TableName = "attendance"
                ' With 12,000 changed rows the groups are 5000, 5000 and 2000; in full mode the
                ' same rows go as 10000 and 2000.
                Dim GROUPSIZE As Integer = 5000
                If all Then GROUPSIZE = 10000
                Dim grps As Integer = Math.Ceiling(dtA.Rows.Count / GROUPSIZE)
                For g = 0 To grps - 1

                    Dim DD As DataTable = FilterDT(dtA, g * GROUPSIZE, GROUPSIZE)
                    Dim hst As New Hashtable
                    hst.Add(DD.TableName, DD)
                    Dim JSON3Encoder As New JSON3
                    Dim new_jsonstr As String = JSON3Encoder.Encode(hst, 3, True)
                    Dim recountAttempts As Integer = 0
                    Do
                        Using wc As New WebClient()

                            Try
                                If myWebaddress.StartsWith("https") Then
                                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                                End If
                            Catch ex As Exception

                            End Try


                            wc.Headers("Content-Type") = "application/json"
                            wc.Headers("school") = MyOnlineCode
                            wc.Headers("table") = dtA.TableName
                            wc.Headers("prefer") = "resolution=merge-duplicates"
                            wc.Headers("method") = "POST"
                            wc.Headers("process-as") = "POST"
                            If all Then
                                If g = 0 Then
                                    wc.Headers("prepare-purge") = "true"
                                End If
                                If g = grps - 1 Then
                                    wc.Headers("purge") = "true"
                                End If
                            End If
                            Dim response As String = wc.UploadString(myWebaddress, "PUT", new_jsonstr)
                            Dim JSON3_Decoder As New JSON3
                            Dim result = JSON3_Decoder.Decode(response)
                            If Not result Is Nothing Then
                                If result("Result") = "OK" Then
                                    FlagTables(DD)
                                    Exit Do
                                End If
                            End If
                            Dim myerr As String = ""
                            If response = "" Then
                                myerr = "Server returned an empty string."
                            ElseIf result Is Nothing Then
                                myerr = "Unrecognized server response: " & response
                            Else
                                myerr = result("Message")
                            End If
                            recountAttempts += 1
                            If recountAttempts > 3 Then
                                Throw New Exception(myerr)
                            End If
                        End Using
                    Loop
                Next
            Catch ex As Exception
                If db = myDB Then SetError(ex.Message + vbCrLf + ex.StackTrace)
                Thread.Sleep(5000)
            End Try
        End If
        If db = myDB Then
            OnlineStatus("upload_attendance") = ""
            Thread.Sleep(5000)
        End If
    End Sub

    ''' <summary>
    ''' Uploads DT in groups of 1000 through UploadSeqMarks. For each group the server accepts, the
    ''' upload flag of those rows is cleared locally. Returns False once a group has failed four
    ''' times, and True when every group went through or DT has no rows.
    ''' </summary>
    Public Function SendMarks(ByVal DT As DataTable, ByVal exCode As String, Optional ByVal All As Boolean = False) As Boolean
        Dim recordSz As Integer
        Dim GROUPSIZE As Integer = 1000
        ' 2500 rows give 3 groups: 1000, 1000 and 500.
        Dim grps As Integer = Math.Ceiling(DT.Rows.Count / GROUPSIZE)
        recordSz = 0
        For g = 0 To grps - 1
            Dim DD As DataTable = FilterDT(DT, g * GROUPSIZE, GROUPSIZE)
            ' The group gets the source table name, which UploadSeqMarks sends as the table header
            ' and the flag-clearing switch below tests.
            DD.TableName = DT.TableName
            Dim recountAttempts As Integer = 0
            Do
                Dim response As String = UploadSeqMarks(DD)
                Dim result
                Dim JSON3_Decoder As New JSON3
                result = JSON3_Decoder.Decode(response)
                If Not result Is Nothing Then
                    If result("Result") = "OK" Then
                        recordSz += DD.Rows.Count
                        Dim Kk As String = "Uploading Marks"
                        If All Then Kk = "Uploading All Marks"
                        ' Progress is the share of DT sent so far: with 2500 rows it reads 40.00%,
                        ' 80.00% and 100.00% after each group.
                        OnlineStatus("uploadmarks") = Kk & " [" & ExamName(exCode) & "] " & Format(RoundAZ(100 * recordSz / DT.Rows.Count, 2), "#0.00") & "%"
                        Using oLB As New TalneVel(MyConnStr)
                            Try
                                oLB.InitializeTransaction()
                                For i = 0 To DD.Rows.Count - 1
                                    ' The flag that is cleared follows the same switch as the
                                    ' selection in myUploadMarks: exam_result.upd per test;
                                    ' results.upd plus the exam code for student_mark; or
                                    ' result_competency.upd per term and order.
                                    If MydynamicExams Then
                                        Dim sSql As String = "UPDATE exam_result SET upd=FALSE WHERE r_snum=@1 AND r_year=@2 AND r_subj=@3 AND r_test=@4"
                                        oLB.Command.CommandText = sSql
                                        oLB.AddParameter("@1", MySqlDbType.VarChar, 50, DD.Rows(i)("snum"))
                                        oLB.AddParameter("@2", MySqlDbType.VarChar, 50, DD.Rows(i)("ay"))
                                        oLB.AddParameter("@3", MySqlDbType.VarChar, 50, DD.Rows(i)("subj"))
                                        oLB.AddParameter("@4", MySqlDbType.VarChar, 50, DD.Rows(i)("exam"))
                                        oLB.Command.ExecuteNonQuery()
                                        oLB.Command.Parameters.Clear()
                                    Else
                                        If DD.TableName = "student_mark" Then
                                            ' exCode is the two-digit code from myUploadMarks, so
                                            ' code 21 clears upd21.
                                            Dim sSql As String = "UPDATE results SET upd" & exCode & "=FALSE WHERE registration_students_snum=@1 AND registration_acadyears_id=@2 AND subjects_id=@3"
                                            oLB.Command.CommandText = sSql
                                            oLB.AddParameter("@1", MySqlDbType.VarChar, 50, DD.Rows(i)("snum"))
                                            oLB.AddParameter("@2", MySqlDbType.VarChar, 50, DD.Rows(i)("ay"))
                                            oLB.AddParameter("@3", MySqlDbType.VarChar, 50, DD.Rows(i)("subj"))
                                            oLB.Command.ExecuteNonQuery()
                                            oLB.Command.Parameters.Clear()
                                        ElseIf DD.TableName = "result_competency" Then
                                            Dim sSql As String = "UPDATE result_competency SET upd=FALSE WHERE c_snum=@1 AND c_ay=@2 AND c_subj=@3 AND c_term=@4 AND c_order=@5"
                                            oLB.Command.CommandText = sSql
                                            oLB.AddParameter("@1", MySqlDbType.VarChar, 50, DD.Rows(i)("c_snum"))
                                            oLB.AddParameter("@2", MySqlDbType.VarChar, 50, DD.Rows(i)("c_ay"))
                                            oLB.AddParameter("@3", MySqlDbType.VarChar, 50, DD.Rows(i)("c_subj"))
                                            oLB.AddParameter("@4", MySqlDbType.VarChar, 50, DD.Rows(i)("c_term"))
                                            oLB.AddParameter("@5", MySqlDbType.VarChar, 50, DD.Rows(i)("c_order"))
                                            oLB.Command.ExecuteNonQuery()
                                            oLB.Command.Parameters.Clear()
                                        Else
                                            MsgBox("Unknown marks Table")
                                        End If
                                    End If

                                Next
                                oLB.CommitTransaction()

                            Catch ex As Exception
                                ' If clearing fails, the group still counts as sent. Its flags
                                ' stay set, so those rows go up again on the next changed-only
                                ' upload.
                                oLB.RollbackTransaction()
                                Thread.Sleep(10000)
                            End Try
                        End Using
                        Thread.Sleep(3000)
                        Exit Do
                    End If
                End If
                ' A failed attempt waits 10 seconds, and after the fourth the whole call returns
                ' False.
                If Not result Is Nothing Then
                    If db = myDB Then SetError("Server error processing request: " & result("Message"))
                    Thread.Sleep(10000)
                Else
                    If db = myDB Then SetError("Unrecognized server response." + vbCrLf + response)
                    Thread.Sleep(10000)
                End If
                recountAttempts += 1
                If recountAttempts > 3 Then
                    Return False
                End If
            Loop
        Next
        Return True
    End Function
    ''' <summary>
    ''' PUTs one group as JSON, with command uploadmarks and the table name in the headers, and
    ''' returns the raw reply. Any exception is reported, and after a 5-second pause an empty string
    ''' is returned, which SendMarks counts as a failed attempt unless it decodes to OK.
    ''' </summary>
    Public Function UploadSeqMarks(ByVal DT As DataTable) As String
        Dim response As String = ""
        Try
            Using wc As New WebClient()

                Try
                    If myWebaddress.StartsWith("https") Then
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try


                wc.Headers("Content-Type") = "application/json"
                wc.Headers("school") = MyOnlineCode

                wc.Headers("command") = "uploadmarks"


                wc.Headers("table") = DT.TableName
                wc.Headers("method") = "PUT"
                Dim JSON3Encoder As New JSON3
                Dim q4 As String = JSON3Encoder.Encode(DT, 3, True)
                response = wc.UploadString(myWebaddress, "PUT", q4)
            End Using
        Catch ex As Exception
            If db = myDB Then SetError(ex.Message)
            Thread.Sleep(5000)
        End Try
        Return response
    End Function
    ''' <summary>
    ''' Dumps the whole database with MySqlBackup to SIMS backup.sql in a per-database folder under
    ''' the user's Documents, zips it to SIMS backup.zip in the same folder, and hands the zip to
    ''' OnlineBackupResume. myOnlineDBUploading is set at the start and reset when the method
    ''' finishes or the export fails.
    ''' </summary>
    Public Sub BackupAndUpload2(Optional ByVal withMsg As Boolean = False)
        If MyOnlineReadOnly Then Exit Sub
        myOnlineDBUploading = True
        If Not OnlineStatus.ContainsKey("uploadDB") Then OnlineStatus.Add("uploadDB", "")
        If db = myDB Then OnlineStatus("uploadDB") = "Creating backup . . ."
        Dim mConnStr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & myDB & ";CharSet=utf8;convertzerodatetime=true;"
        ' The folder is named after myDB and created when missing. The zip is deleted and rebuilt
        ' on each run.
        Dim mSourceDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SIMS\" & myDB
        Dim OutFolder As String = mSourceDir & "\SIMS backup.zip"
        Dim DirInf As New DirectoryInfo(mSourceDir)
        If Not DirInf.Exists Then
            DirInf.Create()
        End If
        Dim mFilePath As String = mSourceDir & "\SIMS backup.sql"
        Try

            'First we must try setting max_allowed_packet to the maximum so we lessen thechance for an Error
            Using cn As New MySqlConnection(mConnStr)
                Using cmd As New MySqlCommand
                    cmd.Connection = cn
                    cn.Open()
                    ' This needs privilege for a server-wide variable. If it fails, the backup goes
                    ' on without it.
                    cmd.CommandText = "SET GLOBAL max_allowed_packet=1024*1024*1024*1024*1024"
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                    End Try
                    cn.Close()
                End Using
            End Using
            ' The culture is switched just before Export, so any culture-dependent formatting
            ' during the dump uses en-US.
            Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")
            Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")

            Dim myBackup As New MySqlBackup(mConnStr)
            myBackup.Export(mFilePath)
            If db = myDB Then OnlineStatus("uploadDB") = "Backup Created . . ."
            Thread.Sleep(2000)
        Catch ex As Exception
            If db = myDB Then
                SetError("Error creating backup: " & ex.Message)
                If withMsg Then
                    MessageBox.Show(ex.Message, "Error creating backup")
                End If
                Thread.Sleep(5000)
                OnlineStatus("uploadDB") = ""
            End If
            myOnlineDBUploading = False
            Exit Sub
        End Try

        ' The file test guards against an export that returned without writing the file.
        If IO.File.Exists(mFilePath) Then
            If db = myDB Then OnlineStatus("uploadDB") = "Compressing Backup . . ."
            Try
                'Compress DB and upload
                If System.IO.File.Exists(OutFolder) Then
                    System.IO.File.Delete(OutFolder)
                End If
                Dim fsOut As String = OutFolder
                ' Level 9 is the strongest Deflate setting. The file is copied through a 4096-byte
                ' buffer.
                Dim level As Integer = 9
                Using zipStream As New ZipOutputStream(System.IO.File.Create(fsOut))


                    zipStream.SetLevel(level)

                    Dim newEntry As ZipEntry


                    Dim data As Byte() = New Byte(4095) {}

                    ' The entry carries only the file name, so the zip holds SIMS backup.sql with
                    ' no folders.
                    newEntry = New ZipEntry(Path.GetFileName(mFilePath))
                    newEntry.DateTime = DateTime.Now

                    zipStream.PutNextEntry(newEntry)

                    Using fs As FileStream = File.OpenRead(mFilePath)
                        Dim sourceBytes As Integer
                        Do
                            ' The final Read returns 0, writes nothing and ends the loop.
                            sourceBytes = fs.Read(data, 0, data.Length)
                            zipStream.Write(data, 0, sourceBytes)
                        Loop While sourceBytes > 0
                    End Using
                    zipStream.Finish()
                    zipStream.Close()
                End Using

                If db = myDB Then
                    OnlineStatus("uploadDB") = "Backup Compressed . . . "
                    Thread.Sleep(2000)
                End If

                OnlineBackupResume()
            Catch ex As Exception
                SetError("Error creating compressed DB: " & ex.Message)
            End Try
        Else
            If db = myDB Then
                SetError("Export was not successful")
            End If
        End If
        If db = myDB Then OnlineStatus("uploadDB") = ""
        myOnlineDBUploading = False
    End Sub
    ''' <summary>
    ''' Uploads SIMS backup.zip to the backup endpoint in chunks of 524289 bytes, one multipart POST
    ''' per chunk numbered from 1, with the chunk count, school code and file extension as fields.
    ''' Each chunk gets four attempts; after the fourth failure the remaining chunks are abandoned.
    ''' </summary>
    Public Sub OnlineBackupResume()

        Dim mSourceDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SIMS\" & myDB
        Dim OutFolder As String = mSourceDir & "\SIMS backup.zip"
        If db = myDB Then OnlineStatus("uploadDB") = "Beginning DB upload . . ."
        Dim _chunkLength As Integer = 512
        ' length is 512 × 1024 + 1 = 524289, the size of every chunk but the last.
        Dim length As Integer = _chunkLength * 1024 + 1

        Dim bytes As Byte() = New Byte(length - 1) {}
        Dim chunksz As Integer = 0
        Using ack As New FileStream(OutFolder, FileMode.Open, FileAccess.Read, FileShare.Read)


            Dim sz As Long = ack.Length
            ' A 1,200,000-byte zip gives ceiling(1200000 / 524289) = 3 chunks, at offsets 0,
            ' 524289 and 1048578, the last one 151422 bytes long. Anything smaller than one chunk,
            ' even an empty file, is sent as one chunk.
            If sz < bytes.Length Then
                chunksz = 1
            Else
                chunksz = Math.Ceiling(sz / bytes.Length)
            End If
            myOnlineDBsize = chunksz
            If db = myDB Then OnlineStatus("uploadDB") = "DB Uploading . . . 0%"

            Dim myWebaddress0 = myWebaddress
            ' The backup goes to index_backup.php when the address names index.php, and to the
            ' address itself otherwise.
            If myWebaddress.Contains("index.php") Then
                myWebaddress0 = myWebaddress.Replace("index.php", "index_backup.php")
            End If
            For j = 1 To chunksz
                Dim iKK As Integer = 1
                Do
                    Try

                        Dim builder As MultipartFormBuilder = New MultipartFormBuilder()
                        builder.AddField("chunks", CStr(chunksz))
                        builder.AddField("chunk", CStr(j))
                        builder.AddField("code", MyOnlineCode)
                        builder.AddField("file_extension", "zip")
                        ' Position is set from the chunk number, so a retry re-reads the same
                        ' bytes.
                        ack.Position = CLng(j - 1) * bytes.Length
                        Dim stk As Integer = ack.Read(bytes, 0, bytes.Length)
                        ' Only the bytes actually read are copied, so the last chunk is not
                        ' padded.
                        Dim backupfile As New List(Of Byte)
                        For i = 0 To stk - 1
                            backupfile.Add(bytes(i))
                        Next
                        builder.AddBytes("backupfile", backupfile.ToArray())

                        Using wc As New WebClientExt()
                            Try
                                If myWebaddress.StartsWith("https") Then
                                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                                End If
                            Catch ex As Exception
                            End Try


                            ' UploadMultipart posts the builder's fields and bytes, and the reply
                            ' bytes are read as UTF-8.
                            Dim ris() As Byte = wc.UploadMultipart(myWebaddress0, "POST", builder)
                            Dim response As String = System.Text.Encoding.UTF8.GetString(ris)
                            Dim JSON3_Decoder As New JSON3
                            Dim result = JSON3_Decoder.Decode(response)
                            ' A reply that fails to decode, or says anything but OK, ends in an
                            ' exception, which the retry logic below handles.
                            If result Is Nothing OrElse result("Result") <> "OK" Then
                                Throw New Exception(result("Message"))
                            End If

                        End Using
                        Thread.Sleep(500)
                        Exit Do
                    Catch ex As Exception
                        If db = myDB Then SetError("DB Upload: " & ex.Message)
                        ' iKK counts attempts from 1. Failures 1 to 3 are retried at once, with no
                        ' pause, and the fourth failure leaves the For.
                        If iKK > 3 Then
                            myOnlineDBUploading = False
                            Exit For
                        End If
                    End Try
                    iKK += 1
                Loop
                ' The counter and the percentage advance after each chunk: after 2 of 3 chunks the
                ' status shows floor(66.67) = 66%.
                myOnlineDBuploaded = j
                If db = myDB Then OnlineStatus("uploadDB") = "DB Uploading . . . " & Math.Floor(100 * j / chunksz) & "%"
            Next
        End Using
        If db = myDB Then OnlineStatus("uploadDB") = "DB Uploaded successfully"
        Thread.Sleep(5000)
        myOnlineDBUploading = False
        If db = myDB Then OnlineStatus("uploadDB") = ""
    End Sub

    ''' <summary>
    ''' Maps a two-character exam code to the results column that holds it. The first digit picks a
    ''' group of two sequences and one exam, and the second digit picks the slot. Slot 3 gives exam
    ''' followed by the first digit; slots 1 and 2 give seq followed by 2 × (first − 1) + second. So
    ''' 21 is seq3, 22 is seq4 and 23 is exam2. Any other length gives unknownExam[code].
    ''' </summary>
    Public Function Session(ByVal es As String) As String
        If es.Length = 2 Then
            Dim exam As Integer
            Dim term As Integer
            exam = Val(es.Chars(0))
            term = Val(es.Chars(1))
            If term = 3 Then
                Return "exam" & exam
            End If
            Return "seq" & (2 * (exam - 1) + term)
        Else
            Return "unknownExam[" & es & "]"
        End If
    End Function
    ''' <summary>
    ''' Aborts the sync loop and the connection loop if they are running, ignoring any error from
    ''' Abort. th3 and the full-upload thread are left to finish on their own.
    ''' </summary>
    Public Sub Close()
        Try
            If th IsNot Nothing AndAlso th.IsAlive Then
                th.Abort()
            End If
            If th2 IsNot Nothing AndAlso th2.IsAlive Then
                th2.Abort()
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
