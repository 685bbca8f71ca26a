''' <summary>
''' Prints an honours roll of the top students per class, or per class group, ranked by a weighted
''' average for a sequence, a term or the whole year. PrintReport loads the class list into cDT,
''' asks for a printer, then previews or prints. Each PrintPage event runs HonoursReport, which
''' walks the classes from clID, loads each one's ranked students into sDT through ReadStudents, and
''' draws rows until the page is full. The fields clID, stID and page carry the position from one
''' page event to the next, and Dispose detaches the page handler.
''' </summary>
Public Class class_honour_roll : Implements IDisposable
    Public preview As Boolean = True
    ''' <summary>
    ''' 1 merges all series and streams of a class, 2 merges streams within each series, and any
    ''' other value keeps every class/series/stream row separate; ReadClasses and HonoursReport both
    ''' read it, so they must agree.
    ''' </summary>
    Public rankMode As Integer = 3
    ''' <summary>
    ''' 0 is sequence, 1 is term and 2 is annual; this picks both the heading and the formula for
    ''' the ex column.
    ''' </summary>
    Public Terminal As Integer = 1
    Public DomClass As Integer = 0
    ''' <summary>
    ''' Number of students kept per class after sorting by ex descending; zero or less adds no
    ''' LIMIT.
    ''' </summary>
    Public Limit As Integer = 1
    Private PR As RectangleF
    Private clID As Integer = 0
    Private stID As Integer = 0
    Private cDT As New DataTable
    Private sDT As New DataTable
    Private page As Integer = 0
    Private printDocument1 As New Printing.PrintDocument

    Public Sub PrintReport()
        ReadClasses()
        Dim dgP As New PrintPreviewDialog
        Dim dgPrt As New PrintDialog
        dgPrt.UseEXDialog = True
        ' PaperSize is in hundredths of an inch, so this is about 8.3 by 11.5 inches.
        printDocument1.DefaultPageSettings.PaperSize = New Printing.PaperSize("A4", 830, 1150)
        AddHandler printDocument1.PrintPage, AddressOf Me.HonoursReport
        Dim tpe As String = ""
        Select Case Terminal
            Case 0
                tpe = "Sequence"
            Case 1
                tpe = "Terminal"
            Case 2
                tpe = "Annual"
        End Select

        printDocument1.DocumentName = tpe & " Per Class Honours Roll__Academic Year__" + Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear)
        Try
            If dgPrt.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = dgPrt.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = False
                ' Captured after the chosen printer settings are applied; HonoursReport uses its
                ' height to decide page breaks.
                PR = printDocument1.DefaultPageSettings.PrintableArea
                If preview = True Then
                    dgP.Document = printDocument1
                    dgP.WindowState = FormWindowState.Maximized
                    dgP.ShowInTaskbar = False
                    dgP.ShowDialog()
                Else
                    printDocument1.Print()
                End If


            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Honours roll print error")
        Finally
            dgP.Dispose()
            dgPrt.Dispose()
        End Try
    End Sub
    Public Sub HonoursReport(sender As Object, e As Printing.PrintPageEventArgs)
        page += 1
        Dim g As Graphics = e.Graphics
        ' Mono gives a 0 x 0 printable area: the page drawn on gives it.
        If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = g.VisibleClipBounds
        Dim Y, X As Integer
        ' Vertical cursor; continuation pages start at 60 because only page 1 draws the header.
        Dim lines As Integer = 60
        Dim cellFont As New Font("arial", 13)
        Y = 20
        X = 60
        If page = 1 Then

            ' Header's return value becomes the cursor below it.
            lines = Header(g, False)
            lines += 15
            Dim h As String = ""
            Select Case Terminal
                Case 0
                    h = "Sequence " & CurrentSeq
                Case 1
                    h = "Term " & CurrentTerm
                Case 2
                    h = "Annual"
            End Select
            g.DrawString(h & " per Class Honours Roll", New Font("Arial", 15, FontStyle.Bold), Brushes.Black, 300, lines)
            lines += 30
        End If
        ' Resumes at the class where the previous page stopped.
        For index As Integer = clID To cDT.Rows.Count - 1 'each class
            Dim cls As Integer = cDT.Rows(index).Item(0)
            Dim ser As Integer = cDT.Rows(index).Item(1)
            Dim strm As Integer = cDT.Rows(index).Item(2)
            ' Zeroing keys widens the group, e.g. rankMode 2 with class 4, series 2, stream 3
            ' gives strm 0, so both the name and the query cover Classname(4, 2).
            Select Case rankMode
                Case 1
                    ser = 0
                    strm = 0
                Case 2
                    strm = 0
            End Select
            Dim clsName As String = ""
            If ser = 0 Then
                clsName = Classname(cls)
            ElseIf strm = 0 Then
                clsName = Classname(cls, ser)
            Else
                clsName = Classname(cls, ser, strm)
            End If

            ' Reloaded even when a class resumes on a new page, so its name is drawn again there
            ' and rows continue from stID.
            ReadStudents(cls, ser, strm)

            lines += 15
            g.DrawString(clsName, New Font("arial", 13), Brushes.Black, X, lines)
            lines += 22
            If sDT.Rows.Count = 0 Then
                Dim r As New Rectangle(X, lines, 500, Y)
                g.DrawString("No Data", New Font("arial", 13, FontStyle.Italic), Brushes.Black, r)
                lines += Y
            End If
            For j As Integer = stID To sDT.Rows.Count - 1 'students
                ' A row must end 60 above the printable height; with a height of 1100, a row at
                ' 1020 ends at 1040 and still fits, but one at 1021 moves to the next page.
                If lines + Y > PR.Height - 60 Then
                    ' clID is not advanced, so the next page reloads this class and starts at row
                    ' j.
                    stID = j
                    e.HasMorePages = True
                    cellFont.Dispose()
                    Return
                End If
                Dim tmp As Integer = X
                Dim r As New Rectangle(tmp, lines, 100, Y)

                g.DrawString(sDT.Rows(j)("snum"), cellFont, Brushes.Black, r)
                g.DrawRectangle(Pens.Black, r)
                tmp += r.Width
                r = New Rectangle(tmp, lines, 500, Y)
                g.DrawString(sDT.Rows(j)("sname"), cellFont, Brushes.Black, r)
                g.DrawRectangle(Pens.Black, r)
                tmp += r.Width
                r = New Rectangle(tmp, lines, 75, Y)
                ' ex is null when the student has no marks for the chosen period, leaving the cell
                ' empty.
                If sDT.Rows(j)("ex") IsNot DBNull.Value Then
                    g.DrawString("  " & Format(sDT.Rows(j)("ex"), "#0.00"), cellFont, Brushes.Black, r)
                End If
                g.DrawRectangle(Pens.Black, r)
                tmp += r.Width

                lines += Y
            Next
            stID = 0
            clID = index + 1
        Next
        ' Resetting after the last class lets a second run, such as printing from the preview,
        ' start again from the top.
        clID = 0
        page = 0
        cellFont.Dispose()
    End Sub
    Public Sub ReadClasses()
        Dim q As String = "SELECT classes_id, series_id, streams_id FROM class_series INNER JOIN classes ON (classes.id=classes_id) WHERE sections_id=" & sch
        If DomClass > 0 Then
            q &= " AND classes_id=" & DomClass
        End If
        Select Case rankMode
            Case 1
                q &= " GROUP BY classes_id"
            Case 2
                q &= " GROUP BY classes_id, series_id"
        End Select
        cDT = getdatatable(q)
    End Sub
    Public Sub ReadStudents(cls As Integer, ser As Integer, strm As Integer)

        ' A correlated subquery fragment; snum refers to the outer students row.
        Dim frm As String = " FROM results WHERE registration_students_snum=snum AND registration_acadyears_id=" & CurrentAcadYear & " GROUP BY registration_students_snum"

        Dim q As String = ""
        Select Case Terminal
            Case 0
                Dim seq As Integer = CurrentSeq
                ' Only non-null marks count toward the weights, e.g. coef 2 with mark 12 and coef
                ' 3 with no mark gives 24/2 = 12.00.
                q &= ", (SELECT ROUND(SUM(coef*seq" & seq & ")/SUM(if(seq" & seq & " is null,0,coef)), 2) " & frm & ") as ex"
            Case 1
                Dim trm As Integer = CurrentTerm
                q &= ", ROUND(SUM(sa" & trm & "*coef)/SUM(if(sa" & trm & " is NULL, 0, coef)), 2) as ex"
            Case 2
                ' Averages only the terms that have a value, e.g. 12, null and 14 give 26/2 =
                ' 13.00.
                Dim x As String = ", ROUND((COALESCE({0}, 0) + COALESCE({1}, 0) + COALESCE({2}, 0))/(IF({0} IS NULL, 0, 1) + IF({1} IS NULL, 0, 1) + IF({2} IS NULL, 0, 1)) , 2) as ex"
                q &= String.Format(x, "ROUND(SUM(sa1*coef)/SUM(if(sa1 is NULL, 0, coef)), 2)", "ROUND(SUM(sa2*coef)/SUM(if(sa2 is NULL, 0, coef)), 2)", "ROUND(SUM(sa3*coef)/SUM(if(sa3 is NULL, 0, coef)), 2)")
        End Select

        For i As Integer = 1 To 6 'seq avg
            q &= ", (SELECT ROUND(SUM(coef*seq" & i & ")/SUM(if(seq" & i & " is null,0,coef)), 2) " & frm & ") as seq" & i & "Avg"
        Next
        For i As Integer = 1 To 3 'quiz and exam avg
            q &= ", null as quiz" & i & "Avg"
            q &= ", (SELECT ROUND(SUM(coef*exam" & i & ")/SUM(if(exam" & i & " is null,0,coef)), 2) " & frm & ") as exam" & i & "Avg"
        Next

        q = "SELECT snum, sname, dob, repeater " & q & " FROM students INNER JOIN (" & results2(CurrentAcadYear, "", cls, ser, strm) & ") x ON (snum=students_snum)  GROUP BY students_snum ORDER BY ucase(sname) ASC"
        ' Wrapping in a derived table allows the outer query to order by the ex alias, putting the
        ' best average first.
        q = "SELECT * FROM (" & q & ") K"
        q &= " ORDER BY ex DESC"
        If Limit > 0 Then
            q &= " LIMIT " & Limit
        End If
        sDT = getdatatable(q)
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            ' Detaches the handler that PrintReport attached, so the document stops calling
            ' HonoursReport.
            RemoveHandler printDocument1.PrintPage, AddressOf Me.HonoursReport
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
