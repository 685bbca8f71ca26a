' Prints class mark sheets. For each "class-series-stream" entry in classes it loads that class's
' subjects and registered students, then draws landscape pages with a school header, a
' Term/Sequence box, one rotated heading per subject and one numbered, bordered row per student
' with blank mark cells. PrintSheet sets up the document and dialogs and passes drawing to
' PrintReport through the PrintPage event. PrintReport keeps its place across pages in cc (the
' current entry) and ind (the next student row), and calls ReadSubjects and ReadStudents only when
' an entry starts. Both counters return to zero after the last page, so the document can be drawn
' again from the start.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing

Public Class PrintMarkSheet : Implements IDisposable
    ''' <summary>
    ''' Entries to print, each expected as class, series and stream ids joined by dashes; cc is the
    ''' index of the entry being drawn.
    ''' </summary>
    Public classes As List(Of String)
    ''' <summary>
    ''' Advanced after each entry's last student row and reset to 0 after the last entry.
    ''' </summary>
    Dim cc As Integer = 0
    ''' <summary>
    ''' Row in StudentDT where the next page starts; 0 means a new entry begins and its data must be
    ''' loaded.
    ''' </summary>
    Dim ind As Integer = 0
    ''' <summary>
    ''' Captured after the print dialog closes; PrintReport replaces it with the page bounds when it
    ''' is empty.
    ''' </summary>
    Dim PR As RectangleF
    Dim A_cc As New StringFormat, A_lc As New StringFormat, A_rc As New StringFormat
    ''' <summary>
    ''' cls, ser and strm name the document in PrintSheet, then PrintReport overwrites them with
    ''' each entry's ids as it is printed.
    ''' </summary>
    Public AcadYear, cls, ser, strm As Integer
    Public preview As Boolean = True
    Private printDocument1 As New System.Drawing.Printing.PrintDocument
    Private printPreviewDialog1 As New PrintPreviewDialog
    Private PrintDialog1 As New PrintDialog
    Dim Cols As New List(Of String)
    Dim StudentDT As New DataTable

    Sub PrintSheet()
        PrintDialog1.UseEXDialog = True
        SetA4Paper(printDocument1)
        ' Dispose removes this handler.
        AddHandler printDocument1.PrintPage, AddressOf PrintReport
        printDocument1.DocumentName = "Class Marksheet _ " & Classname(cls, ser, strm)
        Try
            ' A cancelled dialog prints nothing; any exception from printing or preview is shown
            ' in a message box.
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = True
                ' Read after the printer settings are copied, so the area belongs to the chosen
                ' printer.
                PR = printDocument1.DefaultPageSettings.PrintableArea
                If preview Then
                    printPreviewDialog1.Document = printDocument1
                    printPreviewDialog1.Icon = myicon
                    printPreviewDialog1.WindowState = FormWindowState.Maximized
                    printPreviewDialog1.ShowInTaskbar = False
                    printPreviewDialog1.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Class list print error")
        End Try
    End Sub
    ''' <summary>
    ''' Fills Cols with the titles of the subjects offered to series ser of class cls in the current
    ''' academic year, in sorder order; column 1 of the result is subject_title.
    ''' </summary>
    Sub ReadSubjects()
        Cols.Clear()
        Dim sql As String = "SELECT id, subject_title FROM subject_offers INNER JOIN subjects ON (subjects_id=id) WHERE classes_id={0} AND series_id={1} AND ay_id={2} ORDER BY sorder"
        Dim DT As DataTable = getdatatable(String.Format(sql, cls, ser, CurrentAcadYear), "", True, 0)
        For I As Integer = 0 To DT.Rows.Count - 1
            Cols.Add(DT.Rows(I)(1).ToString)
        Next
    End Sub
    ''' <summary>
    ''' Loads the students registered in the class, series and stream for the current academic year;
    ''' only sname is drawn.
    ''' </summary>
    Sub ReadStudents()
        Dim sql As String = "SELECT snum, sname, dob, pob FROM students INNER JOIN registration ON (snum=students_snum)" _
                & " WHERE class_series_classes_id={0} AND class_series_series_id={1} AND class_series_streams_id={2}" _
                & " AND acadyears_id={3}"
        StudentDT = getdatatable(String.Format(sql, cls, ser, strm, CurrentAcadYear), "", True, 0)

    End Sub
    ''' <summary>
    ''' PrintPage handler for one page. It draws the header and subject columns on every page, then
    ''' student rows from ind until the page fills. It sets HasMorePages while rows remain or more
    ''' entries follow, so each entry starts on a fresh page.
    ''' </summary>
    Public Sub PrintReport(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim d As String = classes(cc)
        Dim pc() As String = d.Split("-"c)
        ' With fewer than three dash-separated parts, cls, ser, strm and the loaded tables stay as
        ' they were.
        If pc.Length > 2 Then

            ' Subjects and students are reloaded on the first page of each entry or when the class
            ' changes, so continuation pages reuse the loaded tables.
            If ind = 0 Or Not (cls = pc(0) And ser = pc(1) And strm = pc(2)) Then
                cls = CInt(pc(0))
                ser = CInt(pc(1))
                strm = CInt(pc(2))
                ReadSubjects()
                ReadStudents()
            End If
        End If
        Dim left As Integer = 50
        Dim w2 As Integer = 300
        Dim aw As List(Of Integer) = New List(Of Integer)
        A_cc.Alignment = StringAlignment.Center
        A_cc.LineAlignment = StringAlignment.Center
        A_lc.LineAlignment = StringAlignment.Center
        A_lc.Alignment = StringAlignment.Near
        A_rc.LineAlignment = StringAlignment.Center
        A_rc.Alignment = StringAlignment.Far
        Dim gfx As Graphics = e.Graphics
        ' Mono gives a 0 x 0 printable area: the page drawn on gives the width across (PR.Height) and down (PR.Width).
        If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = New RectangleF(0, 0, gfx.VisibleClipBounds.Height, gfx.VisibleClipBounds.Width)
        ' mg is the margin on every side; top and LF are the running vertical and horizontal
        ' positions.
        Dim mg As Integer = 50, top As Integer = mg, LF As Integer = mg, ht As Integer
        ' The width comes from PR.Height and the height from PR.Width, to suit landscape pages,
        ' less the margin on each side; ar.Bottom limits the student rows.
        Dim ar As New Rectangle(mg, mg, PR.Height - 2 * mg, PR.Width - 2 * mg)
        Dim ay As String = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        Dim cl As String = Classname(cls, ser, strm)
        Dim sn As String = Schoolnames(0)
        Dim ft As New Font("Arial", 15, FontStyle.Bold)
        ' Line height is the font height plus 3 units of padding, truncated to an integer.
        ht = ft.GetHeight(gfx) + 3
        gfx.DrawString(sn, ft, Brushes.Black, New Rectangle(LF, top, ar.Width, ht), A_cc)
        top += ht
        ft = New Font("Arial", 14, FontStyle.Regular)
        ht = ft.GetHeight(gfx) + 3
        Dim ar2 As New Rectangle(LF, top, ar.Width, ht)
        gfx.DrawString("Class Marksheet", ft, Brushes.Black, ar2, A_lc)
        gfx.DrawString(cl, ft, Brushes.Black, ar2, A_cc)
        gfx.DrawString(ay, ft, Brushes.Black, ar2, A_rc)
        top += ht
        Dim coW As Integer = 100
        ' Subject columns share the width left after the number (50) and name (300) columns,
        ' capped at 100. With ar.Width 1000 and 10 subjects, (1000 - 350) / 10 = 65; with 5
        ' subjects the share of 130 is capped to 100.
        coW = Math.Min(coW, (ar.Width - left - w2) / (Cols.Count))
        ' aw holds every column width in drawing order: number, name, then one per subject.
        aw.Add(left)
        aw.Add(w2)
        For I As Integer = 0 To Cols.Count - 1
            aw.Add(coW)
        Next
        LF = mg
        For I As Integer = 0 To aw.Count - 1
            Dim ar3 As New Rectangle(LF, top, aw(I), 150)
            If I < 2 Then
                If I = 0 Then
                    ' Over the number and name columns (350 wide), the top 120 units of the 150
                    ' band hold two 60-high rows, each a 150-wide label and a 200-wide blank cell.
                    ar3 = New Rectangle(LF, top, 150, 60)
                    gfx.DrawRectangle(New Pen(Color.Black, 1), ar3)
                    gfx.DrawString("Term:", New Font("Arial", 14), Brushes.Black, ar3, A_cc)

                    ar3 = New Rectangle(LF + 150, top, 200, 60)
                    gfx.DrawRectangle(New Pen(Color.Black, 1), ar3)

                    ar3 = New Rectangle(LF, top + 60, 150, 60)
                    gfx.DrawRectangle(New Pen(Color.Black, 1), ar3)
                    gfx.DrawString("Sequence:", New Font("Arial", 14), Brushes.Black, ar3, A_cc)

                    ar3 = New Rectangle(LF + 150, top + 60, 200, 60)
                    gfx.DrawRectangle(New Pen(Color.Black, 1), ar3)

                End If
                ' The bottom 30 units of the band carry the column caption.
                ar3 = New Rectangle(LF, top + 120, aw(I), 30)
                gfx.DrawRectangle(New Pen(Color.Black, 1), ar3)
                gfx.DrawString(IIf(I = 0, "No.", "Student Name"), New Font("Arial", 11), Brushes.Black, ar3, A_cc)
            Else
                gfx.DrawRectangle(New Pen(Color.Black, 1), ar3)
                Dim TG1 As GraphicsState = gfx.Save
                ' Moving the origin to the cell centre, turning it by -90 degrees and shifting
                ' back by half the swapped sizes makes the rectangle (0, 0, Height, Width) cover
                ' the same cell on its side, so the title reads bottom to top.
                gfx.TranslateTransform(ar3.X + ar3.Width / 2, ar3.Y + ar3.Height / 2)
                gfx.RotateTransform(-90)
                gfx.TranslateTransform(-ar3.Height / 2, -ar3.Width / 2)
                FitText(gfx, Cols(I - 2), New Font("Arial", 11), Brushes.Black, New Rectangle(0, 0, ar3.Height, ar3.Width), A_lc)
                ' Restoring the saved state keeps later drawing unrotated.
                gfx.Restore(TG1)

            End If
            LF += aw(I)
        Next
        top += 150
        Using rowPen As New Pen(Color.Black, 1), rowFont As New Font("Arial", 11)
        ' Starting at ind resumes after the previous page's last row; the number cell shows x + 1,
        ' so numbering continues across pages.
        For x As Integer = ind To StudentDT.Rows.Count - 1
            LF = mg
            For y As Integer = 0 To aw.Count - 1
                Dim rc As New Rectangle(LF, top, aw(y), 25)
                gfx.DrawRectangle(rowPen, rc)
                If y = 0 Then
                    gfx.DrawString(x + 1, rowFont, Brushes.Black, rc, A_cc)
                ElseIf y = 1 Then
                    FitText(gfx, " " & StudentDT.Rows(x)("sname"), rowFont, Brushes.Black, rc, A_lc)
                End If
                LF += aw(y)
            Next
            top += 25
            ' A break happens only when another 25-unit row would pass ar.Bottom and rows remain,
            ' so a full last page ends the entry without an empty extra page.
            If top + 25 > ar.Bottom And x + 1 < StudentDT.Rows.Count Then
                e.HasMorePages = True
                ind = x + 1
                Exit Sub
            End If
        Next
        End Using
        ind = 0
        cc += 1
        If cc < classes.Count Then
            e.HasMorePages = True
        Else
            ' Returning to the first entry lets the document be drawn again, as when printing from
            ' the preview.
            cc = 0
        End If
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The PrintPage handler is detached and the print components are disposed, and later calls do nothing.
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf PrintReport
            If disposing Then
                printPreviewDialog1.Dispose()
                PrintDialog1.Dispose()
                printDocument1.Dispose()
            End If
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
