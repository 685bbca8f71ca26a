Imports System.Drawing.Printing

Partial Public Class PrintSyllabusCoverage
    Public Sub New()
        printDocument1 = New PrintDocument
        printPreviewDialog1 = New PrintPreviewDialog
        printDialog1 = New PrintDialog
        TB = New DataTable
        ReDim wds(23)
        MyLabel = New Font("Arial", 7, FontStyle.Bold)
        MyData = New Font("Arial", 7)
        sf = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        sL = New StringFormat With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Center}
        sR = New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
        pn = New Pen(Brushes.Black, 1)
    End Sub

    ''' <summary>
    ''' PrintPage handler: one row per subject and class of TB from cindex on (columns of labs, as
    ''' the SyllabusCoverage form shows them: enrolment, topics and periods planned and taught from
    ''' syllabus_coverage, average, passes, pass percentages and failures).
    ''' </summary>
    Public Sub StatisticPage(sender As Object, e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        PR = New Rectangle(30, 30, e.PageBounds.Width - 60, e.PageBounds.Height - 60)
        Calwidths()
        page += 1
        Dim y As Integer = PR.Y
        Dim tf As New Font("Arial", 11, FontStyle.Bold)
        If page = 1 OrElse HeaderOnOtherPages Then
            g.DrawString(UCase(If(longname, Schoolnames(0), Schoolnames(2))), tf, Brushes.Black, New RectangleF(PR.X, y, PR.Width, 20), sf)
            y += 22
            Dim what As String = If(IsSeq, If(exm, "EXAMINATION " & CurrentTerm, "SEQUENCE " & CurrentSeq), If(IsAnnual, "ANNUAL", "TERM " & CurrentTerm))
            g.DrawString("SYLLABUS COVERAGE AND RESULTS - " & what, tf, Brushes.Black, New RectangleF(PR.X, y, PR.Width, 20), sf)
            y += 26
        End If
        If plim = 0 Then g.DrawString("DEMO", WMFont, WMBrush, PR.X + 250, 250)
        Dim groups() As String = {"Enrolment", "Topics", "Periods", "Average", "Passed", "% Passed", "Failed"}
        Dim gstart() As Integer = {3, 6, 10, 14, 15, 18, 21}
        Dim gend() As Integer = {5, 9, 13, 14, 17, 20, 23}
        For k As Integer = 0 To groups.Length - 1
            Dim w As Integer = 0
            For c As Integer = gstart(k) To gend(k)
                w += wds(c)
            Next
            g.DrawRectangle(pn, ColX(gstart(k)), y, w, 16)
            g.DrawString(groups(k), MyLabel, Brushes.Black, New RectangleF(ColX(gstart(k)), y, w, 16), sf)
        Next
        For c As Integer = 1 To 23
            g.DrawRectangle(pn, ColX(c), y + 16, wds(c), 16)
            g.DrawString(labs(c), MyLabel, Brushes.Black, New RectangleF(ColX(c), y + 16, wds(c), 16), sf)
        Next
        y += 32
        Dim rh As Integer = 16
        While cindex < TB.Rows.Count AndAlso y + rh < PR.Bottom - 20
            Dim v() As String = RowValues(TB.Rows(cindex))
            For c As Integer = 1 To 23
                g.DrawRectangle(pn, ColX(c), y, wds(c), rh)
                g.DrawString(v(c), MyData, Brushes.Black, New RectangleF(ColX(c), y, wds(c), rh), If(c <= 2, sL, sf))
            Next
            y += rh
            cindex += 1
        End While
        g.DrawString("Page " & page, MyData, Brushes.Black, New RectangleF(PR.X, PR.Bottom - 14, PR.Width, 14), sR)
        e.HasMorePages = cindex < TB.Rows.Count
        If Not e.HasMorePages Then
            cindex = 0
            page = 0
        End If
    End Sub

    Private Function ColX(c As Integer) As Integer
        Dim x As Integer = PR.X
        For i As Integer = 1 To c - 1
            x += wds(i)
        Next
        Return x
    End Function

    Private Function RowValues(r As DataRow) As String()
        Dim v(23) As String
        v(1) = r("subject_title").ToString()
        v(2) = Classname(CInt(r("cls")), CInt(r("ser")), CInt(r("strm")))
        v(3) = r("eboys").ToString() : v(4) = r("egirls").ToString() : v(5) = r("enrolment").ToString()
        v(14) = Format(xVal(r("av").ToString()), "0.00")
        v(15) = r("pb").ToString() : v(16) = r("pg").ToString() : v(17) = CStr(xVal(r("pb").ToString()) + xVal(r("pg").ToString()))
        Dim en() As String = {"eboys", "egirls", "enrolment"}
        For k As Integer = 0 To 2
            If xVal(r(en(k)).ToString()) > 0 Then v(18 + k) = Format(100 * xVal(v(15 + k)) / xVal(r(en(k)).ToString()), "0.0")
        Next
        v(21) = r("fb").ToString() : v(22) = r("fg").ToString() : v(23) = CStr(xVal(r("fb").ToString()) + xVal(r("fg").ToString()))
        Dim seq As String = If(exm, CurrentTerm & "0", CStr(CurrentSeq))
        Dim cov As DataTable = ParamTable("SELECT xtp, tp, tt, xlp, lp, lt FROM syllabus_coverage INNER JOIN syllabus_coverage_plan ON (ay=xay AND cls=xcls AND subj=xsubj AND ser=xser AND strm=xstrm)" &
            " WHERE ay=@p0 AND seq=@p1 AND subj=@p2 AND cls=@p3 AND ser=@p4 AND strm=@p5", CurrentAcadYear, seq, r("subjects_id"), r("cls"), r("ser"), r("strm"))
        If cov.Rows.Count > 0 Then
            Dim c As DataRow = cov.Rows(0)
            v(6) = c("xtp").ToString() : v(7) = c("tp").ToString() : v(8) = c("tt").ToString()
            If xVal(v(7)) > 0 Then v(9) = Format(100 * xVal(v(8)) / xVal(v(7)), "0.0")
            v(10) = c("xlp").ToString() : v(11) = c("lp").ToString() : v(12) = c("lt").ToString()
            If xVal(v(11)) > 0 Then v(13) = Format(100 * xVal(v(12)) / xVal(v(11)), "0.0")
        End If
        Return v
    End Function
End Class
