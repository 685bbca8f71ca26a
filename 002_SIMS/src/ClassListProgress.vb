' Uploads a school's data from the local MySQL database to a web service, showing progress in this
' form. Load picks one routine by listMode and runs it on a background thread. Each routine reads
' tables, reshapes some rows in memory, and sends them to Webaddress; the table routines send them
' in parts through UploadLists and uploadList. The worker and the UI share only plain fields
' (total, n, sub_n, subtotal, currentTable, currentMessage, er, complete). Timer1Tick reads those
' fields to redraw the bar, label and log, and it finishes the form once complete turns True.
Imports System
Imports System.Net
Imports System.Text
Imports System.Data
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports System.Collections.Generic


Public Partial Class ClassListProgress
    ''' <summary>
    ''' Public builder. Each routine that keeps counts uses its own local builder of the same name.
    ''' </summary>
    Public sb As New System.Text.StringBuilder
    ''' <summary>
    ''' Overall progress: total is the expected row count and n is the count the server has
    ''' acknowledged. Timer1Tick turns them into the percentage.
    ''' </summary>
    Dim total As Integer = 0, n As Integer = 0
    ''' <summary>
    ''' complete is set by the worker when it ends, or by the button on cancel. running is cleared
    ''' by the button so that a cancelled run does not set OK.
    ''' </summary>
    Dim complete As Boolean = false, running As Boolean = true
    ''' <summary>
    ''' Set True by Timer1Tick once the work is complete and the button was not pressed first. It
    ''' does not depend on er being empty.
    ''' </summary>
    Public OK As Boolean = false
    ''' <summary>
    ''' Last error text. It is cleared on each successful reply, and Timer1Tick appends it to the
    ''' log whenever it is not empty.
    ''' </summary>
    Dim er As String = ""
    Dim currentTable As String = ""
    Dim currentMessage As String = ""
    ''' <summary>
    ''' Part progress inside the current table: subtotal is the number of parts and sub_n is the
    ''' last part acknowledged. Timer1Tick shows it as a percentage while work is running.
    ''' </summary>
    Dim subtotal As Integer = 0, sub_n As Integer = 0
    ''' <summary>
    ''' Last text written to the log box, kept so the box is only reassigned when the composed text
    ''' changes.
    ''' </summary>
    Dim dText As String = ""
    Dim th As Thread
    ''' <summary>
    ''' Read once at Load to choose the routine, so it has to be set before the form loads.
    ''' </summary>
    Public listMode As String = ""
	
	Sub New()
		InitializeComponent()
    End Sub
	
	
	''' <summary>
	''' Any listMode other than "profile", "staff" or "fees", including an empty one, runs the full
	''' class list upload in generate.
	''' </summary>
	Sub ClassListProgressLoad(sender As Object, e As EventArgs)
        Select Case listMode
            Case "profile"
                th = New Thread(AddressOf generateProfile)
            Case "staff"
                th = New Thread(AddressOf generateStaff)
            Case "fees"
                th = New Thread(AddressOf generateFees)
            Case Else
                th = New Thread(AddressOf generate)
        End Select
        ' As a background thread, the worker does not keep the process alive if the form and
        ' application exit during an upload.
        th.IsBackground = True
        th.Start()
    End Sub

    ''' <summary>
    ''' Sends one school profile record with a PUT request instead of a table upload. total is fixed
    ''' at 1, so n = 1 after a good reply makes the bar read 100%.
    ''' </summary>
    Sub generateProfile()

        total = 1 : n = 0

        Try
            currentMessage = "Reading data from database" & vbCrLf

            ' The academic year value pairs the id with its name, joined by "@", for example
            ' "7@2023/2024".
            Dim ay As String = CurrentAcadYear & "@" & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            Dim terms As String = ""
            ' These are string joins, not sums: with CurrentTerm = 2, terms becomes "21@22@23".
            terms &= CurrentTerm & 1
            terms &= "@" & CurrentTerm & 2
            terms &= "@" & CurrentTerm & 3
            Dim Esession As String = ""
            ' The session code joins the term and its sequence within that term. For example, term
            ' 2 with CurrentSeq 4 gives "2" & (4 - 2) = "22", because subtraction binds tighter
            ' than &. When exm is set, the code becomes term & 3 instead.
            Select Case CurrentTerm
                Case 1
                    Esession = 1 & CurrentSeq
                    If exm Then
                        Esession = 13
                    End If
                Case 2
                    Esession = 2 & CurrentSeq - 2
                    If exm Then
                        Esession = 23
                    End If
                Case 3
                    Esession = 3 & CurrentSeq - 4
                    If exm Then
                        Esession = 33
                    End If
            End Select
            Dim ayLockStr As String = "0"
            If AyLock Then
                ayLockStr = "1"
            End If
            Dim s As New StringBuilder
            ' Keeps at most the first four "|"-separated parts of the school name string and joins
            ' them back with "|".
            Dim slist As String() = SchlnameStr.Split("|")
            Dim i As Integer = 0
            While i < 4 And i < slist.Length
                If i > 0 Then
                    s.Append("|")
                End If
                s.Append(slist(i))
                i += 1
            End While

            ' With dynamic exams, both values above are replaced: the session code becomes the
            ' plain term & seq, and terms lists every test as "tid~t_name~t_exam~e_name~e_term",
            ' with entries joined by "@".
            If DynamicExams Then
                Esession = CurrentTerm & CurrentSeq
                Dim dt As DataTable = getdatatable("SELECT test.id as tid, t_name, t_exam, e_name, e_term FROM test INNER JOIN exam ON (t_exam=exam.id)", "", True, 0)
                terms = ""
                Dim j As Integer = 0
                For j = 0 To dt.Rows.Count - 1
                    If j > 0 Then
                        terms &= "@"
                    End If
                    terms &= dt.Rows(j).Item("tid")
                    terms &= "~" & dt.Rows(j).Item("t_name")
                    terms &= "~" & dt.Rows(j).Item("t_exam")
                    terms &= "~" & dt.Rows(j).Item("e_name")
                    terms &= "~" & dt.Rows(j).Item("e_term")
                Next
            End If
            ' The profile is sent as a list of one-entry tables, one per field, in the order
            ' shown. The date field carries the text "Now()", not a local timestamp.
            Dim ht As New List(Of Hashtable)
            ht.Add(New Hashtable())
            ht(0).Add("ay", ay)
            ht.Add(New Hashtable())
            ht(1).Add("exam_session", Esession)
            ht.Add(New Hashtable())
            ht(2).Add("date_updated", "Now()")
            ht.Add(New Hashtable())
            ht(3).Add("schoolname", s.ToString)
            ht.Add(New Hashtable())
            ht(4).Add("exams", terms)
            ht.Add(New Hashtable())
            ht(5).Add("aylock", CInt(ayLockStr))
            ht.Add(New Hashtable())
            If DynamicExams Then
                ht(6).Add("dynamic", 1)
            Else
                ht(6).Add("dynamic", 0)
            End If
            ht.Add(New Hashtable())
            ht(7).Add("school_id", OnlineCode)
            ht.Add(New Hashtable())
            ht(8).Add("api_version", 2)
            ht.Add(New Hashtable())
            If MustFillSC("") Then
                ht(9).Add("force_coverage", 1)
            Else
                ht(9).Add("force_coverage", 0)
            End If
            ht.Add(New Hashtable())
            ht(10).Add("version", Version)

            currentTable = "School Profile info"
            currentMessage &= "Beginning upload . . ." & vbCrLf
            Using client = New WebClient()
                Try
                    ' ServicePointManager settings apply to the whole process, so TLS 1.2 is
                    ' forced for every later request once the address is https. Any failure here
                    ' is ignored.
                    If Webaddress.StartsWith("https") Then
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try

                client.Headers("school") = OnlineCode
                client.Headers("table") = "school"
                client.Headers("count") = "true"
                client.Headers("merge") = "true"
                client.Headers("method") = "PUT"
                Dim rtext As String = client.UploadString(Webaddress, "PUT", New JSON3().Encode(ht, 3, False))
                Dim ans = New JSON3().Decode(rtext)
                ' A reply that does not decode to a table leaves both er and n unchanged, so
                ' Timer1Tick reports the run as failed at 0% with no error text.
                If ans IsNot Nothing AndAlso TypeOf ans Is Hashtable Then
                    If ans("Result") = "OK" Then
                        If ans("Rows") > 0 Then
                            n = 1
                            currentMessage = "School profile info uploaded successfully" & vbCrLf
                        Else
                            er = "Processing error at the server. Request not executed"
                        End If
                    Else
                        er = ans("Message")
                    End If
                End If
            End Using

        Catch ex As Exception
            er = "Error uploading data: " & ex.Message & vbCrLf & ex.StackTrace
        End Try
        ' Runs on both the success path and the error path, so the timer always reaches its final
        ' state.
        complete = True

    End Sub

    ''' <summary>
    ''' Uploads only the competency rows of the current academic year through the same table path.
    ''' Errors go to a message box rather than to er.
    ''' </summary>
    Sub Testing()

        Try
            currentMessage = "Reading data from database" & vbCrLf

            Dim ht As New Hashtable
            'data
            Dim q As String = "SELECT *,'" & OnlineCode & "' as school FROM competency WHERE ay=" & CurrentAcadYear
            Dim DT = getdatatable(q, "", True, 0)
            DT.TableName = "competency"
            ht.Add("subject competencies", DT)

            UploadLists(ht)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error generating data")
        End Try
        complete = True

    End Sub

    Sub generateStaff()

        Try
            currentMessage = "Reading data from database" & vbCrLf

            Dim ht As New Hashtable
            'data
            Dim q As String = ""
            Dim DT As DataTable
            ' Only allowed, non-deleted staff are sent, one row per tnum. lang defaults to 'en',
            ' and attendance is the maximum security value for a single secnum, or 0 when the
            ' staff member has none.
            q = "SELECT '" & OnlineCode & "' as school, tnum as staff_id, uname, tname as fullname, roles_id as role, if(lang IS NULL, 'en', lang) as lang, upassword as pwd, MAX(IF(secnum = 66, secval, 0)) as attendance, false as del FROM staff LEFT JOIN security ON (tnum=empid) WHERE del=false AND allowed=true GROUP BY tnum ORDER BY roles_id, tnum;"
            DT = getdatatable(q, "", True, 0)
            Dim k As Integer
            For k = 0 To DT.Rows.Count - 1
                ' Roles numbered below 4 always get attendance = 1, whatever the security table
                ' says.
                If DT.Rows(k).Item("role") < 4 Then
                    DT.Rows(k).Item("attendance") = 1
                End If
            Next
            DT.TableName = "teachers"
            ht.Add("Teachers info", DT)
            ' The section assignments are sent with no filter, so every row of section_staff goes
            ' up.
            DT = getdatatable("SELECT '" & OnlineCode & "' as school, tnum, section_id FROM section_staff", "", True, 0)
            DT.TableName = "section_staff"
            ht.Add("Teachers' Sections info", DT)

            UploadLists(ht)

        Catch ex As Exception
            ' Errors here show a message box and leave er empty, so the log can still say FAILED
            ' without giving a reason.
            MessageBox.Show(ex.Message, "Error generating data")
        End Try
        complete = True

    End Sub
	Sub generateFees()

        Try
            currentMessage = "Reading data from database" & vbCrLf

            Dim sb As New StringBuilder
            Dim ht As New Hashtable
            'data
            Dim q As String = ""
            Dim DT As DataTable

            ' One row per class, series and stream combination. level is selected only so the rows
            ' can be ordered, and it is dropped below.
            q = "SELECT " & CurrentAcadYear & " as c_ay, '" & OnlineCode & "' as c_school, classes_id as c_cls, series_id as c_ser, streams_id as c_strm, classes.sections_id as c_sec, classname as c_name, series_name, `name` as stream_name, level FROM class_series INNER JOIN classes ON (classes.id=classes_id) INNER JOIN series ON (series.id=series_id) INNER JOIN streams ON (streams.id=streams_id) ORDER BY classes.sections_id, level;"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "fee_class"
            Dim k As Integer
            For k = 0 To DT.Rows.Count - 1
                ' A "-" series or stream name means there is nothing to add. For example, class
                ' "Form 1" with series "A" and stream "-" becomes "Form 1 A".
                If DT.Rows(k).Item("series_name") <> "-" Then
                    DT.Rows(k).Item("c_name") &= " " & DT.Rows(k).Item("series_name")
                End If
                If DT.Rows(k).Item("stream_name") <> "-" Then
                    DT.Rows(k).Item("c_name") &= " " & DT.Rows(k).Item("stream_name")
                End If
            Next
            ' Removes every column after c_name (series_name, stream_name, level), so the server
            ' receives only the c_ columns plus the school and year.
            Dim p = DT.Columns.IndexOf("c_name") + 1
            While DT.Columns.Count > p
                DT.Columns.Remove(DT.Columns(p))
            End While
            ht.Add("fee classes", DT)
            sb.AppendLine("Fee Classes: " & DT.Rows.Count)
            ' Missing fees, payments and grants are sent as 0, and only this year's registrations
            ' are included.
            q = "SELECT " & CurrentAcadYear & " as s_ay, '" & OnlineCode & "' as school, class_series_classes_id as s_cls, class_series_series_id as s_ser, class_series_streams_id as s_strm, snum as s_snum, sname as s_sname, COALESCE(fees, 0) as s_fee, COALESCE(paid, 0) as s_paid, COALESCE(scholarship, 0) as s_grant FROM registration INNER JOIN students ON (students_snum=students.snum) WHERE acadyears_id=" & CurrentAcadYear & ";"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "fee_student"
            ht.Add("students' fees", DT)
            sb.AppendLine("Student fees: " & DT.Rows.Count)

            UploadLists(ht)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error generating data")
        End Try
        complete = True

    End Sub
	
	''' <summary>
	''' Builds the main lists (students, subjects, types, statuses, sections, competencies, class
	''' students, week days, periods, class subjects and classes) and uploads them together. Any
	''' exception stops everything and is reported through er.
	''' </summary>
	Sub generate()

        Try

            currentMessage = "Reading data from database" & vbCrLf
            ' Test definitions are loaded once, and only when dynamic exams are on. Otherwise the
            ' table stays empty and is not used.
            Dim testsDT As New DataTable
            If DynamicExams Then
                testsDT = getdatatable("SELECT test.id as tid, t_name, t_exam, e_name, e_term FROM test INNER JOIN exam ON (t_exam=exam.id)", "", True, 0)
            End If

            Dim sb As New StringBuilder
            Dim ht As New Hashtable
            'data
            Dim q As String
            q = "SELECT '" & OnlineCode & "' as school, UID, snum, sname, gender_id as sex, dob, pob, 0 as del, 0 as has_photo FROM students INNER JOIN registration ON (snum=students_snum) WHERE del=0 AND acadyears_id=" & CurrentAcadYear
            Dim DT As DataTable = getdatatable(q, "", True, 0)

            ' Photo flags come from the companion database named db & "_pictures". Students with
            ' no row there keep the has_photo value of 0 from the main query.
            Dim pics As DataTable = getdatatable("SELECT snum, (photo IS NOT NULL) as has_photo FROM students", db & "_pictures", True, 0)
            Dim has_photo As New Hashtable
            Dim j As Integer
            For j = 0 To pics.Rows.Count - 1
                ' Keys are snum strings on both sides, so the lookup does not depend on the column
                ' types of the two databases. A repeated snum here would make Add throw and stop
                ' the whole run.
                has_photo.Add(pics.Rows(j).Item("snum").ToString(), CInt(pics.Rows(j).Item("has_photo")))
            Next
            For j = 0 To DT.Rows.Count - 1
                If has_photo.ContainsKey(DT.Rows(j).Item("snum").ToString()) Then
                    DT.Rows(j).Item("has_photo") = has_photo(DT.Rows(j).Item("snum").ToString())
                End If
            Next
            DT.TableName = "student"
            ht.Add("student", DT)
            sb.AppendLine("Students: " & DT.Rows.Count)
            ' One row per subject offered this year. The GROUP BY collapses subjects offered in
            ' several classes into a single row.
            q = "SELECT '" & OnlineCode & "' as school, sections_id, shared, countable, id, subject_title as title, 0 as del FROM subject_offers INNER JOIN subjects ON (ay_id= " & CurrentAcadYear & " AND id=subjects_id) GROUP BY id"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "subject"
            ht.Add("subject", DT)
            sb.AppendLine("Subjects: " & DT.Rows.Count)
            q = "SELECT *, '" & OnlineCode & "' as school FROM subject_type"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "subject_type"
            ht.Add("subject_types", DT)
            sb.AppendLine("Subject Types: " & DT.Rows.Count)
            q = "SELECT *,'" & OnlineCode & "' as school FROM subject_status"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "subject_status"
            ht.Add("subject status", DT)
            sb.AppendLine("Subject Status: " & DT.Rows.Count)
            q = "SELECT id, identifier, technical, cr,'" & OnlineCode & "' as school FROM sections"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "sections"
            ht.Add("sections", DT)
            sb.AppendLine("Sections: " & DT.Rows.Count)

            ' Older databases have a competency table without the ay column. It is added, filled
            ' with the profile's current year, and then made part of the primary key. This must
            ' happen in that order, because the UPDATE needs the column and the new key needs the
            ' column filled, so that rows from different years can share a class, subject and
            ' term.
            If Not TableExists("competency", "ay", "") Then
                q = "SELECT currentyear FROM profile WHERE id = 1"
                Dim DT0 = getdatatable(q, "", True, 0)
                Dim Y As Integer = DT0.Rows(0).Item("currentyear")
                DBSQL("ALTER TABLE competency ADD COLUMN ay INT(10) NOT NULL FIRST;", "", True)
                DBSQL("UPDATE competency SET ay = " & Y & ";", "", True)
                DBSQL("ALTER TABLE competency DROP PRIMARY KEY, ADD PRIMARY KEY (ay, cls, ser, subj, term, corder);", "", True)
            End If
            ' Only the current term's competencies of the current year are sent.
            q = "SELECT *,'" & OnlineCode & "' as school FROM competency WHERE ay=" & CurrentAcadYear & " AND term=" & CurrentTerm
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "competency"
            ht.Add("subject competencies", DT)
            sb.AppendLine("Subject Competencies: " & DT.Rows.Count)

            ' One row per student and subject result in this year, joined to the registration for
            ' the class, series and stream.
            q = "SELECT '" & OnlineCode & "' as school, students_snum as snum, class_series_classes_id as cls, class_series_series_id as ser, class_series_streams_id as strm, subjects_id as subj, false as del FROM results INNER JOIN registration ON (acadyears_id=registration_acadyears_id AND students_snum=registration_students_snum) WHERE acadyears_id=" & CurrentAcadYear
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "class_student"
            ht.Add("Class Students", DT)
            sb.AppendLine("Class Students: " & DT.Rows.Count)

            q = "SELECT *, '" & OnlineCode & "' as school FROM weekdays"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "weekdays"
            ht.Add("Week Days", DT)
            sb.AppendLine("Week Days: " & DT.Rows.Count)
            q = "SELECT *, '" & OnlineCode & "' as school FROM periods"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "periods"
            ht.Add("Class Periods", DT)
            sb.AppendLine("Class Periods: " & DT.Rows.Count)
            Dim extra As String = ""
            Dim k As Integer
            ' Adds the 18 weighting columns to the select: k = 1 gives seq1, seq2 and ex1, k = 2
            ' gives seq3, seq4 and ex2, and k = 3 gives seq5, seq6 and ex3, each with a name and a
            ' percent.
            For k = 1 To 3
                extra &= ", seq" & (2 * k - 1) & "name"
                extra &= ", seq" & (2 * k - 1) & "percent"
                extra &= ", seq" & (2 * k) & "name"
                extra &= ", seq" & (2 * k) & "percent"
                extra &= ", ex" & k & "name"
                extra &= ", ex" & k & "percent"
            Next

            ' The LEFT JOIN keeps offered subjects that have no teacher this year; tnum is then
            ' null. The exams column starts empty and is filled row by row below.
            q = "SELECT '" & OnlineCode & "' as school, class_series.classes_id as cls, class_series.series_id as ser, class_series.streams_id as strm, subject_offers.subjects_id as subj, subject_type_id, subject_status_id, staff_tnum as tnum, coef, '' as exams, 0 as del " & extra & " FROM (subject_offers INNER JOIN class_series ON (subject_offers.classes_id=class_series.classes_id AND subject_offers.series_id=class_series.series_id)) LEFT JOIN class_teachers ON (class_series.classes_id=class_series_classes_id AND class_series.series_id=class_series_series_id AND class_series.streams_id=class_series_streams_id AND class_teachers.subjects_id=subject_offers.subjects_id AND acadyears_id=" & CurrentAcadYear & ")"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "class_subject"

            Dim i As Integer
            For i = 0 To DT.Rows.Count - 1
                Dim ex As String = ""
                ' With dynamic exams, every row gets the same test list, built the same way as in
                ' generateProfile.
                If DynamicExams Then
                    Dim k1 As Integer
                    For k1 = 0 To testsDT.Rows.Count - 1
                        If k1 > 0 Then
                            ex &= "@"
                        End If
                        ex &= testsDT.Rows(k1).Item("tid")
                        ex &= "~"
                        ex &= testsDT.Rows(k1).Item("t_name")
                        ex &= "~" & testsDT.Rows(k1).Item("t_exam")
                        ex &= "~" & testsDT.Rows(k1).Item("e_name")
                        ex &= "~" & testsDT.Rows(k1).Item("e_term")
                    Next
                Else
                    ' Otherwise, each term becomes "seqAname=pct~seqBname=pct~exname=pct", and the
                    ' three terms are joined by "@". Term 1, for example, uses seq1, seq2 and ex1.
                    For k = 1 To 3
                        If k > 1 Then
                            ex &= "@"
                        End If
                        With DT.Rows(i)
                            ex &= .Item("seq" & 2 * k - 1 & "name") & "=" & .Item("seq" & 2 * k - 1 & "percent")
                            ex &= "~"
                            ex &= .Item("seq" & 2 * k & "name") & "=" & .Item("seq" & 2 * k & "percent")
                            ex &= "~"
                            ex &= .Item("ex" & k & "name") & "=" & .Item("ex" & k & "percent")
                        End With
                    Next
                End If
                DT.Rows(i).Item("exams") = ex
            Next
            ' Removes the 18 weighting columns, which all come after del, once they have been
            ' folded into exams.
            Dim p = DT.Columns.IndexOf("del") + 1
            While DT.Columns.Count > p
                DT.Columns.Remove(DT.Columns(p))
            End While
            ht.Add("Class Subjects", DT)
            sb.AppendLine("Class Subjects: " & DT.Rows.Count)

            ' Only visible classes active this year (through classesx) are sent, with one row per
            ' series and stream, ordered by class, series and stream.
            q = "SELECT '" & OnlineCode & "' as school, classes.sections_id as sections_id, classes_id as cls, series_id as ser, streams_id as strm, classname, level, if(comp_basedx = true, 1, 0) as comp_based, false as del, series_name, name FROM classes INNER JOIN classesx ON (classes.id=clsx AND ayx=" & CurrentAcadYear & ") INNER JOIN sections ON (sections.id=sections_id)  INNER JOIN class_series ON (class_series.classes_id = classes.id) " &
                " INNER JOIN series ON (class_series.series_id = series.id)  INNER JOIN streams ON (class_series.streams_id = streams.id)  WHERE visible = true  ORDER BY class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"
            DT = getdatatable(q, "", True, 0)
            DT.TableName = "class"

            ' The display name gets the series and stream names added, skipping "-" as in
            ' generateFees.
            For k = 0 To DT.Rows.Count - 1
                If DT.Rows(k).Item("series_name") <> "-" Then
                    DT.Rows(k).Item("classname") &= " " & DT.Rows(k).Item("series_name")
                End If
                If DT.Rows(k).Item("name") <> "-" Then
                    DT.Rows(k).Item("classname") &= " " & DT.Rows(k).Item("name")
                End If
            Next

            ' Removes series_name and name after they have been folded into classname, so del is
            ' the last column sent.
            p = DT.Columns.IndexOf("del") + 1
            While DT.Columns.Count > p
                DT.Columns.Remove(DT.Columns(p))
            End While
            ht.Add("Classes", DT)
            sb.AppendLine("Classes: " & DT.Rows.Count)

            UploadLists(ht)
        Catch ex As Exception
            er = "Error generating data: " & ex.Message
        End Try
        complete = True

    End Sub

    ''' <summary>
    ''' Sets total to the sum of rows over all tables before any upload, so the bar is measured
    ''' against the full job. Hashtable enumeration does not follow insertion order, so the tables
    ''' may go in any order. The first table that fails stops the rest, and exceptions here are
    ''' swallowed.
    ''' </summary>
    Sub UploadLists(ht As Hashtable)
        Dim TL As String
        Try
            total = 0 : n = 0
            currentMessage &= "Beginning upload . . ." & vbCrLf
            For Each TL In ht.Keys
                total += CType(ht(TL), DataTable).Rows.Count
            Next
            For Each TL In ht.Keys
                currentTable = TL
                currentMessage &= "Uploading " & TL
                If Not uploadList(ht(TL)) Then
                    Exit For
                End If
                ' The row count is written only after the table succeeds, so a failed table's log
                ' line ends without a count.
                currentMessage &= " [" & CType(ht(TL), DataTable).Rows.Count & "]" & vbCrLf
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sends one table in parts of at most 500 rows, giving each part up to six attempts. It
    ''' returns False as soon as a part gets no OK reply, and True for an empty table without
    ''' sending anything.
    ''' </summary>
    Public Function uploadList(DT As DataTable) As Boolean
        If DT.Rows.Count = 0 Then
            Return true
        End If
        Dim taille As Integer = 500
        ' The result is rounded up: 1201 rows gives 1201 / 500 = 2.402, so 3 parts, while exactly
        ' 500 rows gives 1 part.
        Dim nbparts As Integer = Math.Ceiling(DT.Rows.Count / taille)
        uploadList = False
        subtotal = nbparts
        sub_n = 1
        Dim noDeleteAtServer As Boolean
        Dim Res As Integer
        For k = 0 To nbparts - 1

            ' FilterDT is given the start offset k * 500 and the size 500.
            Dim DT_part As DataTable = FilterDT(DT, k * taille, taille)

            Dim ht As New Hashtable
            ht.Add(DT.TableName, DT_part)
            ' Every part carries a del column set to 0. Tables without one, such as fee_class, get
            ' it added here.
            If Not DT_part.Columns.Contains("del") Then
                DT_part.Columns.Add("del")
            End If
            Dim i As Integer
            For i = 0 To DT_part.Rows.Count - 1
                DT_part.Rows(i).Item("del") = 0
            Next
            noDeleteAtServer = False
            uploadList = False
            ' Attempts 0 to 3 send JSON and attempts 4 and 5 send CSV. The flag toggled at the end
            ' of each attempt makes JSON attempts alternate between sending and omitting the
            ' Content-Type header.
            For j As Integer = 0 To 5

                Dim dat As String = "json"
                Dim Json_data As String
                If j > 3 Then
                    Json_data = DataTableToCsv(DT_part)
                    dat = "csv"
                Else
                    Dim json As New JSON3
                    Json_data = json.Encode(ht, 0, False)
                End If
                Dim headers As New Hashtable
                ' The first part asks the server to prepare a purge and the last part asks it to
                ' purge. A table with a single part sends both headers in the same request.
                If k = 0 Then
                    headers.Add("prepare-purge", "true")
                End If
                If k = nbparts - 1 Then
                    headers.Add("purge", "true")
                End If
                If noDeleteAtServer Then
        
                ElseIf dat = "json" Then
                    headers.Add("Content-Type", "application/json")
                End If
                headers.Add("format", dat)

                headers.Add("school", OnlineCode)
                headers.Add("table", DT.TableName)
                headers.Add("count", "true")
                headers.Add("merge", "true")
                headers.Add("method", "POST")
                headers.Add("process-as", "POST")
                ' UploadData returns an empty string after its own retries fail, which is handled
                ' here as an empty response and replaces the exception text it put in er.
                Dim rtext As String = UploadData(Json_data, "POST", headers)
                If rtext.Length = 0 Then
                    er = "Empty response from Server"
                    GoTo ProcessError
                Else
                    Dim json As New JSON3
                    Dim ans = json.Decode(rtext)
                    If ans IsNot Nothing AndAlso TypeOf ans Is Hashtable Then
                        If ans("Result") = "OK" Then
                            er = ""
                            Dim shift As Boolean = false
                            Res = ans("Rows")
                            ' A reply counting fewer or more rows than were sent still marks the
                            ' part as done and adds to n, but it waits 2 seconds and sends the
                            ' part again. So n can grow by several replies for the same rows, and
                            ' Timer1Tick caps n at total.
                            If DT_part.Rows.Count <> Res Then
                                Thread.Sleep(2000)
                            Else
                                shift = True
                            End If
                            n += Res
                            uploadList = True
                            sub_n = k + 1
                            If shift Then
                                ' Exit For leaves only the retry loop. After six failed attempts
                                ' the function returns False, and er keeps the last
                                ' error.
                                Exit For
                            End If
                        Else
                            er = ans("Message")
                            Thread.Sleep(2000)
                        End If
                    Else
                        If rtext.Length > 500 Then
                            er = rtext.Substring(0, 500)
                        Else
                            er = rtext
                        End If
                        Thread.Sleep(2000)
                    End If
                End If

                ' Every path through the attempt, including the empty-reply jump, reaches the
                ' header toggle.
                ProcessError:

                noDeleteAtServer = Not noDeleteAtServer

            Next
            ' A part whose six attempts produced no OK reply ends the whole table with False.
            If Not uploadList Then
                Return False
            End If

        Next
        Return uploadList

    End Function

    ''' <summary>
    ''' Older variant of uploadList that sends each part as API_Encode of JSON through a plain
    ''' WebClient, with three attempts spaced 2 seconds apart. uploadList2 is set False only once,
    ''' before the parts loop, and a failed part does not stop later parts, so it returns True if
    ''' any part got an OK reply.
    ''' </summary>
    Function uploadList2(DT As DataTable) As Boolean
        Dim taille As Integer = 500
        Dim nbparts As Integer = Math.Ceiling(DT.Rows.Count / taille)
        uploadList2 = False
        subtotal = nbparts
        sub_n = 1
        For k = 0 To nbparts - 1

            Dim DT_part As DataTable = FilterDT(DT, k * taille, taille)

            Dim ht As New Hashtable
            ht.Add(DT.TableName, DT_part)

            Dim json As New JSON3
            Dim Json_data As String = json.Encode(ht, 0, False)
            For j As Integer = 1 To 3

                Try
                    Using client = New WebClient()

                        Try
                            If Webaddress.StartsWith("https") Then
                                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                            End If
                        Catch ex As Exception

                        End Try

                        If k = 0 Then
                            client.Headers("prepare-purge") = "true"
                        End If
                        If k = nbparts - 1 Then
                            client.Headers("purge") = "true"
                        End If
                        client.Headers("school") = OnlineCode
                        client.Headers("table") = DT.TableName
                        client.Headers("count") = "true"
                        client.Headers("merge") = "true"
                        client.Headers("method") = "POST"
                        Dim rtext As String = client.UploadString(Webaddress, "POST", API_Encode(Json_data))
                        If rtext.Length = 0 Then
                            er = "Empty response from Server"
                            GoTo ProcessError
                        End If
                        Dim json2 As New JSON3
                        Dim ans = json2.Decode(rtext)
                        If ans IsNot Nothing AndAlso TypeOf ans Is Hashtable Then
                            If ans("Result") = "OK" Then
                                er = ""
                                ' Only the first OK reply per part is counted, since Exit For then
                                ' leaves the attempt loop.
                                Dim Res As Integer = ans("Rows")
                                n += Res
                                uploadList2 = True
                                sub_n = k + 1
                                Exit For
                            Else
                                er = ans("Message")
                            End If
                        Else
                            If rtext.Length > 500 Then
                                er = rtext.Substring(0, 500)
                            Else
                                er = rtext
                            End If
                        End If

                        ProcessError:

                    End Using

                Catch ex As Exception
                    er = ex.Message
                End Try
                If j >= 3 Then
                    Exit For
                Else
                    Thread.Sleep(2000)
                End If


            Next

        Next

        Return uploadList2

    End Function
    ''' <summary>
    ''' Makes up to four attempts (i = 0 to 3), waiting 2 seconds after each exception, and returns
    ''' the response text. If every attempt throws, it returns "" and leaves the last exception
    ''' message in er.
    ''' </summary>
    Public Function UploadData(Json_data As String, Optional method As String = "POST", Optional headers As Hashtable = Nothing) As String
        Dim Res As String = ""
        Try
            For i As Integer = 0 To 3
                Try
                    Using client = New WebClient2()

                        Try
                            If Webaddress.StartsWith("https") Then
                                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                            End If
                        Catch ex As Exception

                        End Try

                        ' Each caller-supplied header is copied onto the client before the payload
                        ' is added under the name "api".
                        If headers IsNot Nothing Then
                            For Each key As String In headers.Keys
                                client.Headers(key) = headers(key)
                            Next
                        End If

                        client.AddFileData("api", Json_data)
                        Res = client.UploadMultipartData(Webaddress, method)

                    End Using
                    ' Jumping out right after the Using block ends the retries as soon as one
                    ' request completes without an exception, whatever the response says.
                    GoTo Leave
                Catch ex As Exception
                    er = ex.Message
                    If i >= 3 Then
                        GoTo Leave
                    Else
                        Thread.Sleep(2000)
                    End If
                End Try

            Next
        Catch ex As Exception
            er = ex.Message
        End Try
        Leave:

        Return Res
    End Function

    ''' <summary>
    ''' Posts an encoded string with a header asking for duplicates to be merged. The response is
    ''' discarded, and only exceptions are reported, through a message box.
    ''' </summary>
    Sub Upload(ByVal str As String)
        Try
            Using client = New WebClient()
                Try
                    If Webaddress.StartsWith("https") Then
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    End If
                Catch ex As Exception

                End Try
                client.Headers("school") = OnlineCode
                client.Headers("count") = "true"
                client.Headers("merge") = "true"
                client.Headers("method") = "POST"
                client.Headers("prefer") = "resolution=merge-duplicates"
                Dim rtext As String = client.UploadString(Webaddress, "POST", API_Encode(str))
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Request error")
        End Try

    End Sub


    ''' <summary>
    ''' Runs on the UI thread and redraws the form from the fields the worker writes. Any exception
    ''' is ignored, so a bad tick only skips one redraw.
    ''' </summary>
    Sub Timer1Tick(sender As Object, e As EventArgs)
        Dim t As String = ""
        Try
            Dim value As Integer
            If total > 0 Then
                If n > total Then
                    n = total
                End If
                ' For example, n = 250 and total = 1000 gives 25%. n is first capped at total
                ' because repeated replies in uploadList can push it past.
                value = Convert.ToInt32(RoundAZ(100 * n / total, 2))
                label2.Text = value & "%"
                progressBar1.Value = value
            End If
            label1.Text = "Uploading Lists . . .    [" & currentTable & "] " & n & " of " & total
            t = currentMessage
            ' Once the work is done, the button becomes Close and Close_timer is started, so the
            ' form also closes on its own when that timer ticks.
            If complete Then
                If running Then
                    OK = True
                End If
                ' A success or failure line is added only when there is no error text. A run with
                ' an error shows just the error, which is appended below.
                If er.Length = 0 Then
                    If total > 0 AndAlso n = total Then
                        t &= vbCrLf & "     COMPLETED 100%"
                    Else
                        t &= vbCrLf & "     FAILED at " & RoundAZ(100 * n / total, 2) & "%"
                    End If
                End If
                button1.Enabled = True
                button1.Text = "Close"
                Close_timer.Enabled = true
            Else
                ' While running, the log shows the percentage of parts done in the current table,
                ' for example sub_n = 2 of subtotal = 4 gives 50%.
                t &= " " & RoundAZ(100 * sub_n / subtotal, 2) & "%"
            End If
            If er.Length > 0 Then
                t &= vbCrLf & "     Error: " & er
            End If
            ' Assigning the text only when it changed keeps the box from being reset on every tick
            ' while nothing new happens.
            If dText <> t Then
                richTextBox1.Text = t
            End If
            dText = t
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clearing running first means a later tick will not set OK, so a cancel leaves OK False
    ''' unless the work had already finished.
    ''' </summary>
    Sub Button1Click(sender As Object, e As EventArgs)
        running = false
        button1.Enabled = false
        If complete Then
            Close()
        Else
            Try
                If th IsNot Nothing AndAlso th.IsAlive Then
                    ' Aborts the worker mid-upload and then marks the work as complete, so the
                    ' next timer tick runs the normal final display and starts Close_timer.
                    th.Abort()
                End If
                button1.Enabled = True
                button1.Text = "Close"
                complete = True
            Catch ex As Exception

            End Try
        End If
    End Sub
	
	Sub Panel1Paint(sender As Object, e As PaintEventArgs)
		
	End Sub


    Sub Close_timerTick(sender As Object, e As EventArgs)
        ' Both ways of closing leave OK as Timer1Tick set it.
        Close()
    End Sub
End Class
