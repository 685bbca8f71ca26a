' Loads a class's marks from MySQL into the shared table DT, works out sequence, exam, term and
' annual averages, ranks each student and can reorder rows by rank. It also prepares and prints a
' teacher's timetable. readMarks must run first, on a DT whose columns are already laid out and
' which has no rows. processData then appends a rank column. SortTable and Pos both find their
' column by counting back from the end of DT, so no column may be added after the rank column.
Imports SIMS.DBModule
Imports MySql.Data.MySqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class Printting

    Partial Public Class XMasterSheet
        Implements IDisposable

        ''' <summary>
        ''' Builds one query that returns one row per registered student, with coefficient-weighted
        ''' averages computed in subqueries. Each reader row is then copied into DT, and the row's
        ''' averages are derived in code through the StudAvg overloads.
        ''' </summary>
        Public Sub readMarks()
            ' Slot 0 is never used, so a term number 1 to 3 indexes its exam percentage directly.
            ' A percentage of zero or less means that term has no exam column, in the query and in
            ' DT alike.
            Dim exams(3) As Decimal
            exams(1) = ExamPercent1("")
            exams(2) = ExamPercent2("")
            exams(3) = ExamPercent3("")
            Dim SSQL As String
            SSQL = ""
            ' DT must already hold at least the number and name columns; otherwise nothing is
            ' read.
            If DT.Columns.Count < 2 Then
                Exit Sub
            Else
                Using ln As TalneVel = New TalneVel()
                    Try
                        Dim sq As String = ""

                        ' The annual sheet needs all six sequences and up to three exams; a term
                        ' sheet needs only the current term's two sequences and its exam.
                        If ann Then
                            For tm As Integer = 1 To 3
                                'read the sequences
                                Dim sq1 As Integer = (2 * tm) - 1
                                ' The denominator adds coef only for rows where the mark is
                                ' present. For a null mark, seq-seq is null, COALESCE gives 1 and
                                ' 1-1 gives 0; for any real mark it gives 1-0=1. With marks 12
                                ' (coef 2), null (coef 3) and 15 (coef 1) this is (24+15)/(2+1) =
                                ' 13.
                                sq &= ", (select ROUND(sum(seq" & sq1 & "*coef)/sum((1 - COALESCE(seq" & sq1 & " - seq" & sq1 & ", 1))*coef), 2) As av" & sq1 & " from results WHERE  registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & ") as sq" & sq1
                                sq1 = 2 * tm
                                sq &= ", (select ROUND(sum(seq" & sq1 & "*coef)/sum((1 - COALESCE(seq" & sq1 & " - seq" & sq1 & ", 1))*coef), 2) As av" & sq1 & " from results WHERE  registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & ") as sq" & sq1

                                'read the exams
                                Select Case tm
                                    Case 1
                                        ' The exmavN alias exists only when this test passes, so
                                        ' the reader lookups below must repeat exactly the same
                                        ' test or the column lookup will fail.
                                        If exams(tm) > 0 Then sq &= ", (select ROUND(sum(exam" & tm & "*coef)/sum((1 - COALESCE(exam" & tm & " - exam" & tm & ", 1))*coef), 2) As exmav" & tm & " from results WHERE  registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & ") as exmav" & tm
                                    Case 2
                                        If exams(tm) > 0 Then sq &= ", (select ROUND(sum(exam" & tm & "*coef)/sum((1 - COALESCE(exam" & tm & " - exam" & tm & ", 1))*coef), 2) As exmav" & tm & " from results WHERE  registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & ") as exmav" & tm
                                    Case 3
                                        If exams(tm) > 0 Then sq &= ", (select ROUND(sum(exam" & tm & "*coef)/sum((1 - COALESCE(exam" & tm & " - exam" & tm & ", 1))*coef), 2) As exmav" & tm & " from results WHERE  registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & ") as exmav" & tm
                                End Select
                            Next 'tm
                        Else
                            ' Term t uses sequences 2t-1 and 2t. For term 2, that is seq3, seq4
                            ' and exam2.
                            Dim i1 As Integer = (2 * CurrentTerm) - 1
                            sq = ", (select ROUND(sum(seq" & i1 & "*coef)/sum((1 - COALESCE(seq" & i1 & " - seq" & i1 & ", 1))*coef), 2) As av" & i1 & " from results WHERE  registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & ") as sq" & i1
                            i1 = 2 * CurrentTerm
                            sq &= ", (select ROUND(sum(seq" & i1 & "*coef)/sum((1 - COALESCE(seq" & i1 & " - seq" & i1 & ", 1))*coef), 2) As av" & i1 & " from results WHERE  registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & ") as sq" & i1
                            i1 = CurrentTerm
                            If exam_p > 0 Then
                                sq &= ", (select ROUND(sum(exam" & i1 & "*coef)/sum((1 - COALESCE(exam" & i1 & " - exam" & i1 & ", 1))*coef), 2) As exmav" & i1 & " from results WHERE  registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & ") as exmav" & i1
                            End If
                        End If

                        Dim clsFltr As String = ""
                        ' A series or stream of 0 or less adds no filter, so the sheet then covers
                        ' every series or stream of the class.
                        clsFltr = " AND registration.class_series_classes_id = " & cls
                        If ser > 0 Then clsFltr &= " AND registration.class_series_series_id = " & ser
                        If strm > 0 Then clsFltr &= " AND registration.class_series_streams_id = " & strm

                        With ln
                            ' The reader's column order matters here: index 0 is snum and index 2
                            ' is sname, which become DT columns 0 and 1. sb = 2 orders the rows by
                            ' upper-cased name; otherwise no order is given.
                            .SQL = "SELECT snum, repeater, sname, dob, doe, gender_" & lng & sq & _
                                ", gender_id FROM (gender INNER JOIN students ON " & _
                                "gender.id = students.gender_id) INNER JOIN registration ON students.snum = registration.students_snum" & _
                                " WHERE registration.acadyears_id = @YearID " & clsFltr & IIf(sb = 2, " ORDER BY ucase(students.sname) ASC;", ";")
                            SSQL = .SQL
                            .InitializeCommand()
                            .AddParameter("@YearID", MySqlDbType.Int16, 20, CurrentAcadYear)
                            .OpenConnection()
                            .DataReader = .Command.ExecuteReader()
                            Dim rowCt As Integer = 0
                            If .DataReader.HasRows Then
                                rowCt = 0
                                While .DataReader.Read
                                    ' rowCt counts from 0 and addresses the row just added, which
                                    ' is only correct when DT held no rows before this call.
                                    DT.Rows.Add()
                                    DT.Rows(rowCt)(0) = (.DataReader.Item(0)).ToString '2 for reg number instead of snum
                                    DT.Rows(rowCt)(1) = (.DataReader.Item(2)).ToString
                                    Dim clmCnt As Integer
                                    Dim mkCls As Integer

                                    If ann Then
                                        clmCnt = 2
                                        mkCls = 2
                                        Dim aclm(3) As Integer
                                        ' Each term takes three columns (seq, seq, average), or
                                        ' four when it has an exam (seq, seq, exam, average). aclm
                                        ' records where each term average landed. Example: term 1
                                        ' with exam uses 2 to 5 (average at 5); term 2 without
                                        ' exam uses 6 to 8; term 3 with exam uses 9 to 12. The
                                        ' annual average then goes in 13.
                                        For tm As Integer = 1 To 3
                                            DT.Rows(rowCt)(clmCnt) = .DataReader("sq" & ((2 * tm) - 1))
                                            DT.Rows(rowCt)(clmCnt + 1) = .DataReader("sq" & (2 * tm))
                                            If exams(tm) > 0 Then
                                                DT.Rows(rowCt)(clmCnt + 2) = .DataReader("exmav" & tm)
                                                DT.Rows(rowCt)(clmCnt + 3) = StudAvg(.DataReader("sq" & ((2 * tm) - 1)), .DataReader("sq" & (2 * tm)), .DataReader("exmav" & tm), exams(tm))
                                                aclm(tm) = clmCnt + 3
                                                clmCnt += 1
                                            Else
                                                DT.Rows(rowCt)(clmCnt + 2) = StudAvg(.DataReader("sq" & ((2 * tm) - 1)), .DataReader("sq" & (2 * tm)))
                                                aclm(tm) = clmCnt + 2
                                            End If
                                            clmCnt += 3
                                            mkCls += 3
                                        Next
                                        'calculate the annual average...
                                        DT.Rows(rowCt)(clmCnt) = StudAvg(DT.Rows(rowCt)(aclm(1)), DT.Rows(rowCt)(aclm(2)), DT.Rows(rowCt)(aclm(3)))
                                    Else
                                        ' The term layout is 2 and 3 for the sequences, then 4 for
                                        ' the exam and 5 for the average, or 4 for the average
                                        ' when exam_p is not positive.
                                        Dim iTerm As Integer = CurrentTerm
                                        DT.Rows(rowCt)(2) = .DataReader("sq" & ((2 * iTerm) - 1))
                                        DT.Rows(rowCt)(3) = .DataReader("sq" & (2 * iTerm))
                                        If exam_p > 0 Then
                                            DT.Rows(rowCt)(4) = .DataReader("exmav" & iTerm)
                                            DT.Rows(rowCt)(5) = StudAvg(.DataReader("sq" & ((2 * iTerm) - 1)), .DataReader("sq" & (2 * iTerm)), .DataReader("exmav" & iTerm), exam_p)
                                        Else
                                            DT.Rows(rowCt)(4) = StudAvg(.DataReader("sq" & ((2 * iTerm) - 1)), .DataReader("sq" & (2 * iTerm)))
                                        End If
                                    End If

                                    rowCt += 1
                                End While
                            End If
                            'close, dispose the datareader
                            .DataReader.Close()
                            .CloseConnection()
                        End With
                    Catch ex As Exception
                        ' The query text is shown with the error so the generated SQL can be
                        ' checked.
                        MessageBox.Show(ex.Message & "--" & SSQL, "read Marks error")
                    End Try
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Returns the mean of whichever of the two marks parse as decimals, passed through RoundAZ
        ''' with 2. It returns Nothing when neither parses; a database null gives an empty string,
        ''' so it is skipped. Example: 12.5 and null give 12.5.
        ''' </summary>
        Private Function StudAvg(mrk1, mrk2)
            StudAvg = Nothing
            Dim ct As Integer = 0
            Dim mt As Decimal = 0
            Dim sec As Decimal = 0
            If Decimal.TryParse(mrk1.ToString, sec) Then
                mt += sec
                ct += 1
            End If
            sec = 0
            If Decimal.TryParse(mrk2.ToString, sec) Then
                mt += sec
                ct += 1
            End If
            If ct > 0 Then StudAvg = RoundAZ(mt / ct, 2)
        End Function

        ''' <summary>
        ''' Blends the mean of the parseable sequence marks with the exam, where exp is the exam's
        ''' share out of 100. When the exam is blank, only the sequence mean is returned.
        ''' </summary>
        Private Function StudAvg(mrk1 As Object, mrk2 As Object, mrk3 As Object, exp As Decimal)
            Dim ct As Integer = 0
            Dim mt As Decimal = 0
            Dim sec As Decimal = 0
            If Decimal.TryParse(mrk1.ToString, sec) Then
                mt += sec
                ct += 1
            End If
            sec = 0
            If Decimal.TryParse(mrk2.ToString, sec) Then
                mt += sec
                ct += 1
            End If
            If ct > 0 Then
                If Decimal.TryParse(mrk3.ToString, sec) Then
                    ' Example: sequences 12 and 14 give a mean of 13. With exam 10 and exp 40,
                    ' this is (60*13 + 40*10)/100 = 11.8.
                    StudAvg = RoundAZ((((100 - exp) * (mt / ct)) + (exp * sec)) / 100, 2)
                Else
                    StudAvg = RoundAZ(mt / ct, 2)
                End If
            Else
                ' With no usable sequence mark, the raw exam value is returned unchanged, which
                ' may be a database null.
                StudAvg = mrk3
            End If
        End Function

        ''' <summary>
        ''' Averages up to three term averages, skipping Nothing and values that do not parse.
        ''' Example: 11.8, blank and 13 give (11.8+13)/2 = 12.4.
        ''' </summary>
        Private Function StudAvg(mrk1, mrk2, mrk3)
            StudAvg = Nothing
            Try
                Dim ct As Integer = 0
                Dim mt As Decimal = 0
                Dim sec As Decimal = 0
                If Not mrk1 Is Nothing AndAlso Decimal.TryParse(mrk1.ToString, sec) Then
                    mt += sec
                    ct += 1
                End If
                If Not mrk2 Is Nothing Then
                    sec = 0
                    If Decimal.TryParse(mrk2.ToString, sec) Then
                        mt += sec
                        ct += 1
                    End If
                End If
                If Not mrk3 Is Nothing Then
                    sec = 0
                    If Decimal.TryParse(mrk3.ToString, sec) Then
                        mt += sec
                        ct += 1
                    End If
                End If
                If ct > 0 Then StudAvg = RoundAZ(mt / ct, 2)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "error calculating ann avg.")
            End Try
        End Function

        Public Sub processData()
            Try
                Dim col_count As Integer = DT.Columns.Count
                ' The new column is named after its own index and always ends up last, which
                ' SortTable relies on.
                DT.Columns.Add(col_count)
                DT.Columns(col_count).Caption = "Rank"
                If lng <> "en" Then DT.Columns(col_count).Caption = "Rang"

                ' Pos reads the column just before this one, which after readMarks is the final
                ' average column.
                For rwCnt As Integer = 0 To DT.Rows.Count - 1
                    DT.Rows(rwCnt)(col_count) = Pos(rwCnt)
                Next rwCnt
                ' sb = 3 asks for rows ordered by rank rather than by the query's order.
                If sb = 3 Then SortTable()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Data processing error")
            End Try
        End Sub

        ''' <summary>
        ''' Rewrites DT's rows in rank order, with rows that have a blank rank moved to the end.
        ''' Ties keep their original relative order.
        ''' </summary>
        Public Sub SortTable()
            Try
                Dim t2 As New DataTable
                DisplayTable(DT)
                ' Rows are read from the copy because DT's rows are overwritten in place as the
                ' loop goes.
                t2 = DT.Copy
                Dim col_count As Integer = DT.Columns.Count - 1
                Dim rowct As Integer = 0
                ' Ranks never exceed the row count, so trying every value from 1 to n catches
                ' every ranked row. Example: ranks 3,1,1 are written as the two rank-1 rows, then
                ' the rank-3 row, and rank 2 finds nothing.
                For i As Integer = 0 To t2.Rows.Count - 1
                    For r As Integer = 0 To t2.Rows.Count - 1
                        If xVal(t2.Rows(r)(col_count).ToString) = i + 1 Then
                            For j As Integer = 0 To col_count
                                DT.Rows(rowct)(j) = t2.Rows(r)(j)
                            Next
                            rowct += 1
                        End If
                    Next
                Next
                For r As Integer = 0 To t2.Rows.Count - 1
                    If t2.Rows(r)(col_count).ToString = "" Then
                        For j As Integer = 0 To col_count
                            DT.Rows(rowct)(j) = t2.Rows(r)(j)
                        Next
                        rowct += 1
                    End If
                Next
                t2.Dispose()
                DisplayTable(DT)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Rank is one more than the number of rows with a strictly higher parseable average, so
        ''' ties share a rank and the next rank is skipped. For example, 15, 15 and 12 give 1, 1 and
        ''' 3. A row whose average does not parse gets an empty rank and is not counted against
        ''' others.
        ''' </summary>
        Public Function Pos(i As Integer) As String
            'Position sort function
            'sort a particular column and return the ranking
            Pos = ""
            Dim clmn As Integer
            Dim xval As Double
            Try
                xval = 0
                ' Count minus 2 skips the rank column processData has just added.
                clmn = DT.Columns.Count - 2
                If Not DT.Rows(i)(clmn) Is Nothing Then
                    If Decimal.TryParse(DT.Rows(i)(clmn).ToString, xval) Then
                        Dim r As Integer = 0
                        For c As Integer = 0 To DT.Rows.Count - 1
                            Dim zVal As Decimal = 0
                            If Not DT.Rows(c)(clmn) Is Nothing AndAlso Decimal.TryParse(DT.Rows(c)(clmn).ToString, zVal) Then
                                If zVal > xval Then
                                    r = r + 1
                                End If
                            End If
                        Next
                        If DT.Rows(i)(clmn).ToString.Length = 0 Then
                            Pos = ""
                        Else
                            Pos = r + 1
                        End If
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error calculating student rank")
            End Try
        End Function

