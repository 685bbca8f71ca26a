' Builds MySQL queries that compute a student's weighted averages from the results table: per
' sequence, per exam, per term and per year. It also looks up subject teachers and builds term
' names and composite class names. Most functions follow the same path: build the SQL text, assign
' it to ln.SQL, call InitializeCommand, bind @sid, open the connection, read only the first row
' and close. Module-wide settings decide which columns and years are queried: CurrentAcadYear,
' CurrentSeq, CurrentTerm, AvOfSeq, the term weights and _pm. On a query error the functions show
' a message box and return an empty string or a partly filled table.
Imports SIMS.LN
Imports System
Imports MySql.Data.MySqlClient
Imports System.Management
Imports System.Security.Cryptography
Imports System.Data.Odbc
Imports System.Drawing.Image
Imports System.Drawing.Printing
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing
Imports c = System.Collections.Hashtable
Imports System.Math
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports QRCoder.QRCodeGenerator
Imports QRCoder


Partial Module DBmodule

    ''' <summary>
    ''' Returns a student's coefficient-weighted average, as text, for one sequence or, when seq is
    ''' False, for one term. t picks the sequence or term number, and 0 means the current one.
    ''' </summary>
    Public Function Seqavg(sid As String, Optional seq As Boolean = True, Optional t As Integer = 0) As String
        Dim ans As String = ""
        Using ln As New TalneVel
            Try
                Dim qr As String = ""
                Dim sc As Integer
                ' sc is concatenated into the column name, so seq1, seq2 and so on must exist for
                ' whatever number reaches here.
                If seq Then
                    If t = 0 Then
                        sc = CurrentSeq
                    Else
                        sc = t
                    End If
                    ' COALESCE(x - x, 1) is 1 when x is NULL and 0 otherwise, so (1 - ...) * coef
                    ' counts a subject's coefficient only if it has a mark. For example, marks 12
                    ' (coef 2), 15 (coef 3) and NULL (coef 4) give 69 / 5 = 13.80. If no subject
                    ' has a mark, the divisor is 0, MySQL yields NULL, and av reads back as "".
                    ln.SQL = "select ROUND(sum(seq" & sc & "*coef)/sum((1 - COALESCE(seq" & sc & " - seq" & sc & ", 1))*coef), 2) As av from results WHERE  registration_students_snum = @sid AND registration_acadyears_id=" & CurrentAcadYear & ";"
                Else
                    Dim fld As String = ""
                    Dim sql2 As String = ""
                    Dim xtm As Integer
                    If t = 0 Then
                        xtm = CurrentTerm
                    Else
                        xtm = t
                    End If
                    ' AvOfSeq switches between the per-row TermSql query and an aggregate over a
                    ' derived table that adds the term average as column tN.
                    If AvOfSeq Then
                        ln.SQL = TermSql(xtm, CurrentAcadYear, "registration_students_snum = @sid")
                    Else
                        fld = TermAvgSQL(xtm) & " AS t" & xtm
                        sql2 = "select ROUND(sum(t" & xtm & "*coef)/sum((1 - COALESCE(t" & xtm & " - t" & xtm & ", 1))*coef), 2) As av from "
                        ' The derived table must be aliased ("as a") because MySQL requires an
                        ' alias on every subquery in FROM; ay and students_snum come from the
                        ' results(...) subquery.
                        qr = "(select *, " & fld & " from (" & results(CurrentAcadYear, "", 0, 0, 0, 0) & ") X WHERE  students_snum = @sid AND ay=" & CurrentAcadYear & ") as a"
                        ln.SQL = sql2 & qr & ";"
                    End If

                End If

                ' The SQL must already be assigned before InitializeCommand, and @sid is bound
                ' afterwards on the command it creates.
                ln.InitializeCommand()
                ln.Command.Parameters.Add(New MySqlParameter("@sid", sid))
                ln.OpenConnection()
                ln.DataReader = ln.Command.ExecuteReader
                Try
                    ' Only the first row is read, so a query returning several rows yields just
                    ' the first value.
                    If ln.DataReader.HasRows Then
                        ln.DataReader.Read()
                        ans = ln.DataReader("av").ToString
                    Else
                        ans = ""
                    End If
                Catch ex As Exception
                    ans = ""
                End Try
                ln.DataReader.Close()
                ln.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Calculating student average")
            End Try
        End Using

        Return ans
    End Function

    ''' <summary>
    ''' Same weighted-average scheme as Seqavg, applied to the exam column of term t, or of
    ''' CurrentTerm when t is 0.
    ''' </summary>
    Public Function ExamAvg(sid As String, Optional seq As Boolean = True, Optional t As Integer = 0) As String
        Dim ans As String = ""
        Using ln As New TalneVel
            Try
                Dim sc As Integer
                If t = 0 Then
                    sc = CurrentTerm
                Else
                    sc = t
                End If
                ' Unmarked exams drop out of both sums through the COALESCE(x - x, 1) trick, so
                ' the average covers only examined subjects.
                ln.SQL = "select ROUND(sum(exam" & sc & "*coef)/sum((1 - COALESCE(exam" & sc & " - exam" & sc & ", 1))*coef), 2) As av from results WHERE  registration_students_snum = @sid AND registration_acadyears_id=" & CurrentAcadYear & ";"
                ln.InitializeCommand()
                ln.Command.Parameters.Add(New MySqlParameter("@sid", sid))
                ln.OpenConnection()
                ln.DataReader = ln.Command.ExecuteReader
                Try
                    If ln.DataReader.HasRows Then
                        ln.DataReader.Read()
                        ans = ln.DataReader("av").ToString
                    Else
                        ans = ""
                    End If
                Catch ex As Exception
                    ans = ""
                End Try
                ln.DataReader.Close()
                ln.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Calculating student average")
            End Try
        End Using

        Return ans
    End Function

    ''' <summary>
    ''' Returns SQL text rather than executing it. The query gives one row per non-deleted student
    ''' in year ay, holding term averages t1 to t3, the weighted annual average ann, the weight
    ''' divisor n and pass counts. Rows are sorted by class, series and stream, and then by ann
    ''' descending within each, which gives a ranking.
    ''' </summary>
    Public Function Termavgs(Optional ay As Integer = -1) As String
        If ay = -1 Then
            ay = CurrentAcadYear
        End If

        Dim n, t1, t2, t3, av1, av2, av3, n1, n2, m As String
        ' p1 to p3 count, per student, the subjects whose term average reaches the pass mark _pm.
        ' Only subjects flagged countable are counted.
        n = ", SUM(IF(" & TermAvgSQL(1) & " >= " & _pm & ",1,0)) AS p1"
        n1 = ", SUM(IF(" & TermAvgSQL(2) & " >= " & _pm & ",1,0)) AS p2"
        n2 = ", SUM(IF(" & TermAvgSQL(3) & " >= " & _pm & ",1,0)) AS p3"

        ' The pass-count subquery P is grouped per student and LEFT JOINed later, so a student
        ' with no countable rows gets NULL counts and a NULL annpaps.
        m = "SELECT students_snum AS psnum" & n & n1 & n2 &
        " FROM (" & results(ay, "", 0, 0, 0, 0) & ") Z INNER JOIN subjects ON (id=subjects_id) WHERE countable = true AND ay=" & ay & " GROUP BY students_snum"

        ' COALESCE(x - x + coef, 0) is coef when the term average exists and 0 when it is NULL.
        ' Missing subjects therefore drop out of the divisor, as in Seqavg.
        av1 = "SUM(" & TermAvgSQL(1) & "*coef)/SUM(COALESCE(" & TermAvgSQL(1) & "-" & TermAvgSQL(1) & "+coef, 0))"
        av2 = "SUM(" & TermAvgSQL(2) & "*coef)/SUM(COALESCE(" & TermAvgSQL(2) & "-" & TermAvgSQL(2) & "+coef, 0))"
        av3 = "SUM(" & TermAvgSQL(3) & "*coef)/SUM(COALESCE(" & TermAvgSQL(3) & "-" & TermAvgSQL(3) & "+coef, 0))"

        t1 = ", ROUND(" & av1 & ",2) as t1"
        t2 = ", ROUND(" & av2 & ",2) as t2"
        t3 = ", ROUND(" & av3 & ",2) as t3"
        ' w adds a term's weight only when that term has an average. With weights 1, 1 and 1, a
        ' student with no third-term marks gets w = 2.
        Dim w As String = "(if(" & av1 & " is null, 0, " & T1Weight & ") + if(" & av2 & " is null, 0, " & T2Weight & ") + if(" & av3 & " is null, 0, " & T3Weight & "))"
        ' Missing terms contribute 0 to the numerator and nothing to w. For example, t1 = 12, t2 =
        ' 14 and no t3, with unit weights, gives (12 + 14) / 2 = 13.00. With no terms at all, w is
        ' 0 and ann is NULL.
        Dim av As String = ", ROUND((COALESCE(" & av1 & ", 0)*" & T1Weight & "+COALESCE(" & av2 & ",0)*" & T2Weight & "+COALESCE(" & av3 & ",0)*" & T3Weight & ")/" & w & ",2) as ann"

        ' GROUP BY snum collapses the per-subject rows from results(...) into one row per student,
        ' and the SUM expressions aggregate over those rows.
        Return "SELECT snum, sname, gender_id, cls, ser, strm, dob, pob, repeater" & t1 & t2 & t3 & av & "," & w & " as n, P.*, p1+p2+p3 AS annpaps FROM students INNER JOIN (" & results(ay, "", 0, 0, 0, 0) & ") X ON (students.snum = students_snum) LEFT JOIN (" & m & ") P ON (snum=P.psnum) WHERE del = false AND ay=" & ay & " GROUP BY snum ORDER BY cls ASC, ser ASC, strm ASC, ann DESC"

    End Function

    ''' <summary>
    ''' Returns one student's average for term tm in year ay, where -1 means CurrentAcadYear. The
    ''' result is formatted to two decimals in .NET rather than rounded in SQL.
    ''' </summary>
    Public Function Termavg(sid As String, tm As Integer, Optional ay As Integer = -1) As String
        If ay = -1 Then
            ay = CurrentAcadYear
        End If

        Dim ans As String = ""
        Using ln As New TalneVel
            Try
                Dim fld As String
                Dim sql2 As String
                ' Under AvOfSeq, TermSql produces a row per result row, and only the first row's
                ' av is used below.
                If AvOfSeq Then
                    ln.SQL = TermSql(tm, ay, "registration_students_snum = @sid")
                Else
                    fld = ""
                    sql2 = ""
                    fld = TermAvgSQL(tm) & " AS t" & tm
                    sql2 = "select sum(t" & tm & "*coef)/sum((1 - COALESCE(t" & tm & " - t" & tm & ", 1))*coef) As av from "
                    Dim qr As String = "(select *, " & fld & " from (" & results(ay, "", 0, 0, 0, 0) & ") X WHERE  students_snum = @sid AND ay=" & ay & ") as a"
                    ln.SQL = sql2 & qr & ";"
                End If

                ln.InitializeCommand()
                ln.Command.Parameters.Add(New MySqlParameter("@sid", sid))
                ln.OpenConnection()
                ln.DataReader = ln.Command.ExecuteReader
                Try
                    If ln.DataReader.HasRows Then
                        ln.DataReader.Read()
                        ' An empty av, caused by NULL from no marks or a zero divisor, stays ""
                        ' instead of being formatted as 0.00.
                        If ln.DataReader("av").ToString.Length > 0 Then
                            ans = Format$(ln.DataReader("av"), "#0.00")
                        Else
                            ans = ""
                        End If
                    Else
                        ans = ""
                    End If
                Catch ex As Exception
                    ans = ""
                End Try
                ln.DataReader.Close()
                ln.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Calculating student terminal average")
            End Try
        End Using

        Return ans
    End Function

    ''' <summary>
    ''' Builds a SELECT of the term-tm average expression, aliased av, over results for year yr. The
    ''' where text is appended verbatim after AND, so it must be a valid SQL condition.
    ''' </summary>
    Public Function TermSql(tm As Integer, yr As Integer, Optional ByVal where As String = "") As String
        Dim ans As String = ""
        ans = "SELECT " & TermAvgSQL(tm) & " as av FROM (" & results(yr, "", 0, 0, 0, 0) & ") X WHERE ay = " & yr
        If where <> "" Then
            ans = ans & " AND " & where
        End If

        Return ans
    End Function

    ''' <summary>
    ''' Returns a student's annual average for CurrentAcadYear, built from all six sequences and
    ''' three exams of each subject and weighted by coef.
    ''' </summary>
    Public Function Anavg(sid As String) As String
        Dim ans As String = ""
        Using ln As New TalneVel
            Try
                Dim fld As String = ""
                Dim sql2 As String = ""
                ' For each term k, the mean of its two sequences divides by 2 minus the number of
                ' missing sequences. That term mean is weighted by (100 - ExamPercentk), and the
                ' exam, with NULL taken as 0, by ExamPercentk. The three term parts are summed and
                ' divided by 100. For example, seq1 = 10, seq2 missing, exam1 = 14 and 40% give
                ' (10 × 60 + 14 × 40) / 100 = 11.6 for term 1. If both sequences of a term are
                ' missing, that term's division by zero makes savg NULL.
                fld = "(((COALESCE(seq1, 0) + COALESCE(seq2, 0))/(2 - (COALESCE(seq1 - seq1, 1) + COALESCE(seq2 - seq2, 1))))*(" & 100 - ExamPercent1("") & ") + COALESCE(exam1, 0)*" & ExamPercent1("") &
                " + ((COALESCE(seq3, 0) + COALESCE(seq4, 0))/(2 - (COALESCE(seq3 - seq3, 1) + COALESCE(seq4 - seq4, 1))))*(" & 100 - ExamPercent2("") & ") + COALESCE(exam2, 0)*" & ExamPercent2("") &
                " + ((COALESCE(seq5, 0) + COALESCE(seq6, 0))/(2 - (COALESCE(seq5 - seq5, 1) + COALESCE(seq6 - seq6, 1))))*(" & 100 - ExamPercent3("") & ") + COALESCE(exam3, 0)*" & ExamPercent3("") & ")/100  AS savg"
                Dim qr As String = "(select *, " & fld & " from results WHERE  registration_students_snum = @sid AND registration_acadyears_id=" & CurrentAcadYear & ") as cav"
                ' savg is weighted by coef in the same way as the other averages here.
                sql2 = "select sum(savg*coef)/sum((1 - COALESCE(savg - savg))*coef) As av from "
                ln.SQL = sql2 & qr & ";"
                ln.InitializeCommand()
                ln.Command.Parameters.Add(New MySqlParameter("@sid", sid))
                ln.OpenConnection()
                ln.DataReader = ln.Command.ExecuteReader
                If ln.DataReader.HasRows Then
                    ln.DataReader.Read()
                    ' Val turns an empty or NULL av into 0, so this function returns "0.00" rather
                    ' than "" when nothing could be averaged.
                    ans = Format$(Val(ln.DataReader("av").ToString), "#0.00")
                Else
                    ans = ""
                End If
                ln.DataReader.Close()
                ln.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Calculating student Annual average")
            End Try
        End Using
        Return ans
    End Function

    ''' <summary>
    ''' Combines three term averages, given as text, into a weighted annual average. A term passed
    ''' as "" is left out of the divisor.
    ''' </summary>
    Public Function AnualAverage(t1 As String, t2 As String, t3 As String) As String
        Dim sum As Double = 0
        Dim d As Integer = 0
        Try
            sum = CDbl(T1Weight * xVal(t1) + T2Weight * xVal(t2) + T3Weight * xVal(t3))
            ' coalesce returns the weight only for a non-empty term. With weights 1, 1 and 2 and
            ' t3 empty, d is 2.
            d = coalesce(t1, T1Weight) + coalesce(t2, T2Weight) + coalesce(t3, T3Weight)
            ' d is 0 only when every term is empty or every weight is 0, and then "" is returned
            ' instead of dividing.
            If d > 0 Then
                Return Format(sum / d, "#0.00")
            End If
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 for an empty string, otherwise rv converted by CInt. AnualAverage uses it to count
    ''' a term's weight only when that term has a value.
    ''' </summary>
    Public Function coalesce(str As String, rv As Object) As Integer
        If str = "" Then
            Return 0
        End If

        Return CInt(rv)
    End Function

    ''' <summary>
    ''' Returns the name of the teacher assigned to a subject and class in CurrentAcadYear, or ""
    ''' when there is none. The first matching row wins.
    ''' </summary>
    Public Function Teacher(subj As Integer, cls As Integer, ser As Integer, strm As Integer) As String
        Dim ans As String = ""
        Using ln As New TalneVel
            Try
                Dim qr As String = ""
                qr = "SELECT tname FROM class_teachers INNER JOIN staff ON class_teachers.staff_tnum = staff.tnum WHERE (((class_teachers.subjects_id)=" & subj & ") AND ((class_teachers.acadyears_id)=" & CurrentAcadYear & ") AND ((class_teachers.class_series_classes_id)=" & cls & "));"
                ' The filter narrows step by step. ser > 0 adds the series, and the stream is
                ' checked only inside that branch, so strm is ignored when ser is 0.
                If ser > 0 Then
                    qr = "SELECT tname FROM class_teachers INNER JOIN staff ON class_teachers.staff_tnum = staff.tnum WHERE (((class_teachers.subjects_id)=" & subj & ") AND ((class_teachers.acadyears_id)=" & CurrentAcadYear & ") AND ((class_teachers.class_series_classes_id)=" & cls & ") AND ((class_teachers.class_series_series_id)=" & ser & "));"
                    If strm > 0 Then
                        qr = "SELECT tname FROM class_teachers INNER JOIN staff ON class_teachers.staff_tnum = staff.tnum WHERE (((class_teachers.subjects_id)=" & subj & ") AND ((class_teachers.acadyears_id)=" & CurrentAcadYear & ") AND ((class_teachers.class_series_series_id)=" & ser & ") AND ((class_teachers.class_series_classes_id)=" & cls & ") AND ((class_teachers.class_series_streams_id)=" & strm & "));"

                    End If
                End If

                ln.SQL = qr
                ln.InitializeCommand()
                ln.OpenConnection()
                ln.DataReader = ln.Command.ExecuteReader
                If ln.DataReader.HasRows Then
                    ln.DataReader.Read()
                    ans = ln.DataReader.Item(0).ToString
                Else
                    ans = ""
                End If
                ln.DataReader.Close()
                ln.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Retrieving teacher's name")
            End Try
        End Using
        Return ans
    End Function

    ''' <summary>
    ''' Unlike Teacher, this always filters on series and stream as well. A class with no series or
    ''' stream row matching those exact ids yields "".
    ''' </summary>
    Public Function Tnum(subj As Integer, cls As Integer, ser As Integer, strm As Integer) As String
        Dim ans As String = ""
        Using ln As New TalneVel
            Try
                Dim qr As String = ""
                qr = "SELECT tnum FROM class_teachers INNER JOIN staff ON class_teachers.staff_tnum = staff.tnum WHERE (((class_teachers.subjects_id)=" & subj & ") AND ((class_teachers.acadyears_id)=" & CurrentAcadYear & ") AND ((class_teachers.class_series_series_id)=" & ser & ") AND ((class_teachers.class_series_classes_id)=" & cls & ") AND ((class_teachers.class_series_streams_id)=" & strm & "));"

                ln.SQL = qr
                ln.InitializeCommand()
                ln.OpenConnection()
                ln.DataReader = ln.Command.ExecuteReader
                If ln.DataReader.HasRows Then
                    ln.DataReader.Read()
                    ans = ln.DataReader.Item(0).ToString
                Else
                    ans = ""
                End If
                ln.DataReader.Close()
                ln.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Retrieving teacher's name")
            End Try
        End Using
        Return ans
    End Function

    ''' <summary>
    ''' Maps term 1 to 3 to a display name. lng "en" selects English and any other language selects
    ''' French. Other term numbers return "".
    ''' </summary>
    Public Function Termname(termval As Integer) As String
        Dim tmname As String = ""
        If lng = "en" Then
            Select Case termval
                Case 3
                    tmname = "Third Term"
                Case 2
                    tmname = "Second Term"
                Case 1
                    tmname = "First Term"
            End Select
        Else
            Select Case termval
                Case 3
                    tmname = "Troisième Trimestre"
                Case 2
                    tmname = "Deuxième Trimestre"
                Case 1
                    tmname = "Premiere Trimestre"
            End Select
        End If
        Return tmname
    End Function

    ''' <summary>
    ''' Builds a lookup from "classes_id-series_id-streams_id" keys, such as "3-1-2", to the
    ''' composite display name of each class, series and stream combination.
    ''' </summary>
    Public Function ClassHashtable() As System.Collections.Hashtable
        Dim ht As New Hashtable
        Using ln As New TalneVel
            Try
                ln.SQL = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level, technical FROM class_series INNER JOIN classes ON (class_series.classes_id = classes.id) INNER JOIN series ON (class_series.series_id = series.id) INNER JOIN streams ON (class_series.streams_id = streams.id) INNER JOIN sections ON (classes.sections_id=sections.id)"
                ln.InitializeCommand()
                ln.OpenConnection()
                ln.DataReader = ln.Command.ExecuteReader
                If ln.DataReader.HasRows Then
                    While ln.DataReader.Read
                        Dim scn As String = ""
                        Dim cname = ln.DataReader("classname").ToString
                        Dim sname = ln.DataReader("series_name").ToString
                        Dim stname = ln.DataReader("name").ToString
                        ' Technical classes are named by series and level, for example "S - 4 A".
                        ' Other classes use the class name followed by series and stream. A name
                        ' of "-" marks an empty part and is left out.
                        If ln.DataReader("technical") Then
                            scn = IIf(sname = "-", "", sname & " - ") & ln.DataReader("level").ToString
                            scn = scn & IIf(stname = "-", "", " " & stname)
                        Else
                            scn = cname
                            ' For example, classname "Form 1", series "-" and stream "A" give
                            ' "Form 1 A".
                            scn &= IIf(sname = "-", "", " " & sname)
                            scn &= IIf(stname = "-", "", " " & stname)
                        End If

                        ' Hashtable.Add throws on a duplicate key. The catch then shows a message,
                        ' and the table is returned holding only the rows added before the
                        ' duplicate.
                        ht.Add(String.Format("{0}-{1}-{2}", ln.DataReader("classes_id"), ln.DataReader("series_id"), ln.DataReader("streams_id")), scn)
                    End While
                End If
                ln.DataReader.Close()
                ln.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Composite class name build error")
            End Try
        End Using
        Return ht
    End Function
End Module
