' Prints a landscape class council sheet for each class group, one group after another: a header,
' a marks table with one row per student, and a block of decision and pass counts. PrintList
' resets the counters, reads attendance and the class list into CT, sets column widths and labels,
' then hands printDocument1 to a preview dialog or the printer. Receipt runs once per page and
' calls ReadClassData, which fills DT using SQL built by SeqSQL, ExamSQL and TermSQL, then draws
' the rows. The fields ci and StudSN carry the position from one page to the next, so the number
' of pages follows the class list and the student count.
Imports System.Drawing.Printing
Imports System.Drawing.Text


''' <summary>
''' Dispose detaches the PrintPage handler that PrintList attaches to printDocument1.
''' </summary>
Public Class class_Council_sheet : Implements IDisposable
    ''' <summary>
    ''' One row per class group, filled by ReadClasses: 0 class name, 1 series name, 2 boys, 3
    ''' girls, 4 total, 5 class id, 6 series id, 7 stream id, 8 stream name. Receipt reads the row
    ''' given by ci, by column position.
    ''' </summary>
    Public CT As New DataTable
    ''' <summary>
    ''' Student rows of the group being printed, refilled by ReadClassData on every page. Its 20
    ''' columns match cw and label one to one, so column c is drawn with width cw(c).
    ''' </summary>
    Public DT As New DataTable
    Public longname As Boolean = True
    Public feeitem As String = ""
    Public classStr As String = ""
    ''' <summary>
    ''' Inserted straight after WHERE in ReadClasses, so it must be empty or a condition that starts
    ''' with a space and ends with AND.
    ''' </summary>
    Public filter As String = ""
    ''' <summary>
    ''' Passed to ReportSettingsData in PrintList to read the rank mode that becomes RankLevel.
    ''' </summary>
    Public Pcls As Integer = 0
    Public Pser As Integer = 0
    Public Pstrm As Integer = 0
    ''' <summary>
    ''' Level 1 groups by class, 2 by class and series, 3 by class, series and stream. It controls
    ''' both the CT grouping and which ids filter the student queries.
    ''' </summary>
    Public RankLevel As Integer
    ''' <summary>
    ''' Row of CT printed on the current page. Receipt advances it after a group's summary and sets
    ''' it back to 0 after the last group.
    ''' </summary>
    Dim ci As Integer = 0
    ''' <summary>
    ''' Index in DT of the first student row the next page draws. 0 starts a group, and
    ''' DT.Rows.Count means only the summary block is left to draw.
    ''' </summary>
    Dim StudSN As Integer = 0
    Public preview As Boolean = True
    Dim printDocument1 As New PrintDocument
    Dim front As Boolean = True
    Dim sql As String = ""
    ''' <summary>
    ''' School header texts from LoadHdata; index 2 holds the school name chosen by language and
    ''' longname.
    ''' </summary>
    Dim hdata(3) As String
    Dim PR As RectangleF
    ''' <summary>
    ''' Column widths in page units, one per label. 0 hides a column, and -1 marks the one that
    ''' takes the leftover width.
    ''' </summary>
    Dim cw(19) As Integer
    Dim sf_center As New StringFormat
    Dim sf_left As New StringFormat
    Dim sf_right As New StringFormat
    ''' <summary>
    ''' Sum of each exam's percentage over the class's subject offers, in indexes 1 to 3; a zero
    ''' hides that exam's column.
    ''' </summary>
    Dim e_p(3) As Integer
    ''' <summary>
    ''' Decision counters: index 0 boys, 1 girls, 2 total. The total is filled only when the summary
    ''' is drawn.
    ''' </summary>
    Dim promoted(2) As Integer
    Dim repeat(2) As Integer
    Dim dismissed(2) As Integer
    Dim withdrawn(2) As Integer
    Dim passed(2) As Integer
    ''' <summary>
    ''' Turned on by ReadClassData when any student of the group has a decision code above 0 for the
    ''' current term. It adds the decision text, the counters and the drawn counts.
    ''' </summary>
    Dim printDecision As Boolean = False
    ''' <summary>
    ''' Single row of weights from acadyears, loaded by ReadClassData before TermSQL reads it.
    ''' </summary>
    Dim avg_DT As New DataTable
    ''' <summary>
    ''' Extra absence per student number, as text, from ReadAttendance; it is added to the query's
    ''' absence in DT column 18.
    ''' </summary>
    Dim Att As Dictionary(Of String, Integer)
    Dim label(19) As String


    ''' <summary>
    ''' Sets up all state and then starts printing; each page is drawn by Receipt through the
    ''' PrintPage handler added here. SetCols must run before ReadClasses because CT and DT are
    ''' filled by column index.
    ''' </summary>
    Public Sub PrintList()

        RankLevel = ReportSettingsData("rankmode", Pcls, 3)

        SetCols()

        ' Counters are zeroed here and again in ReadClassData for every group.
        promoted(0) = 0
        promoted(1) = 0
        repeat(0) = 0
        repeat(1) = 0
        dismissed(0) = 0
        dismissed(1) = 0
        withdrawn(0) = 0
        withdrawn(1) = 0
        passed(0) = 0
        passed(1) = 0

        Att = ReadAttendance("")

        ' ReadClasses needs RankLevel, read above, to choose its grouping.
        ReadClasses()

        ' Exam widths set here are replaced on each page in Receipt from e_p. cw(1) is the stretch
        ' column that Receipt fills in.
        cw(0) = 30
        cw(1) = -1
        cw(2) = 30
        cw(3) = 40
        cw(4) = 40
        cw(5) = 40
        cw(6) = 40
        cw(7) = 50
        cw(8) = 40
        cw(9) = 40
        cw(10) = 40
        cw(11) = 50
        cw(12) = 40
        cw(13) = 40
        cw(14) = 40
        cw(15) = 50
        cw(16) = 50
        cw(17) = 50
        cw(18) = 50
        cw(19) = 110

        label(0) = "S/N"
        label(1) = "Name"
        label(2) = "Sex"
        label(3) = "ORN"
        label(4) = "Seq1"
        label(5) = "Seq2"
        label(6) = "Exam1"
        label(7) = "Term1"
        label(8) = "Seq3"
        label(9) = "Seq4"
        label(10) = "Exam2"
        label(11) = "Term2"
        label(12) = "Seq5"
        label(13) = "Seq6"
        label(14) = "Exam3"
        label(15) = "Term3"
        label(16) = "Ann AVg"
        label(17) = "Rank"
        label(18) = "Abs (Hrs)"
        label(19) = "Decision"


        ' LoadHdata must run after longname is set, because that flag picks the school name.
        LoadHdata()

        Dim PrintDialog1 As New PrintDialog
        PrintDialog1.UseEXDialog = True
        ' From here on, Receipt is called once per page until it sets HasMorePages to False.
        AddHandler printDocument1.PrintPage, AddressOf Me.Receipt

        printDocument1.DocumentName = "Class Council Sheet"
        Try
            ' This branch skips the printer dialog and previews on the current printer settings;
            ' the preview dialog drives the PrintPage calls.
            If useCoolPrintPreview Then
                printDocument1.DefaultPageSettings.Landscape = True
                ' Receipt takes PR again from each page's settings, so this value is only a
                ' starting point.
                PR = printDocument1.DefaultPageSettings.PrintableArea
                Dim pv As New CoolPrintPreviewDialog
                pv.Document = printDocument1
                pv.WindowState = FormWindowState.Maximized
                pv.ShowInTaskbar = False
                pv.ShowDialog()

            Else
                ' Printing or preview happens only after OK in the dialog; cancelling ends without
                ' output.
                If PrintDialog1.ShowDialog = DialogResult.OK Then
                    printDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                    printDocument1.DefaultPageSettings.Landscape = True
                    PR = printDocument1.DefaultPageSettings.PrintableArea

                    ' preview chooses between showing the pages on screen and sending them
                    ' straight to the printer.
                    If preview Then

                        If useCoolPrintPreview Then
                            Dim pv As New CoolPrintPreviewDialog
                            pv.Document = printDocument1
                            pv.WindowState = FormWindowState.Maximized
                            pv.ShowInTaskbar = False
                            pv.ShowDialog()
                        Else
                            Dim pv As New PrintPreviewDialog
                            pv.Document = printDocument1
                            pv.WindowState = FormWindowState.Maximized
                            pv.ShowInTaskbar = False
                            pv.ShowDialog()
                        End If
                    Else
                        printDocument1.Print()

                    End If

                End If
            End If

        Catch ex As Exception
            ' Errors from printing or preview are shown in a message box and are not rethrown.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Class Council Print error")
        End Try
    End Sub

    ''' <summary>
    ''' Appends underscores until str is at least as wide as the widest summary label in fnt. All
    ''' labels then end at about the same x, and counts drawn at offset xl land on the underline. A
    ''' str already that wide comes back unchanged.
    ''' </summary>
    Function padUnderScore(ByVal g As Graphics, ByVal str As String, ByVal fnt As Font) As String
        Dim longest As String = "Percentage of Students Passed:__________"

        ' Both strings are measured again on each pass, and the loop stops at the first width that
        ' is not below the target.
        Do While g.MeasureString(str, fnt).Width < g.MeasureString(longest, fnt).Width
            str += "_"
        Loop

        Return str
    End Function

    ''' <summary>
    ''' Draws one page: the header for CT row ci, then DT rows from StudSN on, then the summary
    ''' block when there is room for it. ReadClassData runs on every page, so a group that spills
    ''' onto another page reloads its students and redraws its header before it continues.
    ''' </summary>
    Sub Receipt(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)


        ' PR is taken from each page's own settings, so a page-setup change between pages is
        ' picked up.
        PR = e.PageSettings.PrintableArea
        ' Mono gives a 0 x 0 printable area: the page drawn on gives the width across (PR.Height) and down (PR.Width).
        If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = New RectangleF(0, 0, e.Graphics.VisibleClipBounds.Height, e.Graphics.VisibleClipBounds.Width)

        ' Column 5 is the class id, 6 the series id and 7 the stream id of the group.
        Dim ser As Integer = CT.Rows(ci)(5)
        Dim seq As Integer = CT.Rows(ci)(6)
        Dim subser As Integer = CT.Rows(ci)(7)

        ' Zeroing narrows the data to the rank level: a series or stream of 0 adds no filter in
        ' the queries below.
        If RankLevel = 1 Then
            seq = 0
            subser = 0
        ElseIf RankLevel = 2 Then
            subser = 0
        End If

        ' Each exam's percentage is summed over the class's subject offers for the current
        ' academic year, with NULL counted as 0.
        Dim sql As String = "SELECT " & _
            "SUM(IF(ex1percent IS NULL, 0, ex1percent)) as ex1, " & _
            "SUM(IF(ex2percent IS NULL, 0, ex2percent)) as ex2, " & _
            "SUM(IF(ex3percent IS NULL, 0, ex3percent)) as ex3 " & _
            "FROM subject_offers " & _
            "WHERE classes_id = {0} AND series_id = {1} AND ay_id={2}"
        Dim e_avg As DataTable

        ' With a series, the exam sums are limited to that series; otherwise they cover every
        ' subject offer of the class.
        If seq > 0 Then
            e_avg = getdatatable(String.Format(sql, ser, seq, CurrentAcadYear), "", True, 0)
        Else
            sql = "SELECT " & _
                    "SUM(IF(ex1percent IS NULL, 0, ex1percent)) as ex1, " & _
                    "SUM(IF(ex2percent IS NULL, 0, ex2percent)) as ex2, " & _
                    "SUM(IF(ex3percent IS NULL, 0, ex3percent)) as ex3 " & _
                    "FROM subject_offers " & _
                    "WHERE classes_id = {0} AND ay_id={1}"
            e_avg = getdatatable(String.Format(sql, ser, CurrentAcadYear), "", True, 0)
        End If

        ' Example: offers with ex2percent 30, NULL and 20 give e_p(2) = 50, so the Exam2 column
        ' stays. If no offer has a value, the sum is 0 and the column is hidden.
        e_p(1) = e_avg.Rows(0)("ex1")
        e_p(2) = e_avg.Rows(0)("ex2")
        e_p(3) = e_avg.Rows(0)("ex3")

        ' A zero width hides that exam column. cw and label are fields, so each page sets them
        ' again for its class, and the Name width is recomputed below.
        cw(1) = -1
        ' On a one-line If, the statement after the colon belongs to the Else, so the label is
        ' restored only when the column stays visible.
        If e_p(1) = 0 Then cw(6) = 0 Else cw(6) = 40 : label(6) = "Exam1"
        If e_p(2) = 0 Then cw(10) = 0 Else cw(10) = 40 : label(10) = "Exam2"
        If e_p(3) = 0 Then cw(14) = 0 Else cw(14) = 40 : label(14) = "Exam3"

        ' Refills DT and the counters for this group; it must run before the table is drawn.
        ReadClassData(CT.Rows(ci)(5), seq, subser)

        'print contents
        Dim g As Graphics = e.Graphics

        Dim PM As Integer = 20
        ' re keeps a 20-unit margin on each side. Example: a PR of 800 by 1100 gives re 1060 wide
        ' and 760 high.
        Dim re As New Rectangle(PR.X + PM, PR.Y + PM, PR.Height - (2 * PM), PR.Width - (2 * PM))
        Dim fnt As New Font("Arial Rounded MT Bold", 17)
        Dim fnt1 As New Font("arial", 10)
        Dim Zap As New Font("Arial", 9)
        Dim MyPen = New Pen(Brushes.Black, 1)

        Dim amt_width As Integer = 0
        Dim rc As Rectangle
        Dim x As Integer = PM

        sf_center.Alignment = StringAlignment.Center
        sf_center.LineAlignment = StringAlignment.Center

        sf_left.Alignment = StringAlignment.Near
        sf_left.LineAlignment = StringAlignment.Center

        sf_right.Alignment = StringAlignment.Far
        sf_right.LineAlignment = StringAlignment.Center

        Dim collection As New PrivateFontCollection()

        Try

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Font Load Exception")
        End Try

        ' Logo box: half the content width, a height from the logo's aspect ratio less 100, and
        ' centred in re.
        Dim l_w As Integer = (2 * re.Width) / 4
        Dim l_H As Integer = (l_w / back_logo.Width * back_logo.Height) - 100
        Dim l_y As Integer = (re.Height - l_H) / 2
        Dim l_x As Integer = (re.Width - l_w) / 2

        ' Hidden columns lose their label, and only positive widths count toward the fixed total.
        For i As Integer = 0 To cw.Length - 1
            If cw(i) = 0 Then label(i) = ""
            If cw(i) > 0 Then amt_width += cw(i)
        Next

        ' The width left after the fixed columns and both margins goes to the column marked -1
        ' (Name). Example: with every column shown the fixed widths total 870, so a re.Width of
        ' 1000 leaves 1000 - 40 - 870 = 90. Each page sets it back to -1 first, so it follows the
        ' columns shown for that class.
        amt_width = re.Width - (2 * PM) - amt_width

        For i As Integer = 0 To cw.Length - 1
            If cw(i) < 0 Then cw(i) = amt_width
        Next

        Dim y As Integer
        ' h is one line of the 9-point table font; table rows are h + 3 high and header cells 2 *
        ' h.
        Dim h As Integer = Zap.GetHeight(g)

        y = re.Y

        Dim schoolName As String
        schoolName = hdata(2)
        ' The title takes Schoolnames(0) for English and Schoolnames(1) otherwise, whatever
        ' longname says.
        If lng = "en" Then
            schoolName = DBmodule.Schoolnames(0)
        Else
            schoolName = DBmodule.Schoolnames(1)
        End If

        y = y + 3

        Dim schoolFnt As New Font("Times New Roman", 16)

        ' Each header line is a full-width box in the school font, centred, with 3 units of
        ' spacing added below it.
        rc = New Rectangle(re.X, y, re.Width, schoolFnt.GetHeight(g))
        g.DrawString(UCase(schoolName), schoolFnt, Brushes.Black, rc, sf_center)
        y = y + (3 + schoolFnt.GetHeight(g))

        rc = New Rectangle(re.X, y, re.Width, schoolFnt.GetHeight(g))

        ' Term 3 prints ANNUAL RESULTS, and other terms print their number.
        If CurrentTerm = 3 Then
            g.DrawString("ANNUAL RESULTS", schoolFnt, Brushes.Black, rc, sf_center)
        Else
            g.DrawString("TERM " & CurrentTerm & " RESULTS", schoolFnt, Brushes.Black, rc, sf_center)
        End If

        y = y + (3 + schoolFnt.GetHeight(g))

        h = Zap.GetHeight(g)
        x = re.X

        rc = New Rectangle(x, y, re.Width, 1)

        Dim fnt8 As New Font("Times New Roman", 13, FontStyle.Regular)
        Dim fnt82 As New Font("Times New Roman", 13, FontStyle.Bold)

        y = y + 3
        ' The last 280 units of the line hold the academic year. The class-master line uses the
        ' rest, and the year value starts 160 units into its box.
        Dim yr_w As Integer = 280

        rc = New Rectangle(x + 15, y, re.Width - 30 - yr_w, fnt8.GetHeight(g) + 3)
        g.DrawString("CLASS MASTER/MISTRESS:____________________________________________________________________________________________________", fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + 15 + re.Width - 30 - yr_w, y, yr_w, fnt8.GetHeight(g) + 3)
        g.DrawString("ACADEMIC YEAR: ", fnt8, Brushes.Black, rc, sf_left)
        rc = New Rectangle(x + 15 + re.Width - 30 - yr_w + 160, y, yr_w, fnt8.GetHeight(g) + 3)

        ' schoolName is reused here to hold the academic year text.
        schoolName = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        g.DrawString(schoolName, fnt82, Brushes.Black, rc, sf_left)


        y = y + (3 + fnt8.GetHeight(g))

        rc = New Rectangle(x + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString("CLASS:", fnt8, Brushes.Black, rc, sf_left)
        rc = New Rectangle(x + 15 + 80, y, re.Width / 2 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(CT.Rows(ci)(0), fnt82, Brushes.Black, rc, sf_left)

        ' Specialty appears only from rank level 2: the series name, plus the stream name at level
        ' 3.
        If RankLevel > 1 Then
            Dim specialty As String
            specialty = CT.Rows(ci)(1)
            If RankLevel > 2 Then
                specialty &= " " & CT.Rows(ci)(8)
            End If

            rc = New Rectangle(x + (2 * re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
            g.DrawString("SPECIALTY:", fnt8, Brushes.Black, rc, sf_left)
            rc = New Rectangle(x + (2 * re.Width / 3) + 15 + 120, y, re.Width / 3 - 30 - 150, fnt8.GetHeight(g) + 3)
            g.DrawString(specialty, fnt82, Brushes.Black, rc, sf_left)
        End If

        y = y + (3 + fnt8.GetHeight(g))
        rc = New Rectangle(x + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString("No. of Boys:", fnt8, Brushes.Black, rc, sf_left)
        rc = New Rectangle(x + 15 + 100, y, re.Width / 2 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(CT.Rows(ci)(2), fnt82, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString("No. of Girls:", fnt8, Brushes.Black, rc, sf_left)
        rc = New Rectangle(x + (re.Width / 3) + 15 + 100, y, re.Width / 3 - 30 - 150, fnt8.GetHeight(g) + 3)
        g.DrawString(CT.Rows(ci)(3), fnt82, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (2 * re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString("Total No. of Students:", fnt8, Brushes.Black, rc, sf_left)
        ' The total is placed after the measured width of its label rather than at a fixed offset
        ' like the boys and girls counts, because this label is longer.
        Dim wl As Integer = CInt(g.MeasureString("Total No. of Students:", fnt8, 1000).Width)
        rc = New Rectangle(x + (2 * re.Width / 3) + 20 + wl, y, re.Width / 3 - 30 - 150, fnt8.GetHeight(g) + 3)
        g.DrawString(CT.Rows(ci)(4), fnt82, Brushes.Black, rc, sf_left)

        y = y + (3 + fnt8.GetHeight(g))

        Dim str As String
        Dim rc_x As Integer

        ' Table columns start 15 units right of the margin and are laid out left to right by cw;
        ' zero-width columns add nothing to rc_x.
        rc_x = PM + 15

        For i As Integer = 0 To cw.Length - 1
            rc = New Rectangle(rc_x, y, cw(i), 2 * h)
            g.FillRectangle(Brushes.LightGray, rc)

            g.DrawRectangle(MyPen, rc)
            g.DrawString(label(i), Zap, Brushes.Black, rc, sf_center)
            rc_x += cw(i)
        Next

        y = y + (2 * h)

        ' Rows start at StudSN, so a group that filled the previous page continues where it
        ' stopped.
        For r As Integer = StudSN To DT.Rows.Count - 1
            x = re.X
            rc_x = PM + 15
            For c As Integer = 0 To DT.Columns.Count - 1

                rc = New Rectangle(rc_x, y, cw(c), h + 3)
                g.DrawRectangle(MyPen, rc)
                Dim SF As StringFormat = sf_left
                ' S/N, Sex, ORN, Rank and Abs are centred, Name and Decision left-aligned, and
                ' marks right-aligned.
                Select Case c
                    Case 0, 2, 3, 17, 18 'centered
                        SF = sf_center
                    Case 1, 19
                        SF = sf_left
                    Case Else
                        SF = sf_right
                End Select

                If c = 1 Then
                    ' LineLimit lays out only whole lines, so a long name shows no cut-off line.
                    ' SF points at the shared sf_left, so the flag stays on for the Decision
                    ' column and later pages too.
                    SF.FormatFlags = StringFormatFlags.LineLimit
                    g.DrawString(DT.Rows(r)(c).ToString, Zap, Brushes.Black, rc, SF)
                Else
                    g.DrawString(DT.Rows(r)(c).ToString, Zap, Brushes.Black, rc, SF)
                End If
                rc_x = rc_x + cw(c)
            Next

            y = y + (h + 3)
            ' StudSN equals r here, because the Else sets it on every row, so the page breaks only
            ' when rows remain after r. The next page resumes at r + 1.
            If y > re.Height AndAlso StudSN < DT.Rows.Count - 1 Then
                e.HasMorePages = True
                StudSN = r + 1
                DisposeAll(fnt, fnt1, Zap, MyPen, collection, schoolFnt, fnt8, fnt82)
                Exit Sub
            Else
                StudSN = r + 1
            End If
        Next

        ' The summary needs room for about eight rows of h + 7. Without that room the page ends,
        ' and the next call, with StudSN already past the last row, draws the header and then only
        ' the summary.
        If y > (re.Height - (8 * (h + 7))) Then
            e.HasMorePages = True
            DisposeAll(fnt, fnt1, Zap, MyPen, collection, schoolFnt, fnt8, fnt82)
            Exit Sub
        End If

        y = y + 17

        ' Counts are drawn only when the group has decisions. The labels below are always drawn,
        ' so without decisions the underscored lines stay empty.
        If printDecision Then
            Dim xl As Integer = g.MeasureString("Percentage of Students Passed: ", fnt8).Width
            ' yb steps by h + 7, the same step the label rows below use, so each count sits on its
            ' own label's row, shifted right by xl.
            Dim yb As Integer = 0
            promoted(2) = promoted(0) + promoted(1)

            g.DrawString(promoted(0), fnt82, Brushes.Black, x + 15 + xl, y)
            g.DrawString(promoted(1), fnt82, Brushes.Black, x + 15 + (re.Width / 3) + xl, y)
            g.DrawString(promoted(2), fnt82, Brushes.Black, x + 15 + (2 * re.Width / 3) + xl, y)
            yb += h + 7

            repeat(2) = repeat(0) + repeat(1)
            g.DrawString(repeat(0), fnt82, Brushes.Black, x + 15 + xl, y + yb)
            g.DrawString(repeat(1), fnt82, Brushes.Black, x + 15 + (re.Width / 3) + xl, y + yb)
            g.DrawString(repeat(2), fnt82, Brushes.Black, x + 15 + (2 * re.Width / 3) + xl, y + yb)
            yb += h + 7

            dismissed(2) = dismissed(0) + dismissed(1)
            g.DrawString(dismissed(0), fnt82, Brushes.Black, x + 15 + xl, y + yb)
            g.DrawString(dismissed(1), fnt82, Brushes.Black, x + 15 + (re.Width / 3) + xl, y + yb)
            g.DrawString(dismissed(2), fnt82, Brushes.Black, x + 15 + (2 * re.Width / 3) + xl, y + yb)
            yb += h + 7

            withdrawn(2) = withdrawn(0) + withdrawn(1)
            g.DrawString(withdrawn(0), fnt82, Brushes.Black, x + 15 + xl, y + yb)
            g.DrawString(withdrawn(1), fnt82, Brushes.Black, x + 15 + (re.Width / 3) + xl, y + yb)
            g.DrawString(withdrawn(2), fnt82, Brushes.Black, x + 15 + (2 * re.Width / 3) + xl, y + yb)
            yb += h + 7

            Dim tot As Integer = CT.Rows(ci)(4)
            passed(2) = passed(0) + passed(1)

            ' An empty group is divided by 1 instead of 0. Boys' and girls' percentages are taken
            ' over the boy and girl counts. Example: 10 boys passed out of 20 boys gives
            ' 100 * 10 / 20 = 50.
            If tot = 0 Then tot = 1
            Dim totB As Integer = CT.Rows(ci)(2)
            Dim totG As Integer = CT.Rows(ci)(3)
            If totB = 0 Then totB = 1
            If totG = 0 Then totG = 1

            ' Example: 7 girls passed out of 9 gives 100 * 7 / 9 = 77.77…, which PutMark rounds to
            ' 2 places through RoundAZ.
            g.DrawString(PutMark(100 * passed(0) / totB) & "%", fnt82, Brushes.Black, x + 15 + xl, y + yb)
            g.DrawString(PutMark(100 * passed(1) / totG) & "%", fnt82, Brushes.Black, x + 15 + (re.Width / 3) + xl, y + yb)
            g.DrawString(PutMark(100 * passed(2) / tot) & "%", fnt82, Brushes.Black, x + 15 + (2 * re.Width / 3) + xl, y + yb)
        End If

        '' underline
        rc = New Rectangle(x + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        ' Terms 1 and 2 use passed and failed, and term 3 uses promoted and to repeat.
        Dim txt As String = "Promoted"
        If CurrentTerm < 3 Then txt = "Passed"
        g.DrawString(padUnderScore(g, "No. of Boys " & txt & ":", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "No. of Girls " & txt & ":", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (2 * re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "Total No. Students " & txt & ":", fnt8), fnt8, Brushes.Black, rc, sf_left)

        y = y + (h + 7)
        rc = New Rectangle(x + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        txt = "to Repeat"
        If CurrentTerm < 3 Then txt = "Failed"
        g.DrawString(padUnderScore(g, "No. of Boys " & txt & ":", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "No. of Girls " & txt & ":", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (2 * re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "Total No. Students " & txt & ":", fnt8), fnt8, Brushes.Black, rc, sf_left)

        y = y + (h + 7)
        rc = New Rectangle(x + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "No. of Boys Dismissed:", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "No. of Girls Dismissed:", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (2 * re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "Total No. Students Dismissed:", fnt8), fnt8, Brushes.Black, rc, sf_left)

        y = y + (h + 7)
        rc = New Rectangle(x + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "No. of Boys Withdrawn:", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "No. of Girls Withdrawn:", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (2 * re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "Total No. Students Withdrawn:", fnt8), fnt8, Brushes.Black, rc, sf_left)


        y = y + (h + 7)
        rc = New Rectangle(x + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "Percentage of Boys Passed:", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "Percentage of Girls Passed:", fnt8), fnt8, Brushes.Black, rc, sf_left)

        rc = New Rectangle(x + (2 * re.Width / 3) + 15, y, re.Width / 3 - 30, fnt8.GetHeight(g) + 3)
        g.DrawString(padUnderScore(g, "Percentage of Students Passed:", fnt8), fnt8, Brushes.Black, rc, sf_left)


        ' Signature captions: class master on the left third, vice principal on the right third,
        ' and principal centred one line lower.
        y = y + (2 * h)
        rc = New Rectangle(x, y, re.Width / 3, fnt8.GetHeight(g) + 3)
        g.DrawString("CLASS MASTER/MISTRESS", fnt82, Brushes.Black, rc, sf_center)
        rc = New Rectangle(x + (2 * re.Width / 3) + 15, y, re.Width / 3, fnt8.GetHeight(g) + 3)
        g.DrawString("VICE PRINCIPAL", fnt82, Brushes.Black, rc, sf_center)

        y = y + (h + 17)
        rc = New Rectangle(PM, y, re.Width - (2 * PM), fnt8.GetHeight(g) + 3)
        g.DrawString("PRINCIPAL", fnt82, Brushes.Black, rc, sf_center)

        'See if there are more classes
        If ci < CT.Rows.Count - 1 Then
            ' After a group's summary, the next call starts the next group at its first student.
            ' After the last group, ci and StudSN go back to 0, so another print run of
            ' printDocument1 starts from the first group.
            e.HasMorePages = True
            ci += 1
            StudSN = 0
        Else
            e.HasMorePages = False
            ci = 0
            StudSN = 0
        End If
        ' The fonts, pen and font collection made for this page go to DisposeAll on each of the
        ' three exit paths.
        DisposeAll(fnt, fnt1, Zap, MyPen, collection, schoolFnt, fnt8, fnt82)
    End Sub

    ''' <summary>
    ''' CT gets 9 columns and DT one per entry of cw, which is 20; all are named colN and filled by
    ''' index.
    ''' </summary>
    Private Sub SetCols()
        For c = 0 To 8
            CT.Columns.Add("col" & c)
        Next

        For c = 0 To cw.Length - 1
            DT.Columns.Add("col" & c)
        Next
    End Sub

    ''' <summary>
    ''' Loads the students of class c, series s and stream sm (0 means no filter) into DT, one row
    ''' per student with formatted marks, rank and absence. When printDecision is on, it also adds
    ''' the decision text and fills the counters. Marks are coefficient-weighted per-subject values
    ''' grouped by student.
    ''' </summary>
    Private Sub ReadClassData(c As Integer, s As Integer, sm As Integer)
        Dim seq_stream As String
        Dim tm As Integer = CurrentTerm
        Dim seq_tm As Integer

        Dim ne As String
        Dim sql As String
        Dim pe As String
        Dim order_by As String

        ' Selects the weight columns of all three terms, in term order. TermSQL reads them by
        ' position, so this column order must stay.
        Dim str As String = "aos, s1w, s2w, e1w, s3w, s4w, e2w, s5w, s6w, e3w"

        ' avg_DT must be filled here, before the TermSQL calls below read it.
        LoadDatatable2(avg_DT, "SELECT " & str & " FROM acadyears WHERE id = " & CurrentAcadYear)
        seq_stream = ""

        ' The stream filter is added only inside the series check, so a stream without a series is
        ' ignored.
        If s > 0 Then
            seq_stream = " registration.class_series_series_id =  " & s & " AND"
            If sm > 0 Then
                seq_stream = seq_stream & " registration.class_series_streams_id =  " & sm & " AND "
            End If
        End If

        ' ne carries the grouping and annual order, sql only the grouping used for counting, and
        ' pe no grouping at all.
        ne = " AND registration.class_series_classes_id = " & c & " AND" & seq_stream & " acadyears_id=" & CurrentAcadYear & " GROUP BY snum ORDER BY annavg DESC"
        sql = " AND registration.class_series_classes_id = " & c & " AND" & seq_stream & " acadyears_id=" & CurrentAcadYear & " GROUP BY snum"
        pe = " AND registration.class_series_classes_id = " & c & " AND" & seq_stream & " acadyears_id=" & CurrentAcadYear

        order_by = " GROUP BY snum ORDER BY annavg DESC"
        ' Terms 1 and 2 sort by that term's average, and term 3 by the annual average.
        If CurrentTerm < 3 Then
            order_by = " GROUP BY snum ORDER BY tm" & CurrentTerm & " DESC"
        End If

        promoted(0) = 0
        promoted(1) = 0
        repeat(0) = 0
        repeat(1) = 0
        dismissed(0) = 0
        dismissed(1) = 0
        withdrawn(0) = 0
        withdrawn(1) = 0
        passed(0) = 0
        passed(1) = 0

        ' Clearing DT here lets each page reload its group without duplicating rows.
        DT.Rows.Clear()

        Using CmL As New TalneVel
            Try
                Dim columns(5) As String
                Dim fld_coeff(3) As String
                Dim abs As String
                Dim ccd As String
                Dim t As Integer = 1

                Dim cc As Integer = 0

                ' Fills slots 0 to 2 with tm1 to tm3 from TermSQL.
                Do
                    t = cc + 1
                    fld_coeff(cc) = TermSQL(t) & " As tm" & t
                    cc += 1
                Loop While cc <= 2

                ' ccd names the decision-code column of the current term, such as ccd2 in term 2.
                ccd = "ccd" & CurrentTerm
                abs = "COALESCE(abs" & CurrentTerm & ", 0) as abs"

                ' Term 3 adds the absence of all three terms, counting NULL as 0. Example: 4, NULL
                ' and 6 give 10.
                If CurrentTerm = 3 Then abs = "COALESCE(abs1, 0) + COALESCE(abs2, 0) + COALESCE(abs3, 0) as abs"

                Dim n_failed As Integer = 0

                ' Counts the group's students with a decision code above 0 for the current term; a
                ' single one is enough to turn printDecision on.
                n_failed = NumRows("SELECT snum, ccd" & CurrentTerm & " FROM students INNER JOIN registration ON (snum=students_snum) WHERE ccd" & CurrentTerm & " > 0 " & sql)

                If n_failed > 0 Then
                    printDecision = True
                End If


                ' COALESCE(x - x, 1) is 0 when x exists and 1 when it is NULL, so the divisor is
                ' the number of terms that have an average. Example: 12, 14 and NULL give (12 + 14
                ' + 0) / (3 - 1) = 13.
                fld_coeff(3) = "(COALESCE(" & TermSQL(1) & ", 0) + COALESCE(" & TermSQL(2) & ", 0) + COALESCE(" & TermSQL(3) & ", 0))/(3 -(COALESCE(" & TermSQL(1) & " - " & TermSQL(1) & ", 1) + COALESCE(" & TermSQL(2) & " - " & TermSQL(2) & ", 1) + COALESCE(" & TermSQL(3) & " - " & TermSQL(3) & ", 1))) as annavg"

                ' Leading columns common to every form of the query; the reader reads every column
                ' by name.
                Const cols As String = "snum, sname, gender_id, repeater, doe"


                ' Without decisions the query has no decision or remark columns, and the reader
                ' below does not ask for them because printDecision is off.
                CmL.SQL = "SELECT " & cols & ", " & _
                          SeqSQL(1) & ", " & _
                          SeqSQL(2) & ", " & _
                          SeqSQL(3) & ", " & _
                          SeqSQL(4) & ", " & _
                          SeqSQL(5) & ", " & _
                          SeqSQL(6) & ", " & _
                          ExamSQL(1) & ", " & _
                          ExamSQL(2) & ", " & _
                          ExamSQL(3) & ", " & _
                          fld_coeff(0) & ", " & _
                          fld_coeff(1) & ", " & _
                          fld_coeff(2) & ", " & _
                          fld_coeff(3) & ", " & _
                          abs & _
                          "  FROM students INNER JOIN (" & _
                          results(CurrentAcadYear, "", c, s, sm, 0) & _
                          ") X ON (snum=students_snum) WHERE del=false " & _
                          order_by

                ' With decisions, the query also needs the decision code, the absence and the
                ' remark text for the current language.
                If printDecision Then
                    If lng = "en" Then
                        CmL.SQL = "SELECT " & cols & ", " & _
                                      SeqSQL(1) & ", " & _
                                      SeqSQL(2) & ", " & _
                                      SeqSQL(3) & ", " & _
                                      SeqSQL(4) & ", " & _
                                      SeqSQL(5) & ", " & _
                                      SeqSQL(6) & ", " & _
                                      ExamSQL(1) & ", " & _
                                      ExamSQL(2) & ", " & _
                                      ExamSQL(3) & ", " & _
                                      fld_coeff(0) & ", " & _
                                      fld_coeff(1) & ", " & _
                                      fld_coeff(2) & ", " & _
                                      fld_coeff(3) & ", " & _
                                      ccd & ", " & _
                                      abs & ", " & _
                                      "remark_" & lng & _
                                      "  FROM students, " & _
                                      "(registration LEFT JOIN remark ON remark.id=" & ccd & "), results" & _
                                      " WHERE del=false AND snum=students_snum AND snum=registration_students_snum AND registration_acadyears_id=acadyears_id " & ne

                    Else
                        CmL.SQL = "SELECT " & cols & ", " & _
                                      SeqSQL(1) & ", " & _
                                      SeqSQL(2) & ", " & _
                                      SeqSQL(3) & ", " & _
                                      SeqSQL(4) & ", " & _
                                      SeqSQL(5) & ", " & _
                                      SeqSQL(6) & ", " & _
                                      ExamSQL(1) & ", " & _
                                      ExamSQL(2) & ", " & _
                                      ExamSQL(3) & ", " & _
                                      fld_coeff(0) & ", " & _
                                      fld_coeff(1) & ", " & _
                                      fld_coeff(2) & ", " & _
                                      fld_coeff(3) & ", " & _
                                      ccd & ", " & _
                                      abs & ", " & _
                                      "remark_" & lng & _
                                      "  FROM students, " & _
                                      "(registration LEFT JOIN remark ON remark.id=" & ccd & "), results" & _
                                      " WHERE del=false AND snum=students_snum AND snum=registration_students_snum AND registration_acadyears_id=acadyears_id " & ne

                    End If

                    ' This form LEFT JOINs remark on the term's decision code, so a student with
                    ' no matching remark still appears, with an empty decision cell.
                    CmL.SQL = "SELECT " & cols & ", " & _
                                  SeqSQL(1) & ", " & _
                                  SeqSQL(2) & ", " & _
                                  SeqSQL(3) & ", " & _
                                  SeqSQL(4) & ", " & _
                                  SeqSQL(5) & ", " & _
                                  SeqSQL(6) & ", " & _
                                  ExamSQL(1) & ", " & _
                                  ExamSQL(2) & ", " & _
                                  ExamSQL(3) & ", " & _
                                  fld_coeff(0) & ", " & _
                                  fld_coeff(1) & ", " & _
                                  fld_coeff(2) & ", " & _
                                  fld_coeff(3) & ", " & _
                                  ccd & ", " & _
                                  abs & ", " & _
                                  "remark_" & lng & _
                                  "  FROM (students INNER JOIN (" & _
                                  results(CurrentAcadYear, "", c, s, sm, 0) & _
                                  ") X ON (snum=students_snum)) LEFT JOIN remark ON remark.id=" & ccd & " WHERE  del=false " & _
                                  order_by

                End If


                ' Errors are shown together with their stack trace, and DT keeps whatever rows
                ' were added before the error.
                CmL.InitializeCommand()
                CmL.OpenConnection()
                CmL.DataReader = CmL.Command.ExecuteReader
                If CmL.DataReader.HasRows Then
                    Dim r As Integer = 0
                    Dim rnk As Integer = 1
                    Dim annuavg As String = ""
                    Do While CmL.DataReader.Read
                        DT.Rows.Add()
                        ' Column 0 is the position in the query's order, starting at 1.
                        DT.Rows(r)(0) = r + 1
                        DT.Rows(r)(1) = CmL.DataReader("sname").ToString
                        ' gender_id 1 prints M, and any other value prints F.
                        DT.Rows(r)(2) = IIf(CmL.DataReader("gender_id").ToString = "1", "M", "F")
                        ' "O" when doe falls in an earlier calendar year than today, otherwise "N".
                        ' An "R" is appended for repeaters.
                        DT.Rows(r)(3) = IIf(DateDiff(DateInterval.Year, CmL.DataReader("doe"), Date.Today) > 0, "O", "N")
                        DT.Rows(r)(3) &= IIf(Conv2bool(CmL.DataReader("repeater").ToString), "R", "")

                        ' PutMark turns a NULL mark into an empty cell.
                        DT.Rows(r)(4) = PutMark(CmL.DataReader("s1"))
                        DT.Rows(r)(5) = PutMark(CmL.DataReader("s2"))
                        DT.Rows(r)(6) = PutMark(CmL.DataReader("e1"))
                        DT.Rows(r)(7) = PutMark(CmL.DataReader("tm1"))

                        DT.Rows(r)(8) = PutMark(CmL.DataReader("s3"))
                        DT.Rows(r)(9) = PutMark(CmL.DataReader("s4"))
                        DT.Rows(r)(10) = PutMark(CmL.DataReader("e2"))
                        DT.Rows(r)(11) = PutMark(CmL.DataReader("tm2"))

                        DT.Rows(r)(12) = PutMark(CmL.DataReader("s5"))
                        DT.Rows(r)(13) = PutMark(CmL.DataReader("s6"))
                        DT.Rows(r)(14) = PutMark(CmL.DataReader("e3"))
                        DT.Rows(r)(15) = PutMark(CmL.DataReader("tm3"))

                        DT.Rows(r)(16) = PutMark(CmL.DataReader("annavg"))
                        ' A row whose formatted annual average equals the previous row's keeps the
                        ' previous rank; otherwise the rank jumps to its position. Example: 15.00,
                        ' 15.00, 12.50 give ranks 1, 1, 3.
                        If annuavg <> DT.Rows(r)(16).ToString Then
                            rnk = r + 1
                        End If
                        DT.Rows(r)(17) = rnk

                        DT.Rows(r)(18) = CmL.DataReader("abs")

                        ' Attendance is keyed by student number as text and added to the absence
                        ' from the query.
                        If Att.ContainsKey(CmL.DataReader("snum").ToString) Then
                            DT.Rows(r)(18) = CmL.DataReader("abs") + Att(CmL.DataReader("snum").ToString)
                        End If

                        annuavg = DT.Rows(r)(16).ToString
                        'HAVE RESULTS
                        If printDecision Then
                            DT.Rows(r)(19) = CmL.DataReader("remark_" & lng).ToString

                            ' Decision codes 4 and 1 count as promoted, 5 and 2 as repeat, 3 and 6
                            ' as dismissed, and an empty code as withdrawn. Boys go to index 0,
                            ' and every other gender to index 1.
                            If CmL.DataReader(ccd).ToString = "4" Or CmL.DataReader(ccd).ToString = "1" Then

                                If CmL.DataReader("gender_id") = 1 Then
                                    promoted(0) += 1
                                Else
                                    promoted(1) += 1
                                End If
                            End If

                            If CmL.DataReader(ccd).ToString = "5" Or CmL.DataReader(ccd).ToString = "2" Then

                                If CmL.DataReader("gender_id") = 1 Then
                                    repeat(0) += 1
                                Else
                                    repeat(1) += 1
                                End If
                            End If

                            If CmL.DataReader(ccd).ToString = "3" Or CmL.DataReader(ccd).ToString = "6" Then
                                If CmL.DataReader("gender_id") = 1 Then
                                    dismissed(0) += 1
                                Else
                                    dismissed(1) += 1
                                End If
                            End If

                            If CmL.DataReader(ccd).ToString = "" Then
                                If CmL.DataReader("gender_id") = 1 Then
                                    withdrawn(0) += 1
                                Else
                                    withdrawn(1) += 1
                                End If
                            End If

                            ' Passing compares the formatted annual average in column 16, read
                            ' through xVal, with _pm, so it does not depend on the decision code.
                            If xVal(DT.Rows(r)(16)) >= _pm Then
                                If CmL.DataReader("gender_id") = 1 Then
                                    passed(0) += 1
                                Else
                                    passed(1) += 1
                                End If
                            End If


                        End If


                        r += 1
                    Loop
                End If
                CmL.DataReader.Close()
                CmL.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Read marks Error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Coefficient-weighted average of one sequence over the student's subjects, counting only
    ''' subjects that have a mark: 1 - COALESCE(x - x, 1) is 1 for a mark and 0 for NULL. Example:
    ''' 10 (coef 2), 16 (coef 1) and NULL (coef 3) give (20 + 16) / 3 = 12.
    ''' </summary>
    Private Function SeqSQL(ByVal seq As Integer) As String
        Return "sum(seq" & seq & "*coef)/sum((1 - COALESCE(seq" & seq & " - seq" & seq & ", 1))*coef) as s" & seq
    End Function

    ''' <summary>
    ''' Uses the same weighting as SeqSQL for one exam, giving columns e1 to e3.
    ''' </summary>
    Private Function ExamSQL(ByVal tm As Integer) As String
        Return "sum(exam" & tm & "*coef)/sum((1 - COALESCE(exam" & tm & " - exam" & tm & ", 1))*coef) as e" & tm
    End Function
    ''' <summary>
    ''' Returns an SQL expression for term tm's average. Without aos, it weights TermAvgSQL's
    ''' per-subject value by coef over the subjects where that value is not NULL. With aos, it
    ''' combines the term's two sequence averages and exam average using the year's weights.
    ''' </summary>
    Private Function TermSQL(ByVal tm As Integer) As String
        Dim str As String
        Dim t_avg As String

        str = TermAvgSQL(tm)
        t_avg = "Round(sum(" & str & "*coef)/sum(if(" & str & " is null, 0, coef)), 2)"

        ' avg_DT must already hold the row loaded in ReadClassData. It holds the weights of all
        ' three terms, and each tm uses its own three.
        If avg_DT.Rows(0)("aos") = True Then
            Dim st As String

            ' Weighted term average that falls back to the first combination with no NULL part:
            ' all three, then each pair, then a single value. {0}, {1} and {2} are the weights
            ' from avg_DT columns 3*tm-2 to 3*tm.
            st = "COALESCE((s1*{0} + s2*{1} + ex1*{2})/({0}+{1}+{2}), (s1*{0} + s2*{1})/({0}+{1}), (s1*{0} + ex1*{2})/({0}+{2}), (s2*{1} + ex1*{2})/({1}+{2}), s1, s2, ex1)"

            ' Example: with weights 1, 1 and 2 and averages 10, 12 and 15, the result is (10 + 12
            ' + 30) / 4 = 13. With the exam NULL it falls back to (10 + 12) / 2 = 11.
            t_avg = String.Format(st, _
                   avg_DT.Rows(0)((3 * tm) - 2), _
                   avg_DT.Rows(0)((3 * tm) - 1), _
                   avg_DT.Rows(0)(3 * tm))

            ' The placeholders are replaced by the student's coefficient-weighted averages. For tm
            ' 2, s1 becomes sequence 3, s2 sequence 4 and ex1 exam 2.
            t_avg = Replace(t_avg, "s1", "ROUND(SUM(coef*seq" & (tm * 2) - 1 & ")/SUM(if(seq" & (tm * 2) - 1 & " is null,0,coef)), 2)")
            t_avg = Replace(t_avg, "s2", "ROUND(SUM(coef*seq" & (tm * 2) & ")/SUM(if(seq" & (tm * 2) & " is null,0,coef)), 2)")
            t_avg = Replace(t_avg, "ex1", "ROUND(SUM(coef*exam" & (tm) & ")/SUM(if(exam" & (tm) & " is null,0,coef)), 2)")

            Return "Round(" & t_avg & ", 2)"

        End If

        Return t_avg


    End Function

    ''' <summary>
    ''' Returns the value rounded to 2 places by RoundAZ. It returns an empty string when the
    ''' value's text is empty, as for a DBNull, or when rounding throws.
    ''' </summary>
    Private Function PutMark(ByVal mk As Object) As String
        Dim mx As String = ""
        Try
            If mk.ToString <> "" Then
                mx = RoundAZ(mk, 2)
            End If
        Catch ex As Exception

        End Try
        Return mx
    End Function

    ''' <summary>
    ''' Fills CT with one row per class group of section sch, ordered by class, series and stream,
    ''' with boy, girl and total counts from CountStudents.
    ''' </summary>
    Private Sub ReadClasses()
        Using CmL As New TalneVel
            Try
                ' The grouping follows RankLevel. Level 1 gives one row per class, level 2 adds
                ' series_id, and level 3 adds series_id and streams_id.
                Dim ne As String = "GROUP BY classes.sections_id "

                ne &= ", class_series.classes_id"
                If RankLevel = 3 Then
                    ne &= ", class_series.series_id"
                    ne &= ", class_series.streams_id"
                ElseIf RankLevel = 2 Then
                    ne &= ", class_series.series_id"
                End If
                CmL.SQL = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level FROM classes, class_series, streams, series WHERE" & filter & " classes.sections_id = " & sch & " AND class_series.classes_id = classes.id AND class_series.series_id = series.id AND class_series.streams_id = streams.id " & ne & " ORDER BY class_series.classes_id ASC, class_series.series_id ASC, class_series.streams_id ASC;"
                CmL.InitializeCommand()
                CmL.OpenConnection()
                CmL.DataReader = CmL.Command.ExecuteReader
                If CmL.DataReader.HasRows Then
                    Dim r As Integer = 0
                    Do While CmL.DataReader.Read
                        Dim ser As Integer
                        Dim seq As Integer
                        Dim subser As Integer

                        CT.Rows.Add()
                        CT.Rows(r)(0) = CmL.DataReader("classname").ToString
                        CT.Rows(r)(1) = CmL.DataReader("series_name").ToString
                        
                        ' The ids are zeroed only for counting. CT columns 6 and 7 keep the real
                        ' ids, and Receipt zeroes them again by RankLevel.
                        seq = CmL.DataReader("series_id")
                        subser = CmL.DataReader("streams_id")

                        If RankLevel = 1 Then
                            seq = 0
                            subser = 0
                        ElseIf RankLevel = 2 Then
                            subser = 0
                        End If

                        CT.Rows(r)(2) = CountStudents(CmL.DataReader("classes_id"), seq, subser, 1)
                        CT.Rows(r)(3) = CountStudents(CmL.DataReader("classes_id"), seq, subser, 2)
                        
                        CT.Rows(r)(4) = CountStudents(CmL.DataReader("classes_id"), seq, subser)
                        
                        CT.Rows(r)(5) = CmL.DataReader("classes_id")
                        CT.Rows(r)(6) = CmL.DataReader("series_id")
                        CT.Rows(r)(7) = CmL.DataReader("streams_id")
                        CT.Rows(r)(8) = CmL.DataReader("name").ToString
                        r += 1
                    Loop
                End If
                CmL.DataReader.Close()
                CmL.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read classes Error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Counts the rows sql returns by reading them all. It gives 0 when there are none, and on
    ''' error it shows a message and returns the count reached so far.
    ''' </summary>
    Private Function NumRows(ByVal sql As String) As Integer
        NumRows = 0
        Using cml As New TalneVel
            Try

                cml.SQL = sql
                cml.InitializeCommand()
                cml.OpenConnection()
                cml.DataReader = cml.Command.ExecuteReader
                If cml.DataReader.HasRows Then
                    Do While cml.DataReader.Read
                        NumRows += 1
                    Loop
                End If
                cml.DataReader.Close()
                cml.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Number of rows Error")

            End Try
        End Using
    End Function

    ''' <summary>
    ''' Counts registered, non-deleted students of class c for the current year, narrowed by series
    ''' and stream when those are not zero. stud 1 counts gender 1, stud 2 gender 2, and any other
    ''' value counts all. An error gives 0.
    ''' </summary>
    Private Function CountStudents(ByVal c As Integer, ByVal s As Integer, ByVal sm As Integer, Optional ByVal stud As Integer = 0) As Integer

        Dim sql As String = "del=false AND registration.class_series_classes_id = " & c

        If s > 0 Then
            sql = sql & " AND registration.class_series_series_id =  " & s
            If sm > 0 Then
                sql = sql & " AND registration.class_series_streams_id =  " & sm
            End If
        End If

        sql = sql & " AND acadyears_id=" & CurrentAcadYear

        Select Case stud
            Case 1
                sql &= " AND gender_id = 1"
            Case 2
                sql &= " AND gender_id = 2"
            Case Else
                ' A condition that is always true keeps the clause the same shape when no gender
                ' is chosen.
                sql &= " AND 1 = 1"
        End Select

        CountStudents = 0

        Try
            CountStudents = Dcount("(students INNER JOIN registration ON students.snum = registration.students_snum)", sql, "*", False, True).ToString

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' hdata(2) comes from Schoolnames by language and longname: 0 for English long, 2 for English
    ''' short, 1 for other languages long, 3 for other languages short.
    ''' </summary>
    Private Sub LoadHdata()
        hdata(0) = UCase(SchData(4))
        hdata(1) = UCase(SchData(2))
        hdata(2) = SchData(1)


        If lng = "en" Then
            If longname Then
                hdata(2) = Schoolnames(0)
            Else
                hdata(2) = Schoolnames(2)
            End If
        Else
            If longname Then
                hdata(2) = Schoolnames(1)
            Else
                hdata(2) = Schoolnames(3)
            End If
        End If

        hdata(3) = SchData(5)
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first call removes the handler; later calls only keep disposedValue set to
        ' True.
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf Me.Receipt
        End If
        Me.disposedValue = True
    End Sub


    ''' <summary>
    ''' SuppressFinalize follows the usual IDisposable pattern, although the class declares no
    ''' finalizer.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