#Region "IDisposable Support"

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Detaches the MasterSheet page handler only once; any later call finds disposedValue
            ' already set and does nothing.
            If Not Me.disposedValue Then
                RemoveHandler Me.printDocument1.PrintPage, AddressOf Me.MasterSheet
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            ' The disposable pattern asks that the object be kept from finalization here, since
            ' cleanup has already run.
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    Partial Public Class StaffTimeTable
        Implements IDisposable

        Dim printDocument1 As New PrintDocument
        Dim printPreviewDialog1 As New PrintPreviewDialog
        Dim printDialog1 As New PrintDialog
        ''' <summary>
        ''' MyLabel and MyData are owned by this object; PrintTable replaces MyData and disposes the
        ''' old one first.
        ''' </summary>
        Dim MyLabel, MyData As Font
        Public teacher As String 'teacher's name
        Public preview As Boolean = True
        Public DGV As DataGridView
        Public longname As Boolean = True

        Dim ClsTxt, Yeartxt As String
        Dim _width As Integer ' Width
        Dim _length As Integer '  Length - here is your good old A4, page size 8.3" X 11.7"
        Dim _pm As Integer '  Page margin
        Dim curSt As Integer = 0
        ''' <summary>
        ''' Page number shown on the sheet, starting at 1.
        ''' </summary>
        Dim pg As Integer = 1 ' for page number
        Private disposedValue As Boolean = False ' To detect redundant calls

        Sub New()
            MyLabel = New Font("arial", 13)
            MyData = New Font("Courier New", 12)
        End Sub

        ''' <summary>
        ''' Shows the printer dialog and, on OK, either previews or prints the document directly.
        ''' Page drawing is done by Table, which is attached as the PrintPage handler before the
        ''' dialog appears.
        ''' </summary>
        Public Sub PrintTable()
            printDialog1.UseEXDialog = True
            Dim pfc As New System.Drawing.Text.PrivateFontCollection
            Try
            Catch ex As Exception
                'Data font
                MyData = New Font("Arial", 11)
            End Try
            pfc.Dispose()

            ' The font made by the constructor is disposed before it is replaced with Arial 11.
            If MyData IsNot Nothing Then MyData.Dispose()
            MyData = New Font("Arial", 11)
            'Printing paper name   8.3"x11.7"
            printDocument1.DefaultPageSettings.PaperSize = New Printing.PaperSize("A4", 830, 1150)
            AddHandler printDocument1.PrintPage, AddressOf Table
            printDocument1.DocumentName = "Teacher's Timetable _ " & teacher
            Try
                If printDialog1.ShowDialog() = DialogResult.OK Then
                    ' The printer chosen in the dialog replaces the document's settings before the
                    ' orientation is set, so portrait is applied to the chosen printer.
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
                    printDocument1.DefaultPageSettings.Landscape = False
                    ' preview defaults to True; setting it to False sends the document to the
                    ' printer without showing the preview window.
                    If preview Then
                        printPreviewDialog1.Document = printDocument1
                        printPreviewDialog1.Icon = myicon
                        printPreviewDialog1.WindowState = FormWindowState.Maximized
                        printPreviewDialog1.ShowInTaskbar = False
                        printPreviewDialog1.ShowDialog() 'preview the report...
                    Else
                        printDocument1.Print()
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Class list print error")
            End Try
        End Sub
    End Class

End Class
