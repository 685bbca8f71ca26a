Imports System.Drawing.Printing

''' <summary>
''' The per-subject statistics page shared by DeptStatistics and Department_statistics2: for each
''' subject id of SBJ from row rind on, a title row then one row per class (enrolled, sat, absent,
''' highest, lowest, average, counts at or above 12, 10 to 12, below 10, passed boys, girls and
''' total, percentage passed), on as many pages as needed. mark is the SQL expression of the mark.
''' </summary>
Friend Module SubjectStatistics
    ''' <summary>
    ''' Returns True when the page is full before the last subject is drawn. Because rind is ByRef,
    ''' the next PrintPage call resumes at the subject that did not fit, and the caller resets it to
    ''' 0 once this returns False.
    ''' </summary>
    Friend Function DrawSubjectStats(e As PrintPageEventArgs, SBJ As DataTable, ByRef rind As Integer, cols() As Integer, labs() As String, mark As String, title As String,
                                     lf As Font, df As Font, sf As StringFormat, pn As Pen) As Boolean
        Dim g As Graphics = e.Graphics
        ' Centres the fixed 1000-unit-wide table on the page, but keeps at least 10 from the edge.
        ' For a page 850 wide, (850 - 1000) \ 2 = -75, so left becomes 10.
        Dim left As Integer = Math.Max(10, (e.PageBounds.Width - 1000) \ 2)
        Dim y As Integer = 30
        Dim tf As New Font("Arial", 12, FontStyle.Bold)
        g.DrawString(UCase(Schoolnames(0)), tf, Brushes.Black, New RectangleF(left, y, 1000, 20), sf)
        y += 22
        g.DrawString(title & " - " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False), tf, Brushes.Black, New RectangleF(left, y, 1000, 20), sf)
        y += 26
        ' When plim is 0, a DEMO watermark is drawn across the page.
        If plim = 0 Then g.DrawString("DEMO", WMFont, WMBrush, left + 250, 250)
        Dim rh As Integer = 18
        Dim n As Integer = cols.Length
        Dim x As Integer = left
        For c As Integer = 0 To n - 1
            g.DrawRectangle(pn, x, y, cols(c), 36)
            g.DrawString(labs(c), lf, Brushes.Black, New RectangleF(x, y, cols(c), 36), sf)
            x += cols(c)
        Next
        y += 36
        ' 50 units at the foot of each page are kept free of rows.
        Dim bottom As Integer = e.PageBounds.Height - 50
        While rind < SBJ.Rows.Count
            Dim subj As Object = SBJ.Rows(rind)(0)
            ' One grouped query per subject gives one row per class. s counts only marks >= 0, so
            ' rows whose mark is null count as enrolled but not as sat. p, a and f split the marks
            ' at 12 and 10, gender_id 1 and 2 give passed boys and girls, and tot counts every
            ' mark >= 10. The mark expression is pasted into the SQL text, while the subject and
            ' year go in as parameters.
            Dim dt As DataTable = ParamTable("SELECT classname, COUNT(*) AS enrolment, MAX(" & mark & ") AS mx, MIN(" & mark & ") AS mn, AVG(" & mark & ") AS av, SUM(IF(" & mark & " >= 0, 1, 0)) AS s," &
                " SUM(IF(" & mark & " >= 12, 1, 0)) AS p, SUM(IF(" & mark & " < 12 AND " & mark & " >= 10, 1, 0)) AS a, SUM(IF(" & mark & " < 10, 1, 0)) AS f," &
                " SUM(IF(" & mark & " >= 10 AND gender_id = 1, 1, 0)) AS boys, SUM(IF(" & mark & " >= 10 AND gender_id = 2, 1, 0)) AS girls, SUM(IF(" & mark & " >= 10, 1, 0)) AS tot" &
                " FROM results INNER JOIN classes ON (id=classes_id) INNER JOIN students ON (registration_students_snum=snum)" &
                " WHERE subjects_id=@p0 AND registration_acadyears_id=@p1 GROUP BY classname ORDER BY classname", subj, CurrentAcadYear)
            ' A subject's block, made of its title row plus one row per class, is never split
            ' across pages. The exception is a block that starts at the top of a page: the header
            ' ends at y = 30 + 22 + 26 + 36 = 114, which is not above 120. So a block taller than
            ' a page still prints instead of asking for new pages forever.
            If y + (dt.Rows.Count + 1) * rh > bottom AndAlso y > 120 Then Return True
            g.FillRectangle(Brushes.Gainsboro, left, y, 1000, rh)
            g.DrawRectangle(pn, left, y, 1000, rh)
            g.DrawString(Dlookup("subject_title", "subjects", "id=" & subj, False), lf, Brushes.Black, New RectangleF(left + 4, y, 996, rh), New StringFormat With {.LineAlignment = StringAlignment.Center})
            y += rh
            For Each r As DataRow In dt.Rows
                Dim sat As Double = xVal(r("s").ToString())
                ' ABS is enrolment minus sat: 40 enrolled and 37 sat gives 3. The percentage
                ' passed is 100 * tot / sat: 30 of 37 gives 81.08. It stays empty when nobody sat,
                ' which avoids dividing by zero.
                Dim v As New List(Of String) From {r("classname").ToString(), r("enrolment").ToString(), r("s").ToString(), CStr(xVal(r("enrolment").ToString()) - sat),
                    Format(xVal(r("mx").ToString()), "00.00"), Format(xVal(r("mn").ToString()), "00.00"), Format(xVal(r("av").ToString()), "00.00"),
                    r("p").ToString(), r("a").ToString(), r("f").ToString(), r("boys").ToString(), r("girls").ToString(), r("tot").ToString(),
                    If(sat > 0, Format(100 * xVal(r("tot").ToString()) / sat, "00.0#"), "")}
                ' The 12-column layout drops ABS at index 3 first. After that shift, index 11
                ' holds PASSED TOTAL, so the second RemoveAt leaves class, enrol, sat, highest,
                ' lowest, average, the three bands, boys, girls and % passed, matching the 12
                ' labels.
                If n = 12 Then v.RemoveAt(3) : v.RemoveAt(11)
                x = left
                For c As Integer = 0 To n - 1
                    g.DrawRectangle(pn, x, y, cols(c), rh)
                    g.DrawString(v(c), df, Brushes.Black, New RectangleF(x, y, cols(c), rh), sf)
                    x += cols(c)
                Next
                y += rh
            Next
            ' rind moves on only after the whole block is drawn, so a page break never skips a
            ' subject.
            rind += 1
        End While
        Return False
    End Function

    ''' <summary>
    ''' Column widths out of 1000 in proportion to the weights.
    ''' </summary>
    Friend Function Widths(rat() As Double) As Integer()
        Dim w(rat.Length - 1) As Integer
        Dim sum As Double = rat.Sum()
        For i As Integer = 0 To rat.Length - 1
            ' Each width is rounded on its own, so the total can miss 1000 slightly. Three equal
            ' weights give 333 each, for a total of 999.
            w(i) = CInt(1000 * rat(i) / sum)
        Next
        Return w
    End Function
