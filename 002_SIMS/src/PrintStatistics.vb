' Builds and prints a landscape table of exam-result statistics, with one row per class, series
' and stream, or per level when consolidated. PrintStat sizes the columns from ratio weights,
' resets the running totals and sends a PrintDocument to a printer or a preview, with
' StatisticPage drawing each page. ReadClasses fills the Classes table with one row per group plus
' added columns, counts registered students by gender and calls PopulateData for each row.
' PopulateData reads each student's average and fills the sat, absent, passed, failed, below-5,
' percentage and extreme-average columns. Dispose releases the tables and detaches the page
' handler.
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class PrintStatistics
    Implements IDisposable
    Private printDocument1 As New Printing.PrintDocument
    Private printPreviewDialog1 As New PrintPreviewDialog
    Private printDialog1 As New PrintDialog
    ''' <summary>
    ''' Consolidated switches every query from class/series/stream groups to classes grouped by
    ''' level, and PrintStat clears All whenever it is set.
    ''' </summary>
    Public preview, longname, All, WithLessThan5, Consolidated As Boolean
    Dim SBJ, Classes, TB As DataTable
    Private MyLabel As Font
    Private MyData As Font
    Dim student() As String
    Dim Cycle As Integer
    Public StatType As String
    ''' <summary>
    ''' Column widths that PrintStat derives from rats so that they add up to exactly 1000.
    ''' </summary>
    Private cols() As Integer
    ''' <summary>
    ''' Relative width weight of each table column. A weight of 0 gives the column zero width, which
    ''' hides it.
    ''' </summary>
    Private rats() As Double
    Private labs(), Tot(), GTot(), GGTot() As String
    Private terminal As Integer
    Private sf As StringFormat
    Private R As Rectangle
    Private pn As Pen
    Private Rind As Integer
    Private Tcnt, Tmk As Double
    Private GTcnt, GTmk, GGTcnt, GGTmk As Double
    ''' <summary>
    ''' Sections (id, identifier) loaded by PrintStat. When All is set, ReadClasses filters on the
    ''' row at cindex.
    ''' </summary>
    Dim lv As DataTable
    Dim AL As List(Of String())
    Dim cindex, csec, Page, Pages As Integer

    Sub PrintStat()
        printDialog1.UseEXDialog = True
        DBmodule.LoadDatatable(lv, "sections", "", "id, identifier", "*")
        Dim x, y As Integer
        Dim newwidth As Integer = 1000
        labs(0) = "CLASS"
        labs(1) = "SPECIALTY"
        labs(2) = "No. OF STUDENTS"
        labs(3) = "No. SAT"
        labs(4) = "No. ABSENT"
        labs(5) = "No. PASSED"
        labs(6) = "No. FAILED"
        labs(7) = "No. WITH < 5"
        labs(8) = "PERCENTAGE PASSED"
        labs(9) = "HIGHEST AVG"
        labs(10) = "LOWEST AVG"
        labs(11) = "CLASS AVG"
        Tcnt = 0
        Tmk = 0
        GTcnt = 0
        GTmk = 0
        GGTcnt = 0
        GGTmk = 0
        ' Default weights are 3 for the first three columns, 2 for columns past 23 (highest,
        ' lowest and class average) and 1 for the rest.
        For x = 0 To terminal
            rats(x) = 1
            If x < 3 Then rats(x) = 3
            If x > 23 Then rats(x) = 2
        Next
        ' A level-only report has no specialty, so that column is hidden and the per-section mode
        ' is turned off.
        If Consolidated Then
            rats(1) = 0
            All = False
        End If
        WithLessThan5 = DBmodule.StatisticsLessThan5("")


        ' Columns 18 to 20 hold the male, female and total counts below 5. They get zero width
        ' when that statistic is off.
        If Not WithLessThan5 Then
            For x = 18 To 20
                rats(x) = 0
            Next
        End If
        ' Column 2 carries the stream id and is given no width.
        rats(2) = 0
        Dim sum As Integer = 0
        For x = 0 To terminal
            sum += rats(x)
        Next
        ' Integer division, so widths lose the remainder. For example, weights summing to 33 give
        ' unit 30, and the columns before the last use 30 times their weight.
        Dim unit As Integer = newwidth \ sum
        sum = 0
        For x = 0 To terminal
            ' The last column takes whatever is left of 1000, which absorbs the rounding loss so
            ' that the table width stays exact.
            If x = terminal Then
                cols(x) = newwidth - sum
            Else
                cols(x) = unit * rats(x)
                sum += cols(x)
            End If
        Next
        For y = 0 To terminal
            GTot(y) = 0
            GGTot(y) = 0
            Tot(y) = 0
        Next
        ' In PopulateData, column 25 holds the lowest average, where -1 is the "no minimum yet"
        ' value. These totals start at that same value.
        GTot(25) = -1
        GGTot(25) = -1
        Tot(25) = -1
        ' PaperSize dimensions are in hundredths of an inch, and landscape turns the 1150 length
        ' into the width that holds the 1000-unit table.
        printDocument1.DefaultPageSettings.PaperSize = New  _
         System.Drawing.Printing.PaperSize("A4", 830, 1150)
        printDocument1.DefaultPageSettings.Landscape = True
        ' StatisticPage renders each page. Dispose removes this handler.
        AddHandler printDocument1.PrintPage, AddressOf StatisticPage
        printDocument1.DocumentName = "General Result Statistics"
        Try
            If printDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                printDocument1.PrinterSettings = printDialog1.PrinterSettings
                ' Reapplied after the user's printer settings are taken, so that the report stays
                ' landscape.
                printDocument1.DefaultPageSettings.Landscape = True
                If preview Then
                    printPreviewDialog1.Document = printDocument1
                    printPreviewDialog1.Icon = DBmodule.myicon
                    printPreviewDialog1.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    printPreviewDialog1.ShowInTaskbar = False
                    printPreviewDialog1.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Information, "General Statistics print error")
        End Try
    End Sub
    ''' <summary>
    ''' Counts the Classes rows whose first column equals cls, that is, how many series/stream rows
    ''' share one class id.
    ''' </summary>
    Private Function colCount(ByVal cls As String) As Integer
        Dim Cnt As Integer = 0
        For i As Integer = 0 To Classes.Rows.Count - 1
            If Classes.Rows(i)(0).ToString = cls Then Cnt += 1
        Next
        Return Cnt
    End Function

    Private Sub ReadClasses()
        ' Columns are cleared too, because each run adds Column3 onward again, and re-adding an
        ' existing name would fail.
        Classes.Rows.Clear()
        Classes.Columns.Clear()
        Using LN As New TalneVel()
            Try
                LN.SQL = "SELECT  classes_id, series_id, streams_id FROM class_series, classes " & _
                    " WHERE visible = true AND classes_id = id and sections_id = " & DBmodule.sch & " order by classes_id, series_id , streams_id;"
                ' Each later assignment replaces the earlier SQL, so Consolidated takes
                ' precedence, then All, then the default section DBmodule.sch.
                If All Then LN.SQL = "SELECT  classes_id, series_id, streams_id FROM class_series, classes " & _
                    " WHERE visible = true AND classes_id = id and sections_id = " & lv.Rows(cindex)(0) & " order by classes_id, series_id , streams_id;"
                ' Returns zeros for series and stream, so the level rows keep the same three
                ' leading columns as the per-class query.
                If Consolidated Then LN.SQL = "SELECT  level, 0 as ser, 0 as strm FROM class_series INNER JOIN classes ON (classes_id = id) " & _
                    " WHERE visible = true GROUP BY level ORDER BY level;"
                LN.InitializeCommand()
                LN.FillDataTable(Classes, False)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read classes data Error")
            End Try
        End Using

        Try

            Dim i, n As Integer
            Dim P As Double
            ' Adds one column for each remaining entry in rats, so that column indices 3 and up
            ' line up with the width weights.
            If Classes.Columns.Count > 0 Then
                For i = 3 To rats.Length - 1
                    Classes.Columns.Add("Column" & i)
                Next
            End If
            For i = 0 To Classes.Rows.Count - 1
                P = 0
                If Consolidated Then
                    ' Column 5 gets all registered, non-deleted students of the current year,
                    ' column 3 those with gender_id 1, and column 4 the difference. For example,
                    ' 40 registered with 22 of gender 1 gives 22 and 18.
                    P = DBmodule.Dcount("registration INNER JOIN students ON (snum=students_snum) INNER JOIN classes ON (class_series_classes_id=id)", "del=0 and level=" & Classes.Rows(i)(0) & " and acadyears_id=" & DBmodule.CurrentAcadYear, "*", False, True)
                    Classes.Rows(i)(5) = P
                    P = DBmodule.Dcount("registration INNER JOIN students ON (snum=students_snum) INNER JOIN classes ON (class_series_classes_id=id)", "del=0 and gender_id=1 and level=" & Classes.Rows(i)(0) & " and acadyears_id=" & DBmodule.CurrentAcadYear, "*", False, True)
                    Classes.Rows(i)(3) = P
                Else
                    P = DBmodule.Dcount("registration, students", "del=0 AND snum=students_snum and class_series_classes_id=" & Classes.Rows(i)(0) & " and class_series_series_id=" & Classes.Rows(i)(1) & " and class_series_streams_id=" & Classes.Rows(i)(2) & " and acadyears_id=" & DBmodule.CurrentAcadYear, "*", False, True)
                    Classes.Rows(i)(5) = P
                    P = DBmodule.Dcount("registration, students", "del=0 AND snum=students_snum and gender_id=1 and class_series_classes_id=" & Classes.Rows(i)(0) & " and class_series_series_id=" & Classes.Rows(i)(1) & " and class_series_streams_id=" & Classes.Rows(i)(2) & " and acadyears_id=" & DBmodule.CurrentAcadYear, "*", False, True)
                    Classes.Rows(i)(3) = P
                End If

                Classes.Rows(i)(4) = Classes.Rows(i)(5) - Classes.Rows(i)(3)

                PopulateData(i)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Data processing Error")
        End Try
    End Sub

    Private Sub PopulateData(ByVal ind As Integer)
        Dim i As Integer
        ' The counters must start at zero because the loop below increments them in place.
        For i = 6 To 20
            Classes.Rows(ind)(i) = 0
        Next
        i = 0 ' total students with averages
        Dim sm As Double = 0
        Dim amax As Double = 0
        ' -1 marks "no minimum yet", so the first average read replaces it.
        Dim amin As Double = -1
        Using LN As New TalneVel()
            Dim dta As New DataTable
            ' With dynamic exams, all averages for the group are fetched once and then filtered
            ' per student.
            If DBmodule.DynamicExams Then dta = DBmodule.DynamicAverages(Classes.Rows(ind)(0), Classes.Rows(ind)(1), Classes.Rows(ind)(2))
            Dim s = ""
            Try
                LN.SQL = "SELECT snum, gender_id from students INNER JOIN registration ON (snum = students_snum) INNER JOIN classes ON (class_series_classes_id=id) where del=0 AND acadyears_id=" & DBmodule.CurrentAcadYear
                If Consolidated Then
                    LN.SQL &= " AND level=" & Classes.Rows(ind)(0)
                Else
                    LN.SQL &= " AND class_series_classes_id=" & Classes.Rows(ind)(0) & " AND class_series_series_id=" & Classes.Rows(ind)(1) & " AND class_series_streams_id=" & Classes.Rows(ind)(2) & ";"
                End If
                LN.InitializeCommand()
                LN.OpenConnection()
                LN.DataReader = LN.Command.ExecuteReader
                If LN.DataReader.HasRows() Then
                    While LN.DataReader.Read()
                        If DBmodule.DynamicExams Then
                            Dim clm As String = ""
                            ' Picks the average column for the current sequence or term. The
                            ' annual case is built from the three term averages instead.
                            Select Case StatType
                                Case "Seq"
                                    clm = "seq" & DBmodule.CurrentSeq & "Avg"
                                Case "Term"
                                    clm = "term" & DBmodule.CurrentTerm & "Avg"
                                Case "Ann"
                            End Select
                            Dim dtv As New DataView(dta)
                            dtv.RowFilter = "snum='" & LN.DataReader("snum").ToString & "'"
                            Dim xdt As DataTable = dtv.ToTable
                            If xdt.Rows.Count > 0 Then
                                If StatType = "Ann" Then
                                    s = DBmodule.AnualAverage(xdt.Rows(0)("term1Avg").ToString, xdt.Rows(0)("term2Avg").ToString, xdt.Rows(0)("term3Avg").ToString)
                                Else
                                    s = xdt.Rows(0)(clm).ToString
                                End If
                            End If
                        Else
                            Select Case StatType
                                Case "Seq"
                                    If DBmodule.DynamicExams Then
                                        s = DBmodule.Seqavg(LN.DataReader("snum").ToString, True, 0)
                                    ElseIf DBmodule.exam_p > 0 And DBmodule.exm Then
                                        s = DBmodule.ExamAvg(LN.DataReader("snum").ToString, True, 0)
                                    Else
                                        s = DBmodule.Seqavg(LN.DataReader("snum").ToString, True, 0)
                                    End If
                                Case "Term"
                                    s = DBmodule.Seqavg(LN.DataReader("snum").ToString, False, 0)
                                Case "Ann"
                                    s = DBmodule.AnnualAverage(LN.DataReader("snum").ToString, -1)
                            End Select
                        End If
                        ' An empty average means the student did not sit, so the student is
                        ' counted only as registered, which makes them absent below.
                        If s <> "" Then
                            Classes.Rows(ind)(8) += 1
                            If CDbl(LN.DataReader("gender_id").ToString) = 1 Then : Classes.Rows(ind)(6) += 1
                            Else : Classes.Rows(ind)(7) += 1
                            End If
                            ' xVal converts the average text to a number for the threshold tests.
                            If DBmodule.xVal(s) < 5 Then
                                Classes.Rows(ind)(20) += 1
                                If CDbl(LN.DataReader("gender_id").ToString) = 1 Then : Classes.Rows(ind)(18) += 1
                                Else : Classes.Rows(ind)(19) += 1
                                End If
                            End If
                            ' Passing requires an average strictly above _pm, so an average equal
                            ' to it counts as failed.
                            If DBmodule.xVal(s) > DBmodule._pm Then
                                Classes.Rows(ind)(14) += 1
                                If CDbl(LN.DataReader("gender_id").ToString) = 1 Then : Classes.Rows(ind)(12) += 1
                                Else : Classes.Rows(ind)(13) += 1
                                End If
                            End If
                            ' These comparisons and the running sum convert s to a number through
                            ' late binding.
                            If s > amax Then amax = s
                            If amin < 0 Then amin = s
                            If s < amin Then amin = s
                            i += 1
                            sm += s
                        End If
                    End While
                    ' Derived counts come from the columns filled above. For example, 22 males
                    ' registered with 19 sat gives 3 absent, and if 12 of those 19 passed, 7
                    ' failed. These are set only when the query returned students.
                    Classes.Rows(ind)(9) = Classes.Rows(ind)(3) - Classes.Rows(ind)(6) 'male absent
                    Classes.Rows(ind)(10) = Classes.Rows(ind)(4) - Classes.Rows(ind)(7) 'female absent
                    Classes.Rows(ind)(11) = Classes.Rows(ind)(5) - Classes.Rows(ind)(8) 'total absent
                    Classes.Rows(ind)(15) = Classes.Rows(ind)(6) - Classes.Rows(ind)(12) 'male failed
                    Classes.Rows(ind)(16) = Classes.Rows(ind)(7) - Classes.Rows(ind)(13) 'female failed
                    Classes.Rows(ind)(17) = Classes.Rows(ind)(8) - Classes.Rows(ind)(14) 'total failed
                    ' Pass rates are based on those who sat, formatted as "00.0#". For example, 12
                    ' of 19 gives 63.157… → "63.16". A rate is empty when nobody sat.
                    Classes.Rows(ind)(21) = IIf(Classes.Rows(ind)(6) > 0, Format((100 * Classes.Rows(ind)(12)) / Classes.Rows(ind)(6), "00.0#"), "")
                    Classes.Rows(ind)(22) = IIf(Classes.Rows(ind)(7) > 0, Format((100 * Classes.Rows(ind)(13)) / Classes.Rows(ind)(7), "00.0#"), "")
                    Classes.Rows(ind)(23) = IIf(Classes.Rows(ind)(8) > 0, Format((100 * Classes.Rows(ind)(14)) / Classes.Rows(ind)(8), "00.0#"), "")
                    Classes.Rows(ind)(24) = Format(amax, "00.00")
                    ' With no averages read, the lowest average prints as 00.00 instead of the
                    ' sentinel.
                    If amin < 0 Then amin = 0
                    Classes.Rows(ind)(25) = Format(amin, "00.00")
                    ' The class average is the sum over the i students who have an average,
                    ' divided by i, or empty when i is 0.
                    Classes.Rows(ind)(26) = IIf(i > 0, Format(sm / i, "00.00"), "")
                End If
                ' The reader is closed before the connection, and both steps are skipped if an
                ' exception jumps to the handler.
                LN.DataReader.Close()
                LN.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Read avgs data Error")
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Runs its cleanup once, guarded by disposedValue. It disposes the three tables and unhooks
    ''' StatisticPage from the print document.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            SBJ.Dispose()
            Classes.Dispose()
            TB.Dispose()
            RemoveHandler printDocument1.PrintPage, AddressOf StatisticPage
        End If
        Me.disposedValue = True
    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' No finalizer work is needed after an explicit dispose.
        GC.SuppressFinalize(Me)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls
#End Region

End Class
