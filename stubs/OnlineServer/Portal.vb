''' <summary>
''' The SIMS Online portal: one address, the operation chosen by the method and the headers
''' (command, table). Rows changed on the portal (Edit) carry _dl = 1 until the school acknowledges
''' them, so an acknowledged row is not sent again.
''' </summary>
Public Module Portal

    Private Function Rows(ByVal o As Object) As List(Of Dictionary(Of String, Object))
        Return CType(o, Object()).Select(Function(r) CType(r, Dictionary(Of String, Object))).ToList()
    End Function

    Public Function Serve(ByVal req As HttpListenerRequest, ByVal body As Byte()) As String
        Dim h = req.Headers
        Dim school As String = h("school"), table As String = h("table"), command As String = h("command")
        Dim parts = If(req.HttpMethod = "POST", Multipart(req.ContentType, body), Nothing)
        If parts IsNot Nothing AndAlso parts.ContainsKey("datafile") Then
            ' The test sender: what came is kept, and its size given back.
            Dim f As String = Path.Combine(FilesDir, "received", Now.ToString("yyyyMMddHHmmssfff") & ".dat")
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            File.WriteAllBytes(f, parts("datafile"))
            Return Ok("Message", "Received " & parts("datafile").Length & " bytes")
        End If
        If school Is Nothing AndAlso parts IsNot Nothing Then school = Field(parts, "code")
        If Query("SELECT school_id FROM school WHERE school_id = @p0", school).Count = 0 Then Return Fail("School " & school & " is not registered")
        Select Case req.HttpMethod
            Case "GET"
                Return Download(school, command, If(h("acadyear"), h("ay")))
            Case "PUT"
                Dim data = FromJson(Encoding.UTF8.GetString(body))
                If command = "uploadmarks" Then
                    For Each r In Rows(data)
                        Upsert(table, r)
                    Next
                    Return Ok()
                ElseIf table = "school" Then
                    Return Profile(school, Rows(data))
                ElseIf TypeOf data Is Object() Then
                    For Each r In Rows(data)
                        If table = "student_photo" Then
                            Exec("UPDATE student SET photo_upd = 0 WHERE school = @p0 AND snum = @p1", school, r("snum"))
                        Else
                            If Not r.ContainsKey(SchoolColumn(table)) Then r(SchoolColumn(table)) = school
                            Acknowledge(table, r)
                        End If
                    Next
                    Return Ok()
                Else
                    Return StoreList(school, table, Rows(CType(data, Dictionary(Of String, Object))(table)), h)
                End If
            Case Else
                If parts.ContainsKey("backupfile") Then Return Backup(school, parts)
                Dim text As String = Encoding.UTF8.GetString(parts("api"))
                Dim list = If(h("format") = "csv", Csv(text), Rows(CType(FromJson(text), Dictionary(Of String, Object))(table)))
                Return StoreList(school, table, list, h)
        End Select
    End Function

    ''' <summary>
    ''' Rows of a list upload; prepare-purge marks the school's rows of the table, each row sent
    ''' unmarks its own, and purge deletes what was not sent again.
    ''' </summary>
    Private Function StoreList(ByVal school As String, ByVal table As String, ByVal list As List(Of Dictionary(Of String, Object)), ByVal h As Specialized.NameValueCollection) As String
        If Not KnownTable(table) Then Return Fail("Unknown table " & table)
        Dim sc As String = SchoolColumn(table)
        If h("prepare-purge") = "true" Then Exec("UPDATE `" & table & "` SET _purge = 1 WHERE `" & sc & "` = @p0", school)
        If h("prepare-grouppurge") <> "" Then
            Dim g As String() = Web.HttpUtility.UrlDecode(h("prepare-grouppurge")).Split("="c)
            Exec("UPDATE `" & table & "` SET _purge = 1 WHERE `" & sc & "` = @p0 AND `" & g(0).Replace("`", "") & "` = @p1", school, g(1))
        End If
        For Each r In list
            r(sc) = school
            Upsert(table, r)
        Next
        If h("purge") = "true" OrElse h("prepare-grouppurge") <> "" Then Exec("DELETE FROM `" & table & "` WHERE `" & sc & "` = @p0 AND _purge = 1", school)
        Return Ok("Rows", list.Count)
    End Function

    ''' <summary>The school profile: a list of one-field objects merged into the school's row.</summary>
    Private Function Profile(ByVal school As String, ByVal fields As List(Of Dictionary(Of String, Object))) As String
        Dim row As New Dictionary(Of String, Object) From {{"school_id", school}}
        For Each f In fields
            For Each kv In f
                row(kv.Key) = If(kv.Key = "date_updated" AndAlso CStr(kv.Value) = "Now()", Now.ToString("yyyy-MM-dd HH:mm:ss"), kv.Value)
            Next
        Next
        row("school_id") = school
        Upsert("school", row)
        Return Ok("Rows", 1)
    End Function

    ''' <summary>One chunk of a database backup; the last one completes the file and the backup time.</summary>
    Private Function Backup(ByVal school As String, ByVal parts As Dictionary(Of String, Byte())) As String
        Dim dir As String = Path.Combine(FilesDir, "backups", Path.GetFileName(school))
        Directory.CreateDirectory(dir)
        Dim chunk As Integer = CInt(Field(parts, "chunk")), chunks As Integer = CInt(Field(parts, "chunks"))
        Dim name As String = Path.Combine(dir, "backup." & Path.GetFileName(Field(parts, "file_extension")))
        Using f As New FileStream(name, If(chunk = 1, FileMode.Create, FileMode.Append))
            f.Write(parts("backupfile"), 0, parts("backupfile").Length)
        End Using
        If chunk = chunks Then Exec("UPDATE school SET backup_time = @p0 WHERE school_id = @p1", Now.ToString("yyyy-MM-dd HH:mm:ss"), school)
        Return Ok()
    End Function

    ''' <summary>The GET commands: the summary, the downloads of rows changed on the portal, and the reset.</summary>
    Private Function Download(ByVal school As String, ByVal command As String, ByVal ay As String) As String
        Select Case command
            Case "summary"
                Dim s = Query("SELECT * FROM school WHERE school_id = @p0", school)(0)
                If s("active") = "0" Then Return Fail("School " & school & " is not active")
                Dim exp As Integer = If(s("expire_date") IsNot Nothing AndAlso CDate(s("expire_date")) < Date.Today, 1, 0)
                Dim year As String = Split(If(s("ay"), ""), "@")(0)
                Dim info As New Dictionary(Of String, Object) From {
                    {"server_cpu", s("server_cpu")}, {"fee_upload", If(s("fee_upload"), "0")}, {"latest_date", s("latest_date")},
                    {"expire_date", s("expire_date")}, {"exp", exp}, {"schoolname", If(s("schoolname"), "")}, {"backup_time", s("backup_time")}}
                Return Ok("count", CInt(Query("SELECT COUNT(*) AS c FROM class_student WHERE school = @p0", school)(0)("c")),
                          "summary", Query("SELECT exam, CAST(SUM(mk IS NOT NULL) AS UNSIGNED) AS cnt, CAST(SUM(_dl = 0) AS UNSIGNED) AS cnt2 FROM student_mark WHERE school = @p0 AND ay = @p1 GROUP BY exam ORDER BY exam DESC LIMIT 3", school, year).
                              Select(Function(r) New Dictionary(Of String, Object) From {{"exam", r("exam")}, {"cnt", CInt(r("cnt"))}, {"cnt2", CInt(r("cnt2"))}}).ToList(),
                          "school", info)
            Case "subject_teachers"
                Return Ok("Records", Query("SELECT cls, ser, strm, subj, tnum FROM class_subject WHERE school = @p0 AND _dl = 1", school))
            Case "download_class_subjects"
                Return Ok("subjects", Query("SELECT school, cls, ser, strm, subj, tnum, subject_type_id, subject_status_id, coef FROM class_subject WHERE school = @p0 AND _dl = 1", school),
                          "students", Query("SELECT school, cls, ser, strm, snum, subj FROM class_student WHERE school = @p0 AND _dl = 1", school),
                          "competency", Query("SELECT school, cls, ser, subj, term, corder, description, weight FROM competency WHERE school = @p0 AND ay IN ('', @p1) AND _dl = 1", school, ay))
            Case "download"
                Return Ok("marks", Query("SELECT m.ay, m.snum, m.subj, c.cls, s.coef, m.exam, m.mk, m.addby, m.addtime, m.updby, m.updtime, m.time_upd FROM student_mark m" &
                                         " LEFT JOIN class_student c ON (c.school = m.school AND c.snum = m.snum AND c.subj = m.subj)" &
                                         " LEFT JOIN class_subject s ON (s.school = c.school AND s.cls = c.cls AND s.ser = c.ser AND s.strm = c.strm AND s.subj = c.subj)" &
                                         " WHERE m.school = @p0 AND m.ay = @p1 AND m._dl = 1 LIMIT 1000", school, ay),
                          "marks_competency", Query("SELECT c_snum, c_ay, c_subj, c_term, c_order, c_weight, c_mk, addby, addtime, updby, updtime FROM result_competency WHERE school = @p0 AND c_ay = @p1 AND _dl = 1 LIMIT 1000", school, ay))
            Case "students"
                Return Ok("Records", Query("SELECT snum, sname, dob, pob, sex, UID FROM student WHERE school = @p0 AND _dl = 1", school))
            Case "student_photos"
                Return Ok("Records", Query("SELECT snum, photo FROM student WHERE school = @p0 AND photo_upd = 1", school))
            Case "syllabus_coverage"
                Dim plans = Query("SELECT xay, xsubj, xcls, xser, xstrm, '' AS seq, xtp, xlp, xdp FROM syllabus_coverage_plan WHERE xschool = @p0 AND xay = @p1 AND _dl = 1", school, ay)
                plans.AddRange(Query("SELECT c.ay AS xay, c.subj AS xsubj, c.cls AS xcls, c.ser AS xser, c.strm AS xstrm, c.seq, p.xtp, p.xlp, p.xdp, c.tp, c.tt, c.lp, c.lt, c.dlp, c.dlt FROM syllabus_coverage c" &
                                     " LEFT JOIN syllabus_coverage_plan p ON (p.xschool = c.school AND p.xay = c.ay AND p.xsubj = c.subj AND p.xcls = c.cls AND p.xser = c.ser AND p.xstrm = c.strm)" &
                                     " WHERE c.school = @p0 AND c.ay = @p1 AND c._dl = 1", school, ay))
                Return Ok("Records", plans)
            Case "teachers"
                Return Ok("Records", Query("SELECT staff_id, tel, tel2, email FROM teachers WHERE school = @p0 AND _dl = 1", school))
            Case "attendance"
                Return Ok("Records", Query("SELECT yy, mm, dd, students_snum, IFNULL(ay, '') AS ay, IFNULL(seq, '') AS seq, p, IFNULL(present, '') AS present FROM attendance WHERE school = @p0 AND _dl = 1", school))
            Case "resetmarks"
                Exec("UPDATE student_mark SET _dl = 1 WHERE school = @p0 AND ay = @p1", school, ay)
                Return Ok()
        End Select
        Return Fail("Unknown command " & command)
    End Function

    ''' <summary>
    ''' A change made on the portal (a teacher's marks, contacts, attendance, a school's state):
    ''' stored and marked for the school to download. Body: one row or an array of rows.
    ''' </summary>
    Public Function Edit(ByVal h As Specialized.NameValueCollection, ByVal body As String) As String
        Dim table As String = h("table")
        If Not KnownTable(table) Then Return Fail("Unknown table " & table)
        Dim data = FromJson(body)
        Dim list = If(TypeOf data Is Object(), Rows(data), New List(Of Dictionary(Of String, Object)) From {data})
        For Each r In list
            If Not r.ContainsKey(SchoolColumn(table)) Then r(SchoolColumn(table)) = h("school")
            If table = "student_mark" Then r("time_upd") = Now.ToString("yyyy-MM-dd HH:mm:ss")
            If table = "student" AndAlso r.ContainsKey("photo") Then r("photo_upd") = 1
            Upsert(table, r, New Dictionary(Of String, Object) From {{"_dl", 1}})
        Next
        Return Ok("Rows", list.Count)
    End Function

    ''' <summary>The CSV the program sends on its last attempts (header line, quoted fields).</summary>
    Private Function Csv(ByVal text As String) As List(Of Dictionary(Of String, Object))
        Dim lines As New List(Of List(Of String)), row As New List(Of String), cell As New StringBuilder
        Dim quoted As Boolean = False, i As Integer = 0
        While i < text.Length
            Dim c As Char = text(i)
            If quoted Then
                If c = """"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                    cell.Append(c) : i += 1
                ElseIf c = """"c Then
                    quoted = False
                Else
                    cell.Append(c)
                End If
            ElseIf c = """"c Then
                quoted = True
            ElseIf c = ","c Then
                row.Add(cell.ToString) : cell.Clear()
            ElseIf c = vbLf Then
                row.Add(cell.ToString.TrimEnd(vbCr)) : cell.Clear() : lines.Add(row) : row = New List(Of String)
            Else
                cell.Append(c)
            End If
            i += 1
        End While
        Dim result As New List(Of Dictionary(Of String, Object))
        For Each l In lines.Skip(1)
            Dim d As New Dictionary(Of String, Object)
            For k = 0 To lines(0).Count - 1
                d(lines(0)(k)) = l(k)
            Next
            result.Add(d)
        Next
        Return result
    End Function
End Module