End Module

Partial Public Class DeptStatistics
    Public Sub New()
        printDocument1 = New PrintDocument
        printPreviewDialog1 = New PrintPreviewDialog
        printDialog1 = New PrintDialog
        SBJ = New DataTable
        Classes = New DataTable
        TB = New DataTable
        ' 14 weights, one for each of the 14 labels below. DrawSubjectStats uses the column count
        ' to keep the ABS and PASSED TOTAL columns.
        ReDim rat(13)
        labs = {"CLASS", "ENROL.", "SAT", "ABS.", "HIGHEST", "LOWEST", "AVERAGE", ">= 12", "10 - 12", "< 10", "PASSED BOYS", "PASSED GIRLS", "PASSED TOTAL", "% PASSED"}
        ReDim xr(2)
        Dim ex As Integer = CInt(Val(ExamPercent1("")))
        ' Splits the non-exam share into two near-halves, with the odd point going to xr(1). An
        ' exam percent of 40 gives 30, 30, 40, and 35 gives 32, 33, 35.
        xr(0) = (100 - ex) \ 2 : xr(1) = (100 - ex) - xr(0) : xr(2) = ex
        MyLabel = New Font("Arial", 7, FontStyle.Bold)
        MyData = New Font("Arial", 8)
        sf = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        pn = New Pen(Brushes.Black, 1)
    End Sub

    ''' <summary>
    ''' PrintPage handler. StatType "1" sequence (or the exam when exm), "2" term average, "3"
    ''' annual average (mean of the term averages present).
    ''' </summary>
    Public Sub StatisticPage(sender As Object, e As PrintPageEventArgs)
        ' Column widths are recomputed from rat on every page.
        cols = Widths(rat)
        ' Type "1" uses the column name of the current exam or sequence. Types "2" and "3" replace
        ' it below.
        Dim mark As String = If(exm, "exam" & CurrentTerm, "seq" & CurrentSeq)
        Dim what As String = If(exm, "EXAMINATION " & CurrentTerm, "SEQUENCE " & CurrentSeq)
        If StatType = "2" Then
            mark = mkT(CurrentTerm) : what = "TERM " & CurrentTerm
        ElseIf StatType = "3" Then
            ' Averages only the terms that have a value. Nulls add 0 to the top and 0 to the
            ' count, so terms of 12, null and 15 give (12 + 0 + 15) / 2 = 13.5.
            mark = "((IFNULL(" & mkT(1) & ",0)+IFNULL(" & mkT(2) & ",0)+IFNULL(" & mkT(3) & ",0))/(IF(" & mkT(1) & " IS NULL,0,1)+IF(" & mkT(2) & " IS NULL,0,1)+IF(" & mkT(3) & " IS NULL,0,1)))"
            what = "ANNUAL"
        End If
        e.HasMorePages = DrawSubjectStats(e, SBJ, Rind, cols, labs, mark, "SUBJECT STATISTICS - " & what, MyLabel, MyData, sf, pn)
        ' Rind is reset after the last page, so a later preview or print starts again at the first
        ' subject.
        If Not e.HasMorePages Then Rind = 0
    End Sub
