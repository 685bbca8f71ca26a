Imports System.Drawing.Printing
''' <summary>
''' Syllabus coverage of every subject of one class for the current sequence (or exam): the
''' year's plan, what was planned and taught, and the percentage taught; printed as one table.
''' </summary>
Public Partial Class Class_coverage
    ''' <summary>
    ''' Index of the next grid row to print. It carries over from one PrintPage call to the next and
    ''' is reset before each preview.
    ''' </summary>
    Private printRow As Integer
    ''' <summary>
    ''' Set once on load and reused in the form title and the printed heading.
    ''' </summary>
    Private period As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Class_coverageLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' When exm is set, the period is the exam of the current term; otherwise it is the current
        ' sequence.
        period = If(exm, "Exam " & CurrentTerm, "Sequence " & CurrentSeq)
        Me.Text = "Syllabus Coverage by Class - " & period
        Dim dt As DataTable = AcadTable("SELECT CONCAT(classes_id, '-', series_id, '-', streams_id) AS k, classes_id, series_id, streams_id FROM class_series INNER JOIN classes ON (classes.id=classes_id) WHERE visible = true AND sections_id=@1 ORDER BY level, classname, series_id, streams_id", sch)
        dt.Columns.Add("nm")
        For Each r As DataRow In dt.Rows
            r("nm") = Classname(CInt(r("classes_id")), CInt(r("series_id")), CInt(r("streams_id")))
        Next
        comboBox1.DataSource = dt
        comboBox1.DisplayMember = "nm"
        comboBox1.ValueMember = "k"
        ' No class is selected at first. The grid fills only when the user commits a choice.
        comboBox1.SelectedIndex = -1
    End Sub

    Private Function Pc(taught As Object, planned As Object) As String
        ' Gives "" when taught or planned is missing, or planned is 0, which avoids a division by
        ' zero. Example: 18 taught of 24 planned gives 100*18/24 = 75, rounded by RoundAZ to one
        ' decimal.
        If IsDBNull(taught) OrElse IsDBNull(planned) OrElse CDec(planned) = 0 Then Return ""
        Return RoundAZ(CDec(100 * taught / planned), 1)
    End Function

    Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
        dataGridView1.Rows.Clear()
        ' The value is the "classes_id-series_id-streams_id" key built on load.
        Dim c() As String = CStr(comboBox1.SelectedValue).Split("-"c)
        ' Lists every subject offered to the class and series that year. The LEFT JOINs keep a
        ' subject that has no teacher, plan or coverage row for this stream and sequence; its
        ' missing values show as "".
        Dim dt As DataTable = AcadTable("SELECT subject_title, tname, xtp, tp, tt, xlp, lp, lt FROM subject_offers INNER JOIN subjects ON (subjects.id=subject_offers.subjects_id)" &
            " LEFT JOIN class_teachers ct ON (ct.subjects_id=subject_offers.subjects_id AND ct.acadyears_id=@1 AND class_series_classes_id=@2 AND class_series_series_id=@3 AND class_series_streams_id=@4) LEFT JOIN staff ON (tnum=staff_tnum)" &
            " LEFT JOIN syllabus_coverage_plan ON (xay=@1 AND xsubj=subject_offers.subjects_id AND xcls=@2 AND xser=@3 AND xstrm=@4)" &
            " LEFT JOIN syllabus_coverage ON (ay=@1 AND subj=subject_offers.subjects_id AND cls=@2 AND ser=@3 AND strm=@4 AND seq=@5)" &
            " WHERE ay_id=@1 AND classes_id=@2 AND series_id=@3 ORDER BY sorder, LOWER(subject_title)", CurrentAcadYear, c(0), c(1), c(2), SyllCoverageForm.CoverageSeq())
        For Each r As DataRow In dt.Rows
            ' The two percentage columns are tt over tp and lt over lp.
            dataGridView1.Rows.Add(r("subject_title").ToString, r("tname").ToString, r("xtp").ToString, r("tp").ToString, r("tt").ToString, Pc(r("tt"), r("tp")),
                                   r("xlp").ToString, r("lp").ToString, r("lt").ToString, Pc(r("lt"), r("lp")))
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If dataGridView1.Rows.Count = 0 Then Exit Sub
        Using pd As New PrintDocument, dlg As New PrintPreviewDialog
            pd.DocumentName = "Syllabus Coverage " & comboBox1.Text
            pd.DefaultPageSettings.Landscape = True
            AddHandler pd.PrintPage, AddressOf PrintPage
            ' Starting again from 0 makes each preview begin at the first row.
            printRow = 0
            dlg.Document = pd
            dlg.WindowState = FormWindowState.Maximized
            dlg.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>Draws the grid, as many rows a page as fit, with the school and class on top.</summary>
    Sub PrintPage(sender As Object, e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim m As Rectangle = e.MarginBounds
        Dim f As New Font("Arial", 9), fb As New Font("Arial", 11, FontStyle.Bold)
        Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Dim y As Integer = m.Top
        g.DrawString(Schoolnames(0), fb, Brushes.Black, New Rectangle(m.Left, y, m.Width, 22), sf)
        y += 24
        g.DrawString("SYLLABUS COVERAGE - " & comboBox1.Text & " - " & period, f, Brushes.Black, New Rectangle(m.Left, y, m.Width, 20), sf)
        y += 28
        ' Columns are scaled by their share of the total grid width. Example: widths 100 and 300
        ' on an 800-unit margin print as 200 and 600.
        Dim total As Integer = 0
        For Each c As DataGridViewColumn In dataGridView1.Columns
            total += c.Width
        Next
        Dim h As Integer = 22
        ' r = printRow - 1 draws the header row, then the rows that fit.
        For r As Integer = printRow - 1 To dataGridView1.Rows.Count - 1
            ' The header is always drawn. Data rows stop once the next one would cross the bottom
            ' margin.
            If r >= printRow And y + h > m.Bottom Then Exit For
            Dim x As Integer = m.Left
            For Each c As DataGridViewColumn In dataGridView1.Columns
                Dim w As Integer = CInt(c.Width * m.Width / total)
                Dim cell As New Rectangle(x, y, w, h)
                g.DrawRectangle(Pens.Black, cell)
                g.DrawString(If(r < printRow, c.HeaderText, CStr(dataGridView1.Rows(r).Cells(c.Index).Value)), If(r < printRow, fb, f), Brushes.Black, cell, sf)
                x += w
            Next
            y += h
            ' Only drawn data rows advance printRow, so the next page resumes at the first row
            ' that did not fit.
            If r >= printRow Then printRow = r + 1
        Next
        ' Example: with 30 rows and 20 fitting, printRow becomes 20 and a second page follows.
        e.HasMorePages = printRow < dataGridView1.Rows.Count
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
