Imports System.Drawing.Printing
''' <summary>
''' The page of the syllabus coverage print: one line per subject and class of TB with the columns
''' of the coverage screen (labs, widths from rat), the planned and taught topics and periods read
''' from syllabus_coverage for the sequence, the term or the year.
''' </summary>
Partial Public Class PrintSyllabusCoverage
    Public Sub New()
        printDocument1 = New PrintDocument
        printPreviewDialog1 = New PrintPreviewDialog
        printDialog1 = New PrintDialog
        TB = New DataTable
        ' Columns 1 to 23 are used, so index 0 of wds is never drawn.
        ReDim wds(23)
        MyLabel = New Font("Arial", 7, FontStyle.Bold)
        MyData = New Font("Arial", 8)
        sf = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        ' sL aligns left and trims with an ellipsis; it is used for the subject and class columns.
        sL = New StringFormat With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        sR = New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
        pn = New Pen(Color.Black, 1)
    End Sub

    ''' <summary>
    ''' The seq values of syllabus_coverage summed for a line: the current sequence (or exam, term
    ''' and "3"), the current term's two sequences and exam, or the whole year.
    ''' </summary>
    Private Function CoverageSeqs() As String
        If IsSeq Then Return CStr(SyllCoverageForm.CoverageSeq())
        ' Annual gives the condition "seq IN (seq)", which holds for every row whose seq is not
        ' null, so the whole year is summed.
        If IsAnnual Then Return "seq"
        ' Term t takes sequences 2t-1 and 2t plus the exam code, t followed by 3; term 2 gives "3,
        ' 4, 23".
        Return String.Format("{0}, {1}, {2}3", 2 * CurrentTerm - 1, 2 * CurrentTerm, CurrentTerm)
    End Function

    Private Function Pct(n As Object, d As Object) As String
        ' The result is blank when either value is DBNull or the divisor is zero; otherwise it is
        ' a percentage rounded to one place, so 7 of 9 gives 77.8.
        If IsDBNull(n) OrElse IsDBNull(d) OrElse Val(d.ToString) = 0 Then Return ""
        Return RoundAZ(CDec(100 * Val(n.ToString) / Val(d.ToString)), 1).ToString
    End Function

    Public Sub StatisticPage(sender As Object, e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        PR = e.MarginBounds
        ' Margins and column widths are read again on every page.
        Calwidths()
        page += 1
        Dim y As Integer = PR.Top
        ' The header is drawn on page 1, or on every page when HeaderOnOtherPages is set; y starts
        ' at whichever is lower, the top margin or the header's bottom.
        If page = 1 Or HeaderOnOtherPages Then y = Math.Max(y, Header(g, True))
        Dim period As String = If(IsSeq, If(exm, "EXAM " & CurrentTerm, "SEQUENCE " & CurrentSeq), If(IsAnnual, "WHOLE YEAR", "TERM " & CurrentTerm))
        g.DrawString("SYLLABUS COVERAGE AND PERFORMANCE - " & period & "   (" & enrolment & " students)", New Font("Arial", 11, FontStyle.Bold), Brushes.Black, New Rectangle(PR.Left, y, PR.Width, 24), sf)
        y += 28
        ' Column headings: group titles over the labs of each column.
        Dim groups As String() = {"", "", "", "Enrolment", "", "", "Topics (year, planned, taught, %)", "", "", "", "Periods (year, planned, taught, %)", "", "", "",
                                  "Av.", "Passed " & PassCompare, "", "", "% passed", "", "", "Failed " & failCompare, "", ""}
        Dim x As Integer = PR.Left
        For f As Integer = 1 To 23
            Dim span As Integer = wds(f)
            ' Group titles span three columns (3, 15, 18, 21) or four columns (6, 10).
            If f = 3 Or f = 15 Or f = 18 Or f = 21 Then span = wds(f) + wds(f + 1) + wds(f + 2)
            If f = 6 Or f = 10 Then span = wds(f) + wds(f + 1) + wds(f + 2) + wds(f + 3)
            ' Columns 1, 2 and 14 have no group, so their own label fills the full 40 height;
            ' every other column gets its label in the lower 20.
            If groups(f) <> "" Or f <= 2 Or f = 14 Then
                Dim r As New Rectangle(x, y, span, If(f <= 2 Or f = 14, 40, 20))
                g.DrawRectangle(pn, r)
                g.DrawString(If(f <= 2, labs(f), groups(f)), MyLabel, Brushes.Black, r, sf)
            End If
            If f > 2 And f <> 14 Then
                Dim r As New Rectangle(x, y + 20, wds(f), 20)
                g.DrawRectangle(pn, r)
                g.DrawString(labs(f), MyLabel, Brushes.Black, r, sf)
            End If
            x += wds(f)
        Next
        y += 40
        Dim h As Integer = 20
        ' A row is printed only if all of its height fits above the bottom margin.
        Do While cindex < TB.Rows.Count And y + h <= PR.Bottom
            Dim row As DataRow = TB.Rows(cindex)
            ' The LEFT JOIN keeps the plan row when there is no coverage for those seqs. MAX reads
            ' the plan values, which repeat on each joined row, and SUM adds the taught figures
            ' across seqs.
            Dim cov As DataTable = AcadTable("SELECT MAX(xtp), SUM(tp), SUM(tt), MAX(xlp), SUM(lp), SUM(lt) FROM syllabus_coverage_plan LEFT JOIN syllabus_coverage ON (ay=xay AND subj=xsubj AND cls=xcls AND ser=xser AND strm=xstrm AND seq IN (" & CoverageSeqs() & ")) WHERE xay=@1 AND xsubj=@2 AND xcls=@3 AND xser=@4 AND xstrm=@5",
                                              CurrentAcadYear, row("subjects_id"), row("cls"), row("ser"), row("strm"))
            ' With no plan row, an empty new row gives blank coverage cells.
            Dim c As DataRow = If(cov.Rows.Count > 0, cov.Rows(0), cov.NewRow)
            Dim pass As Integer = CInt(row("pb")) + CInt(row("pg")), fail As Integer = CInt(row("fb")) + CInt(row("fg"))
            ' The subject title is blanked when it repeats the previous row, except on the first
            ' row or when y is within 100 of the top margin.
            Dim v As String() = {"", If(row("subject_title").ToString = Subject And cindex > 0 And y > PR.Top + 100, "", row("subject_title").ToString),
                                 Classname(CInt(row("cls")), CInt(row("ser")), CInt(row("strm"))), row("eboys").ToString, row("egirls").ToString, row("enrolment").ToString,
                                 c(0).ToString, c(1).ToString, c(2).ToString, Pct(c(2), c(1)), c(3).ToString, c(4).ToString, c(5).ToString, Pct(c(5), c(4)),
                                 row("av").ToString, row("pb").ToString, row("pg").ToString, pass.ToString, Pct(row("pb"), row("eboys")), Pct(row("pg"), row("egirls")), Pct(pass, row("enrolment")),
                                 row("fb").ToString, row("fg").ToString, fail.ToString}
            Subject = row("subject_title").ToString
            x = PR.Left
            For f As Integer = 1 To 23
                Dim r As New Rectangle(x, y, wds(f), h)
                g.DrawRectangle(pn, r)
                g.DrawString(v(f), MyData, Brushes.Black, r, If(f <= 2, sL, sf))
                x += wds(f)
            Next
            y += h
            cindex += 1
        Loop
        g.DrawString("Page " & page, MyData, Brushes.Black, New Rectangle(PR.Left, PR.Bottom, PR.Width, 20), sR)
        ' Another page follows while rows of TB remain.
        e.HasMorePages = cindex < TB.Rows.Count
        If Not e.HasMorePages Then
            ' Printing from the preview starts the pages again.
            cindex = 0
            page = 0
            Subject = ""
        End If
    End Sub
End Class
