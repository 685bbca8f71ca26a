Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports MySql.Data.MySqlClient

Public Class WebServer

    Private Portnum As Integer
    Private tcpListener1 As TcpListener
    Private httpSession1 As HTTPSession
    Private serverThread1 As Thread
    Public Shared Running As WebServer

    ''' <summary>
    ''' Starts the server on every local interface at the port of setting "webserver_port". The code
    ''' names no port, so with the setting unset nothing starts.
    ''' </summary>
    Public Shared Sub Start()
        ' Val reads the leading number of the setting text, so "8080x" gives 8080 and a
        ' non-numeric value gives 0; the shared SIMS_server_running flag also stops a second start
        ' until CloseServer clears it.
        Dim port As Integer = CInt(Val(SaveSettings.GetSetting("webserver_port", "0")))
        If port <= 0 OrElse SIMS_server_running Then Exit Sub
        ' ClientList is shared by every connection thread, so it is created here before the first
        ' request can reach ServeData.
        If ClientList Is Nothing Then ClientList = New List(Of ClientInfo)
        ' Running keeps the live instance in a shared field so the server can later be reached to
        ' call CloseServer.
        Running = New WebServer
        With Running
            .Portnum = port
            .tcpListener1 = New TcpListener(IPAddress.Any, port)
            ' The listener is started before the accept thread exists, so the first AcceptSocket
            ' call in ProcessThread already has a live listener.
            .tcpListener1.Start()
            .httpSession1 = New HTTPSession(.tcpListener1)
            ' A single background thread runs the accept loop; being a background thread, it does
            ' not keep the process alive on exit.
            .serverThread1 = New Thread(AddressOf .httpSession1.ProcessThread)
            .serverThread1.IsBackground = True
            .serverThread1.Start()
        End With
        SIMS_server_running = True
    End Sub

    ''' <summary>
    ''' Holds only the listener: ProcessThread accepts connections and ServeData answers each one on
    ''' its own thread, using the JSON and send helpers below.
    ''' </summary>
    Public Class HTTPSession

        Private tcpListener As TcpListener

        Public Sub New(ByVal tcpListener1 As TcpListener)
            tcpListener = tcpListener1
        End Sub

        Public Sub ProcessThread()
            ' Runs until the shared _exit flag is set; each accepted socket goes to a new
            ' background thread, so a slow client never holds up accepting the next one, and any
            ' exception is swallowed before the loop tries again.
            While Not _exit
                Dim socket1 As Socket = Nothing
                Try
                    socket1 = tcpListener.AcceptSocket()
                    Dim serverThread1 As Thread = New Thread(AddressOf ServeData)
                    serverThread1.IsBackground = True
                    serverThread1.Start(socket1)
                Catch ex As Exception
                    ' socket1 is still Nothing when AcceptSocket itself threw, so a close only
                    ' happens when the failure came after a connection was accepted.
                    If socket1 IsNot Nothing AndAlso socket1.Connected Then
                        socket1.Close()
                    End If
                End Try
            End While
        End Sub


        Sub sendTCP_Client(ByRef strm As NetworkStream, ByVal msg As String)
            ' Content-Length counts the characters of msg, which equals its byte count only
            ' because the text is sent as ASCII, one byte per character.
            Dim data As String = "HTTP/1.1 200 OK" + Environment.NewLine + "Date: Mon, 27 Jul 2009 12:28:53 GMT" + Environment.NewLine + "Content-Length: " + msg.Length.ToString() + Environment.NewLine + "Content-Type: text/html" + Environment.NewLine + Environment.NewLine + msg + Environment.NewLine
            ' convert data to a byte array
            Dim buff As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(data)

            ' send data to the client
            strm.Write(buff, 0, buff.Length)
        End Sub

        ''' <summary>
        ''' Reads one request from the socket, picks the database, dispatches on the body's leading
        ''' keyword, sends a JSON reply and closes the socket; anything thrown outside the inner
        ''' handlers reaches the outer Catch, which still answers with an error object.
        ''' </summary>
        Private Sub ServeData(ByVal client As Object)
            Try
                ' A fixed en-US culture makes DateTime.Now.ToString and number text in replies
                ' look the same whatever the machine's locale.
                Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
                Dim mySocket As Socket = CType(client, Socket)
                Dim msg As String
                Dim remoteEndPoint As IPEndPoint = CType(mySocket.RemoteEndPoint, IPEndPoint)
                Dim dbname As String
                Dim exists As Boolean = False

                ' Clients are tracked by IP alone: a known address only has its timestamp
                ' refreshed, and an unknown one gets a new entry, which ClientInfo.Expired later
                ' judges by age.
                For Each cllnt As ClientInfo In ClientList
                    If cllnt.IP = remoteEndPoint.Address.ToString() Then
                        cllnt.updateTime()
                        exists = True
                        Exit For
                    End If
                Next
                If Not exists Then
                    ClientList.Add(New ClientInfo(remoteEndPoint.Address.ToString()))
                    Try
                        Dim thisHostEnt As IPHostEntry = Dns.GetHostEntry(remoteEndPoint.Address.ToString())
                    Catch dnsEx As SocketException
                    End Try
                End If

                ' VB array bounds are inclusive, so this buffer holds 10025 bytes per Receive
                ' call.
                Dim ReceiveBuffer As Byte() = New Byte(10024) {}
                Dim req As String = ""
                Dim sStream As New StringBuilder
                Dim headersDone As Boolean = False
                Dim ContentLength As Integer = 0
                Dim complete As Boolean = False
                Dim totalcount As Integer = 0

                'Receive the header information that is never to be ever used 
                Do
                    Dim received As Integer
                    Try
                        received = mySocket.Receive(ReceiveBuffer, 0, ReceiveBuffer.Length, SocketFlags.None)
                        sStream.Append(Encoding.ASCII.GetString(ReceiveBuffer, 0, received))
                        ' The first CRLF CRLF marks the end of the headers; they are parsed once,
                        ' and only to learn Content-Length.
                        If Not headersDone AndAlso sStream.ToString.Contains(vbCrLf & vbCrLf) Then
                            headersDone = True
                            Dim dataHeader As String = sStream.ToString.Split({vbCrLf & vbCrLf}, StringSplitOptions.None)(0)
                            Dim lines As String() = dataHeader.Split({vbCrLf}, StringSplitOptions.None)
                            For Each line As String In lines
                                If line.ToLower().StartsWith("content-length:") Then
                                    ' Substring(16) skips the 15 characters of "content-length:"
                                    ' plus one separator, so "Content-Length: 42" gives 42; a bad
                                    ' number throws into the inner Catch, leaving ContentLength at
                                    ' 0 with headersDone already True.
                                    ContentLength = Integer.Parse(line.Substring(16).Trim())
                                    Exit For
                                End If
                            Next
                        End If
                        If headersDone Then
                            ' The request is complete once the text covers the headers, the
                            ' four-character blank line and the body; with the blank line at index
                            ' 100 and Content-Length 20, at least 124 characters are needed.
                            If sStream.Length >= ContentLength + sStream.ToString.IndexOf(vbCrLf & vbCrLf) + 4 Then
                                complete = True
                                Exit Do
                            End If
                        End If
                        ' The pause gives the client time to deliver more data before the next
                        ' pass reads again.
                        Thread.Sleep(50)
                    Catch ex As Exception

                    End Try
                    totalcount += 1
                    ' At most 61 passes are made, so a client that never finishes its body still
                    ' gets an answer built from whatever arrived.
                    If totalcount > 60 Then
                        Exit Do
                    End If
                    ' Both Continue Do and falling through repeat the loop; in practice the loop
                    ' ends through the completion check above or the pass limit.
                    If mySocket.Available <= 0 Then
                        If headersDone Then
                            If complete Then
                                Exit Do
                            End If
                        Else
                            Continue Do
                        End If
                    End If
                Loop
                'Read any messages from the client
                req = sStream.ToString()

                ' The shared db is the default database; a "database" request header can replace
                ' it.
                dbname = db

                Dim emptyline As Integer = req.IndexOf(vbCrLf & vbCrLf)
                ' Without a blank line after the headers, the whole received text, request line
                ' included, is treated as the command.
                If emptyline > 0 Then
                    Dim str As String = req.Substring(0, emptyline)
                    Dim ht As Hashtable = ParseHeader(str)
                    If ht.ContainsKey("database") Then
                        Dim dbn As String = ht("database").ToString()
                        dbn = dbn.Trim()
                        ' Values containing a semicolon or either quote mark are ignored, because
                        ' dbname is pasted into the connection string and into SQL text.
                        If dbn.Length > 0 AndAlso dbn.IndexOfAny(New Char() {";"c, """"c, "'"c}) < 0 Then
                            dbname = dbn
                        End If

                    End If
                    ' Skipping two characters and trimming drops the rest of the blank line, so
                    ' the body starts directly with its keyword.
                    req = req.Substring(emptyline + 2).Trim()
                End If

                ' Each branch below replaces this HTML echo, except the COMMAND branch, whose
                ' reply stays this text.
                msg = "<HTML><BODY>" & req & "<br/>The time is currently " & System.DateTime.Now.ToString() & "</BODY></HTML>"

                Dim conStr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & dbname & ";"

                ' The "{db}" placeholder lets a client name the chosen database inside its SQL;
                ' the prefix checks that follow are case-sensitive, so "select ..." falls through
                ' to the unrecognized branch.
                req = req.Replace("{db}", dbname).Trim()
                If req.StartsWith("SELECT") Then
                    If String.Compare(req, "select schools", True) = 0 Then
                        'get all schools
                        Try
                            ' Candidate school databases are schemas whose name contains simsdb,
                            ' excluding the companion _pictures schemas that the photo commands
                            ' use.
                            Dim GetDBnames As String = "SELECT schema_name FROM information_schema.schemata WHERE lcase(schema_name) LIKE '%simsdb%' AND lcase(schema_name) NOT LIKE '%_pictures'"
                            Dim tbl As DataTable = getdatatable(GetDBnames, "", True, 0)
                            Dim dtschools As New DataTable()
                            dtschools.Columns.Add("db")
                            dtschools.Columns.Add("schoolname")

                            For i As Integer = 0 To tbl.Rows.Count - 1
                                ' Schemas without a profile table carrying sch_name are skipped
                                ' rather than failing the whole list.
                                If Not TableExists("profile", "sch_name", tbl.Rows(i)(0).ToString()) Then
                                    Continue For
                                End If
                                Dim schname As DataTable = getdatatable("SELECT sch_name FROM profile WHERE id = 1;", tbl.Rows(i)(0), False, 0)
                                If schname.Rows.Count <= 0 Then
                                    Continue For
                                End If
                                Dim sch As String = schname.Rows(0)(0)

                                ' With "a|b|XYZName", w(2) is "XYZName" and Substring(3) gives
                                ' "Name"; a name shorter than three characters throws, so the
                                ' whole listing returns the error object.
                                Dim w() As String = sch.Split("|")
                                If w.Length > 2 Then
                                    sch = w(2)
                                Else
                                    sch = w(0)
                                End If
                                sch = sch.Substring(3)
                                Dim ht_schdata As New Hashtable()

                                dtschools.Rows.Add(tbl.Rows(i)(0), sch)
                            Next

                            msg = DT2JSON(dtschools)
                            msg = "{ ""Result"": ""OK"", ""Rows"": " & msg & " }"
                        Catch ex As Exception
                            msg = "{ ""Result"": ""error"" , ""Message"": """ & ex.Message & """ } "
                        End Try
                    Else
                        Dim dt1 As New DataTable()
                        ' Arbitrary SELECT text runs against the chosen database, and the rows
                        ' come back through DT2JSON inside an OK envelope.
                        Using ln As New TalneVel(conStr)
                            Try
                                ln.SQL = req
                                dt1.Rows.Clear()
                                dt1.Columns.Clear()
                                ln.FillDataTable(dt1, False)
                                msg = DT2JSON(dt1)
                                msg = "{ ""Result"": ""OK"" , ""Rows"": " & msg & " }"
                            Catch ex As Exception
                                msg = "{ ""Result"": ""error"" , ""Message"": """ & ex.Message & """ }"
                            End Try
                        End Using
                    End If
                ElseIf req.StartsWith("INSERT") Or req.StartsWith("UPDATE") Or req.StartsWith("DELETE") Then
                    ' A results update gets change flags: the column before the first "=" picks a
                    ' suffix, so "UPDATE results SET seq3 = 12 WHERE id=5" gains ", upd21=TRUE,
                    ' updtime21=CURRENT_TIMESTAMP" before " WHERE", and unknown columns get "00".
                    If req.StartsWith("UPDATE results SET ") Then
                        If Not req.Contains("updtime") Then
                            Dim val As Int32 = req.IndexOf("=")
                            If val > 0 Then
                                Dim element As String = Trim(req.Substring(0, val))
                                val = element.LastIndexOf(" ")
                                element = Trim(element.Substring(val))

                                Dim v As String = "00"
                                Select Case element
                                    Case "seq1" : v = "11"
                                    Case "seq2" : v = "12"
                                    Case "exam1" : v = "13"
                                    Case "seq3" : v = "21"
                                    Case "seq4" : v = "22"
                                    Case "exam2" : v = "23"
                                    Case "seq5" : v = "31"
                                    Case "seq6" : v = "32"
                                    Case "exam3" : v = "33"
                                End Select
                                Dim t As String = String.Format(", upd{0}=TRUE, updtime{0}=CURRENT_TIMESTAMP", v)
                                ' Without " WHERE", IndexOf returns -1, Insert throws, and the
                                ' outer Catch sends the error reply.
                                val = req.IndexOf(" WHERE")
                                req = req.Insert(val, t)
                            End If
                        End If
                    ElseIf req.StartsWith("INSERT INTO exam_result ") Then
                        If Not req.Contains("updtime") Then
                            ' The statement is expected to have the shape "(cols) VALUES (vals) ON
                            ' DUPLICATE KEY UPDATE ..."; upd and updtime are added to the column
                            ' and value lists, and matching assignments are appended to its end.
                            Dim val As Int32 = req.IndexOf(") VALUES")
                            If val > 0 Then
                                req = req.Insert(val, ", upd, updtime")
                                val = req.IndexOf(") ON DUPLICATE")
                                If val > 0 Then
                                    req = req.Insert(val, ", TRUE, CURRENT_TIMESTAMP")
                                End If
                            End If
                            req = req & ", upd=TRUE, updtime=CURRENT_TIMESTAMP"
                        End If
                    ElseIf req.StartsWith("DELETE FROM exam_result ") Then
                    End If
                    Using ln As New TalneVel(conStr)
                        Try
                            ln.InitializeTransaction()
                            ' Each piece between semicolons that is longer than four characters
                            ' runs in one transaction, so a failure in any piece rolls back all of
                            ' them; empty pieces after a trailing ";" are skipped.
                            Dim sqls() As String = req.Split(";")
                            For i As Integer = 0 To sqls.Length - 1
                                If sqls(i).Length <= 4 Then
                                    Continue For
                                End If
                                ln.ExecuteTransaction(sqls(i))
                            Next
                            ln.CommitTransaction()
                            msg = "{ ""Result"": ""OK"" }"
                        Catch ex As Exception
                            ln.RollbackTransaction()
                            msg = "{ ""Result"": ""error"" , ""Message"": """ & ex.Message & """ }"
                        End Try
                    End Using
                ElseIf req.StartsWith("COMMAND") Then
                    ' Substring(8) removes "COMMAND" and one separator character; "startapache"
                    ' has no action, so the HTML echo is returned.
                    Dim command As String = req.Substring(8)
                    Select Case command
                        Case "startapache"

                    End Select
                ElseIf req.StartsWith("GETPHOTO;") Then
                    ' Photos live in a separate database named after the chosen one plus
                    ' "_pictures".
                    Dim conn2Str As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & dbname & "_pictures;"
                    ' "GETPHOTO;123" gives photos(1) = "123", which is escaped before use; without
                    ' a second part the index throws into the outer Catch.
                    Dim photos() As String = req.Split(";")
                    Dim query As String = "SELECT snum, photo FROM students WHERE snum='{0}'"
                    query = String.Format(query, MySqlHelper.EscapeString(photos(1)))
                    Dim dt1 As New DataTable()
                    Using ln As New TalneVel(conn2Str)
                        Try
                            ln.SQL = query
                            dt1.Rows.Clear()
                            dt1.Columns.Clear()
                            ln.FillDataTable(dt1, False)
                            msg = DT2JSON(dt1)
                            msg = "{ ""Result"": ""OK"" , ""Rows"": " & msg & " }"
                        Catch ex As Exception
                            System.Diagnostics.Debug.WriteLine(ex.Message & vbNewLine & query)
                            msg = "{ ""Result"": ""error"" , ""Message"": """ & ex.Message & """ }"
                        End Try
                    End Using
                ElseIf req.StartsWith("SAVEPHOTO;") Then
                    Dim conn2Str As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & dbname & "_pictures;"
                    Dim photos() As String = req.Split(";")
                    Dim snum As String = ""
                    Dim data As String = ""
                    ' The expected form is "SAVEPHOTO;snum;data"; data goes into the SQL unquoted,
                    ' so it must already be a SQL value expression, and with fewer parts both stay
                    ' empty, giving SQL that fails and is rolled back.
                    If photos.Length > 2 Then
                        snum = photos(1)
                        data = photos(2)
                    End If

                    Using ln As New TalneVel(conn2Str)
                        Try
                            ln.InitializeTransaction()
                            Dim query As String = "INSERT INTO students (snum, photo) VALUES ('{0}', {1}) ON DUPLICATE KEY UPDATE photo={1}"
                            query = String.Format(query, MySqlHelper.EscapeString(snum), data)
                            ln.ExecuteTransaction(query)
                            ln.CommitTransaction()
                            msg = "{ ""Result"": ""OK"" }"
                        Catch ex As Exception
                            ln.RollbackTransaction()
                            msg = "{ ""Result"": ""error"" , ""Message"": """ & ex.Message & """ }"
                        End Try
                    End Using
                Else
                    Dim dt1 As New DataTable()
                    Using ln As New TalneVel(conStr)
                        Try
                            ' For an unrecognized request, the chosen database's profile row is
                            ' still attached to the error so the client can see which school
                            ' answered; if that fails, "[]" is used.
                            Dim qry As String = "SELECT sch_name, currentyear, currentterm, currentseq, academic_year, '" & MySqlHelper.EscapeString(dbname) & "' as dbname, (SELECT val FROM settings WHERE id = 93) as dyn FROM profile LEFT JOIN acadyears ON (acadyears.id=currentyear) LIMIT 1"
                            ln.SQL = qry
                            dt1.Rows.Clear()
                            dt1.Columns.Clear()
                            ln.FillDataTable(dt1, False)
                            msg = DT2JSON(dt1)
                        Catch ex As Exception
                            msg = "[]"
                        End Try
                    End Using
                    msg = "{ ""Result"": ""error"" , ""Message"": ""Unrecognized query request: " & req & """ , ""school"": " & msg & " } "
                End If

                'convert the data to a byte array.
                Dim bSendData() As Byte = Encoding.ASCII.GetBytes(msg)
                'header information   
                SendHeader("HTTP/1.1", "", msg.Length, "200 OK", mySocket)
                'send the encoded information to the client.
                SendToBrowser(msg, mySocket)

                mySocket.Close()
            Catch ex As Exception
                ' TryCast yields Nothing if the thread argument was not a socket, in which case no
                ' reply can be sent; the message goes through JSON_str so quotes in it keep the
                ' JSON valid.
                Dim errSocket As Socket = TryCast(client, Socket)
                If errSocket IsNot Nothing Then
                    Dim errMsg As String = "{ ""Result"": ""error"" , ""Message"": """ & JSON_str(ex.Message) & """ }"
                    SendHeader("HTTP/1.1", "", errMsg.Length, "200 OK", errSocket)
                    SendToBrowser(errMsg, errSocket)
                    errSocket.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Each line is split at its first colon, so "Host: a:80" gives key "host" and value "
        ''' a:80", leading space kept; lines without a colon, such as the request line, are skipped,
        ''' and a repeated key keeps its last value.
        ''' </summary>
        Public Function ParseHeader(ByVal str As String) As Hashtable
            Dim ht As New Hashtable
            Using sr As New StringReader(str)
                While sr.Peek() >= 0
                    Dim line As String = sr.ReadLine()
                    If line.Contains(":") Then
                        Dim i As Integer = line.IndexOf(":")
                        Dim key As String = line.Substring(0, i).ToLower().Trim()
                        Dim value As String = line.Substring(i + 1)
                        If Not ht.ContainsKey(key) Then
                            ht.Add(key, value)
                        Else
                            ht(key) = value
                        End If
                    End If
                End While
            End Using
            Return ht
        End Function

        ''' <summary>
        ''' Every value is emitted as a JSON string; DBNull and empty text both become null, dates
        ''' use a fixed yyyy-MM-dd HH:mm:ss form, and byte arrays become lowercase hex, so bytes 1
        ''' and 171 give "01ab".
        ''' </summary>
        Public Function DT2JSON(ByVal DT As DataTable) As String
            Dim c, cc As Integer
            Dim str As String
            Dim r As New System.Text.StringBuilder
            r.Append("[")
            For c = 0 To DT.Rows.Count - 1
                If c > 0 Then r.Append(", ")
                r.Append("{ ")
                For cc = 0 To DT.Columns.Count - 1
                    If cc > 0 Then r.Append(" , ")
                    str = String.Empty
                    If Not DT.Rows(c)(cc) Is DBNull.Value Then
                        str = DT.Rows(c)(cc).ToString()
                        ' Columns are matched by type name text: "System.DateTime" contains "date"
                        ' and "System.Byte[]" contains "byte[]".
                        If DT.Columns(cc).DataType.ToString().ToLower.Contains("date") Then
                            str = Format(DT.Rows(c)(cc), "yyyy-MM-dd HH:mm:ss")
                        ElseIf DT.Columns(cc).DataType.ToString().ToLower.Contains("byte[]") Then
                            str = BitConverter.ToString(CType(DT.Rows(c)(cc), Byte())).Replace("-", "").ToLower()
                        End If
                    End If
                    If str.Length > 0 Then
                        r.Append("""" & DT.Columns(cc).ColumnName & """ : """ & JSON_str(str) & """ ")
                    Else
                        r.Append("""" & DT.Columns(cc).ColumnName & """ : null")
                    End If
                Next
                r.Append(" }")
            Next
            r.Append(" ]")
            Return r.ToString()
        End Function

        Public Function JSON_str(ByVal str As String) As String
            ' VB strings have no escape processing, so each entry is the literal escape text;
            ' entry n is the JSON escape for character code n.
            Dim sSpecChars As String = "\u0000|\u0001|\u0002|\u0003|\u0004|\u0005|\u0006|\u0007|\b|\t|\n|\u000B|\f|\r|\u000E|\u000F|\u0010|\u0011|\u0012|\u0013|\u0014|\u0015|\u0016|\u0017|\u0018|\u0019|\u001A|\u001B|\u001C|\u001D|\u001E|\u001F"
            Dim ss() As String = sSpecChars.Split("|")
            Dim sb As New System.Text.StringBuilder
            Dim c As Integer
            Dim i As Int32
            For i = 0 To str.Length - 1
                c = AscW(str.Chars(i))
                Select Case c
                    Case 34, 92
                        sb.Append("\" & ChrW(c))
                    Case 32 To 159
                        sb.Append(ChrW(c))
                    Case 0 To 31
                        sb.Append(ss(c))
                    Case Else
                        sb.Append("\u" & Right("0000" & Hex(c), 4))
                End Select
            Next i
            Return sb.ToString
        End Function

        ''' <summary>
        ''' The status line and headers each end in CRLF, and the final extra CRLF forms the blank
        ''' line that separates them from the body SendToBrowser writes next; an empty MIME argument
        ''' means text/html.
        ''' </summary>
        Public Sub SendHeader(ByVal sHttpVersion As String, ByVal sMIMEHeader As String, ByVal iTotBytes As Integer, ByVal sStatusCode As String, ByRef mySocket As Socket)
            Dim sBuffer As String = ""

            ' if Mime type is not provided set default to text/html
            If sMIMEHeader.Length = 0 Then
                sMIMEHeader = "text/html" ' Default Mime Type is text/html
            End If

            sBuffer += sHttpVersion & " " & sStatusCode & vbCr & vbLf
            sBuffer += "Server: cx1193719-b" + vbCr & vbLf
            sBuffer += "Content-Type: " + sMIMEHeader + vbCr & vbLf
            sBuffer += "Accept-Ranges: bytes" + vbCr & vbLf
            sBuffer += "Content-Length: " & iTotBytes & vbCr & vbLf & vbCr & vbLf

            Dim bSendData() As Byte = Encoding.ASCII.GetBytes(sBuffer)

            SendToBrowser(bSendData, mySocket)
        End Sub

        Public Sub SendToBrowser(ByVal sData As String, ByRef mySocket As Socket)
            SendToBrowser(Encoding.ASCII.GetBytes(sData), mySocket)
        End Sub

        ''' <summary>
        ''' Nothing is sent to a disconnected socket or for an empty array, and send errors are
        ''' swallowed, so the caller always goes on to close the socket.
        ''' </summary>
        Public Sub SendToBrowser(ByVal bSendData() As Byte, ByRef mySocket As Socket)
            Dim numBytes As Integer = 0
            numBytes = bSendData.Length
            Try
                If mySocket.Connected Then
                    If numBytes > 0 Then
                        mySocket.Send(bSendData, bSendData.Length, SocketFlags.None)
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Stops accepting, ends the accept thread and clears the running flag so Start can run again;
    ''' any exception skips the remaining steps silently, which can leave the flag set.
    ''' </summary>
    Public Sub CloseServer()
        Try
            tcpListener1.Stop()
            serverThread1.Abort()
            tcpListener1.Stop()
            SIMS_server_running = False
        Catch ex As Exception
        End Try
    End Sub

End Class


''' <summary>
''' Records a client's IP and the last time it made a request, as kept in ClientList by ServeData.
''' </summary>
Public Class ClientInfo

    Public IP As String
    Public tm As DateTime

    Public Sub New(ByVal ClientIP As String)
        IP = ClientIP
        tm = DateTime.Now
    End Sub

    Public Sub updateTime()
        tm = DateTime.Now
    End Sub

    Public Function Expired() As Boolean
        ' The comparison is strict: last seen at 10:00:00 counts as expired at 10:01:01, but not
        ' at exactly 10:01:00.
        If tm.AddSeconds(60) < DateTime.Now Then
            Return True
        End If
        Return False
    End Function

End Class
