Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports SIMS.DBmodule
Imports MySql.Data.MySqlClient
Imports Oracle.DataAccess.Client
Partial Module DBmodule

    ''' <summary>
    ''' Builds one .xlsx workbook with a mark-entry sheet for each subject the teacher is assigned
    ''' in the current academic year. The result is True only after the package is saved. It stays
    ''' False when the teacher has no assignments, when the target name is empty, or when an error
    ''' is caught. If dirx is True, the file is written to a per-year folder on the desktop;
    ''' otherwise it is written to fn.
    ''' </summary>
    Public Function Workbook(TeacherID As String, fn As String, dirx As Boolean) As Boolean
        Dim lastworksheet As String
        Dim ws As OfficeOpenXml.ExcelWorksheet
        Dim sheetnames As List(Of String)
        Dim ep As OfficeOpenXml.ExcelPackage
        Dim sname As String
        Dim iname As String
        Dim ss As String
        Dim sbql As String
        Dim cleanname As String
        Dim n As Integer, j As Int16, k As Integer
        Dim excelfilename As String
        Workbook = False
        lastworksheet = ""
        Using db As New TalneVel
            Try
                With db
                    ' The reader is later read by position: 0 is subject_title, 4 is the class id,
                    ' 5 the series id, 6 the stream id and 7 the subject id. Reordering the SELECT
                    ' list would break the sheet names, the metadata row and the student query.
                    ' The ORDER BY sets the order in which sheets appear.
                    .SQL = "SELECT subject_title, name, classname, series_name, class_series_classes_id, class_series_series_id, class_series_streams_id, subjects_id, level, subjects.sections_id as sec_id FROM series INNER JOIN (streams INNER JOIN (classes INNER JOIN (subjects INNER JOIN class_teachers ON subjects.id = class_teachers.subjects_id) ON classes.id = class_teachers.class_series_classes_id) ON streams.id = class_teachers.class_series_streams_id) ON series.id = class_teachers.class_series_series_id WHERE class_teachers.acadyears_id = " &
                        CurrentAcadYear & " AND class_teachers.staff_tnum = '" & TeacherID & "' ORDER BY classes.classname, series.series_name, streams.name, subjects.subject_title;"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader
                    ' With no assignment rows no file is created and False is returned. The
                    ' message is only shown when dirx is False, so desktop batch exports skip
                    ' teachers silently.
                    If .DataReader.HasRows Then
                        Try
                            Dim strDir As String
                            Dim missing = System.Reflection.Missing.Value
                            excelfilename = ""
                            If dirx Then
                                ' The folder name combines the academic year text looked up for
                                ' CurrentAcadYear with a fixed suffix, and the folder is created
                                ' on first use.
                                strDir = My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False) & " Academic Year Class WorkSheets\"
                                If Not Directory.Exists(strDir) Then
                                    Directory.CreateDirectory(strDir)
                                End If
                                ' The file is named from the teacher ID, an underscore and the
                                ' looked-up teacher name, passed through SanitizeFilename, so one
                                ' file exists per teacher in the year folder.
                                excelfilename = strDir & SanitizeFilename(TeacherID & "_" & Dlookup("tname", "staff", "tnum='" & TeacherID & "'", False)) & ".xlsx"
                            Else
                                excelfilename = fn
                            End If
                            ' Exit Try jumps past the save, so Workbook stays False and the reader
                            ' is still closed below.
                            If excelfilename = "" Then Exit Try

                            ' ExcelPackage opens an existing file at that path, so deleting it
                            ' first makes every export start from an empty workbook instead of
                            ' adding sheets to an old one.
                            If File.Exists(excelfilename) Then File.Delete(excelfilename)
                            ' Holds the lowercase form of every sheet name already added, because
                            ' Excel treats sheet names case-insensitively.
                            sheetnames = New List(Of String)
                            ep = New OfficeOpenXml.ExcelPackage(New FileInfo(excelfilename))
                            Using (ep)
                                k = 1
                                While .DataReader.Read
                                    ' lastworksheet is a stage label, not a sheet name. It is
                                    ' appended to the error messages to show which step of the
                                    ' sheet build failed.
                                    lastworksheet = "sheetname"
                                    sname = Classname(CInt(.DataReader("class_series_classes_id")), CInt(.DataReader("class_series_series_id")), CInt(.DataReader("class_series_streams_id")))
                                    ' The name is the first 11 characters of the class name, a
                                    ' space, the first 11 of the subject title, an underscore,
                                    ' then the class, series and stream ids run together. For
                                    ' example, "Form 1 Science" with "Mathematics" and ids 3, 2, 1
                                    ' gives "Form 1 Scie Mathematics_321".
                                    sname = Left(sname, 11) & " " & Left(.DataReader(0), 11) & "_" & .DataReader(4) & .DataReader(5) & .DataReader(6)
                                    cleanname = ""
                                    For n = 0 To sname.Length - 1
                                        ' Letters and digits are always kept, and any other
                                        ' character is kept unless it is '-' or one of : \ / ? * [
                                        ' ]. Those are replaced with '_', so "Form-1" becomes
                                        ' "Form_1".
                                        If Char.IsLetterOrDigit(sname(n)) Or (sname(n) <> "-" And ":\/?*[]".IndexOf(sname(n)) < 0) Then
                                            cleanname = cleanname & sname(n)
                                        Else
                                            cleanname &= "_"
                                        End If
                                    Next
                                    sname = cleanname
                                    ss = Left(sname, 30)
                                    iname = ss
                                    Try
                                        Dim nx As Integer = 1
                                        ' On a clash the counter is appended to the 30-character
                                        ' base, not to the previous try. If "abc" is taken, "abc1"
                                        ' is tried, then "abc2", and so on until an unused name is
                                        ' found.
                                        While sheetnames.Contains(iname.ToLower)
                                            iname = ss & nx
                                            nx += 1
                                        End While
                                        ss = iname
                                        ws = ep.Workbook.Worksheets.Add(ss)
                                        sheetnames.Add(ss.ToLower)
                                    Catch e As Exception
                                        ' If adding the sheet throws, the error is shown and the
                                        ' row's data goes into a sheet named "Sheet1" instead.
                                        MessageBox.Show(e.Message & vbCrLf & ss & vbCrLf & e.StackTrace, "Sheetname error")
                                        ws = ep.Workbook.Worksheets.Add("Sheet1")
                                    End Try
                                    lastworksheet = "specification"
                                    ' sname is reloaded with the full class name because the copy
                                    ' above was truncated and cleaned for the sheet name.
                                    sname = Classname(CInt(.DataReader("class_series_classes_id")), CInt(.DataReader("class_series_series_id")), CInt(.DataReader("class_series_streams_id")))
                                    ' Row 1 records the year id, subject title, class, series and
                                    ' stream ids, subject id, teacher ID and a version tag. It is
                                    ' hidden below by setting its height to 0, so it identifies
                                    ' the sheet without showing in the printed layout.
                                    ws.Cells(1, 1).Value = CurrentAcadYear
                                    ws.Cells(1, 2).Value = .DataReader(0)
                                    ws.Cells(1, 3).Value = .DataReader(4)
                                    ws.Cells(1, 4).Value = .DataReader(5)
                                    ws.Cells(1, 5).Value = .DataReader(6)
                                    ws.Cells(1, 6).Value = .DataReader(7)
                                    ws.Cells(1, 7).Value = TeacherID
                                    ws.Cells(1, 8).Value = "Version 2"
                                    lastworksheet = "Title"
                                    ws.Column(2).Width = 30
                                    ws.Row(1).Height = 0
                                    ws.Row(2).Height = 35
                                    ' Rows 3 and 4 each span columns A to K to hold the year line
                                    ' and the class and subject line.
                                    ws.Cells("A3:K3").Merge = True
                                    ws.Cells("A4:K4").Merge = True
                                    ws.Cells(2, 1).Value = UCase(Schoolnames(0))
                                    ws.Cells(3, 1).Value = "ACADEMIC YEAR: " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                                    Dim r As OfficeOpenXml.ExcelRange
                                    ws.Cells(4, 1).Value = "CLASS: " & sname & "                         SUBJECT: " & .DataReader(0)
                                    ' Row 2 becomes the school-name banner across A to K: merged,
                                    ' centred, bold and size 17.
                                    r = ws.Cells("A2:K2")
                                    r.Merge = True
                                    r.Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
                                    r.Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Center
                                    r.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                                    r.Style.Fill.BackgroundColor.SetColor(Color.LightBlue)
                                    r.Style.Font.Size = 17
                                    r.Style.Font.Bold = True
                                    lastworksheet = "headers"
                                    ws.Cells("A1:K4").Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                                    ws.Cells("A1:K4").Style.Fill.BackgroundColor.SetColor(Color.Black)
                                    ws.Cells("A2:K5").Style.Font.Color.SetColor(Color.White)
                                    ws.Cells("A1:K5").Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Gray)

                                    ws.Cells("A5:K5").Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                                    ws.Cells("A5:K5").Style.Fill.BackgroundColor.SetColor(Color.Purple)
                                    ws.Cells("A5:K5").Style.Font.Bold = True
                                    ws.Cells("A5:K5").Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
                                    ' Row 5 is the header row. Column A holds the registration
                                    ' number and column B the name. C to K hold three groups of
                                    ' two sequence columns followed by an exam column.
                                    ws.Cells(5, 1).Value = "Reg. No."
                                    ws.Cells(5, 2).Value = "Name of Student"
                                    ws.Cells(5, 3).Value = "1st Seq"
                                    ws.Cells(5, 4).Value = "2nd Seq"
                                    ws.Cells(5, 5).Value = "Exam 1"
                                    ' An exam column is hidden by setting its width to 0 when
                                    ' ExamPercent returns 0 for this class, series and subject
                                    ' with that exam key. The same test is made for "ex2" and
                                    ' "ex3" below.
                                    If ExamPercent(CInt(.DataReader(4)), CInt(.DataReader(5)), CInt(.DataReader(7)), "ex1") = 0 Then
                                        ws.Column(5).Width = 0
                                    End If
                                    ws.Cells(5, 6).Value = "3rd Seq"
                                    ws.Cells(5, 7).Value = "4th Seq"
                                    ws.Cells(5, 8).Value = "Exam 2"
                                    If ExamPercent(CInt(.DataReader(4)), CInt(.DataReader(5)), CInt(.DataReader(7)), "ex2") = 0 Then
                                        ws.Column(8).Width = 0
                                    End If

                                    ws.Cells(5, 9).Value = "5th Seq"
                                    ws.Cells(5, 10).Value = "6th Seq"
                                    ws.Cells(5, 11).Value = "Exam 3"
                                    If ExamPercent(CInt(.DataReader(4)), CInt(.DataReader(5)), CInt(.DataReader(7)), "ex3") = 0 Then
                                        ws.Column(11).Width = 0
                                    End If

                                    Dim studentg As DataTable = New DataTable
                                    ' Lists the students registered in this exact class, series
                                    ' and stream for the current year who have a results row for
                                    ' this subject, sorted by name. Only snum and sname are
                                    ' written to the sheet.
                                    sbql = "SELECT snum, seq6, seq5, seq4, seq3, seq2, seq1, sname FROM (students INNER JOIN registration ON students.snum = registration.students_snum) INNER JOIN results ON (registration.acadyears_id = results.registration_acadyears_id) AND (registration.students_snum = results.registration_students_snum)  WHERE registration.class_series_classes_id = " & .DataReader(4) & " AND" &
                                        " registration.class_series_series_id =  " & .DataReader(5) & " AND" &
                                        " registration.class_series_streams_id =  " & .DataReader(6) & " AND" &
                                        " results.subjects_id =  " & .DataReader(7) & " AND" &
                                        " registration.acadyears_id =  " & CurrentAcadYear & " order by sname;"

                                    LoadDatatable2(studentg, sbql)
                                    ' Student rows start at row 6 directly under the header, so
                                    ' the third student (j = 2) lands on row 8, with a fixed
                                    ' height of 20.
                                    For j = 0 To studentg.Rows.Count - 1
                                        ws.Cells(j + 6, 1).Value = studentg.Rows(j)("snum")
                                        ws.Cells(j + 6, 2).Value = studentg.Rows(j)("sname")
                                        ws.Row(j + 6).Height = 20
                                    Next

                                    k += 1
                                End While

                                ' The save happens once, after every assignment row has its sheet.
                                ' True is set once Save returns without an exception, and the
                                ' existence check after it only shows a warning.
                                ep.Save()
                                If Not File.Exists(excelfilename) Then MessageBox.Show("Error, File not created")
                                Workbook = True
                            End Using

                        Catch ex As Exception
                            ' Errors while building or saving are reported with the stage label,
                            ' and Workbook keeps the value it had, which is False unless the save
                            ' step had already finished.
                            MsgBox(ex.Message & vbCrLf & lastworksheet, MsgBoxStyle.Critical, "Data export error")
                        End Try

                    Else
                        If Not dirx Then MsgBox("You are not alocated any subjects in this database")
                    End If
                    ' These cleanup calls run only when no exception reaches the outer Catch. On
                    ' that path, closing is left to disposal of db by the Using block.
                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbCrLf & lastworksheet & vbCrLf & ex.StackTrace, "Error Fetching Subjects")
            End Try
        End Using
    End Function


    ''' <summary>
    '''     Returns a selected field from the first record in given table of given condition
    ''' </summary>
    ''' <param name="Field">The field to be found</param>
    ''' <param name="TableName">Name of the table</param>
    ''' <param name="Condition">Optional condition</param>
    ''' <param name="Smallest">if TRUE, return the smallest. Default is largest</param>
    ''' <returns>The result as string</returns>
    Public Function Dlookup23(Field As String, TableName As String, Optional Condition As String = "", Optional Smallest As Boolean = False) As String
        ' Builds "SELECT TOP 1 field FROM table [WHERE condition] ORDER BY field DESC;" so the
        ' first row holds the largest value, or the smallest when Smallest flips DESC to ASC. For
        ' example, Field "amt" on table "payment" with no condition gives "SELECT TOP 1 amt FROM
        ' payment ORDER BY amt DESC;".
        Dim sql As String
        Dim order As String = " ORDER BY " & Field & " DESC;"

        If Smallest Then order = Replace(order, "DESC", "ASC")

        If Condition = "" Then
            sql = "SELECT TOP 1 " & Field & " FROM " & TableName
        Else
            sql = "SELECT TOP 1 " & Field & " FROM " & TableName & " WHERE " &
                Condition
        End If
        sql &= order
        Using db As New AcBase
            Try
                db.SQL = sql
                db.InitializeCommand()
                db.OpenConnection()
                db.DataReader = db.Command.ExecuteReader

                ' An empty result and a caught error both return "", so callers cannot tell no
                ' match apart from a failure.
                If db.DataReader.HasRows Then
                    db.DataReader.Read()
                    ' The value is read by the Field text, so Field must match the column name in
                    ' the result set.
                    Dlookup23 = db.DataReader(Field).ToString
                Else
                    Dlookup23 = ""
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Dlookup23 = ""
            End Try
        End Using

    End Function

    ''' <summary>
    ''' Converts column numbers to their equivalent excel keys col:1 ===> Col :A 
    ''' </summary>
    ''' <param name="col">The numeric column number</param>
    ''' <returns>Returns excelwise column name</returns>
    Public Function ColumnNumberToName(col As Integer) As String
        ' Works as base 26 with digits A to Z and no zero digit. For 28: i = 27 Mod 26 = 1 gives
        ' "B" and n = 27 \ 26 = 1; then i = 0 gives "A", so the result is "AB". For 26: i = 25
        ' gives "Z" and n = 0, so the result is "Z". Zero or negative input returns "".
        Dim n As Integer = col
        Dim s As String = ""
        Dim i As Integer
        While n > 0
            i = (n - 1) Mod 26
            s = Chr(65 + i) & s
            n = (n - i) \ 26
        End While
        Return s
    End Function


    ''' <summary>
    ''' Builds one MySQL query whose average columns are generated from the rows of the test, exam
    ''' and term tables. The innermost SELECT yields one row per student and subject with per-test,
    ''' per-exam, quiz and exam marks. X adds a term column for each term. The outer SELECT averages
    ''' each of these across subjects, weighted by coef, to give one row per student.
    ''' </summary>
    Public Function DynamicAverages(Optional cls As Integer = 0, Optional ser As Integer = 0, Optional strm As Integer = 0) As DataTable
        Dim sql As String = ""
        Dim cal As String = ""
        Dim ter As String = ""
        Dim algo As String = ""
        Dim exams As System.Data.DataTable
        Dim terms As System.Data.DataTable
        Dim tests As System.Data.DataTable
        Dim i As Integer, e As Integer, n As Integer
        Dim t As Integer
        exams = getdatatable("SELECT id FROM exam", "", True, 0)
        terms = getdatatable("SELECT id FROM term", "", True, 0)
        tests = getdatatable("SELECT id FROM test ORDER BY id", "", True, 0)

        ' Each testN column is a coefficient-weighted mean over that test's rows: SUM(coef*mark)
        ' divided by the sum of coefs whose mark is not null. Marks 12 (coef 2) and null (coef 3)
        ' give 24/2 = 12. When no mark exists the divisor is 0, and MySQL then returns NULL.
        For i = 0 To tests.Rows.Count - 1
            sql &= ", ROUND(SUM(IF(r_test=" & tests.Rows(i)(0) &
                    ", r_coef*r_mark, NULL))/SUM(IF(r_test=" & tests.Rows(i)(0) &
                    ", IF(r_mark IS NULL, 0, r_coef), 0)), 2) as test" & tests.Rows(i)(0)
        Next
        ' seqN uses the same formula, grouping the marks by the exam each test belongs to through
        ' t_exam.
        For e = 0 To exams.Rows.Count - 1
            cal &= ", ROUND(SUM(IF(t_exam=" & exams.Rows(e)(0) &
                   ", r_coef*r_mark, NULL))/SUM(IF(t_exam=" & exams.Rows(e)(0) &
                   ", IF(r_mark IS NULL, 0, r_coef), 0)), 2) as seq" & exams.Rows(e)(0)
            t = CInt(exams.Rows(e)(0))
            ' Across subjects, seqNAvg = SUM(coef*seqN) / SUM(coef where seqN is not null).
            ' Subject values 14 (coef 4), 10 (coef 2) and null (coef 3) give (56+20)/6 = 12.67, so
            ' subjects without marks do not pull the average down.
            algo &= ", ROUND(SUM(coef*seq" & t & ")/SUM(if(seq" & t & " is null,0,coef)), 2) as seq" & t & "Avg"
        Next
        For n = 0 To terms.Rows.Count - 1
            t = CInt(terms.Rows(n)(0))
            ' Within term N, quizN averages marks from rows whose e_exam is false and examN
            ' averages marks from rows whose e_exam is true. Null marks add NULL to the divisor,
            ' which SUM ignores.
            sql &= String.Format(", ROUND(SUM(IF(e_term={0} AND e_exam=false, r_mark*r_coef, NULL))/SUM(IF(e_term={0} AND e_exam=false AND r_mark IS NOT NULL, r_coef, NULL)), 2) AS quiz{0}", terms.Rows(n)(0))
            sql &= String.Format(", ROUND(SUM(IF(e_term={0} AND e_exam=true, r_mark*r_coef, NULL))/SUM(IF(e_term={0} AND e_exam=true AND r_mark IS NOT NULL, r_coef, NULL)), 2) AS exam{0}", terms.Rows(n)(0))
            ' termN is the mean of quizN and examN when both exist, otherwise whichever one is
            ' present. Quiz 12 and exam 16 give 14.
            ter &= String.Format(", ROUND(IF(quiz{0} IS NULL, exam{0}, IF(exam{0} IS NULL, quiz{0}, (exam{0}+quiz{0})/2)), 2) AS term{0}", terms.Rows(n)(0))
            algo &= ", ROUND(SUM(coef*quiz" & t & ")/SUM(if(quiz" & t & " is null,0,coef)), 2) as quiz" & t & "Avg"
            algo &= ", ROUND(SUM(coef*exam" & t & ")/SUM(if(exam" & t & " is null,0,coef)), 2) as exam" & t & "Avg"
            algo &= ", ROUND(SUM(coef*term" & t & ")/SUM(if(term" & t & " is null,0,coef)), 2) as term" & t & "Avg"

        Next

        ' The query is assembled from the inside out: the innermost SELECT grouped by student and
        ' subject, wrapped as X to add term columns, wrapped as Y to join to students and gender
        ' and to compute the cross-subject averages in algo.
        Dim qry As String = "SELECT students.*, gender.*, Y.*" & algo & " FROM students INNER JOIN (SELECT *" & ter & " FROM ("
        qry &= " SELECT registration.*, results.coef as coef, results.subjects_id as subjectid, e_term, e_exam, weight " & cal & sql
        qry &= " FROM registration INNER JOIN results ON (students_snum=registration_students_snum AND acadyears_id=registration_acadyears_id) "
        ' The LEFT JOIN keeps subjects that have no marks yet, and their generated columns come
        ' out NULL.
        qry &= " LEFT JOIN (exam_result INNER JOIN test ON (test.id=r_test) INNER JOIN exam ON (exam.id=t_exam)) ON (results.subjects_id=r_subj AND registration_acadyears_id=r_year AND registration_students_snum=r_snum)"
        qry &= " WHERE registration_acadyears_id=" & CurrentAcadYear
        ' The filters narrow step by step: the series filter applies only with a class, and the
        ' stream filter only with a series, so ser or strm given alone are ignored.
        If cls > 0 Then
            qry &= String.Format(" AND class_series_classes_id={0}", cls)
            If ser > 0 Then
                qry &= String.Format(" AND class_series_series_id={0}", ser)
                If strm > 0 Then
                    qry &= String.Format(" AND class_series_streams_id={0}", strm)
                End If
            End If
        End If
        ' The inner grouping makes one row per student and subject, while the final GROUP BY snum
        ' collapses these into one row per student.
        qry &= " GROUP BY registration_students_snum, results.subjects_id"
        qry &= ") X) Y ON (snum=students_snum) INNER JOIN gender ON (gender.id=gender_id) GROUP BY snum"

        Return getdatatable(qry, "", True, 0)
    End Function

    ''' <summary>
    '''     Function to get fee balance for given student
    ''' </summary>
    ''' <returns>
    '''     Returns fee balance as decimal
    ''' </returns>
    Public Function FeeOwed(sid As String, Optional year As Integer = 0) As Decimal
        ' The balance is fees due minus fees paid, floored at 0, so an overpayment shows as 0
        ' rather than a credit. For example, due 50000 and paid 65000 give 0. A year of 0 covers
        ' all years. An exception from either helper shows a message and returns 0.
        FeeOwed = 0
        Try
            Dim b As Decimal = 0, d As Decimal = 0
            If year = 0 Then
                b = FeePaid(sid)
                d = FeeDue(sid)
            Else
                b = FeePaid(sid, year)
                d = FeeDue(sid, year)
            End If
            FeeOwed = (d) - (b)
            If FeeOwed < 0 Then FeeOwed = 0

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error getting fee balance")
        End Try
    End Function

    ''' <summary>
    ''' Sums amt over the student's payment rows, limited to payment year yr when a year is given.
    ''' </summary>
    Public Function FeePaid(sid As String, Optional year As Integer = 0) As Decimal
        Dim b As Object, d As Decimal
        d = 0
        b = 0
        Try
            If year = 0 Then
                b = (DSum("payment", "amt", "students_snum='" & sid & "'", False))
            Else
                b = (DSum("payment", "amt", "students_snum='" & sid & "' AND yr=" & year, False))
            End If
        Catch ex1 As Exception
            MessageBox.Show(ex1.Message & vbCrLf & ex1.StackTrace, "Error getting fees paid")
        End Try
        ' No payments gives DBNull, which is read as 0. If the sum call throws, b keeps its
        ' initial 0, so the method still returns 0 after the message.
        If b IsNot DBNull.Value Then d = CDec(b)
        FeePaid = d
        If FeePaid < 0 Then FeePaid = 0
    End Function

    ''' <summary>
    ''' Sums fees minus scholarship over the student's registration rows. The year filter here uses
    ''' acadyears_id, not yr as for payments. Fees 60000 with scholarship 10000 give 50000.
    ''' </summary>
    Public Function FeeDue(sid As String, Optional year As Integer = 0) As Decimal
        Dim b As Object, d As Decimal
        d = 0
        b = 0
        If year = 0 Then
            b = (DSum("registration", "fees - scholarship", "students_snum='" & sid & "'", False))
        Else
            b = (DSum("registration", "fees - scholarship", "students_snum='" & sid & "' AND acadyears_id=" & year, False))
        End If
        ' Without registrations the sum is DBNull and the result is 0. Exceptions are not caught
        ' here and pass to the caller, which FeeOwed catches.
        If b IsNot DBNull.Value Then d = CDec(b)
        FeeDue = d
        If FeeDue < 0 Then FeeDue = 0
    End Function

End Module
