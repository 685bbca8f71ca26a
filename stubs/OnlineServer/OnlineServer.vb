Imports System.Web.Script.Serialization

''' <summary>
''' Stand-in for the outside servers 002_SIMS talks to, on 127.0.0.1, one path each:
'''   /portal/       the SIMS Online portal (sync, uploads of lists, marks, parents, attendance, backups)
'''   /portal/edit   what a teacher does on the portal: changes rows, which the school then downloads
'''   /registry/     the activation registry (school codes, school registration)
'''   /reportcards/  the report card upload (resumable chunks)
'''   /sql/          the SQL-over-HTTP service over the portal's database (marks download)
'''   /templates/    the report card template gallery (POST publishes a template)
'''   /phone/        the phone (marks messaging) service
''' It keeps what it is sent in a MariaDB database (Store) and files under a folder, and answers
''' from what it holds. Run: mono OnlineServer.exe [--port 8765] [--db online_portal]
''' [--dir folder] [--server 127.0.0.1] [--uid sims] [--pwd sims]
''' </summary>
Public Module OnlineServer
    Public FilesDir As String
    Private ReadOnly Json As New JavaScriptSerializer With {.MaxJsonLength = Integer.MaxValue}

    Sub Main(ByVal args As String())
        Dim o As New Dictionary(Of String, String) From {{"port", "8765"}, {"db", "online_portal"}, {"dir", "online_portal_files"}, {"server", "127.0.0.1"}, {"uid", "sims"}, {"pwd", "sims"}}
        For i = 0 To args.Length - 2 Step 2
            o(args(i).TrimStart("-"c)) = args(i + 1)
        Next
        Start(CInt(o("port")), o("db"), o("dir"), o("server"), o("uid"), o("pwd"))
        Console.WriteLine("Online services stand-in on http://127.0.0.1:" & o("port") & "/ (database " & o("db") & ")")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Start(ByVal port As Integer, ByVal dbName As String, ByVal dir As String, Optional ByVal server As String = "127.0.0.1", Optional ByVal user As String = "sims", Optional ByVal password As String = "sims") As HttpListener
        Store.Init(server, dbName, user, password)
        FilesDir = Path.GetFullPath(dir)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim t As New Threading.Thread(Sub()
                                          While listener.IsListening
                                              Try
                                                  Dim ctx = listener.GetContext()
                                                  Threading.ThreadPool.QueueUserWorkItem(Sub() Handle(ctx))
                                              Catch ex As Exception
                                              End Try
                                          End While
                                      End Sub)
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    Private Sub Handle(ByVal ctx As HttpListenerContext)
        Dim reply As String
        Dim req = ctx.Request
        Try
            Dim body As Byte()
            Using ms As New MemoryStream
                req.InputStream.CopyTo(ms)
                body = ms.ToArray()
            End Using
            Dim p As String = req.Url.AbsolutePath.ToLower
            If p.StartsWith("/portal/edit") Then
                reply = Portal.Edit(req.Headers, Encoding.UTF8.GetString(body))
            ElseIf p.StartsWith("/portal") Then
                reply = Portal.Serve(req, body)
            ElseIf p.StartsWith("/registry") Then
                reply = Registry(Encoding.UTF8.GetString(Convert.FromBase64String(Encoding.ASCII.GetString(body))))
            ElseIf p.StartsWith("/sql") Then
                reply = RunSql(Encoding.UTF8.GetString(Convert.FromBase64String(Encoding.ASCII.GetString(body))))
            ElseIf p.StartsWith("/reportcards") Then
                reply = ReportCards(Multipart(req.ContentType, body))
            ElseIf p.StartsWith("/templates") Then
                reply = Templates(req, Encoding.UTF8.GetString(body))
            ElseIf p.StartsWith("/phone") Then
                reply = Phone(Web.HttpUtility.ParseQueryString(Encoding.UTF8.GetString(body)))
            Else
                reply = Fail("Unknown service " & p)
            End If
        Catch ex As Exception
            reply = Fail(ex.Message)
        End Try
        Console.WriteLine(req.HttpMethod & " " & req.Url.AbsolutePath & " " & req.Headers("command") & " " & req.Headers("table") & " -> " & Left(reply, 100).Replace(vbLf, " "))
        Dim b As Byte() = Encoding.UTF8.GetBytes(reply)
        ctx.Response.ContentType = "application/json"
        ctx.Response.ContentLength64 = b.Length
        ctx.Response.OutputStream.Write(b, 0, b.Length)
        ctx.Response.Close()
    End Sub

    ''' <summary>JSON with every non-ASCII character escaped, as the program's own JSON is.</summary>
    Public Function ToJson(ByVal o As Object) As String
        Dim sb As New StringBuilder
        For Each c In Json.Serialize(o)
            If AscW(c) > 127 Then sb.Append("\u" & AscW(c).ToString("x4")) Else sb.Append(c)
        Next
        Return sb.ToString
    End Function

    Public Function FromJson(ByVal s As String) As Object
        Return Json.DeserializeObject(s)
    End Function

    Public Function Ok(ParamArray pairs As Object()) As String
        Dim d As New Dictionary(Of String, Object) From {{"Result", "OK"}}
        For i = 0 To pairs.Length - 2 Step 2
            d(pairs(i)) = pairs(i + 1)
        Next
        Return ToJson(d)
    End Function

    Public Function Fail(ByVal message As String) As String
        Return ToJson(New Dictionary(Of String, Object) From {{"Result", "Error"}, {"Message", message}})
    End Function

    ''' <summary>Parts of a multipart/form-data body: name to bytes.</summary>
    Public Function Multipart(ByVal contentType As String, ByVal body As Byte()) As Dictionary(Of String, Byte())
        Dim parts As New Dictionary(Of String, Byte())
        Dim enc As Encoding = Encoding.GetEncoding(28591) ' one char per byte, so offsets match
        Dim text As String = enc.GetString(body)
        Dim boundary As String = "--" & contentType.Substring(contentType.IndexOf("boundary=") + 9).Trim(""""c)
        Dim pos As Integer = text.IndexOf(boundary)
        While pos >= 0
            Dim start As Integer = pos + boundary.Length
            If text.Substring(start, 2) = "--" Then Exit While
            Dim headEnd As Integer = text.IndexOf(vbCrLf & vbCrLf, start)
            Dim nxt As Integer = text.IndexOf(vbCrLf & boundary, headEnd)
            Dim head As String = text.Substring(start, headEnd - start)
            Dim n As Integer = head.IndexOf("name=""") + 6
            Dim name As String = head.Substring(n, head.IndexOf(""""c, n) - n)
            parts(name) = enc.GetBytes(text.Substring(headEnd + 4, nxt - headEnd - 4))
            pos = nxt + 2
        End While
        Return parts
    End Function

    Public Function Field(ByVal parts As Dictionary(Of String, Byte()), ByVal name As String) As String
        Return If(parts.ContainsKey(name), Encoding.UTF8.GetString(parts(name)), "")
    End Function

    ''' <summary>The registry: "getID" gives the next free school code; anything else is SQL.</summary>
    Private Function Registry(ByVal text As String) As String
        If text = "getID" Then
            Dim last = Query("SELECT MAX(CAST(school_id AS UNSIGNED)) AS m FROM school")(0)("m")
            Dim code As Integer = Math.Max(1000, CInt(Val(If(last, "0")))) + 1
            Dim row As New Dictionary(Of String, Object) From {{"code", code.ToString}, {"exp_date", Date.Today.AddYears(1).ToString("yyyy-MM-dd")}}
            Return Ok("Rows", New Object() {row})
        End If
        Return RunSql(text)
    End Function

    ''' <summary>SQL over HTTP on the portal's database: SELECT gives Rows, other statements run.</summary>
    Private Function RunSql(ByVal sql As String) As String
        If sql.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then Return Ok("Rows", Query(sql))
        Return Ok("Rows", Exec(sql))
    End Function

    ''' <summary>
    ''' One chunk of a report card file; the last chunk joins the parts, and the file is healthy
    ''' when every part came and (for JSON) it reads as JSON.
    ''' </summary>
    Private Function ReportCards(ByVal parts As Dictionary(Of String, Byte())) As String
        Dim dir As String = Path.Combine(FilesDir, "reportcards", Path.GetFileName(Field(parts, "code")))
        Dim name As String = Path.GetFileName(Field(parts, "filename")) & "." & Field(parts, "file_extension")
        Dim chunk As Integer = CInt(Field(parts, "chunk")), chunks As Integer = CInt(Field(parts, "chunks"))
        Directory.CreateDirectory(dir)
        File.WriteAllBytes(Path.Combine(dir, name & ".part" & chunk), parts("report"))
        If chunk < chunks Then Return Ok("filesize", parts("report").Length)
        Dim health As String = "OK"
        Using f As New FileStream(Path.Combine(dir, name), FileMode.Create)
            For i = 1 To chunks
                Dim pf As String = Path.Combine(dir, name & ".part" & i)
                If Not File.Exists(pf) Then health = "Part " & i & " missing" : Exit For
                Dim b As Byte() = File.ReadAllBytes(pf)
                f.Write(b, 0, b.Length)
            Next
        End Using
        If health = "OK" AndAlso name.EndsWith(".json") Then
            Try
                FromJson(File.ReadAllText(Path.Combine(dir, name)))
            Catch ex As Exception
                health = "Not JSON: " & ex.Message
            End Try
        End If
        Return Ok("filesize", parts("report").Length, "health", health)
    End Function

    ''' <summary>The gallery: lists templates, gives one template's three designs, takes new ones.</summary>
    Private Function Templates(ByVal req As HttpListenerRequest, ByVal body As String) As String
        If req.HttpMethod = "POST" Then
            Dim t As Dictionary(Of String, Object) = FromJson(body)
            Exec("INSERT INTO templates (title, temp1, temp2, temp3) VALUES (@p0, @p1, @p2, @p3)", t("title"), t("temp1"), t("temp2"), t("temp3"))
            Return Ok("id", Query("SELECT MAX(id) AS id FROM templates")(0)("id"))
        End If
        If req.QueryString("get_sims_report_templates_files") IsNot Nothing Then
            Dim r = Query("SELECT temp1, temp2, temp3 FROM templates WHERE id = @p0", req.QueryString("get_sims_report_templates_files"))
            If r.Count = 0 Then Return Fail("Template not found")
            Return Ok("temp1", r(0)("temp1"), "temp2", r(0)("temp2"), "temp3", r(0)("temp3"))
        End If
        Return Ok("Rows", Query("SELECT id, title, temp1 AS img FROM templates ORDER BY id"))
    End Function

    ''' <summary>The phone service keeps the tables a school posts for marks entry by phone.</summary>
    Private Function Phone(ByVal form As Specialized.NameValueCollection) As String
        If form("school") = "" Then Return Fail("School missing")
        Upsert("phone_upload", New Dictionary(Of String, Object) From {{"school", form("school")}, {"ay", form("ay")}, {"tm", form("tm")}, {"data", form("data")}, {"received", Now.ToString("yyyy-MM-dd HH:mm:ss")}})
        Return Ok("Message", "Received " & (Split(form("data"), "#").Length - 1) & " tables")
    End Function
End Module
