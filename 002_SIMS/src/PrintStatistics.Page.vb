Imports System.Drawing.Printing
Partial Public Class PrintStatistics
    ''' <summary>
    ''' Columns of Classes (terminal = 26): 0 class, 1 specialty, 2 stream, then male/female/total
    ''' triples of enrolled (3-5), sat (6-8), absent (9-11), passed (12-14), failed (15-17) and
    ''' below 5 (18-20), the pass percentages (21-23), highest (24), lowest (25) and class average (26).
    ''' </summary>
    Public Sub New()
        ' terminal is the last column index, so the row arrays run 0 to 26; labs holds the 12
        ' heading groups.
        terminal = 26
        ReDim labs(11), rats(terminal), cols(terminal), Tot(terminal), GTot(terminal), GGTot(terminal)
        lv = New DataTable
        SBJ = New DataTable
        Classes = New DataTable
        TB = New DataTable
        MyLabel = New Font("Arial", 7, FontStyle.Bold)
        MyData = New Font("Arial", 8)
        sf = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        pn = New Pen(Brushes.Black, 1)
        ' -1 matches no section index, so the first page always reads the classes.
        csec = -1
    End Sub

    ''' <summary>
    ''' PrintPage handler: the statistics of one section per page run (every section when All,
    ''' levels when Consolidated): a row per class, a subtotal for a class with several series or
    ''' streams, the section total and, after the last section, the grand total.
    ''' </summary>
    Public Sub StatisticPage(sender As Object, e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        ' A changed cindex means a new section: its classes are reread and the page number,
        ' section and class totals are reset, while GGTot keeps adding across sections.
        If csec <> cindex Then
            ReadClasses()
            csec = cindex
            Rind = 0
            Page = 0
            ResetTotals(GTot)
            ResetTotals(Tot)
            GTcnt = 0 : GTmk = 0 : Tcnt = 0 : Tmk = 0
        End If
        Page += 1
        ' The table is 1000 wide and centred, with a left edge of at least 10; a page 1100 wide
        ' gives left = 50.
        Dim left As Integer = Math.Max(10, (e.PageBounds.Width - 1000) \ 2)
        Dim y As Integer = 30
        Dim title As New Font("Arial", 12, FontStyle.Bold)
        Dim what As String = If(StatType = "Seq", If(exm, "EXAMINATION " & CurrentTerm, "SEQUENCE " & CurrentSeq), If(StatType = "Term", "TERM " & CurrentTerm, "ANNUAL"))
        g.DrawString(UCase(If(longname, Schoolnames(0), Schoolnames(2))), title, Brushes.Black, New RectangleF(left, y, 1000, 20), sf)
        y += 22
        g.DrawString("GENERAL RESULT STATISTICS - " & what & " - " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False), title, Brushes.Black, New RectangleF(left, y, 1000, 20), sf)
        y += 22
        If All AndAlso lv.Rows.Count > cindex Then
            g.DrawString(lv.Rows(cindex)(1).ToString(), MyData, Brushes.Black, New RectangleF(left, y, 1000, 16), sf)
            y += 18
        End If
        If plim = 0 Then g.DrawString("DEMO", WMFont, WMBrush, left + 250, 250)

        ' Heading: one label per group, with M / F / T under the three-column groups.
        Dim groups()() As Integer = {New Integer() {0}, New Integer() {1}, New Integer() {3, 4, 5}, New Integer() {6, 7, 8}, New Integer() {9, 10, 11}, New Integer() {12, 13, 14},
                                     New Integer() {15, 16, 17}, New Integer() {18, 19, 20}, New Integer() {21, 22, 23}, New Integer() {24}, New Integer() {25}, New Integer() {26}}
        ' Groups whose columns add up to zero width are skipped. Three-column groups put their
        ' label in the top 28 and M, F, T in the 16 below, while single columns fill all 44.
        For k As Integer = 0 To 11
            Dim x As Integer = left + ColX(groups(k)(0))
            Dim w As Integer = 0
            For Each c As Integer In groups(k)
                w += cols(c)
            Next
            If w = 0 Then Continue For
            If groups(k).Length = 1 Then
                g.DrawRectangle(pn, x, y, w, 44)
                g.DrawString(labs(k), MyLabel, Brushes.Black, New RectangleF(x, y, w, 44), sf)
            Else
                g.DrawRectangle(pn, x, y, w, 28)
                g.DrawString(labs(k), MyLabel, Brushes.Black, New RectangleF(x, y, w, 28), sf)
                Dim mft() As String = {"M", "F", "T"}
                For s As Integer = 0 To 2
                    Dim c As Integer = groups(k)(s)
                    g.DrawRectangle(pn, left + ColX(c), y + 28, cols(c), 16)
                    g.DrawString(mft(s), MyLabel, Brushes.Black, New RectangleF(left + ColX(c), y + 28, cols(c), 16), sf)
                Next
            End If
        Next
        y += 44

        Dim rh As Integer = 18
        Dim bottom As Integer = e.PageBounds.Height - 60
        ' A row is drawn only while three row heights fit above the bottom, which leaves room for
        ' it, a class subtotal and the section total.
        While Rind < Classes.Rows.Count AndAlso y + 3 * rh < bottom
            Dim r As DataRow = Classes.Rows(Rind)
            Dim v(terminal) As String
            For c As Integer = 3 To terminal
                v(c) = r(c).ToString()
            Next
            If Consolidated Then
                v(0) = "LEVEL " & r(0).ToString()
            Else
                v(0) = Classname(r(0))
                v(1) = Getspecialty(r(1))
            End If
            DrawRow(g, left, y, rh, v, False)
            y += rh
            Add(Tot, v) : Add(GTot, v) : Add(GGTot, v)
            ' Class averages are weighted by the number who sat: 20 sat at 12.00 and 30 at 10.00
            ' give 540 / 50 = 10.80.
            Dim sat As Double = xVal(v(8))
            ' A row with an empty average adds nothing to the weighted sums.
            If v(26) <> "" Then
                Tcnt += sat : Tmk += sat * xVal(v(26))
                GTcnt += sat : GTmk += sat * xVal(v(26))
                GGTcnt += sat : GGTmk += sat * xVal(v(26))
            End If
            Rind += 1
            ' A class ends when the next row's column 0 differs, so rows of one class must be
            ' adjacent in Classes.
            Dim lastOfClass As Boolean = Rind >= Classes.Rows.Count OrElse Classes.Rows(Rind)(0).ToString() <> r(0).ToString()
            If lastOfClass Then
                ' A class subtotal is drawn only outside Consolidated mode and only when colCount
                ' gives more than one row for that class.
                If Not Consolidated AndAlso colCount(r(0).ToString()) > 1 Then
                    DrawRow(g, left, y, rh, Totals(Tot, Tcnt, Tmk, "TOTAL " & v(0)), True)
                    y += rh
                End If
                ResetTotals(Tot)
                Tcnt = 0 : Tmk = 0
            End If
        End While

        ' More pages are assumed until the last section has been printed.
        e.HasMorePages = True
        If Rind >= Classes.Rows.Count Then
            DrawRow(g, left, y, rh, Totals(GTot, GTcnt, GTmk, "TOTAL"), True)
            y += rh
            ' Moving cindex on makes the next page see cindex <> csec and load the next section.
            If All AndAlso cindex < lv.Rows.Count - 1 Then
                cindex += 1
            Else
                If All Then DrawRow(g, left, y, rh, Totals(GGTot, GGTcnt, GGTmk, "GRAND TOTAL"), True)
                e.HasMorePages = False
                ' Resetting cindex, csec and the grand totals lets a second rendering, such as
                ' printing after preview, start again.
                cindex = 0
                csec = -1
                ResetTotals(GGTot)
                GGTcnt = 0 : GGTmk = 0
            End If
        End If
        g.DrawString("Page " & Page, MyData, Brushes.Black, left + 1000 - 60, e.PageBounds.Height - 40)
    End Sub

    ''' <summary>
    ''' A column's offset is the sum of the widths before it; widths 40, 30, 20 put column 2 at 70.
    ''' </summary>
    Private Function ColX(c As Integer) As Integer
        Dim x As Integer = 0
        For i As Integer = 0 To c - 1
            x += cols(i)
        Next
        Return x
    End Function

    Private Sub DrawRow(g As Graphics, left As Integer, y As Integer, h As Integer, v() As String, bold As Boolean)
        Dim f As Font = If(bold, MyLabel, MyData)
        If bold Then g.FillRectangle(Brushes.Gainsboro, left, y, 1000, h)
        For c As Integer = 0 To terminal
            ' Zero-width columns are hidden, taking no space and drawing no cell.
            If cols(c) = 0 Then Continue For
            g.DrawRectangle(pn, left + ColX(c), y, cols(c), h)
            g.DrawString(v(c), f, Brushes.Black, New RectangleF(left + ColX(c), y, cols(c), h), sf)
        Next
    End Sub

    Private Sub ResetTotals(t() As String)
        For c As Integer = 0 To terminal
            t(c) = "0"
        Next
        ' -1 marks "no lowest yet": Add replaces it with the first real lowest, and Totals prints
        ' it as 0 if it is never replaced.
        t(25) = "-1"
    End Sub

    ''' <summary>
    ''' Adds the counts of row v into the totals t; keeps the highest and lowest averages.
    ''' </summary>
    Private Sub Add(t() As String, v() As String)
        ' Only the counts in columns 3 to 20 are summed; the percentages are worked out again in
        ' Totals.
        For c As Integer = 3 To 20
            t(c) = CStr(xVal(t(c)) + xVal(v(c)))
        Next
        ' Highest and lowest come only from rows that have an average.
        If v(26) <> "" Then
            If xVal(v(24)) > xVal(t(24)) Then t(24) = v(24)
            If xVal(t(25)) < 0 OrElse xVal(v(25)) < xVal(t(25)) Then t(25) = v(25)
        End If
    End Sub

    ''' <summary>
    ''' The totals row: counts, pass percentages of the counts, and the class average weighted by
    ''' the number who sat (mk / cnt).
    ''' </summary>
    Private Function Totals(t() As String, cnt As Double, mk As Double, caption As String) As String()
        Dim v(terminal) As String
        For c As Integer = 3 To 20
            v(c) = t(c)
        Next
        v(0) = caption
        For k As Integer = 0 To 2
            ' Each M/F/T pass rate is passed (12+k) over sat (6+k), so 15 of 20 gives 75.0; it is
            ' blank when no one sat.
            v(21 + k) = If(xVal(t(6 + k)) > 0, Format(100 * xVal(t(12 + k)) / xVal(t(6 + k)), "00.0#"), "")
        Next
        v(24) = Format(xVal(t(24)), "00.00")
        v(25) = Format(Math.Max(0, xVal(t(25))), "00.00")
        v(26) = If(cnt > 0, Format(mk / cnt, "00.00"), "")
        Return v
    End Function
End Class
