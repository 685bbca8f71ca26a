' Prints an honours roll listing the top-scoring students in each subject for each class group,
' either through a preview window or straight to the printer. PrintReport loads the class groups,
' shows the print dialog and wires HonoursReport to the document's PrintPage event. HonoursReport
' walks classes, then subjects, then students, loading subjects through ReadSubjects and students
' through ReadStudents as it reaches them. The fields clID, sID, stID and page hold its position
' between pages. When a page fills, it records where it stopped and sets HasMorePages, and after
' the last class it resets them so the next run starts again from the top.
Option Explicit On

Imports System.Data
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.DateAndTime
Imports MySql.Data.MySqlClient

Public Class PrintHonourRoll
    Implements IDisposable
    Public preview As Boolean = True
    ''' <summary>
    ''' 1 ranks whole classes, 2 ranks class and series, and any other value ranks each class,
    ''' series and stream row separately.
    ''' </summary>
    Public rankMode As Integer = 3
    ''' <summary>
    ''' 0 selects a sequence score, 1 a term average and 2 an annual average; this drives both the
    ''' titles and the score column.
    ''' </summary>
    Public Terminal As Integer = 2
    ''' <summary>
    ''' A value above zero limits the roll to that one class.
    ''' </summary>
    Public DomClass As Integer = 0
    ''' <summary>
    ''' Rows kept per subject; zero or less removes the LIMIT clause.
    ''' </summary>
    Public Limit As Integer = 1
    ''' <summary>
    ''' Printable area, captured after the print dialog closes and used for the bottom-of-page
    ''' checks.
    ''' </summary>
    Private PR As RectangleF
    Private printDocument1 As New Printing.PrintDocument
    ''' <summary>
    ''' Columns 0, 1 and 2 are the class, series and stream ids returned by ReadClasses.
    ''' </summary>
    Dim cDT As New DataTable
    Dim sDT As New DataTable
    Dim stDT As New DataTable
    ''' <summary>
    ''' Resume points for the class, subject and student loops when a page break interrupts them.
    ''' </summary>
    Dim clID As Integer = 0
    Dim sID As Integer = 0
    Dim stID As Integer = 0
    Dim page As Integer = 0


    Public Sub PrintReport()

        ReadClasses()

        Dim PPV As New PrintPreviewDialog
        Dim PD As New PrintDialog
        PD.UseEXDialog = True

        ' PaperSize units are hundredths of an inch, so 830 x 1150 is roughly A4.
        printDocument1.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("A4", 830, 1150)
        AddHandler printDocument1.PrintPage, AddressOf HonoursReport
        Dim str As String = ""
        Select Case Terminal
            Case 0
                str = "Sequence"
            Case 1
                str = "Terminal"
            Case 2
                str = "Annual"
        End Select
        ' A Terminal value outside 0 to 2 leaves the title prefix empty.
        printDocument1.DocumentName = str + " Per Subject Honours Roll__Academic Year__" + Dlookup("academic_year", "acadyears", "id=" + CStr(CurrentAcadYear))


        Try
            If PD.ShowDialog = Windows.Forms.DialogResult.OK Then
                printDocument1.PrinterSettings = PD.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = False
                PR = printDocument1.DefaultPageSettings.PrintableArea
                If preview Then
                    With PPV
                        .Document = printDocument1
                        .WindowState = FormWindowState.Maximized
                        .ShowInTaskbar = False
                        .ShowDialog()
                    End With
                Else
                    printDocument1.Print()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Honours roll print error")
        End Try
    End Sub

    Public Sub HonoursReport(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Only the first page draws the school header and title; later pages start at y = 60.
        page = page + 1
        Dim g As Graphics = e.Graphics
        ' Mono gives a 0 x 0 printable area: the page drawn on gives it.
        If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = g.VisibleClipBounds
        Dim y As Integer = 60
        Dim left As Integer = 60, top As Integer = 60, lh As Integer = 20
        If page = 1 Then
            y = Header(g)
            y = y + 15
            Dim hd As String = ""
            Select Case Terminal
                Case 0
                    hd = "Sequence " + CStr(CurrentSeq)
                Case 1
                    hd = "Term " + CStr(CurrentTerm)
                Case 2
                    hd = "Annual"
            End Select
            g.DrawString(hd + " per Subject Honours Roll", New Font("Arial", 15, FontStyle.Bold), Brushes.Black, 300, y)
            y = y + 30
        End If
        Dim c As Integer
        ' Starts from the saved class so that a continued page picks up where the last one
        ' stopped.
        For c = clID To cDT.Rows.Count - 1
            Dim ci As Integer = CInt(cDT.Rows(c)(0))
            Dim ci2 As Integer = CInt(cDT.Rows(c)(1))
            Dim ci3 As Integer = CInt(cDT.Rows(c)(2))
            ' When rows are grouped, their series and stream values do not describe the whole
            ' group, so they are zeroed; this also drops those filters from the class name and the
            ' student query.
            Select Case rankMode
                Case 1
                    ci2 = 0
                    ci3 = 0
                Case 2
                    ci3 = 0
            End Select
            Dim clname As String = ""
            If ci2 = 0 Then
                clname = Classname(ci)
            ElseIf ci3 = 0 Then
                clname = Classname(ci, ci2)
            Else
                clname = Classname(ci, ci2, ci3)
            End If
            ' ReadSubjects reads the row at clID, which equals c here because clID is set to c + 1
            ' just before the loop moves on.
            ReadSubjects()
            Dim i As Integer

            For i = sID To sDT.Rows.Count - 1
                Dim x1 As Integer
                ' A new subject needs room for its heading plus one row. For example, with a
                ' height of 1100 and top at 60, it breaks when y passes 970, leaving sID unchanged
                ' so the subject restarts on the next page.
                If (y + 50 + lh) > (PR.Height - top) Then
                    e.HasMorePages = True
                    Return
                End If
                ' A nonzero stID means the subject is continuing from a previous page, so the
                ' student table is reused and the heading is not drawn again.
                If stID = 0 Then
                    ReadStudents(ci, ci2, ci3, CInt(sDT.Rows(i)(0)))
                    ' Subjects with no ranked students get no heading and use no space.
                    If stDT.Rows.Count > 0 Then
                        y = y + 15
                        g.DrawString(clname + " - " + sDT.Rows(i)(1), New Font("arial", 13), Brushes.Black, left, y)
                        y = y + 22
                        y = y + 5
                    End If
                End If
                Dim st As Integer
                For st = stID To stDT.Rows.Count - 1
                    ' Saves the student index so that the next page resumes at that row.
                    If (y + lh) > (PR.Height - top) Then
                        stID = st
                        e.HasMorePages = True
                        Return
                    End If
                    x1 = left
                    ' The three boxed columns are the student number (100 wide), the name (500)
                    ' and the score (75).
                    Dim r As New Rectangle(x1, y, 100, lh)
                    g.DrawString(CStr(stDT.Rows(st)!snum), New Font("arial", 13), Brushes.Black, r)

                    g.DrawRectangle(New Pen(Brushes.Black, 1), r)
                    x1 = x1 + r.Width
                    r = New Rectangle(x1, y, 500, lh)
                    g.DrawString(CStr(stDT.Rows(st)!sname), New Font("arial", 13), Brushes.Black, r)
                    g.DrawRectangle(New Pen(Brushes.Black, 1), r)
                    x1 = x1 + r.Width
                    r = New Rectangle(x1, y, 75, lh)
                    ' A NULL score leaves the score cell empty.
                    If stDT.Rows(st)!ex IsNot DBNull.Value Then
                        g.DrawString("  " + Format(stDT.Rows(st)!ex, "#0.00"), New Font("arial", 13), Brushes.Black, r)
                    End If
                    g.DrawRectangle(New Pen(Brushes.Black, 1), r)
                    x1 = x1 + r.Width

                    y = y + lh
                Next
                stID = 0
                sID = i + 1
            Next
            sID = 0
            clID = c + 1
        Next
        ' Reset after the last class so that printing again after a preview starts from the
        ' beginning.
        page = 0
        clID = 0
        sID = 0
        stID = 0
    End Sub

    Public Sub ReadClasses()
        Dim sql As String = "SELECT classes_id, series_id, streams_id " & _
                        "FROM class_series INNER JOIN classes ON (classes.id=classes_id) " & _
                        "WHERE sections_id=" + CStr(sch)
        ' Without GROUP BY, each class, series and stream row becomes its own group.
        If DomClass > 0 Then sql = sql & " AND classes_id=" & DomClass
        Select Case rankMode
            Case 1 'class
                sql = sql & " GROUP BY classes_id"
            Case 2 'stream
                sql = sql & " GROUP BY classes_id, series_id"
        End Select
        cDT = getdatatable(sql)
    End Sub

    Public Sub ReadSubjects()
        If cDT.Rows.Count > clID Then
            Dim sql As String = "SELECT subjects_id, subject_title " & _
                        "FROM subject_offers " & _
                        "INNER JOIN subjects ON (subjects_id=subjects.id) " & _
                        "WHERE ay_id= " & CStr(CurrentAcadYear) & " AND classes_id=" & cDT.Rows(clID)(0)
            ' Only rankMode 2 narrows subjects to the series; other modes take every subject
            ' offered to the class.
            If rankMode = 2 Then sql = sql & " AND series_id=" & cDT.Rows(clID)(1)

            sql = sql & " GROUP BY subjects_id"
            sDT = getdatatable(sql)
        End If
    End Sub

    ''' <summary>
    ''' Fills stDT with the top students in one subject for a class, optionally narrowed by series
    ''' and stream, scored by the expression that the Terminal setting selects.
    ''' </summary>
    Public Sub ReadStudents(cls As Integer, ser As Integer, strm As Integer, subj As Integer)
        Dim fld As String
        fld = "seq" + CStr(CurrentSeq)
        ' The exam column takes priority over the sequence column whenever exam_p is positive.
        If exam_p > 0 Then fld = "exam" + CStr(CurrentTerm)
        If Terminal = 1 Then
            fld = TermAvgSQL(CurrentTerm)
        ElseIf Terminal = 2 Then
            ' Averages only the terms that have a value. For example, term averages of 12, NULL
            ' and 14 give (12 + 0 + 14) / 2 = 13.
            fld = "(COALESCE({0}, 0) + COALESCE({1}, 0) + COALESCE({2}, 0))/(IF({0} IS NULL, 0, 1) + IF({1} IS NULL, 0, 1) + IF({2} IS NULL, 0, 1))"
            fld = String.Format(fld, TermAvgSQL(1), TermAvgSQL(2), TermAvgSQL(3))
        End If
        Dim sql As String

        sql = "SELECT snum, sname, " + fld + " as ex" + _
                        " FROM results INNER JOIN registration ON (students_snum=registration_students_snum AND acadyears_id=registration_acadyears_id)" + _
                        " INNER JOIN subject_offers ON (ay_id= " & CurrentAcadYear & " AND subject_offers.subjects_id=results.subjects_id " + _
                        "AND subject_offers.classes_id=class_series_classes_id AND subject_offers.series_id=class_series_series_id) " + _
                        "INNER JOIN students ON (snum=students_snum) WHERE del=0 AND acadyears_id=" + CStr(CurrentAcadYear) + _
                        " AND results.subjects_id=" + CStr(subj) + " AND class_series_classes_id=" + CStr(cls)
        ' The stream filter applies only together with a series filter.
        If ser > 0 Then
            sql = sql & " AND class_series_series_id=" + CStr(ser)
            If strm > 0 Then sql = sql & " AND class_series_streams_id=" + CStr(strm)
        End If
        ' The sort runs before LIMIT, so Limit = 1 keeps only the highest score.
        sql = sql & " ORDER BY ex DESC"
        If Limit > 0 Then sql = sql & " LIMIT " & CStr(Limit)
        stDT = getdatatable(sql)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Detaches the handler only once, so repeated calls are harmless.
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf HonoursReport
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