End Class

Partial Public Class Department_statistics2
    Public Sub New()
        printDocument1 = New PrintDocument
        printPreviewDialog1 = New PrintPreviewDialog
        printDialog1 = New PrintDialog
        SBJ = New DataTable
        Classes = New DataTable
        TB = New DataTable
        ' 12 weights for the 12 labels. This count makes DrawSubjectStats drop the ABS and PASSED
        ' TOTAL values from each row.
        ReDim rat(11)
        labs = {"CLASS", "ENROL.", "SAT", "HIGHEST", "LOWEST", "AVERAGE", ">= 12", "10 - 12", "< 10", "PASSED BOYS", "PASSED GIRLS", "% PASSED"}
        MyLabel = New Font("Arial", 7, FontStyle.Bold)
        MyData = New Font("Arial", 8)
        sf = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        pn = New Pen(Brushes.Black, 1)
    End Sub

    ''' <summary>
    ''' PrintPage handler: the sequence statistics of the subjects of SBJ.
    ''' </summary>
    Public Sub StatisticPage(sender As Object, e As PrintPageEventArgs)
        cols = Widths(rat)
        ' Always reports on the current sequence column, with no term or annual variants.
        e.HasMorePages = DrawSubjectStats(e, SBJ, Rind, cols, labs, "seq" & CurrentSeq, "SUBJECT STATISTICS - SEQUENCE " & CurrentSeq, MyLabel, MyData, sf, pn)
        If Not e.HasMorePages Then Rind = 0
    End Sub
End Class
