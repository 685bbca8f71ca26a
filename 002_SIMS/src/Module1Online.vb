' Keeps the school database in step with an online portal: it backs up, zips and uploads the
' database in chunks, and runs two background threads that check the portal connection and
' repeatedly pull marks, subject teachers, students, contacts and syllabus coverage into local
' tables, then push locally changed marks back. Each exchange is a web request to Webaddress that
' carries the school's OnlineCode and a command or table name in headers. Downloaded records are
' written inside one transaction, and only after the commit are they sent back to the portal with
' a PUT naming the table. CheckConn sets WebConnected, which each download and upload step checks
' before doing any work, while OnlineStatus is a shared, synchronized table of progress texts
' keyed by step, plus one error slot. StartOnlineSync has to run before the other routines because
' it creates OnlineStatus and reads the portal address and code; CloseOnline stops the threads and
' the per-database engines.
Imports MySql.Data.MySqlClient
Imports SIMS.DBmodule
Imports System.Security.Cryptography
Imports System.Text
Imports System.Collections.Specialized
Imports System.Net
Imports System.IO
Imports System.IO.Compression
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Public Module Module1Online
    ''' <summary>
    ''' Set by CheckConn and ReadOnlineProfile from the portal's latest_date; when the portal sends
    ''' none or the text "null", it becomes seven days after the moment of the check.
    ''' </summary>
    Public latestDate As Date
    ''' <summary>
    ''' Taken from the portal's backup_time; when the portal sends nothing, the previous value is
    ''' kept rather than cleared.
    ''' </summary>
    Public LastOnlineBackup As Date
    ''' <summary>
    ''' Filled from the portal's exp field, which the profile query computes as expire_date &lt;
    ''' current_timestamp; the text is turned into a Boolean by Visual Basic's implicit conversion.
    ''' </summary>
    Public OnlineExpired As Boolean
    Public uploadStatus As String
    Public Webaddress As String
    ''' <summary>
    ''' Gates the POSTobj-based routines: when False, ReadOnlineProfile only clears its status and
    ''' DataCount returns 0 without contacting the portal.
    ''' </summary>
    Public ByWeb As Boolean
    ''' <summary>
    ''' Set True only by a fully successful summary check in CheckConn, and set False by CheckConn
    ''' failures and by CloseOnline; each download step and UploadMarks return early while it is
    ''' False, and StartOnline just waits.
    ''' </summary>
    Public WebConnected As Boolean
    ''' <summary>
    ''' True only when the portal's fee_upload field reads exactly "1".
    ''' </summary>
    Public UploadFee As Boolean
    Public onlinename As String
    Public google As Boolean
    ''' <summary>
    ''' True only when the computer id registered on the portal, lowercased, equals ServerID; it is
    ''' cleared whenever the check rejects or cannot read the portal's reply.
    ''' </summary>
    Public OnlineLock As Boolean
    ''' <summary>
    ''' online, received, total and onlineExam are parallel slots, one per summary entry from
    ''' CheckConn; that loop resets indexes 0 to 2, so each array needs at least three elements
    ''' before a successful summary arrives.
    ''' </summary>
    Public online() As Integer
    Public received() As Integer
    Public total() As Integer
    Public onlineExam() As String
    ''' <summary>
    ''' True while a backup is being created, compressed and uploaded; BackupAndUpload2 and
    ''' OnlineBackupResume reset it when they finish.
    ''' </summary>
    Public OnlineDBuploading As Boolean
    ''' <summary>
    ''' Both count chunks, not bytes: OnlineDBsize is the number of chunks in the zip and
    ''' OnlineDBuploaded is the number of the last chunk handled, so their ratio gives upload
    ''' progress.
    ''' </summary>
    Public OnlineDBsize, OnlineDBuploaded As Integer
    ''' <summary>
    ''' ReadData runs StartOnline and cconn runs CheckConn; DownloadMarksX creates both, and
    ''' CloseOnline aborts them and sets them to Nothing.
    ''' </summary>
    Public ReadData As Threading.Thread
    ''' <summary>
    ''' Stops DownloadMarksX from starting the threads a second time; CloseOnline resets it so a
    ''' later call can start them again.
    ''' </summary>
    Private downloading As Boolean
    Private cconn As Threading.Thread
    ''' <summary>
    ''' Created as a synchronized Hashtable so the worker threads and the user interface can write
    ''' and read it at the same time; keys used here are uploadDB, readprofile, uploadmarks,
    ''' teacheronline, contactsonline, studentsonline, marksonline, coverageonline and error.
    ''' </summary>
    Public OnlineStatus As Hashtable

    'Online Readonly specific vars
    Public OnlineStarted, OnlineReadOnly As Boolean
    Public AllMarksUploading As Boolean
    ''' <summary>
    ''' Maps each database schema name to its own OnlineClass engine; StartOnlineSync fills it, and
    ''' CloseOnline closes every engine and empties it.
    ''' </summary>
    Public GlobalOnline As Dictionary(Of String, OnlineClass)

    ''' <summary>
    ''' Stops all online work: aborts the two worker threads, marks the portal as disconnected, and
    ''' closes and forgets every per-database engine. The whole body sits inside one Try with an
    ''' empty Catch, so a failure partway through ends the shutdown quietly instead of raising.
    ''' </summary>
    Sub CloseOnline()
        Try

            ' DownloadMarksX creates cconn before ReadData, so once ReadData exists cconn has been
            ' set too, and the inner check on cconn relies on that order.
            If ReadData IsNot Nothing Then
                If ReadData.IsAlive Then
                    ' Abort raises a ThreadAbortException inside the worker; apart from this, the
                    ' worker loops stop only when the shared _exit flag turns True.
                    ReadData.Abort()
                End If
                ReadData = Nothing
                If cconn.IsAlive Then
                    cconn.Abort()
                End If
                cconn = Nothing

            End If
            ' Clearing downloading lets a later DownloadMarksX build new threads, and clearing
            ' WebConnected makes any step that is still running skip its web work.
            downloading = False
            WebConnected = False
            If GlobalOnline IsNot Nothing Then
                For Each engine As OnlineClass In GlobalOnline.Values
                    engine.Close()
                Next
                GlobalOnline.Clear()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Starts the online part once the database is chosen: the status table, this computer's id,
    ''' the current database's portal address and code, and one sync engine per school database
    ''' activated online (setting 76). Databases already running keep their engine.
    ''' </summary>
    Public Sub StartOnlineSync()
        ' The status table is created first because SetError and every download step write into it
        ' and would fail on Nothing; the ServerID and GlobalOnline checks likewise make a repeated
        ' call reuse what already exists.
        If OnlineStatus Is Nothing Then OnlineStatus = Hashtable.Synchronized(New Hashtable)
        If ServerID Is Nothing Then ServerID = cpuID()
        If GlobalOnline Is Nothing Then GlobalOnline = New Dictionary(Of String, OnlineClass)
        ' Reads setting 76 from the default database; when it is missing, both the code and the
        ' address come back as empty strings.
        Dim oc As Hashtable = getOnlineCode()
        OnlineCode = oc("code")
        Webaddress = oc("address")
        ' Lists every schema whose name contains simsdb in any letter case. In LIKE the underscore
        ' matches any single character, so names ending in some character followed by "pictures"
        ' are left out.
        Dim dbs As DataTable = getdatatable("SELECT schema_name FROM information_schema.schemata WHERE lcase(schema_name) LIKE '%simsdb%' AND lcase(schema_name) NOT LIKE '%_pictures'", "", False, 0)
        For Each r As DataRow In dbs.Rows
            Dim d As String = r(0).ToString
            ' A schema gets an engine only when its own settings table holds row 76, and the
            ' ContainsKey test keeps already running engines instead of adding a duplicate key.
            If Not GlobalOnline.ContainsKey(d) AndAlso getdatatable("SELECT val FROM settings WHERE id=76", d, False, 0).Rows.Count > 0 Then
                GlobalOnline.Add(d, New OnlineClass(d))
                GlobalOnline(d).Start()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Turns the text into UTF-8 bytes and then Base64, so "ab" becomes "YWI="; if encoding throws,
    ''' the exception message is returned in place of the encoded text.
    ''' </summary>
    Function API_Encode(ByVal json_data As String) As String
        Try
            Dim ret As String
            Dim byteArray As Byte() = Encoding.UTF8.GetBytes(json_data)
            ret = Convert.ToBase64String(byteArray)
            Return ret
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Writes a header line of column names and then one line per row, with values in column order;
    ''' commas inside values become semicolons because nothing is quoted. A table with no columns
    ''' makes the first Length -= 1 set the length to -1, which throws.
    ''' </summary>
    Public Function DataTableToCSV2(ByVal dt As DataTable) As String

        Dim sb As New StringBuilder()

        'Getting the column's names
        For Each c As DataColumn In dt.Columns
            sb.Append(c.ColumnName & ",")
        Next

        'Removing last comma
        sb.Length -= 1
        sb.AppendLine() 'New line

        'Getting the rows
        For Each dr As DataRow In dt.Rows

            'Getting each column's value
            For Each c As DataColumn In dt.Columns
                ' For example, a cell holding "Smith, J" is written as "Smith; J", so a reader
                ' that splits on commas still sees the right number of fields.
                sb.Append(dr(c).ToString.Replace(",", ";") & ",") 'Removing "," if user type it in the cell
            Next

            'Removing last comma
            sb.Length -= 1
            sb.AppendLine() 'New line
        Next

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Builds the same header-then-rows layout as DataTableToCSV2, but every name and value goes
    ''' through QuoteValue, so commas and quotes survive; ItemArray holds values in column order, so
    ''' fields line up with the header.
    ''' </summary>
    Function DataTableToCsv(DT As DataTable) As String
        Dim Result As StringBuilder = New StringBuilder
        Dim Columns As List(Of String) = New List(Of String)
        For Each Column As DataColumn In DT.Columns
            Columns.Add(QuoteValue(Column.ColumnName))
        Next
        Result.AppendLine(String.Join(",", Columns.ToArray))
        For Each Row As DataRow In DT.Rows
            Dim Fields As List(Of String) = New List(Of String)
            For Each o In Row.ItemArray
                Fields.Add(QuoteValue(o.ToString))
            Next
            Result.AppendLine(String.Join(",", Fields.ToArray))
        Next
        Return Result.ToString
    End Function

    ''' <summary>
    ''' Empty or Nothing comes back as two double-quote characters; embedded quotes are doubled, and
    ''' a value containing a comma or Environment.NewLine is wrapped in quotes. For example a,"b
    ''' becomes a,""b and then, because of the comma, "a,""b".
    ''' </summary>
    Private Function QuoteValue(value As String) As String
        If String.IsNullOrEmpty(value) Then Return """"""
        If value.Contains(Chr(34)) Then value = value.Replace(Chr(34), Chr(34) & Chr(34))
        If value.Contains(",") OrElse value.Contains(Environment.NewLine) Then value = String.Concat(Chr(34), value, Chr(34))
        Return value
    End Function

    ''' <summary>
    ''' Posts every key and value of the table as an HTML form and returns the reply body decoded as
    ''' UTF-8. It makes up to three attempts and pauses 3 seconds after each failure; if all three
    ''' fail, it returns a small JSON object whose Result is ERROR and whose Message is the last
    ''' exception text, so callers that decode the reply see an error instead of an exception.
    ''' </summary>
    Function POSTobj(ByVal al As Hashtable) As String
        Dim response As String = ""
        For i = 0 To 2
            Try
                Dim parameter As New NameValueCollection()
                Dim sb As New Text.StringBuilder
                For Each key As String In al.Keys
                    parameter.Add(key, al(key))
                    sb.AppendLine(key & ": " & al(key))
                Next

                Using client = New WebClient()
                    Try
                        ' DefaultConnectionLimit is a process-wide ServicePointManager setting, so
                        ' this affects every later web request in the program; any failure to set
                        ' it is ignored.
                        Net.ServicePointManager.DefaultConnectionLimit = 1000
                    Catch ex As Exception

                    End Try
                    Dim respBytes() As Byte = {}
                    ' Through the proxy, the portal address travels in the target-url header and
                    ' the form goes to ProxyAddress; otherwise the form goes straight to
                    ' Webaddress.
                    If UseProxy Then
                        client.Headers.Add("target-url", Webaddress)
                        respBytes = client.UploadValues(ProxyAddress, "POST", parameter)
                    Else
                        Try
                            ' SecurityProtocol is also process-wide; TLS 1.2 is set only for https
                            ' addresses, and the same guard is repeated before each request in
                            ' this module.
                            If Webaddress.StartsWith("https") Then
                                Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                            End If
                        Catch ex As Exception

                        End Try
                        respBytes = client.UploadValues(Webaddress, "POST", parameter)
                    End If
                    response = System.Text.Encoding.UTF8.GetString(respBytes)
                    ' Leaves the retry loop after the first reply; the Using block still disposes
                    ' the client on the way out.
                    Exit For
                End Using

            Catch ex As Exception
                ' Each failed attempt overwrites this text, so when the loop runs out only the
                ' last error is returned.
                response = "{""Result"":""ERROR"",""Message"":""" + ex.Message + """}"
                Threading.Thread.Sleep(3000)
            End Try
        Next
        Dim strjson As String
        strjson = response
        Return strjson
    End Function

    ''' <summary>
    ''' Builds one key-value fragment with spaces around it: Nothing gives NULL, a String is quoted
    ''' with its inner double quotes backslash-escaped, a Boolean gives TRUE or FALSE, and anything
    ''' else uses ToString. For example, jsonObject("n", 5) returns "n" : 5 with a space on each
    ''' side.
    ''' </summary>
    Function jsonObject(ByVal k As String, ByVal v As Object) As String
        Dim str As New StringBuilder
        str.Append(" """ + k + """ :")
        If v Is Nothing Then
            str.Append(" NULL ")
            Return str.ToString
        End If
        If v.GetType Is GetType(String) Then
            Dim s As String
            s = v.ToString
            s = s.Replace("""", "\""")
            str.Append(" """ + s + """ ")
        ElseIf v.GetType Is GetType(Boolean) Then
            If CType(v, Boolean) = True Then
                str.Append(" TRUE ")
            Else
                str.Append(" FALSE ")
            End If
        Else
            str.Append(" " + v.ToString + " ")
        End If
        Return str.ToString
    End Function
    ''' <summary>
    ''' Exports the current database to an SQL dump, zips it, then uploads the zip through
    ''' OnlineBackupResume, all on the calling thread. The files live in Documents\SIMS\&lt;db&gt;
    ''' and are replaced on each run. OnlineStatus must already exist, and withMsg shows a message
    ''' box only when the export step fails.
    ''' </summary>
    Public Sub BackupAndUpload2(Optional withMsg As Boolean = False)


        OnlineDBuploading = True


        If Not OnlineStatus.ContainsKey("uploadDB") Then OnlineStatus.Add("uploadDB", "")
        OnlineStatus.Item("uploadDB") = "Creating backup . . ."

        Dim cs2 As String
        Dim zipFilename, createdDB As String
        Dim backupDir As DirectoryInfo

        ' convertzerodatetime=true makes the MySQL connector read zero dates as DateTime.MinValue
        ' instead of throwing, so rows with empty dates do not stop the export.
        cs2 = "server=" + server + ";uid=" + uid + ";pwd=" + pwd + ";database=" + db + ";CharSet=utf8;convertzerodatetime=true;"
        createdDB = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SIMS\" + db
        zipFilename = createdDB + "\SIMS backup.zip"

        backupDir = New DirectoryInfo(createdDB)
        If Not backupDir.Exists Then backupDir.Create()

        Dim backupfile As String
        backupfile = createdDB + "\SIMS backup.sql"


        Try
            Using conn As New MySqlConnection(cs2)
                Using cmd As New MySqlCommand()
                    With cmd
                        .Connection = conn
                        conn.Open()
                        ' Tries to raise the server's packet limit so large rows can be exported;
                        ' the statement needs the right server privilege and any error is ignored.
                        ' A global change only applies to connections opened afterwards, which is
                        ' why it runs on its own connection before MySqlBackup opens one.
                        cmd.CommandText = "SET GLOBAL max_allowed_packet=1024*1024*1024*1024*1024"
                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                        conn.Close()
                    End With
                End Using
            End Using


            ' Sets the thread to en-US so any culture-sensitive formatting during the export uses
            ' en-US rules; the change stays on the calling thread after this method returns.
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
            System.Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")

            Dim mb As MySqlBackup
            'create an instance of MySqlBackup object
            mb = New MySqlBackup(cs2)
            ' MySqlBackup opens its own connection from cs2 and writes the whole database as SQL
            ' statements into backupfile, replacing any earlier dump.
            mb.Export(backupfile)

            OnlineStatus.Item("uploadDB") = "Backup Created . . ."
            System.Threading.Thread.Sleep(2000)
        Catch ex As Exception
            SetError("Error creating backup: " + ex.Message)
            If withMsg Then MessageBox.Show(ex.Message, "Error creating backup")
            ' Clears the uploading flag before leaving, so a failed export does not leave the
            ' interface showing an upload in progress.
            OnlineDBuploading = False
            Exit Sub
        End Try

        If System.IO.File.Exists(backupfile) Then
            OnlineStatus.Item("uploadDB") = "Compressing Backup . . ."
            'File exist
            Try
                Dim theFile As Byte() = System.IO.File.ReadAllBytes(backupfile)
                If System.IO.File.Exists(zipFilename) Then System.IO.File.Delete(zipFilename)
                Dim level As Integer = 9 ' 0-9, 9 being the highest level of compression
                ' Produces a zip with one entry named after the dump file, at level 9. The dump is
                ' copied in 4096-byte blocks until Read returns 0, and the final zero-length Write
                ' adds nothing.
                Using s As New ZipOutputStream(System.IO.File.Create(zipFilename))
                    s.SetLevel(level)

                    Dim buffer As Byte() = New Byte(4095) {}

                    Dim entry As New ZipEntry(Path.GetFileName(backupfile))
                    entry.DateTime = DateTime.Now
                    s.PutNextEntry(entry)

                    Using fs As FileStream = IO.File.OpenRead(backupfile)
                        Dim sourceBytes As Integer
                        Do
                            sourceBytes = fs.Read(buffer, 0, buffer.Length)
                            s.Write(buffer, 0, sourceBytes)
                        Loop While sourceBytes > 0
                    End Using
                    ' Finish writes the zip's central directory; the archive has to be complete
                    ' and closed before OnlineBackupResume opens the same file for reading.
                    s.Finish()
                    s.Close()
                    s.Dispose()

                End Using

                OnlineStatus.Item("uploadDB") = "Backup Compressed . . . "
                System.Threading.Thread.Sleep(2000)
                ' The upload runs on this same thread, so OnlineDBuploading stays True until both
                ' the upload and this method are done.
                OnlineBackupResume()
            Catch ex As Exception
                SetError("Error creating compressed DB: " + ex.Message)
            End Try


        Else
            SetError("Export was not successful")
        End If

        OnlineDBuploading = False
        OnlineStatus.Item("uploadDB") = ""
    End Sub

    ''' <summary>
    ''' Uploads the existing zip from Documents\SIMS\&lt;db&gt; in fixed-size chunks, numbered from
    ''' 1, as multipart posts carrying the chunk count, the chunk number, the school code and the
    ''' extension; it does nothing in read-only mode. The FileStream constructor throws if the zip
    ''' is missing, so BackupAndUpload2 must have produced it first.
    ''' </summary>
    Public Sub OnlineBackupResume()
        If OnlineReadOnly = True Then Exit Sub
        Dim createdDB, zipFilename As String

        createdDB = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SIMS\" + db
        zipFilename = createdDB + "\SIMS backup.zip"

        OnlineStatus.Item("uploadDB") = "Beginning DB upload . . ."

        ' A Visual Basic array bound is the last index, so the buffer holds 1024 * 512 + 1 =
        ' 524,289 bytes, and that is the chunk size.
        Dim buffer(1024 * 512) As Byte
        Dim chunks As Integer = 0
        'Start uploading DB
        Using fs As New FileStream(zipFilename, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim fl As Long = fs.Length
            ' For a 1,000,000-byte zip: 1,000,000 / 524,289 ≈ 1.91, which rounds up to 2 chunks;
            ' any file smaller than one buffer, including an empty one, counts as one chunk.
            If fl < buffer.Length Then
                chunks = 1
            Else
                chunks = Math.Ceiling(fl / buffer.Length)
            End If

            OnlineDBsize = chunks
            Dim url As String

            OnlineStatus.Item("uploadDB") = "DB Uploading . . . 0%"
            url = Webaddress
            ' Backups go to a sibling script named index_backup.php when the portal address
            ' contains index.php; any other address receives the chunks unchanged.
            If url.Contains("index.php") Then
                url = Webaddress.Replace("index.php", "index_backup.php")
            End If

            For i As Integer = 1 To chunks

                ' k counts attempts for this chunk, and newb keeps the chunk's bytes so a retry
                ' sends the same bytes again instead of reading the next part of the file.
                Dim k As Integer = 1
                Dim newb As System.Collections.Generic.List(Of Byte) = Nothing
                Do
                    Try

                        Dim mpfb As MultipartFormBuilder
                        mpfb = New MultipartFormBuilder()

                        mpfb.AddField("chunks", chunks)
                        mpfb.AddField("chunk", i)
                        mpfb.AddField("code", OnlineCode)
                        mpfb.AddField("file_extension", "zip")
                        If newb Is Nothing Then
                            ' The last Read can return fewer bytes than the buffer holds, so only
                            ' the fsr bytes actually read are copied into the chunk.
                            Dim fsr As Integer = fs.Read(buffer, 0, buffer.Length)
                            newb = New System.Collections.Generic.List(Of Byte)
                            For kl = 0 To fsr - 1
                                newb.Add(buffer(kl))
                            Next
                        End If
                        mpfb.AddBytes("backupfile", newb.ToArray)

                        Using client As New WebClientExt
                            Try
                                If url.StartsWith("https") Then
                                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                End If
                            Catch ex As Exception

                            End Try
                            Dim respBytes() As Byte = client.UploadMultipart(url, "POST", mpfb)

                            Dim response As String
                            response = System.Text.Encoding.UTF8.GetString(respBytes)

                            Dim ser As New JSON3()
                            Dim o As Object = ser.Decode(response)

                            ' The reply must decode to an object whose Result is OK; any other
                            ' Result is turned into an exception so it goes through the same retry
                            ' path as a network error.
                            If o("Result") = "OK" Then
                                SetError("")
                            Else
                                Throw New Exception(o("Message"))
                            End If
                        End Using
                        ' Waits half a second after each accepted chunk before sending the next.
                        Threading.Thread.Sleep(500)
                        Exit Do
                    Catch ex As Exception
                        SetError("DB Upload: " + ex.Message)
                        ' Tracing k: failures at k = 1, 2 and 3 retry, and the fourth failure,
                        ' with k = 4, leaves the chunk loop, so no later chunks are sent.
                        If k > 3 Then
                            Exit For
                        End If
                    End Try
                    k += 1
                Loop
                OnlineDBuploaded = i
                ' With 2 chunks, the status reads 50% after chunk 1 and 100% after chunk 2; Floor
                ' keeps it from showing 100% before the last chunk, for example 66% after 2 of 3.
                OnlineStatus.Item("uploadDB") = "DB Uploading . . . " + Math.Floor((100 * i) / chunks).ToString + "%"
            Next
        End Using

        OnlineStatus.Item("uploadDB") = "DB Uploaded successfully"
        ' Leaves the final message up for 5 seconds so the interface can show it before the status
        ' is cleared.
        System.Threading.Thread.Sleep(5000)

        OnlineDBuploading = False
        OnlineStatus.Item("uploadDB") = ""
    End Sub

    ''' <summary>
    ''' Starts the connection checker and the sync loop as STA threads, each only if it is not
    ''' already running; once downloading is True, later calls return at once until CloseOnline
    ''' resets it.
    ''' </summary>
    Public Sub DownloadMarksX()
        If downloading Then Exit Sub

        If cconn Is Nothing Then
            cconn = New Threading.Thread(AddressOf CheckConn)
            cconn.SetApartmentState(Threading.ApartmentState.STA)
        End If

        If cconn.IsAlive = False Then
            cconn.Start()
        End If

        If ReadData Is Nothing Then
            ReadData = New Threading.Thread(AddressOf StartOnline)
            ReadData.SetApartmentState(Threading.ApartmentState.STA)
        End If
        If ReadData.IsAlive = False Then
            ReadData.Start()
        End If
        downloading = True
    End Sub
    ''' <summary>
    ''' Waits 10 seconds first so CheckConn has time to set WebConnected, then repeats the full
    ''' cycle until _exit turns True: profile, subject teachers, marks, students, syllabus coverage,
    ''' contacts, and finally the upload of locally changed marks, with 2-second gaps and 30 seconds
    ''' between cycles. _exit is only checked between cycles, and every step checks WebConnected
    ''' again on its own.
    ''' </summary>
    Private Sub StartOnline()
        System.Threading.Thread.Sleep(10000)
        While _exit = False
            If WebConnected Then
                ReadProfile()
                ReadOnlineSubject_teacher()
                System.Threading.Thread.Sleep(2000)
                ReadOnlineMarks()
                System.Threading.Thread.Sleep(2000)
                ReadOnlineStudents()
                System.Threading.Thread.Sleep(2000)
                ReadOnlineSyllabusCoverage()
                System.Threading.Thread.Sleep(2000)
                ReadOnlineContacts()
                System.Threading.Thread.Sleep(2000)
                UploadMarks()
                System.Threading.Thread.Sleep(30000)
            Else
                ' While disconnected it checks again every 10 seconds instead of running a cycle.
                System.Threading.Thread.Sleep(10000)
            End If
        End While
    End Sub
    ''' <summary>
    ''' Loops about every 5 seconds until _exit: it first pings a public host to confirm internet
    ''' access, then, unless UseSupa is set, asks the portal for the school summary, checks that
    ''' this computer is the one registered, and fills the profile fields and the summary slots.
    ''' When UseSupa is set the portal request is skipped, so WebConnected keeps its previous value.
    ''' </summary>
    Public Sub CheckConn()
        While _exit = False
            OnlineStatus.Item("readprofile") = "Checking connection to server"
            Try
                If My.Computer.Network.IsAvailable Then
                    Using client = New WebClient()
                        Dim pinger As New System.Net.NetworkInformation.Ping()
                        ' Ping throws when the host cannot be resolved; the Catch below turns that
                        ' into a failed check rather than stopping the loop.
                        google = IIf(pinger.Send("www.google.com").Status = System.Net.NetworkInformation.IPStatus.Success, True, False)
                    End Using
                Else
                    google = False
                End If
            Catch ex As Exception
                google = False
            End Try
            ' With no internet, WebConnected turns False, so the next sync cycle and every step in
            ' it skip their web work.
            If google = False Then
                WebConnected = False
            Else
                If Not UseSupa Then
                    Try
                        Using client = New WebClient()
                            Try
                                If Webaddress.StartsWith("https") Then
                                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                End If
                            Catch ex As Exception

                            End Try
                            client.Headers("Content-Type") = "application/json"
                            client.Headers("school") = OnlineCode
                            client.Headers("count") = "true"
                            ' The summary command with count set to true asks the portal for the
                            ' school record, a total count and the per-exam summary list that
                            ' fills the slots below.
                            client.Headers("command") = "summary"
                            client.Headers("prefer") = "resolution=merge-duplicates"
                            Dim response As String

                            response = client.DownloadString(Webaddress)

                            Try
                                Dim ser As New JSON3()
                                Dim o As Object = ser.Decode(response)
                                ' An unreadable reply disconnects and, after a 5-second wait,
                                ' Continue While starts the next check at once, skipping the
                                ' status reset and the normal 5-second pause at the bottom of the
                                ' loop.
                                If o Is Nothing Then
                                    WebConnected = False
                                    OnlineLock = False
                                    SetError("Error: Unrecognized Response from server" + vbNewLine + response)
                                    System.Threading.Thread.Sleep(5000)
                                    Continue While
                                End If

                                If o("Result") = "OK" Then
                                    Dim i1 As String
                                    Dim i2 As Hashtable
                                    i2 = o("school")
                                    i1 = ""
                                    If i2("server_cpu") IsNot Nothing Then i1 = i2.Item("server_cpu").ToString

                                    ' An empty or "NULL" server_cpu means no computer is
                                    ' registered yet and is accepted; a value equal to ServerID,
                                    ' ignoring case, is accepted; anything else disconnects,
                                    ' records the expected id, and jumps to Skip so WebConnected
                                    ' is never set True.
                                    Select Case i1.ToUpper
                                        Case "", "NULL"
                                        Case ServerID.ToUpper
                                        Case Else
                                            WebConnected = False
                                            OnlineLock = False
                                            SetError("Error: Computer ID is unregistered on SIMS server, expecting " + i1)
                                            GoTo Skip
                                    End Select
                                    If i1.ToLower = ServerID Then OnlineLock = True Else OnlineLock = False
                                    Dim i3 As String
                                    i3 = o("school")("fee_upload").ToString
                                    UploadFee = IIf(i3 = "1", True, False)

                                    ' Without a usable latest_date from the portal, the limit is
                                    ' set to seven days after now.
                                    If o("school")("latest_date") Is Nothing OrElse o("school")("latest_date").ToString = "null" Then
                                        latestDate = Date.Now.AddDays(7)
                                    Else
                                        latestDate = Date.Parse(o("school")("latest_date").ToString)
                                    End If

                                    OnlineExpireDate = o("school")("expire_date").ToString
                                    OnlineExpired = o("school")("exp").ToString

                                    response = o("school")("schoolname").ToString

                                    If o("school")("backup_time") IsNot Nothing AndAlso o("school")("backup_time").ToString <> "null" Then
                                        LastOnlineBackup = Date.Parse(o("school")("backup_time").ToString)

                                    End If

                                    ' schoolname is split on "|" and each part on "*", and the
                                    ' text after the first "*" is kept. For example,
                                    ' "a*North|b*High" gives "North" and "High" on two lines; when
                                    ' there are more than three parts, parts 2 and 3 are used
                                    ' instead.
                                    Dim schoolname As String() = Split(response, "|")

                                    If schoolname.Length > 3 Then
                                        onlinename = Split(schoolname(2), "*")(1) + vbNewLine + Split(schoolname(3), "*")(1)
                                    Else
                                        onlinename = Split(schoolname(0), "*")(1) + vbNewLine + Split(schoolname(1), "*")(1)
                                    End If

                                    ' The connection counts as established only after every field
                                    ' above has been read; an exception before this line leaves
                                    ' WebConnected as it was.
                                    WebConnected = True

                                    ' Clears all three slots first so slots beyond the number of
                                    ' summary entries read as zero and empty.
                                    For k = 0 To 2
                                        online(k) = 0
                                        total(k) = 0
                                        received(k) = 0
                                        onlineExam(k) = ""
                                    Next
                                    ' count is the school-wide total and is copied into every
                                    ' slot; each summary entry j fills slot j, so more than three
                                    ' entries would go past the arrays' end.
                                    Dim ccnt As Integer = o("count")
                                    For j = 0 To o("summary").count - 1
                                        Dim hb As Hashtable
                                        hb = o("summary")(j)
                                        total(j) = ccnt
                                        ' An entry without an exam name keeps zero online and
                                        ' received counts and an empty name, but still gets the
                                        ' total.
                                        If hb("exam") IsNot Nothing Then
                                            online(j) = hb("cnt")
                                            total(j) = ccnt
                                            received(j) = hb("cnt2")
                                            onlineExam(j) = hb("exam").ToString
                                        End If
                                    Next j
                                    SetError("")
                                Else
                                    SetError(o("Message"))
                                End If
                            Catch ex As Exception
                                SetError("Error decoding summary response:" + vbNewLine + ex.Message + vbNewLine + ex.StackTrace)
                            End Try


Skip:
                        End Using
                    Catch ex As Exception
                        SetError("Web Request error:" + vbNewLine + ex.Message)
                    End Try
                End If
            End If
            OnlineStatus.Item("readprofile") = ""

            System.Threading.Thread.Sleep(5000)
        End While
    End Sub
    ''' <summary>
    ''' Holds one shared error message that any thread may overwrite, so only the most recent one is
    ''' kept; callers pass an empty string to clear it after a success.
    ''' </summary>
    Public Sub SetError(ByVal msg As String)
        If Not OnlineStatus.ContainsKey("error") Then OnlineStatus.Add("error", "")
        OnlineStatus.Item("error") = msg
    End Sub
    ''' <summary>
    ''' Sends locally changed marks for the current academic year, at most 1000 rows per exam per
    ''' call, and stops at the first exam whose sending fails. With all set to True the changed-row
    ''' filter is dropped, so marks are sent again whether or not they changed. It does nothing
    ''' while disconnected or in read-only mode.
    ''' </summary>
    Sub UploadMarks(Optional all As Boolean = False)

        If Not OnlineStatus.ContainsKey("uploadmarks") Then OnlineStatus.Add("uploadmarks", "")
        OnlineStatus.Item("uploadmarks") = "Uploading Marks"
        If all Then
            OnlineStatus.Item("uploadmarks") = "Uploading All Marks"
        End If


        If WebConnected = False Then GoTo Skip
        If OnlineReadOnly = True Then GoTo Skip

        Dim SQL As String
        If DynamicExams Then
            Dim sql1 = "'" + OnlineCode + "' as school, r_year as ay, r_snum as snum, r_subj as subj, r_test as exam, r_mark as mk"
            ' With dynamic exams, each test belonging to the current sequence CurrentSeq is sent
            ' separately, using its test id as the exam code.
            Dim DT = getdatatable("SELECT id FROM test WHERE t_exam = " & CurrentSeq, "", True, 0)
            ' upd marks a row as changed locally; SendMarks clears it after the portal accepts the
            ' row, so rows beyond the LIMIT are picked up on later calls.
            Dim val_all As String = " AND upd = TRUE"
            If all Then val_all = ""
            For i As Integer = 0 To DT.Rows.Count - 1
                SQL = "SELECT " + sql1 + " FROM exam_result WHERE registration_acadyears_id=" & CurrentAcadYear & " AND r_test=" & DT.Rows(i)(0) & val_all & " LIMIT 1000"
                Dim liDT As DataTable
                liDT = getdatatable(SQL, "", True, 0)
                If liDT.Rows.Count > 0 AndAlso Not SendMarks(liDT, DT.Rows(i)(0), all) Then Exit For
            Next
        Else
            ' Without dynamic exams, each term has three columns. For CurrentTerm = 2: k = 1 reads
            ' seq3 as exam "21", k = 2 reads seq4 as "22", and k = 3 reads exam2 as "23".
            For k As Integer = 1 To 3
                Dim sql1 = "'" & OnlineCode & "' as school, registration_students_snum as snum, subjects_id as subj, '" & CurrentTerm & k & "' exam, registration_acadyears_id as ay, "
                Dim sql2 As String = ""
                Select Case k
                    Case 1
                        sql2 = "seq" + (2 * CurrentTerm - 1).ToString
                    Case 2
                        sql2 = "seq" + (2 * CurrentTerm).ToString
                    Case 3
                        sql2 = "exam" + CurrentTerm.ToString
                End Select
                sql1 += sql2 + " as mk"

                ' Each column has its own changed flag named upd, then the term, then k; for
                ' CurrentTerm = 2 and k = 1 that is upd21.
                Dim val_all As String = " AND upd" + CurrentTerm.ToString + k.ToString + "=TRUE"
                If all Then val_all = ""
                SQL = "SELECT " & sql1 & " FROM results WHERE registration_acadyears_id=" & CurrentAcadYear & val_all & " LIMIT 1000"
                Dim liDT As DataTable
                liDT = getdatatable(SQL, "", True, 0)
                If liDT.Rows.Count > 0 Then
                    Dim examcode As String = CurrentTerm & k.ToString
                    If Not SendMarks(liDT, examcode, all) Then Exit For
                End If
            Next
        End If
Skip:
        OnlineStatus.Item("uploadmarks") = ""
    End Sub
    ''' <summary>
    ''' Sends the rows in pages of 1000, allowing up to four attempts per page, and after each
    ''' accepted page clears the rows' changed flags in one transaction. It returns False when a
    ''' page fails four times, which makes UploadMarks stop.
    ''' </summary>
    Private Function SendMarks(DT As DataTable, exCode As String, Optional All As Boolean = False) As Boolean
        Dim cx As Integer
        Dim l As Integer = 1000
        ' For example, 2,500 rows give Ceiling(2.5) = 3 pages, holding rows 0–999, 1000–1999 and
        ' 2000–2499; UploadMarks queries at most 1000 rows at a time, so it normally sends one
        ' page.
        Dim liDTtotal As Integer = Math.Ceiling(DT.Rows.Count / l)
        Dim x As Integer = 0
        For j As Integer = 0 To liDTtotal - 1
            Dim liDT = FilterDT(DT, j * l, l)
            For i As Integer = 0 To 3
                Dim ready As Object
                Dim Response As String = UploadSeqMarks(liDT)
                Dim ser As New JSON3()
                ready = ser.Decode(Response)
                If ready IsNot Nothing Then
                    If ready("Result") = "OK" Then
                        x += liDT.Rows.Count
                        uploadStatus = "Uploading Marks"
                        If All Then uploadStatus = "Uploading All Marks"
                        ' x is the running number of rows sent, so after the first page of 2,500
                        ' rows this shows 40.00%.
                        OnlineStatus.Item("uploadmarks") = uploadStatus + " [" + ExamName(exCode) + "] " + Format(RoundAZ(100 * x / DT.Rows.Count, 2), "#0.00") + "%"
                        Dim success As Boolean = False
                        Using co As New TalneVel

                            Try
                                Dim sq As String
                                co.InitializeTransaction()
                                For k As Integer = 0 To liDT.Rows.Count - 1
                                    If DynamicExams Then
                                        sq = "UPDATE exam_result SET upd=FALSE WHERE r_snum=@1 AND r_year=@2 AND r_subj=@3 AND r_test=@4"
                                        co.Command.CommandText = sq
                                        AddSqlParameters(co, liDT.Rows(k)("snum"), liDT.Rows(k)("ay"), liDT.Rows(k)("subj"), liDT.Rows(k)("exam"))
                                    Else
                                        ' Without dynamic exams the flag column is picked by exam
                                        ' code, so exCode "21" clears upd21 for that student, year
                                        ' and subject.
                                        sq = "UPDATE results SET upd" + exCode + "=FALSE WHERE registration_students_snum=@1 AND registration_acadyears_id=@2 AND subjects_id=@3"
                                        co.Command.CommandText = sq
                                        AddSqlParameters(co, liDT.Rows(k)("snum"), liDT.Rows(k)("ay"), liDT.Rows(k)("subj"))
                                    End If
                                    co.Command.ExecuteNonQuery()
                                    co.Command.Parameters.Clear()

                                Next
                                co.CommitTransaction()
                                success = True
                            Catch ex As Exception
                                ' On a local failure the flags stay set, so those rows are sent
                                ' again on a later call, but the page still counts as sent and the
                                ' loop moves on.
                                co.RollbackTransaction()
                                SetError(ex.Message)
                                System.Threading.Thread.Sleep(10000)

                            End Try
                        End Using
                        System.Threading.Thread.Sleep(3000)
                        Exit For
                    End If
                End If
                ' Reached only when the reply was not OK: a decoded reply has its message
                ' recorded, an unreadable one has its raw text recorded, and either way the next
                ' attempt waits 10 seconds.
                If ready IsNot Nothing Then
                    SetError("Server error processing request: " & ready("Message"))
                    System.Threading.Thread.Sleep(10000)
                Else
                    SetError("Unrecognized server response." + vbNewLine + Response)
                    System.Threading.Thread.Sleep(10000)
                End If
                ' Tracing cx: failed attempts i = 0, 1 and 2 give cx = 1, 2 and 3 and go on to
                ' retry, and the fourth failure, with cx = 4, returns False.
                cx = i + 1
                If cx > 3 Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' Sends the whole table as JSON in one PUT to the portal, with the uploadmarks command and the
    ''' student_mark table in headers, and returns the reply text. On an exception it records the
    ''' error, waits 5 seconds and returns an empty string for SendMarks to decode.
    ''' </summary>
    Function UploadSeqMarks(ByVal DT As DataTable) As String
        Dim response As String = ""

        Try
            Using client = New WebClient
                Try
                    If Webaddress.StartsWith("https") Then
                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try
                client.Headers("Content-Type") = "application/json"
                client.Headers("school") = OnlineCode
                client.Headers("command") = "uploadmarks"
                client.Headers("table") = "student_mark"
                client.Headers("method") = "PUT"
                Dim ser As New JSON3()
                Dim response2 As String = ser.Encode(DT, 3, True)
                response = client.UploadString(Webaddress, "PUT", response2)
            End Using
        Catch ex As Exception
            SetError(ex.Message)
            Threading.Thread.Sleep(5000)
        End Try


        Return response
    End Function
    ''' <summary>
    ''' Returns a new table with the same columns holding rows start to start + limit - 1; a limit
    ''' of 0 means the source's row count. The bound check stops at the last row, so start 2000 with
    ''' limit 1000 on 2,500 rows copies rows 2000–2499.
    ''' </summary>
    Public Function FilterDT(ByVal DT As DataTable, Optional ByVal start As Integer = 0, Optional ByVal limit As Integer = 0) As DataTable
        Dim DD As DataTable = DT.Clone
        Dim intend As Integer = DT.Rows.Count
        If limit > 0 Then intend = limit
        For i As Integer = start To start + intend - 1
            If i >= DT.Rows.Count Then Exit For
            DD.ImportRow(DT.Rows(i))
        Next
        Return DD

    End Function
    ''' <summary>
    ''' Reads the school profile through POSTobj as a select on the portal's school table, only when
    ''' ByWeb is set. It fills the same fields as CheckConn, and any error, including a school name
    ''' with fewer than four "|" parts, is swallowed and leaves the fields as they were.
    ''' </summary>
    Public Sub ReadOnlineProfile()
        If Not OnlineStatus.ContainsKey("readprofile") Then OnlineStatus.Add("readprofile", "")
        OnlineStatus.Item("readprofile") = "Reading online profile"

        Dim sql As String = "SELECT latest_date, schoolname FROM school WHERE school_id='" + OnlineCode + "';"
        If ByWeb = False Then GoTo Skip

        Try
            Dim response As String
            Dim sels As New SelectQuery("school")
            ' exp is computed by the query itself as a comparison of expire_date with the current
            ' time, so the portal decides whether the licence has run out.
            sels.Fields2List("latest_date, schoolname, backup_time, expire_date, expire_date < current_timestamp as exp")
            sels.Where = "school_id='" + OnlineCode + "'"

            response = POSTobj(sels.getHashtable)

            Dim ser As New json()
            Dim o As Object = ser.Decode(response)

            If o("Result") = "OK" Then
                If o("Records")(0)("latest_date") IsNot Nothing AndAlso o("Records")(0)("latest_date").ToString <> "null" Then
                    latestDate = Date.Parse(o("Records")(0)("latest_date").ToString)
                Else
                    latestDate = Date.Now.AddDays(7)
                End If

                OnlineExpireDate = o("Records")(0)("expire_date").ToString
                OnlineExpired = o("Records")(0)("exp").ToString

                response = o("Records")(0)("schoolname").ToString

                If o("Records")(0)("backup_time") IsNot Nothing Then
                    LastOnlineBackup = Date.Parse(o("Records")(0)("backup_time").ToString)

                End If

                Dim schoolname As String() = Split(response, "|")
                onlinename = Split(schoolname(2), "*")(1) + vbNewLine + Split(schoolname(3), "*")(1)
            End If
        Catch ex As Exception
        End Try
Skip:
        OnlineStatus.Item("readprofile") = ""
    End Sub
    ''' <summary>
    ''' Turns a two-character exam code, term then slot, into the results column it belongs to: slot
    ''' 3 is the term's exam, and slots 1 and 2 are sequence 2 × (term − 1) + slot. For example,
    ''' "21" gives seq3, "22" gives seq4 and "23" gives exam2, matching the columns UploadMarks
    ''' reads; any other length gives an empty string.
    ''' </summary>
    Function Session(ByVal es As String) As String
        If es.Length = 2 Then
            Dim order, year As Integer
            order = Val(es(0))
            year = Val(es(1))
            If year = 3 Then
                Return "exam" + order.ToString
            Else
                Return "seq" + (CInt(2 * (order - 1)) + year).ToString
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Downloads subject-teacher assignments and applies them to class_teachers for the current
    ''' academic year in one transaction, then acknowledges every record to the portal as
    ''' class_subject. A failed transaction shows a message box from the worker thread and sends no
    ''' acknowledgement.
    ''' </summary>
    Sub ReadOnlineSubject_teacher()
        If Not OnlineStatus.ContainsKey("teacheronline") Then OnlineStatus.Add("teacheronline", "")
        OnlineStatus.Item("teacheronline") = "Downloading Online subject teachers"
        If WebConnected = False Then GoTo Skip

        Try
            Using client = New WebClient()
                Try
                    If Webaddress.StartsWith("https") Then
                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try
                client.Headers("Content-Type") = "application/json"
                client.Headers("school") = OnlineCode
                client.Headers("command") = "subject_teachers"
                Dim response As String
                response = client.DownloadString(Webaddress)
                Dim ser As New JSON3()
                Dim o As Object = ser.Decode(response)
                If o("Result") = "OK" Then
                    Dim records As List(Of Object) = o("Records")
                    Dim successRecord As New List(Of Object)
                    Dim success As Boolean = False
                    Using CO As New TalneVel
                        Try
                            CO.InitializeTransaction()
                            For k As Integer = 0 To records.Count - 1
                                Dim hb As Hashtable = records(k)
                                ' A record with a teacher number inserts or replaces the
                                ' assignment for that class, series, stream, subject and year; a
                                ' record with an empty teacher number removes that assignment.
                                If hb.Item("tnum") IsNot Nothing AndAlso hb.Item("tnum") <> "" Then
                                    ' @7 repeats the teacher number so ON DUPLICATE KEY UPDATE can
                                    ' replace the teacher on an existing row with the same key.
                                    CO.Command.CommandText = "INSERT INTO class_teachers(class_series_classes_id, class_series_series_id, class_series_streams_id, subjects_id, acadyears_id, staff_tnum) VALUES(@1, @2, @3, @4, @5, @6) ON DUPLICATE KEY UPDATE staff_tnum = @7"
                                    CO.AddParameter("@1", MySqlDbType.Int16, 50, hb.Item("cls"))
                                    CO.AddParameter("@2", MySqlDbType.Int16, 50, hb.Item("ser"))
                                    CO.AddParameter("@3", MySqlDbType.Int16, 50, hb.Item("strm"))
                                    CO.AddParameter("@4", MySqlDbType.Int16, 50, hb.Item("subj"))
                                    CO.AddParameter("@5", MySqlDbType.Int16, 50, CurrentAcadYear)
                                    CO.AddParameter("@6", MySqlDbType.VarChar, 50, hb.Item("tnum"))
                                    CO.AddParameter("@7", MySqlDbType.VarChar, 50, hb.Item("tnum"))
                                    CO.Command.ExecuteNonQuery()
                                    CO.Command.Parameters.Clear()
                                Else
                                    'Delete existing entry
                                    CO.Command.CommandText = "DELETE FROM class_teachers WHERE acadyears_id=@1 AND class_series_classes_id=@2 AND class_series_series_id=@3 AND class_series_streams_id=@4 AND subjects_id=@5"
                                    ' AddSqlParameters numbers values by position, so the year
                                    ' comes first here to match @1 in this DELETE.
                                    AddSqlParameters(CO, CurrentAcadYear, hb.Item("cls"), hb.Item("ser"), hb.Item("strm"), hb.Item("subj"))
                                    CO.Command.ExecuteNonQuery()
                                    CO.Command.Parameters.Clear()
                                End If


                                ' Each acknowledgement carries the record's key fields so the
                                ' portal can tell which assignment was applied.
                                Dim hb2 As New Hashtable
                                hb2.Add("subj ", hb.Item("subj"))
                                hb2.Add("cls", hb.Item("cls"))
                                hb2.Add("ser", hb.Item("ser"))
                                hb2.Add("strm", hb.Item("strm"))
                                successRecord.Add(hb2)

                            Next
                            CO.CommitTransaction()

                            success = True
                        Catch ex As Exception
                            CO.RollbackTransaction()
                            MessageBox.Show(ex.Message, "Error Executing update command")
                        End Try
                    End Using

                    If success Then
                        If successRecord.Count > 0 Then UpdateOnlineMarks(successRecord, "class_subject")
                    End If
                Else
                    ' The server's message is appended to this step's status text.
                    OnlineStatus.Item("teacheronline") &= vbNewLine & "Server error processing request: " & o("Message")
                End If

            End Using
        Catch ex As Exception
            SetError("Error downloading Subject Teacher: " + ex.Message + vbNewLine + ex.StackTrace)
            System.Threading.Thread.Sleep(10000)
        End Try
Skip:
        OnlineStatus.Item("teacheronline") = ""
    End Sub
    ''' <summary>
    ''' Downloads teacher contact changes and writes each phone, second phone and email into
    ''' contacts in one transaction, then acknowledges each staff id to the portal as teachers.
    ''' </summary>
    Private Sub ReadOnlineContacts()
        If Not OnlineStatus.ContainsKey("contactsonline") Then OnlineStatus.Add("contactsonline", "")
        OnlineStatus.Item("contactsonline") = "Downloading Online Contacts"
        If WebConnected = False Then GoTo Skip

        Try
            Using client = New WebClient()
                Try
                    If Webaddress.StartsWith("https") Then
                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try
                client.Headers("Content-Type") = "application/json"
                client.Headers("school") = OnlineCode
                client.Headers("command") = "teachers"
                Dim response As String
                response = client.DownloadString(Webaddress)

                Dim ser As New JSON3()
                Dim o As Object = ser.Decode(response)
                If o("Result") = "OK" Then
                    Dim records As List(Of Object) = o("Records")
                    Dim successRecord As New List(Of Object)
                    Dim success As Boolean = False
                    Using CO As New TalneVel
                        Dim staffid As String
                        Try
                            CO.InitializeTransaction()
                            Dim tel, tel2, email As String
                            Dim hb As Hashtable
                            For k As Integer = 0 To records.Count - 1
                                hb = records(k)
                                staffid = hb.Item("staff_id").ToString
                                ' Each contact kind is written only when the record carries it;
                                ' the type ids used are 1 for the phone, 2 for the second phone
                                ' and 4 for email.
                                If hb.Item("tel") IsNot Nothing Then
                                    tel = hb.Item("tel").ToString
                                    UpdateContact(CO, staffid, 1, tel)
                                End If
                                If hb.Item("tel2") IsNot Nothing Then
                                    tel2 = hb.Item("tel2").ToString
                                    UpdateContact(CO, staffid, 2, tel2)
                                End If
                                If hb.Item("email") IsNot Nothing Then
                                    email = hb.Item("email").ToString
                                    UpdateContact(CO, staffid, 4, email)
                                End If
                                ' hb is reused here for the acknowledgement, which holds only the
                                ' staff id and the school.
                                hb = New Hashtable
                                hb.Add("staff_id", staffid)
                                hb.Add("school ", OnlineCode)
                                successRecord.Add(hb)

                            Next
                            CO.CommitTransaction()
                            success = True
                        Catch ex As Exception
                            CO.RollbackTransaction()
                            MessageBox.Show(ex.Message, "Error Executing update command")
                        End Try
                    End Using
                    If success Then
                        If successRecord.Count > 0 Then UpdateOnlineMarks(successRecord, "teachers")
                    End If
                Else
                    OnlineStatus.Item("contactsonline") &= vbNewLine & "Server error processing request: " & o("Message")
                End If
            End Using
        Catch ex As Exception
            SetError("Error downloading teachers contacts: " + ex.Message + vbNewLine + ex.StackTrace)
            System.Threading.Thread.Sleep(10000)
        End Try
Skip:
        OnlineStatus.Item("contactsonline") = ""
    End Sub
    ''' <summary>
    ''' Downloads student detail changes and updates name, birth date, birth place and, when valid,
    ''' gender in one transaction, then acknowledges each student number as student.
    ''' </summary>
    Private Sub ReadOnlineStudents()
        If Not OnlineStatus.ContainsKey("studentsonline") Then OnlineStatus.Add("studentsonline", "")
        OnlineStatus.Item("studentsonline") = "Downloading Students Updates"
        If WebConnected = False Then GoTo Skip

        Try
            Using client = New WebClient()
                Try
                    If Webaddress.StartsWith("https") Then
                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try
                client.Headers("Content-Type") = "application/json"
                client.Headers("school") = OnlineCode
                client.Headers("command") = "students"
                Dim response As String
                response = client.DownloadString(Webaddress)
                Dim ser As New JSON3()
                Dim o As Object = ser.Decode(response)
                If o("Result") = "OK" Then
                    Dim records As List(Of Object) = o("Records")
                    Dim successRecord As New List(Of Object)
                    Dim success As Boolean = False
                    Using CO As New TalneVel
                        Dim snum As String
                        Try
                            CO.InitializeTransaction()
                            Dim gend As String
                            Dim hb As Hashtable
                            For k As Integer = 0 To records.Count - 1
                                hb = records(k)
                                snum = hb.Item("snum").ToString
                                gend = ""
                                ' The gender is added only when the value is non-empty and is part
                                ' of the text "12", so "1" and "2" pass and any other code leaves
                                ' gender unchanged.
                                If hb.ContainsKey("sex") AndAlso hb.Item("sex") IsNot Nothing AndAlso hb.Item("sex").ToString <> "" AndAlso "12".Contains(hb.Item("sex")) Then
                                    gend = ", gender_id=" & hb.Item("sex")
                                End If

                                ' Students are matched by snum; a record whose snum has no local
                                ' row changes nothing but is still acknowledged.
                                CO.Command.CommandText = "UPDATE students SET sname=@1, dob=@2, pob=@3" + gend + " WHERE snum=@4"
                                CO.AddParameter("@1", MySqlDbType.VarChar, 150, hb.Item("sname"))
                                CO.AddParameter("@2", MySqlDbType.Date, 50, hb.Item("dob"))
                                CO.AddParameter("@3", MySqlDbType.VarChar, 150, hb.Item("pob"))
                                CO.AddParameter("@4", MySqlDbType.VarChar, 50, snum)
                                CO.Command.ExecuteNonQuery()
                                CO.Command.Parameters.Clear()

                                hb = New Hashtable
                                hb.Add("snum", snum)
                                hb.Add("school ", OnlineCode)
                                successRecord.Add(hb)

                            Next
                            CO.CommitTransaction()
                            success = True
                        Catch ex As Exception
                            CO.RollbackTransaction()
                            MessageBox.Show(ex.Message, "Error Executing update command")
                        End Try
                    End Using
                    If success Then
                        If successRecord.Count > 0 Then UpdateOnlineMarks(successRecord, "student")
                    End If
                Else
                    OnlineStatus.Item("studentsonline") &= vbNewLine & "Server error processing request: " & o("Message")
                End If
            End Using
        Catch ex As Exception
            SetError("Error downloading student updates: " + ex.Message)
            System.Threading.Thread.Sleep(10000)
        End Try
Skip:
        OnlineStatus.Item("studentsonline") = ""
    End Sub
    ''' <summary>
    ''' Fetches contact changes through POSTobj and then clears the portal's uptd flag for the staff
    ''' it applied; any error is swallowed.
    ''' </summary>
    Private Sub ReadOnlineContactsX()
        If Not OnlineStatus.ContainsKey("contactsonline") Then OnlineStatus.Add("contactsonline", "")
        OnlineStatus.Item("contactsonline") = "Downloading Online Contacts"
        If WebConnected = False Then GoTo Skip

        Dim response As String

        Try
            Dim sels As New SelectQuery("teachers")
            sels.Fields2List("staff_id, tel, tel2, email")
            ' Asks only for the school's teachers flagged as updated whose phone is longer than 8
            ' characters.
            sels.Where = "*school='" + OnlineCode + "' AND LENGTH(tel) > 8 AND uptd = true"

            response = POSTobj(sels.getHashtable)

            Dim ser As New json()
            Dim o As Object = ser.Decode(response)

            If o("Result") = "OK" Then
                If o("Records").count > 0 Then
                    Dim staffid As String
                    Dim successContact As New List(Of String)
                    Dim contactV As Boolean = False
                    Using CO As New TalneVel
                        Try
                            CO.InitializeTransaction()

                            Dim tel, tel2, email As String
                            For k As Integer = 0 To o("Records").count - 1
                                staffid = o("Records")(k)("staff_id").ToString
                                tel = o("Records")(k)("tel").ToString
                                UpdateContact(CO, staffid, 1, tel)
                                tel2 = o("Records")(k)("tel2").ToString
                                UpdateContact(CO, staffid, 2, tel2)
                                email = o("Records")(k)("email").ToString
                                UpdateContact(CO, staffid, 4, email)

                                successContact.Add(staffid)

                            Next
                            CO.CommitTransaction()

                            contactV = True
                        Catch ex As Exception
                            ' On rollback contactV stays False, so the portal's flags stay set.
                            CO.RollbackTransaction()
                        End Try
                    End Using
                    If contactV Then
                        ' Runs only after a successful commit, so the uptd flags are cleared only
                        ' for staff whose contacts were written locally.
                        Dim u = New UpdateQuery("teachers")
                        u.data.Add("uptd", "false")
                        u.Where = "*school='" + OnlineCode + "' AND staff_id IN (" + Join(successContact.ToArray(), ", ") + ")"
                        response = POSTobj(u.getHashtable)
                    End If
                End If

            End If
        Catch ex As Exception
        End Try
Skip:
        OnlineStatus.Item("contactsonline") = ""
    End Sub
    ''' <summary>
    ''' Writes one contact inside the caller's transaction, updating the row for that staff and
    ''' contact type when it exists and inserting it otherwise; an empty value is skipped.
    ''' </summary>
    Sub UpdateContact(ByVal Objdata As TalneVel, ByVal staffID As String, ByVal ContactType As Integer, ByVal Value As String)
        If Value.Length > 0 Then
            Dim q As String
            '--Check if record exists
            q = "staff_tnum='" + staffID.Replace("\", "\\").Replace("'", "''") + "' AND contact_types_type_id=" + ContactType.ToString
            Dim cnt As Long = Dcount("contacts", q, "*", False, True)
            If cnt > 0 Then
                'Update Record
                Objdata.Command.CommandText = "UPDATE contacts SET address=@1 WHERE staff_tnum=@2 AND contact_types_type_id=@3"
                ' Parameters are numbered by position, so this UPDATE passes value, staff and
                ' type, while the INSERT below passes type, staff and value.
                AddSqlParameters(Objdata, Value, staffID, ContactType)
            Else
                Objdata.Command.CommandText = "INSERT INTO contacts (contact_types_type_id, staff_tnum, address) VALUES(@1, @2, @3)"
                AddSqlParameters(Objdata, ContactType, staffID, Value)
            End If
            Objdata.Command.ExecuteNonQuery()
            Objdata.Command.Parameters.Clear()
        End If
    End Sub

    Private Sub AddSqlParameters(ByVal CO As TalneVel, ByVal ParamArray values() As Object)
        For n As Integer = 0 To values.Length - 1
            Dim v As Object = values(n)
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "NULL") Then v = DBNull.Value
            If TypeOf v Is String OrElse TypeOf v Is DBNull Then
                CO.AddParameter("@" & (n + 1), MySqlDbType.VarChar, 255, v)
            Else
                CO.AddParameter("@" & (n + 1), MySqlDbType.Decimal, 20, v)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns a table holding the portal code and address read from setting 76, both empty when
    ''' the settings table or the row is missing, or when the decrypted text has no "@".
    ''' </summary>
    Public Function getOnlineCode() As Hashtable
        Dim ret As New Hashtable
        ret.Add("code", "")
        ret.Add("address", "")
        If DB_Structure.TableExists("settings", "", "") Then
            Dim DT = getdatatable("SELECT val FROM settings WHERE id=76", "", True, 0)
            If DT.Rows.Count > 0 Then
                Dim s As String = LicCrypt.Decrypt(DT.Rows(0)(0).ToString, "abcdefgh")
                ' The decrypted text is split on "@": the part before the first "@" is the address
                ' and the next part is the code, so "A@B" gives address A and code B, and anything
                ' after a second "@" is ignored.
                Dim arr() As String = s.Split("@"c)
                If arr.Length > 1 Then
                    ret.Item("code") = arr(1)
                    ret.Item("address") = arr(0)
                End If
            End If
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Downloads marks changed on the portal for the current academic year and writes them locally
    ''' in one transaction per batch, then acknowledges each mark as student_mark. A batch of
    ''' exactly 1000 marks makes it ask again, for at most ten requests in all.
    ''' </summary>
    Private Sub ReadOnlineMarks()
        If Not OnlineStatus.ContainsKey("marksonline") Then OnlineStatus.Add("marksonline", "")
        OnlineStatus.Item("marksonline") = "Downloading Online marks"
        If WebConnected = False Then GoTo Skip
        Dim pagin As Boolean
        Try
            pagin = False
            Dim page As Integer = 1
            Do
                pagin = False
                Using client = New WebClient()
                    Try
                        If Webaddress.StartsWith("https") Then
                            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                        End If
                    Catch ex As Exception

                    End Try
                    client.Headers("Content-Type") = "application/json"
                    client.Headers("school") = OnlineCode
                    client.Headers("acadyear") = CurrentAcadYear

                    client.Headers("command") = "download"
                    Dim response As String
                    response = client.DownloadString(Webaddress)
                    Dim ser As New JSON3()
                    Dim o As Object = ser.Decode(response)
                    If o("Result") = "OK" Then
                        Dim marks As List(Of Object) = o("marks")
                        Dim successMark As New List(Of Object)

                        Dim success As Boolean = False
                        Using CO As New TalneVel
                            Try
                                CO.InitializeTransaction()
                                For k As Integer = 0 To marks.Count - 1
                                    If DynamicExams Then
                                        Dim hb As Hashtable

                                        hb = marks(k)
                                        response = "INSERT INTO exam_result (r_year, r_snum, r_subj, r_test, r_coef, r_mark) VALUES (@1, @2, @3, @4, @5, @6) ON DUPLICATE KEY UPDATE r_mark = @6"
                                        ' This lookup runs on its own connection, outside CO's
                                        ' transaction, to fetch the test's coefficient; it
                                        ' defaults to 1, and a decimal comma is turned into a
                                        ' point.
                                        Dim DTY = getdatatable("SELECT t_coef FROM test WHERE id = " & Val(hb.Item("exam")), "", True, 0)
                                        Dim cex As String = 1
                                        If DTY.Rows.Count > 0 Then
                                            cex = DTY.Rows(0)(0).ToString
                                            cex = cex.Replace(",", ".")
                                        End If
                                        CO.Command.CommandText = response
                                        AddSqlParameters(CO, hb.Item("ay"), hb.Item("snum"), hb.Item("subj"), hb.Item("exam"), cex, hb.Item("mk"))
                                        CO.Command.ExecuteNonQuery()
                                        CO.Command.Parameters.Clear()
                                    Else
                                        Dim SQL As String

                                        SQL = "UPDATE results SET {0} = @1 WHERE subjects_id=@2 AND registration_acadyears_id = @3 AND registration_students_snum = @4"

                                        ' Without dynamic exams, the column name comes from
                                        ' Session, so exam "22" updates seq4; the column is put
                                        ' into the SQL text because a parameter cannot name a
                                        ' column.
                                        CO.Command.CommandText = String.Format(SQL, Session(marks(k)("exam")))

                                        CO.AddParameter("@1", MySqlDbType.Decimal, 10, marks(k)("mk"))
                                        CO.AddParameter("@2", MySqlDbType.Int32, 10, marks(k)("subj"))
                                        CO.AddParameter("@3", MySqlDbType.Int32, 10, marks(k)("ay"))
                                        CO.AddParameter("@4", MySqlDbType.VarChar, 10, marks(k)("snum"))
                                        CO.Command.ExecuteNonQuery()
                                        CO.Command.Parameters.Clear()
                                    End If

                                    Dim hb2 As New Hashtable
                                    hb2.Add("snum", marks(k)("snum"))
                                    hb2.Add("subj ", marks(k)("subj"))
                                    hb2.Add("exam", marks(k)("exam"))
                                    hb2.Add("ay", marks(k)("ay"))
                                    hb2.Add("time_upd", marks(k)("time_upd"))
                                    successMark.Add(hb2)
                                Next
                                CO.CommitTransaction()
                                success = True
                                ' Exactly 1000 marks is taken to mean more may be waiting, so
                                ' another request follows after this batch is acknowledged.
                                If successMark.Count = 1000 Then
                                    pagin = True
                                End If
                            Catch ex As Exception
                                CO.RollbackTransaction()
                                MessageBox.Show(ex.Message, "Error Executing update command")
                            End Try
                        End Using
                        If success Then
                            If successMark.Count > 0 Then UpdateOnlineMarks(successMark, "student_mark")
                        End If
                    Else
                        SetError("Server error processing request: " & o("Message"))
                        System.Threading.Thread.Sleep(10000)
                    End If

                End Using
                ' Tracing page: each full batch adds one, and after the tenth full batch page
                ' becomes 11, which ends the loop.
                If pagin = True Then
                    page += 1
                    If page > 10 Then pagin = False
                    OnlineStatus.Item("marksonline") = "Downloading Online marks (Page " & page & ")"
                    System.Threading.Thread.Sleep(2000)
                End If
            Loop While pagin = True

        Catch ex As Exception
            SetError("Error downloading marks: " + ex.Message)
            System.Threading.Thread.Sleep(10000)
        End Try
Skip:
        OnlineStatus.Item("marksonline") = ""
    End Sub
    ''' <summary>
    ''' Sends processed records back to the portal as JSON in one PUT, naming the table in a header
    ''' with merge-duplicates preferred. It does nothing in read-only mode, and a failure is
    ''' recorded and followed by a 10-second wait, with no retry.
    ''' </summary>
    Private Sub UpdateOnlineMarks(ByVal lines As List(Of Object), ByVal table As String)
        If OnlineReadOnly = True Then Exit Sub
        Try
            Dim ser As New JSON3()
            Dim str = ser.Encode(lines, 3, True)

            Using client = New WebClient()
                Try
                    If Webaddress.StartsWith("https") Then
                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try
                client.Headers("Content-Type") = "application/json"
                client.Headers("school") = OnlineCode
                client.Headers("table") = table

                client.Headers("prefer") = "resolution=merge-duplicates"
                client.Headers("method") = "PUT"
                Dim response As String
                response = client.UploadString(Webaddress, "PUT", str)

                Exit Sub

            End Using
        Catch ex As Exception
            SetError("Error updating received " + table + ": " + ex.Message)
            System.Threading.Thread.Sleep(10000)
        End Try
    End Sub
    ''' <summary>
    ''' Decodes a syllabus coverage reply and, in one transaction, upserts each record into
    ''' syllabus_coverage_plan and, when it names a sequence, into syllabus_coverage too, then
    ''' acknowledges both tables after the commit. It is public, so it can also be given a reply
    ''' that was fetched elsewhere.
    ''' </summary>
    Public Sub ProcessSyllabusCoverage(ByVal str As String)
        Dim ser As New JSON3()
        Dim o As Object = ser.Decode(str)
        If o("Result") = "OK" Then
            Dim success As Boolean = False
            Dim recspl As New List(Of Object)
            Dim recsc As New List(Of Object)
            Using CO As New TalneVel
                Try
                    CO.InitializeTransaction()
                    Dim SQL As String = ""
                    Dim hb As Hashtable
                    Dim xay, xcls, xser, xstrm, seq, xsubj As String
                    Dim xtp, xlp, xdp, ld, lt, td, tt, dld, dlt As String
                    For k As Integer = 0 To o("Records").Count - 1
                        hb = o("Records")(k)
                        xay = hb.Item("xay").ToString
                        xsubj = hb.Item("xsubj").ToString
                        xcls = hb.Item("xcls").ToString
                        xser = hb.Item("xser").ToString
                        xstrm = hb.Item("xstrm").ToString
                        seq = hb.Item("seq").ToString
                        ' A missing field becomes the text "NULL", which AddSqlParameters turns
                        ' into a database NULL.
                        xtp = IIf(hb.Item("xtp") Is Nothing, "NULL", hb.Item("xtp").ToString)
                        xlp = IIf(hb.Item("xlp") Is Nothing, "NULL", hb.Item("xlp").ToString)
                        xdp = IIf(hb.Item("xdp") Is Nothing, "NULL", hb.Item("xdp").ToString)
                        SQL = "INSERT INTO syllabus_coverage_plan(xay, xsubj, xcls, xser, xstrm, xtp, xlp, xdp) VALUES(@1, @2, @3, @4, @5, @6, @7, @8) ON DUPLICATE KEY UPDATE xtp = @6, xlp = @7, xdp = @8;"
                        CO.Command.CommandText = SQL
                        AddSqlParameters(CO, xay, xsubj, xcls, xser, xstrm, xtp, xlp, xdp)
                        CO.Command.ExecuteNonQuery()
                        CO.Command.Parameters.Clear()

                        '--Record added to online table
                        Dim hb2 As New Hashtable
                        hb2.Add("xay", xay)
                        hb2.Add("xsubj", xsubj)
                        hb2.Add("xcls", xcls)
                        hb2.Add("xser", xser)
                        hb2.Add("xstrm", xstrm)
                        hb2.Add("xschool", OnlineCode)
                        recspl.Add(hb2)
                        '-----------------------
                        If (seq.Length > 0) Then
                            td = IIf(hb.Item("td") Is Nothing, "NULL", hb.Item("td").ToString)
                            tt = IIf(hb.Item("tt") Is Nothing, "NULL", hb.Item("tt").ToString)
                            ld = IIf(hb.Item("ld") Is Nothing, "NULL", hb.Item("ld").ToString)
                            lt = IIf(hb.Item("lt") Is Nothing, "NULL", hb.Item("lt").ToString)
                            dld = IIf(hb.Item("dld") Is Nothing, "NULL", hb.Item("dld").ToString)
                            dlt = IIf(hb.Item("dlt") Is Nothing, "NULL", hb.Item("dlt").ToString)
                            SQL = "INSERT INTO syllabus_coverage(ay, seq, subj, cls, ser, strm, td, tt, ld, lt, dld, dlt) VALUES(@1, @2, @3, @4, @5, @6, @7, @8, @9, @10, @11, @12) ON DUPLICATE KEY UPDATE td = @7, tt = @8, ld = @9, lt = @10, dld = @11, dlt = @12;"
                            CO.Command.CommandText = SQL
                            AddSqlParameters(CO, xay, seq, xsubj, xcls, xser, xstrm, td, tt, ld, lt, dld, dlt)
                            CO.Command.ExecuteNonQuery()
                            CO.Command.Parameters.Clear()

                            '--Online status
                            hb2 = New Hashtable
                            hb2.Add("ay", xay)
                            hb2.Add("subj", xsubj)
                            hb2.Add("cls", xcls)
                            hb2.Add("ser", xser)
                            hb2.Add("strm", xstrm)
                            hb2.Add("seq", seq)
                            hb2.Add("school", OnlineCode)
                            recsc.Add(hb2)
                        End If

                    Next
                    CO.CommitTransaction()
                    success = True
                Catch ex As Exception
                    CO.RollbackTransaction()
                    SetError("Error applying Syllabus Coverage: " + ex.Message)
                End Try
                If success Then
                    If recspl.Count > 0 Then
                        UpdateOnlineMarks(recspl, "syllabus_coverage_plan")
                    End If
                    If recsc.Count > 0 Then
                        UpdateOnlineMarks(recsc, "syllabus_coverage")
                    End If
                End If
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Fetches syllabus coverage for the current academic year with the syllabus_coverage command
    ''' and hands the reply to ProcessSyllabusCoverage; network errors are recorded and followed by
    ''' a 10-second wait.
    ''' </summary>
    Private Sub ReadOnlineSyllabusCoverage()
        If Not OnlineStatus.ContainsKey("coverageonline") Then OnlineStatus.Add("coverageonline", "")
        OnlineStatus.Item("coverageonline") = "Downloading Online Syllabus coverage"
        If WebConnected = False Then GoTo Skip
        Try
            Using client = New WebClient()
                Try
                    If Webaddress.StartsWith("https") Then
                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try
                client.Headers("Content-Type") = "application/json"
                client.Headers("school") = OnlineCode
                client.Headers("ay") = CurrentAcadYear
                client.Headers("command") = "syllabus_coverage"

                Dim response As String
                response = client.DownloadString(Webaddress)

                ProcessSyllabusCoverage(response)
            End Using
        Catch ex As Exception
            SetError("Error downloading Syllabus Coverage: " + ex.Message)
            System.Threading.Thread.Sleep(10000)
        End Try
Skip:
        OnlineStatus.Item("coverageonline") = ""
    End Sub
    ''' <summary>
    ''' Counts rows on the portal through POSTobj and returns the cnt of the first record. It
    ''' returns 0 when ByWeb is False, when the reply is not OK, or on any error, so a 0 can also
    ''' mean that the count failed; the local sql text is only used for the optional alert.
    ''' </summary>
    Public Function DataCount(ByVal TableName As String, Optional ByVal Condition As String = "", Optional ByVal field As String = "*", Optional ByVal alert As Boolean = False) As Long
        Dim sql As String = ""


        Dim cnt As Long = 0
        If Condition = "" Then
            sql = "SELECT count(" + field + ") FROM " + TableName + ";"
        Else
            sql = "SELECT count(" + field + ") FROM " + TableName + " WHERE " + Condition + ";"
        End If

        Dim response As String

        If ByWeb = False Then Return 0

        Try
            If alert Then MsgBox(sql)
            Dim sels As New SelectQuery(TableName)
            sels.fields.Add("count(" + field + ") as cnt")
            sels.Where = Condition
            response = POSTobj(sels.getHashtable)

            Dim ser As New json()
            Dim o As Object = ser.Decode(response)

            If o("Result") = "OK" Then
                Return o("Records")(0)("cnt")
            End If
        Catch ex As Exception
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' With dynamic exams, the code is a test id and the name comes from the test table. Otherwise
    ''' the code is term then slot: slot 3 is Exam&lt;term&gt; and slots 1 and 2 are Test number 2 ×
    ''' (term − 1) + slot, so "22" gives Test4, and any other code gives an empty string.
    ''' </summary>
    Public Function ExamName(ByVal code As String) As String
        If DynamicExams Then
            Return Dlookup("t_name", "test", "id=" + code, False)
        End If
        If code.Length <> 2 Then Return ""
        Select Case code
            Case "11"
                Return "Test1"
            Case "12"
                Return "Test2"
            Case "13"
                Return "Exam1"
            Case "21"
                Return "Test3"
            Case "22"
                Return "Test4"
            Case "23"
                Return "Exam2"
            Case "31"
                Return "Test5"
            Case "32"
                Return "Test6"
            Case "33"
                Return "Exam3"
            Case Else
                Return ""
        End Select
    End Function

End Module
