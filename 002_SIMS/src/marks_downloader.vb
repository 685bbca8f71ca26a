Imports System.Net
Imports MySql.Data.MySqlClient
Partial Public Class marks_downloader
    ''' <summary>
    ''' Status text written by the worker thread and copied into label1 on each timer tick.
    ''' </summary>
    Dim state As String = ""
    ''' <summary>
    ''' Progress counters: total is the row count over all tables plus one, and done counts rows
    ''' written so far; done is set back to its page-start value when a page fails.
    ''' </summary>
    Dim done, total As Integer
    ''' <summary>
    ''' Worker thread that runs download. Button1Click aborts it before the form closes.
    ''' </summary>
    Dim th As Threading.Thread
    ''' <summary>
    ''' Set by download once every table has been visited. The timer tick reacts to it by stopping
    ''' itself and showing the final message.
    ''' </summary>
    Dim complete As Boolean = False
    ''' <summary>
    ''' Endpoint that request posts every SQL text to. It is filled from a saved setting when the
    ''' form loads.
    ''' </summary>
    Public WebAddress As String = ""
    ''' <summary>
    ''' Tables in download order. Each name must match a Case label in both download and countTotal,
    ''' because those labels pick the remote query and the local statements.
    ''' </summary>
    Dim tables As New List(Of String)
    ''' <summary>
    ''' 1-based index of the table being downloaded. The timer reads it to decide whether button2
    ''' stays enabled.
    ''' </summary>
    Dim t As Integer = 1
    ''' <summary>
    ''' Number of tables. It is set when download starts.
    ''' </summary>
    Dim All As Integer = 0
    ''' <summary>
    ''' Stop flag for the paging loop of the current table. Errors and Button2Click set it. download
    ''' clears it before each table, so a stop only ends the table in progress and the worker then
    ''' moves to the next one.
    ''' </summary>
    Dim exitWhile As Boolean = False
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Load handler: applies the form style, reads the endpoint, fills the table list and resets
    ''' the counters before starting the worker. The counters and the list must be ready before
    ''' th.Start, because the worker reads them at once.
    ''' </summary>
    Public Sub Marks_downloaderLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = ""
        WebAddress = SaveSettings.GetSetting("marks_api_url", "http://www.schoolapi.example/api2/index.php")
        tables.Add("competency")
        tables.Add("result_competency")
        tables.Add("student_mark")
        tables.Add("syllabus_coverage_plan")
        tables.Add("syllabus_coverage")
        total = 0
        done = 0
        t = 1
        th = New Threading.Thread(AddressOf download)
        ' A background thread does not keep the process alive, so closing the application ends an
        ' unfinished download.
        th.IsBackground = True
        th.Start()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It first counts the rows of every table to size the progress bar.
    ''' It then fetches each table in pages of 2500 rows through request and writes each page to the
    ''' local database inside one TalneVel transaction. A page moves forward only after a commit.
    ''' Any failure sets exitWhile, which abandons the rest of that table and goes on to the next
    ''' one.
    ''' </summary>
    Sub download()
        ' Starting at 1 keeps total above zero for the timer's division. With 300 rows in all,
        ' total becomes 301 and a full run shows 99.67%. A count of -1 from a failed countTotal
        ' lowers the sum.
        total = 1
        All = tables.Count
        Dim ntt As New List(Of Integer)
        For i As Integer = 1 To All
            ntt.Add(countTotal(tables(i - 1)))
            total += ntt(i - 1)
        Next
        Dim perpage = 2500
        Dim j, pageTotal, npage As Integer
        While t <= All
            state = String.Format("{0}/{1} Downloading {2}", t, All, tables(t - 1))
            ' Each table is counted again here. npage rounds up, so 5001 rows give 3 pages and 0
            ' rows give 0 pages. A failed count of -1 gives Math.Ceiling(-0.0004), which converts
            ' to 0 pages, so the table is skipped.
            j = countTotal(tables(t - 1))
            npage = Math.Ceiling(j / perpage)
            ' pageTotal is the 1-based page number, and the OFFSET is (pageTotal - 1) * 2500. Page
            ' 3 therefore starts at row 5000.
            pageTotal = 1
            exitWhile = False
            While pageTotal <= npage
                Try
                    Dim sql As String
                    Dim res As String
                    ' Snapshot taken so a rolled-back page also removes its rows from the progress
                    ' count, keeping done equal to committed rows.
                    Dim doneStart As Integer = done
                    Select Case tables(t - 1)
                        Case "competency"
                            ' The remote query must use the same filter as countTotal's competency
                            ' branch, or the page count and the rows returned will not match.
                            sql = String.Format("SELECT * FROM {0} WHERE school='{1}' AND term={2} LIMIT {3} OFFSET {4}", tables(t - 1), OnlineCode, CurrentTerm, perpage, (pageTotal - 1) * perpage)
                            res = request(sql)
                            Dim JSON As New JSON3
                            Dim o As Object = JSON.Decode(res)
                            ' A failed request returns a Hashtable with Status and Message but no
                            ' Result key. o("Result") is then Nothing, which does not equal "OK",
                            ' so the Else branch shows the message and the table is abandoned.
                            If Not o Is Nothing AndAlso TypeOf o Is Hashtable Then
                                If o("Result") = "OK" Then
                                    Dim rs As List(Of Object) = o("Rows")
                                    Dim transOK As Boolean = False
                                    ' Each page gets its own TalneVel and transaction. Pages
                                    ' committed earlier stay stored if a later page fails.
                                    Using lndb As New TalneVel
                                        Try
                                            lndb.InitializeTransaction()
                                            For i As Integer = 0 To rs.Count - 1
                                                Dim hstbl As Hashtable = rs(i)
                                                ' Upsert: when the key already exists, only corder,
                                                ' description and weight are replaced. ay always
                                                ' comes from CurrentAcadYear, not from the remote
                                                ' row.
                                                Dim sqlcmd = "INSERT INTO competency (cls, ser, subj, term, corder, description, weight, ay) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7) ON DUPLICATE KEY UPDATE corder=@p4, description=@p5, weight=@p6;"
                                                Dim dsc As String = hstbl("description")
                                                ExecuteParameterized(lndb, sqlcmd, hstbl("cls"), hstbl("ser"), hstbl("subj"), hstbl("term"), hstbl("corder"), dsc, hstbl("weight"), CurrentAcadYear)
                                                done += 1
                                            Next
                                            lndb.CommitTransaction()
                                            transOK = True
                                        Catch ex As Exception
                                            ' Rollback discards every row of this page, including
                                            ' rows whose done increment already happened. The next
                                            ' line undoes those increments.
                                            lndb.RollbackTransaction()
                                            done = doneStart
                                            exitWhile = True
                                            MessageBox.Show(ex.Message)
                                        End Try
                                    End Using
                                    ' The page counter moves only after a commit. The two-second
                                    ' pause spaces out the requests to the remote endpoint.
                                    If transOK Then
                                        pageTotal += 1
                                        System.Threading.Thread.Sleep(2000)
                                    End If
                                Else
                                    MessageBox.Show(o("Message"))
                                    exitWhile = True
                                End If
                            Else
                                exitWhile = True
                            End If
                        Case "result_competency"
                            ' Filters on c_term rather than term, in line with countTotal's
                            ' result_competency branch.
                            sql = String.Format("SELECT * FROM {0} WHERE school='{1}' AND c_term={2} LIMIT {3} OFFSET {4}", tables(t - 1), OnlineCode, CurrentTerm, perpage, (pageTotal - 1) * perpage)
                            res = request(sql)
                            Dim JSON As New JSON3
                            Dim o As Object = JSON.Decode(res)
                            If Not o Is Nothing AndAlso TypeOf o Is Hashtable Then
                                If o("Result") = "OK" Then
                                    Dim rs As List(Of Object) = o("Rows")
                                    Dim transOK As Boolean = False
                                    Using lndb As New TalneVel
                                        Try
                                            lndb.InitializeTransaction()
                                            For i As Integer = 0 To rs.Count - 1
                                                Dim hstbl As Hashtable = rs(i)
                                                ' An empty c_mk becomes DBNull, so the weighted
                                                ' average below leaves this competency out.
                                                Dim cmark As Object = DbValue(hstbl("c_mk"), True)
                                                ' The term is parsed as an invariant-culture integer
                                                ' because it is spliced into the column names
                                                ' upd{term}3 and exam{term}. A non-numeric value
                                                ' throws, which rolls back the page.
                                                Dim cterm As Integer = Convert.ToInt32(hstbl("c_term"), System.Globalization.CultureInfo.InvariantCulture)
                                                ' On a duplicate key, only the mark and the update
                                                ' fields change. addby is bound to the same @p7 that
                                                ' fills updby.
                                                Dim sqlcmd = "INSERT INTO result_competency (c_snum, c_ay, c_subj, c_term, c_order, c_weight, c_mk, upd, addby, updtime) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, TRUE, @p7, CURRENT_TIMESTAMP) ON DUPLICATE KEY UPDATE c_mk = @p6, upd=TRUE, updby=@p7, updtime=CURRENT_TIMESTAMP;"
                                                ExecuteParameterized(lndb, sqlcmd, hstbl("c_snum"), CurrentAcadYear, hstbl("c_subj"), cterm, hstbl("c_order"), hstbl("c_weight"), cmark, hstbl("addby"))
                                                ' Runs after the insert inside the same transaction,
                                                ' so the subquery sees the mark just written.
                                                ' Example: weights 2 and 3 with marks 10 and NULL
                                                ' give SUM(c_weight*c_mk) = 20 and a divisor of 2,
                                                ' so exam2 = 10 for term 2, and upd23 is set. If
                                                ' every mark is NULL, the numerator sum is NULL and
                                                ' the exam column becomes NULL.
                                                Dim updcmd = "UPDATE results SET upd" & cterm & "3 = 1, exam" & cterm & " = (SELECT SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL, 0, c_weight)) FROM result_competency WHERE c_snum=@p0 AND c_ay=@p1 AND c_subj=@p2 AND c_term=@p3) WHERE subjects_id=@p2 AND registration_acadyears_id=@p1 AND registration_students_snum=@p0;"
                                                ExecuteParameterized(lndb, updcmd, hstbl("c_snum"), CurrentAcadYear, hstbl("c_subj"), cterm)
                                                done += 1
                                            Next
                                            lndb.CommitTransaction()
                                            transOK = True
                                        Catch ex As Exception
                                            lndb.RollbackTransaction()
                                            done = doneStart
                                            exitWhile = True
                                            MessageBox.Show(ex.Message)
                                        End Try
                                    End Using
                                    If transOK Then
                                        pageTotal += 1
                                        System.Threading.Thread.Sleep(2000)
                                    End If
                                Else
                                    MessageBox.Show(o("Message"))
                                    exitWhile = True
                                End If
                            Else
                                exitWhile = True
                            End If
                        Case "student_mark"
                            ' Joins class_student and class_subject to bring in the class and
                            ' coefficient needed for the results row. exam LIKE '2%' selects the
                            ' codes of term 2, such as 21, 22 and 23.
                            sql = String.Format("SELECT student_mark.*, class_student.cls, class_subject.coef FROM student_mark INNER JOIN class_student ON (student_mark.school=class_student.school AND student_mark.snum=class_student.snum AND student_mark.subj=class_student.subj) INNER JOIN class_subject ON (class_subject.school=class_student.school AND class_subject.cls=class_student.cls AND class_subject.ser=class_student.ser AND class_subject.strm=class_student.strm AND class_subject.subj=class_student.subj) WHERE student_mark.school='{0}' AND student_mark.ay={1} AND exam LIKE '{2}%' LIMIT {3} OFFSET {4}", OnlineCode, CurrentAcadYear, CurrentTerm, perpage, (pageTotal - 1) * perpage)
                            res = request(sql)
                            Dim JSON As New JSON3
                            Dim o As Object = JSON.Decode(res)
                            If Not o Is Nothing AndAlso TypeOf o Is Hashtable Then
                                If o("Result") = "OK" Then
                                    Dim rs As List(Of Object) = o("Rows")
                                    Dim results As New List(Of Object)
                                    Dim transOK As Boolean = False
                                    Using lndb As New TalneVel

                                        Try
                                            lndb.InitializeTransaction()
                                            For i As Integer = 0 To rs.Count - 1
                                                ' INSERT IGNORE makes sure a results row exists for
                                                ' this student, subject and year before any later
                                                ' UPDATE. An existing row is left unchanged.
                                                Dim sqlcmd = "INSERT IGNORE INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef) VALUES (@p0, @p1, @p2, @p3, @p4)"
                                                ExecuteParameterized(lndb, sqlcmd, rs(i)("ay"), rs(i)("snum"), rs(i)("subj"), rs(i)("cls"), rs(i)("coef"))
                                                ' DynamicExams picks the storage model. When true,
                                                ' each test mark is a row in exam_result. When
                                                ' false, each mark goes into a fixed column of
                                                ' results.
                                                If DynamicExams Then
                                                    Dim stud As Hashtable = rs(i)
                                                    Dim mk As Object = DbValue(stud("mk"))
                                                    Dim sTest = "INSERT INTO exam_result (r_year, r_snum, r_subj, r_test, r_coef, r_mark, addby, addtime, updby, updtime) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9) ON DUPLICATE KEY UPDATE r_mark = @p5, updby = @p8, updtime = @p9"
                                                    ' The exam code is taken as the test id. A value
                                                    ' that cannot convert throws and rolls back the
                                                    ' page.
                                                    Dim testId As Long = Convert.ToInt64(stud("exam"), System.Globalization.CultureInfo.InvariantCulture)
                                                    ' The coefficient comes from the local test table
                                                    ' and stays "1" when no row matches. A comma is
                                                    ' turned into a dot, so "1,5" is bound as "1.5".
                                                    Dim dt = getdatatable("SELECT t_coef FROM test WHERE id = " & testId, "", True, 0)
                                                    Dim cf As String = 1
                                                    If dt.Rows.Count > 0 Then
                                                        cf = dt.Rows(0)(0).ToString
                                                        cf = cf.Replace(",", ".")
                                                    End If
                                                    ExecuteParameterized(lndb, sTest, stud("ay"), stud("snum"), stud("subj"), testId, cf, mk, DbValue(stud("addby"), True), DbValue(stud("addtime"), True), DbValue(stud("updby"), True), DbValue(stud("updtime"), True))
                                                Else
                                                    Dim JSON3 As New JSON3
                                                    Dim resValue As String = JSON3.Encode(rs(i), 3, False)
                                                    Dim exam As String = rs(i)("exam")
                                                    Dim examNo As Integer
                                                    ' NumberStyles.None accepts digits only, with no
                                                    ' sign, spaces or separators. The exam text spliced
                                                    ' into addby{0} and the other column names is
                                                    ' therefore purely numeric; for example, "23" yields
                                                    ' addby23.
                                                    If Not Integer.TryParse(exam, System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, examNo) Then
                                                        Throw New FormatException("Invalid exam code: " & exam)
                                                    End If
                                                    Dim addString As String = ", addby{0} = @5, addtime{0} = @6, updby{0} = @7, updtime{0} = @8"
                                                    addString = String.Format(addString, exam)
                                                    Dim upd As String = "UPDATE results SET {0} = @1 {1} WHERE subjects_id=@2 AND registration_acadyears_id = @3 AND registration_students_snum = @4"
                                                    ' Session turns the exam code into the mark column,
                                                    ' for example 21 into seq3 and 23 into exam2. The
                                                    ' column name is built into the text because a
                                                    ' parameter cannot name a column.
                                                    lndb.Command.CommandText = String.Format(upd, Session(rs(i)("exam")), addString)
                                                    lndb.AddParameter("@1", MySqlDbType.Decimal, 10, rs(i)("mk"))
                                                    lndb.AddParameter("@2", MySqlDbType.Int32, 10, rs(i)("subj"))
                                                    lndb.AddParameter("@3", MySqlDbType.Int32, 10, rs(i)("ay"))
                                                    lndb.AddParameter("@4", MySqlDbType.VarChar, 10, rs(i)("snum"))
                                                    lndb.Command.Parameters.AddWithValue("@5", DbValue(rs(i)("addby"), True))
                                                    lndb.Command.Parameters.AddWithValue("@6", DbValue(rs(i)("addtime"), True))
                                                    lndb.Command.Parameters.AddWithValue("@7", DbValue(rs(i)("updby"), True))
                                                    lndb.Command.Parameters.AddWithValue("@8", DbValue(rs(i)("updtime"), True))
                                                    ' These parameters use the @1 to @8 names, not the
                                                    ' @pN names that ExecuteParameterized binds.
                                                    ' Clearing them afterwards leaves the command empty
                                                    ' for the next row.
                                                    lndb.Command.ExecuteNonQuery()
                                                    lndb.Command.Parameters.Clear()
                                                End If
                                                ' The counter goes up per source row in both
                                                ' branches.
                                                done += 1
                                                Dim subj As New Hashtable
                                                subj.Add("snum", rs(i)("snum"))
                                                subj.Add("subj", rs(i)("subj"))
                                                subj.Add("exam", rs(i)("exam"))
                                                subj.Add("ay", rs(i)("ay"))
                                                subj.Add("time_upd", rs(i)("time_upd"))
                                                results.Add(subj)
                                            Next
                                            lndb.CommitTransaction()
                                            transOK = True
                                        Catch ex As Exception
                                            lndb.RollbackTransaction()
                                            done = doneStart
                                            exitWhile = True
                                            MessageBox.Show(ex.Message, "Error Executing update command")
                                        End Try
                                    End Using
                                    If transOK Then
                                        pageTotal += 1
                                        System.Threading.Thread.Sleep(2000)
                                    End If
                                Else
                                    MessageBox.Show(o("Message"))
                                    exitWhile = True
                                End If
                            Else
                                exitWhile = True
                            End If
                        Case "syllabus_coverage_plan"
                            ' Plan rows use x-prefixed columns and are filtered by academic year
                            ' only, not by term.
                            sql = String.Format("SELECT * FROM {0} WHERE xschool='{1}' AND xay={2} LIMIT {3} OFFSET {4}", tables(t - 1), OnlineCode, CurrentAcadYear, perpage, (pageTotal - 1) * perpage)
                            res = request(sql)
                            Dim JSON As New JSON3
                            Dim o As Object = JSON.Decode(res)
                            If Not o Is Nothing AndAlso TypeOf o Is Hashtable Then
                                If o("Result") = "OK" Then
                                    Dim rs As List(Of Object) = o("Rows")
                                    Dim transOK As Boolean = False
                                    Using lndb As New TalneVel
                                        Try
                                            lndb.InitializeTransaction()
                                            For i As Integer = 0 To rs.Count - 1
                                                Dim hstbl As Hashtable = rs(i)

                                                ' The key fields are read through ToString. A
                                                ' missing column yields Nothing and throws, which
                                                ' rolls back the page.
                                                Dim xay, xsubj, xcls, xser, xstrm As String
                                                xay = hstbl("xay").ToString
                                                xsubj = hstbl("xsubj").ToString
                                                xcls = hstbl("xcls").ToString
                                                xser = hstbl("xser").ToString
                                                xstrm = hstbl("xstrm").ToString
                                                sql = "INSERT INTO syllabus_coverage_plan(xay, xsubj, xcls, xser, xstrm, xtp, xlp, xdp) VALUES(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7) ON DUPLICATE KEY UPDATE xtp = @p5, xlp = @p6, xdp = @p7;"
                                                ExecuteParameterized(lndb, sql, xay, xsubj, xcls, xser, xstrm, hstbl("xtp"), hstbl("xlp"), hstbl("xdp"))
                                                done += 1
                                            Next
                                            lndb.CommitTransaction()
                                            transOK = True
                                        Catch ex As Exception
                                            lndb.RollbackTransaction()
                                            done = doneStart
                                            exitWhile = True
                                            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace)
                                        End Try
                                    End Using
                                    If transOK Then
                                        pageTotal += 1
                                        System.Threading.Thread.Sleep(2000)
                                    End If
                                Else
                                    MessageBox.Show(o("Message"))
                                    exitWhile = True
                                End If
                            Else
                                exitWhile = True
                            End If
                        Case "syllabus_coverage"
                            ' Format index {2} is the term. For term 2, the clause is seq LIKE
                            ' '2%' or seq=3 or seq=4, which covers both the term-coded rows and
                            ' the two sequence numbers of that term.
                            Dim term As String = String.Format("seq LIKE '{2}%' or seq={0} or seq={1}", 2 * CurrentTerm - 1, 2 * CurrentTerm, CurrentTerm)
                            ' {5} receives the term clause built above. countTotal builds the same
                            ' clause so that the page count matches.
                            sql = String.Format("SELECT * FROM {0} WHERE school='{1}' AND ay={2} AND ({5}) LIMIT {3} OFFSET {4}", tables(t - 1), OnlineCode, CurrentAcadYear, perpage, (pageTotal - 1) * perpage, term)
                            res = request(sql)
                            Dim JSON As New JSON3
                            Dim o As Object = JSON.Decode(res)
                            If Not o Is Nothing AndAlso TypeOf o Is Hashtable Then
                                If o("Result") = "OK" Then
                                    Dim rs As List(Of Object) = o("Rows")
                                    Dim transOK As Boolean = False
                                    Using lndb As New TalneVel
                                        Try
                                            lndb.InitializeTransaction()
                                            For i As Integer = 0 To rs.Count - 1
                                                Dim hstbl As Hashtable = rs(i)
                                                Dim ay, subj, cls, ser, strm, seq As String
                                                ay = hstbl("ay").ToString
                                                subj = hstbl("subj").ToString
                                                cls = hstbl("cls").ToString
                                                ser = hstbl("ser").ToString
                                                strm = hstbl("strm").ToString
                                                seq = hstbl("seq").ToString
                                                sql = "INSERT INTO syllabus_coverage(ay, seq, subj, cls, ser, strm, tp, tt, lp, lt, dlp, dlt) VALUES(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11) ON DUPLICATE KEY UPDATE tp = @p6, tt = @p7, lp = @p8, lt = @p9, dlp = @p10, dlt = @p11;"
                                                ExecuteParameterized(lndb, sql, ay, seq, subj, cls, ser, strm, hstbl("tp"), hstbl("tt"), hstbl("lp"), hstbl("lt"), hstbl("dlp"), hstbl("dlt"))
                                                done += 1
                                            Next
                                            lndb.CommitTransaction()
                                            transOK = True
                                        Catch ex As Exception
                                            lndb.RollbackTransaction()
                                            done = doneStart
                                            exitWhile = True
                                            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace)
                                        End Try
                                    End Using
                                    If transOK Then
                                        pageTotal += 1
                                        System.Threading.Thread.Sleep(2000)
                                    End If
                                Else
                                    MessageBox.Show(o("Message"))
                                    exitWhile = True
                                End If
                            Else
                                exitWhile = True
                            End If
                    End Select
                Catch ex As Exception
                    exitWhile = True
                    MessageBox.Show(ex.StackTrace)
                End Try
                ' Leaves only the page loop. The outer loop still advances t, so later tables are
                ' still downloaded.
                If exitWhile Then
                    Exit While
                End If
            End While
            t += 1
        End While
        ' Set even when some tables were abandoned, so the final message appears in both cases.
        complete = True
        state = "Download completed successfully"
    End Sub
    Public Function sqlValue(ByVal obj As Object) As String
        If obj Is Nothing OrElse obj Is DBNull.Value Then
            Return "Null"
        End If
        Return obj.ToString
    End Function
    ''' <summary>
    ''' Maps Nothing to DBNull. With emptyAsNull, an empty text also becomes DBNull. Every other
    ''' value passes unchanged.
    ''' </summary>
    Private Function DbValue(obj As Object, Optional emptyAsNull As Boolean = False) As Object
        If obj Is Nothing OrElse (emptyAsNull AndAlso obj.ToString.Length = 0) Then
            Return DBNull.Value
        End If
        Return obj
    End Function
    Private Sub ExecuteParameterized(lndb As TalneVel, sqlText As String, ParamArray values() As Object)
        lndb.Command.CommandText = sqlText
        lndb.Command.Parameters.Clear()
        For k As Integer = 0 To values.Length - 1
            lndb.Command.Parameters.AddWithValue("@p" & k, DbValue(values(k)))
        Next
        lndb.Command.ExecuteNonQuery()
        lndb.Command.Parameters.Clear()
    End Sub
    ''' <summary>
    ''' Builds a COUNT query with the same filter as each table's download branch and returns the
    ''' count as an Integer. It returns -1 when the request fails, the response is not OK, or no row
    ''' comes back; download treats -1 as zero pages.
    ''' </summary>
    Function countTotal(tbl As String) As Integer
        Dim total As Integer = -1
        Dim sql As String = ""
        Select Case tbl
            Case "competency"
                sql = String.Format("SELECT COUNT(*) as c FROM {0} WHERE school='{1}' AND term={2}", tbl, OnlineCode, CurrentTerm)
            Case "result_competency"
                sql = String.Format("SELECT COUNT(*) as c FROM {0} WHERE school='{1}' AND c_term={2}", tbl, OnlineCode, CurrentTerm)
            Case "student_mark"
                sql = String.Format("SELECT COUNT(*) as c FROM {0} WHERE school='{1}' AND ay={2} AND exam LIKE '{3}%'", tbl, OnlineCode, CurrentAcadYear, CurrentTerm)
            Case "syllabus_coverage_plan"
                sql = String.Format("SELECT COUNT(*) as c FROM {0} WHERE xschool='{1}' AND xay={2}", tbl, OnlineCode, CurrentAcadYear)
            Case "syllabus_coverage"
                Dim term As String = String.Format("seq LIKE '{2}%' or seq={0} or seq={1}", 2 * CurrentTerm - 1, 2 * CurrentTerm, CurrentTerm)
                sql = String.Format("SELECT COUNT(*) as c FROM {0} WHERE school='{1}' AND ay={2} AND ({3})", tbl, OnlineCode, CurrentAcadYear, term)
        End Select
        Dim res As String = request(sql)
        If res.Length > 0 Then
            Dim JSON As New JSON3
            Dim o As Object = JSON.Decode(res)
            If Not o Is Nothing AndAlso TypeOf o Is Hashtable Then
                If o("Result") = "OK" Then
                    Dim rs As List(Of Object) = o("Rows")
                    If rs.Count > 0 Then
                        Dim hs As Hashtable = rs(0)
                        ' hs("c") is converted to Integer implicitly, so a numeric text such as
                        ' "120" is accepted.
                        Return hs("c")
                    End If
                End If
            End If
        End If
        Return total
    End Function
    ''' <summary>
    ''' Posts the API_Encode'd SQL text, with the school header, to WebAddress and returns the raw
    ''' response body. Any exception is turned into a small JSON object with Status and Message.
    ''' Because that object has no Result key, callers take their failure path.
    ''' </summary>
    Function request(sql As String) As String
        Dim Result As String = ""
        Try
            Using client As New WebClient
                Try
                    If WebAddress.StartsWith("https") Then
                        ' The protocol is a process-wide ServicePointManager setting. Any error
                        ' while setting it is ignored, and the request goes ahead.
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    End If
                Catch ex2 As Exception
                End Try
                client.Headers("school") = OnlineCode
                Result = client.UploadString(WebAddress, "POST", API_Encode(sql))
            End Using
        Catch Ex As Exception
            Dim h As New Hashtable
            h.Add("Status", "Error")
            h.Add("Message", Ex.Message)
            Dim JSON As New JSON3
            Result = JSON.Encode(h, 3, False)
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Runs on the UI thread and reads the fields the worker writes. button2 stays enabled while t
    ''' &lt; All, so with 5 tables it is disabled once the fifth table starts.
    ''' </summary>
    Sub Timer1Tick(sender As Object, e As EventArgs)
        label1.Text = state
        If t < All Then
            button2.Enabled = True
        Else
            button2.Enabled = False
        End If
        Dim p As Single = 0
        If total > 0 Then
            ' For example, done = 1500 and total = 6001 give 24.996, which goes through RoundAZ
            ' with 2 digits before display.
            p = RoundAZ(100 * done / total, 2)
        End If
        ' Clamping keeps the label and the bar between 0 and 100, even when a failed count of -1
        ' has made total smaller than the rows written.
        p = Math.Max(p, 0)
        p = Math.Min(p, 100)
        label2.Text = Format(p, "#0.00") & "%"
        progressBar1.Value = p
        If complete Then
            ' The timer is stopped before the modal box opens. Otherwise ticks would keep firing
            ' while the box is shown and open further boxes.
            timer1.Enabled = False
            MsgBox("Download completed successfully")
        End If
    End Sub
    ''' <summary>
    ''' Aborts the worker, then closes the form. Any exception from Abort is ignored, so Close still
    ''' runs.
    ''' </summary>
    Sub Button1Click(sender As Object, e As EventArgs)
        Try
            th.Abort()
        Catch ex As Exception

        End Try
        Close
    End Sub
    ''' <summary>
    ''' Returns SQL literal text: NULL for Nothing or DBNull, and for empty text when forceNull is
    ''' set. Otherwise the text is quoted with inner quotes doubled, so O'Neil becomes 'O''Neil'.
    ''' </summary>
    Function mysqlStringValue(obj As Object, Optional forceNull As Boolean = False) As String
        If obj Is DBNull.Value OrElse obj Is Nothing Then
            Return "NULL"
        End If
        Dim s As String = obj.ToString
        s = s.Replace("'", "''")
        If forceNull AndAlso s.Length = 0 Then
            Return "NULL"
        End If
        Return "'" & s & "'"
    End Function
    ''' <summary>
    ''' Maps a two-character exam code to a results column. The first digit is the term and the
    ''' second the sequence; sequence 3 means the exam column. Examples: "11" becomes seq1, "12"
    ''' seq2, "13" exam1 and "22" seq4. Any other length returns an unknownExam name, and the UPDATE
    ''' using it then fails and rolls back its page.
    ''' </summary>
    Function Session(es As String) As String
        If es.Length = 2 Then
            Dim exam, seq As Integer
            exam = Val(es(0))
            seq = Val(es(1))
            If seq = 3 Then
                Return "exam" & exam
            Else
                Return "seq" & 2 * (exam - 1) + seq
            End If
        Else
            Return "unknownExam[" & es & "]"
        End If
    End Function

    ''' <summary>
    ''' Asks the worker to stop the current table. The flag is checked only after the page in
    ''' progress ends, and download then continues with the next table.
    ''' </summary>
    Sub Button2Click(sender As Object, e As EventArgs)
        exitWhile = True
    End Sub
End Class
