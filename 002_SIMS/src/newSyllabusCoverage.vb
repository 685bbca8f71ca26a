' Builds and prints a landscape table of syllabus coverage and student results, with one row per
' class (or class group) and subject. PrintReport drives the run. For departmental modes above 1
' it first loads a list of groups with ReadHeadData: departments, or teacher–subject pairs.
' ReadData then fills DT with the rows for the current group, and the print or preview dialog
' raises PrintPage for each page. PrintPage draws the heading, the column header (through
' ReportHeader and drawRotate) and the rows. It keeps curRow, curGroup and page between calls,
' advancing to the next group and calling ReadData again until every group in headDT is printed.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.Environment

Public Class newSyllabusCoverage
    Implements IDisposable
    ''' <summary>
    ''' Academic year id used for registration rows and coverage plans. Teacher assignments, subject
    ''' offers and the heading use CurrentAcadYear instead.
    ''' </summary>
    Public acadYear As Integer = 10
    ''' <summary>
    ''' 0 reports the current sequence, 1 the current term and 2 the whole year. It selects the mark
    ''' column, the coverage sequences and the heading text.
    ''' </summary>
    Public EvalRange As Integer = 0
    ''' <summary>
    ''' 2 merges streams and 3 merges both series and streams, labelling rows by class name only.
    ''' Any other value keeps level, series and stream apart.
    ''' </summary>
    Public RankLevel As Integer = 3
    ''' <summary>
    ''' Overwritten by ReadData from headDT when departmental is 3.
    ''' </summary>
    Public Tnum As String = ""
    ''' <summary>
    ''' True shows a maximised preview window; False prints straight to the printer chosen in the
    ''' dialog.
    ''' </summary>
    Public preview As Boolean = True
    ''' <summary>
    ''' 0 covers the whole school and 1 only section sch. 2 prints one block per department of the
    ''' section, and 3 one block per teacher and subject. Values above 1 rely on headDT.
    ''' </summary>
    Public departmental As Integer = 0
    ''' <summary>
    ''' When True, three extra columns count students averaging 5/20 or less. When False those
    ''' columns get zero width and their text is skipped.
    ''' </summary>
    Public failCompare As Boolean = False

    ''' <summary>
    ''' Printable area of the page being drawn, refreshed on every PrintPage call.
    ''' </summary>
    Dim PR As RectangleF
    Dim printDocument1 As New System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Left, right and centred formats whose alignment PrintPage sets on every page. ReportHeader
    ''' draws with sf, so it depends on PrintPage having run first.
    ''' </summary>
    Dim Lf As New StringFormat
    Dim Rf As New StringFormat
    Dim sf As New StringFormat
    ''' <summary>
    ''' Page number within the current group. It is reset to 0 when a group ends so that the group's
    ''' first page draws the heading.
    ''' </summary>
    Dim page As Integer = 0
    ''' <summary>
    ''' Index of the DT row that starts the next page.
    ''' </summary>
    Dim curRow As Integer = 0
    ''' <summary>
    ''' Index into headDT of the group being printed.
    ''' </summary>
    Dim curGroup As Integer = 0
    ''' <summary>
    ''' DT holds the report rows for the current group; headDT holds the group list for departmental
    ''' modes 2 and 3.
    ''' </summary>
    Dim DT, headDT As DataTable

    Public Sub PrintReport()

        ' Group modes must have at least one group. Otherwise the report stops before any query
        ' for rows runs.
        If departmental > 1 Then
            ReadHeadData()
            If headDT.Rows.Count > 0 Then
                curGroup = 0
            Else
                MsgBox("Data not found")
                Return
            End If

        End If
        ' Must follow ReadHeadData, since ReadData reads headDT at curGroup in group modes.
        ReadData()
        Dim PD As New PrintDialog
        Dim PPD As New PrintPreviewDialog
        PD.UseEXDialog = True
        ' Attached on every call; Dispose detaches it.
        AddHandler printDocument1.PrintPage, AddressOf PrintPage
        Try

            If PD.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = PD.PrinterSettings
                ' Set after copying the dialog's settings so landscape always wins. PrintPage
                ' swaps the printable-area axes because of it.
                printDocument1.DefaultPageSettings.Landscape = True

                If preview Then
                    PPD.Document = printDocument1
                    PPD.WindowState = FormWindowState.Maximized

                    ' The preview dialog is cast to Form to reach ShowInTaskbar.
                    CType(PPD, Form).ShowInTaskbar = False
                    PPD.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Document print error")
        End Try
    End Sub
    Public Sub ReadHeadData()

        If departmental = 2 Then
            ' Departments shared across sections or belonging to section sch, with id, name nm and
            ' the head's name tname, sorted by name. The inner join drops departments whose hod
            ' has no staff row.
            headDT = getdatatable("Select id, nm, hod, tname from  dept INNER JOIN staff ON (tnum=hod)  WHERE shared = true OR section_id = " & DBmodule.sch & " ORDER BY nm;", "", True, 0)
        Else
            ' Counts result rows per class, series, stream and subject for acadYear in section
            ' sch. It serves only to keep teacher assignments that have students.
            Dim rpt As String = "SELECT COUNT(registration_students_snum) as s, class_series_classes_id as ycls, class_series_series_id as yser, class_series_streams_id as ystrm, results.subjects_id as ysubj" & _
                                " FROM registration INNER JOIN students ON (snum=registration.students_snum AND registration.acadyears_id=" & acadYear & ") INNER JOIN results ON (registration.students_snum=registration_students_snum AND registration.acadyears_id=registration_acadyears_id)" & _
                                " INNER JOIN classes ON (class_series_classes_id=id)" & _
                                " WHERE classes.sections_id=" & DBmodule.sch & _
                                " GROUP BY ycls, yser, ystrm, ysubj"


            ' One row per teacher and subject, carrying the teacher name, subject title and summed
            ' student count ts. HAVING ts > 0 drops empty pairs, and the ordering keeps each
            ' teacher's subjects together.
            headDT = getdatatable("Select tnum, subjects_id as subj, tname, subject_title, SUM(s) as ts" & _
                                  " FROM staff INNER JOIN class_teachers ON (tnum=staff_tnum AND acadyears_id=" & CurrentAcadYear & ") INNER JOIN subjects ON (id=subjects_id)" & _
                                  " INNER JOIN (" & rpt & ") X ON (class_series_classes_id=ycls AND class_series_series_id=yser AND class_series_streams_id=ystrm AND class_teachers.subjects_id=ysubj)" & _
                                  " GROUP BY tnum, subj HAVING ts > 0 ORDER BY tnum, subj", "", True, 0)
        End If

    End Sub
    Public Sub ReadData()
        Dim rawcls As String
        Dim levels, fields, ss As String
        ' seq is the SQL expression for a student's mark, and seqWhere filters syllabus_coverage
        ' rows. These defaults survive only when EvalRange is outside 0–2.
        Dim seq As String = "seq1"
        Dim pdt As String
        Dim seqWhere As String = " AND seq=1"
        ' Row label built from class name, then series and stream names, each skipped when it is
        ' '-'.
        rawcls = "concat(classname, If(series_name='-', '', CONCAT(' ', series_name)), IF(name='-', '', CONCAT(' ', NAME)))"
        ' Label used for technical classes: series name, level, then stream.
        Dim orawcls As String = "concat(series_name, ' - ', level, IF(name='-', '', CONCAT(' ', NAME)))"
        levels = "level, ser, strm"
        ' This is string concatenation, not addition. CurrentSeq 3 with CurrentTerm 2 gives "3,
        ' 22", because 3 is odd and 2 is appended. CurrentSeq 4 with term 2 gives "4, 21".
        Dim seqList As String = CurrentSeq & ", " & CurrentTerm & IIf(CurrentSeq Mod 2 = 0, 1, 2)


        Select Case EvalRange
            Case 0
                seq = "seq" & CurrentSeq
                ' Sequence mode reads marks from the column seq<n>, and coverage counts only the
                ' seqList codes.
                seqWhere = " AND seq IN (" & seqList & ")"
            Case 1
                seq = TermAvgSQL(CurrentTerm)
                seqList = "{0}, {1}, {2}, {3}, {4}"
                ' Term 2 gives "3, 4, 21, 22, 23": the term's two sequences plus codes 10×term+1
                ' to 10×term+3.
                seqList = String.Format(seqList, 2 * CurrentTerm - 1, 2 * CurrentTerm, 10 * CurrentTerm + 1, 10 * CurrentTerm + 2, 10 * CurrentTerm + 3)
                seqWhere = " AND seq IN (" & seqList & ")"
            Case 2
                seq = AnnualAvgSQL(0)
                ' Annual mode leaves coverage unfiltered, so every record of the year is summed.
                seqWhere = ""
        End Select

        ' RankLevel changes both the row label and the GROUP BY key below. Case 1 keeps the full
        ' defaults.
        Select Case RankLevel
            Case 1
                'same
            Case 2
                rawcls = "concat(classname, If(series_name='-', '', CONCAT(' ', series_name)))"
                orawcls = "concat(series_name, ' - ', level)"
                levels = "level, ser"
            Case 3
                rawcls = "classname"
                orawcls = "classname"
                levels = "level"
        End Select
        Dim rpt As String
        ' Technical classes use orawcls; CONCAT with a single argument just returns it.
        Dim rptCls As String = "concat(IF(technical, " & orawcls & ", " & rawcls & "))"
        ' Outer columns: the X counts are summed because several class/series/stream rows fall
        ' into one group when RankLevel merges them.
        fields = ", SUM(t) as tt, SUM(g) as tg, SUM(b) as tb, ROUND(avg(sexavg), 2) as exavg, SUM(gp) as tgp, SUM(bp) as tbp, SUM(tsp) as ttp"

        ' The COALESCE adds both values when both are known, else takes whichever is not null. For
        ' example, xlp 20 with xdp null gives 20; both null gives null, which prints blank.
        fields &= ", ROUND(COALESCE(xlp + xdp, xlp, xdp), 0) as xxlp"
        fields &= ", ROUND(COALESCE(dlp + lp, dlp, lp), 0) as pp"
        fields &= ", ROUND(COALESCE(dlt + lt, dlt, lt), 0) as pc"
        fields &= ", ROUND(xtp, 0) as xtp,  ROUND(xlp, 0) as xlp, ROUND(xdp, 0) as xdp"
        fields &= ", SUM(bf) as tbf, SUM(gf) as tgf, SUM(tf) as ttf"
        ' Feeds the Topics (tp/tt), Non Digital (lp/lt) and Digital (dlp/dlt) planned and covered
        ' columns.
        fields &= ", ROUND(SUM(tp), 0) as ytp, ROUND(SUM(tt), 0) as ytt, ROUND(SUM(lp), 0) as ylp, ROUND(SUM(lt), 0) as ylt, ROUND(SUM(dlp), 0) as ydlp, ROUND(SUM(dlt), 0) as ydlt"


        ' Per class, series, stream and subject: boys (gender 1), girls (gender 2), total, average
        ' mark and counts at or above 10. avg ignores null marks, and null marks never count as
        ' passes.
        rpt = "SELECT COUNT(if(gender_id=1, 1, null)) as b, COUNT(if(gender_id=2, 1, null)) as g, COUNT(*) AS t, avg(" & seq & ") as sexavg, " &
               "COUNT(IF(" & seq & " >= 10, 1, null)) as tsp, " &
               "COUNT(IF(gender_id=1 AND " & seq & " >= 10, 1, null)) as bp, " &
               "COUNT(IF(gender_id=2 AND " & seq & " >= 10, 1, null)) as gp, " &
                    "class_series_classes_id as ycls, class_series_series_id as yser, class_series_streams_id as ystrm, subject_offers.subjects_id as ysubj"

        ' These at-or-below-5 counts treat a null mark as 0, so students without a mark are
        ' counted here.
        pdt = "COUNT(IF(gender_id=1 AND COALESCE(" & seq & ", 0) <= 5, 1, null)) as bf, " &
             "COUNT(IF(gender_id=2 AND COALESCE(" & seq & ", 0) <= 5, 1, null)) as gf, " &
             "COUNT(IF(COALESCE(" & seq & ", 0) <= 5, 1, null)) as tf"

        rpt &= ", " & pdt

        ' Students are taken for acadYear, offers for CurrentAcadYear. The offer join keeps only
        ' results for subjects offered to that class and series.
        rpt &= " FROM registration INNER JOIN students ON (snum=registration.students_snum AND registration.acadyears_id=" & acadYear & ") INNER JOIN results ON (registration.students_snum=registration_students_snum AND registration.acadyears_id=registration_acadyears_id)" &
                    " INNER JOIN subject_offers ON (ay_id= " & CurrentAcadYear & " AND subject_offers.subjects_id=results.subjects_id AND subject_offers.classes_id=class_series_classes_id AND subject_offers.series_id=class_series_series_id)" &
                    " GROUP BY ycls, yser, ystrm, ysubj"

        ' Per planned subject, class, series and stream (with year targets xtp, xlp, xdp), sums
        ' the coverage recorded against it.
        Dim covd As String = "SELECT xsubj, xcls, xser, xstrm, xtp, xlp, xdp, SUM(tp) as tp, SUM(tt) as tt, SUM(lp) as lp, SUM(lt) as lt, SUM(dlp) as dlp, SUM(dlt) as dlt"

        ' seqWhere sits inside the ON clause of the LEFT JOIN. Plans with no matching coverage
        ' therefore stay, with null sums, instead of being dropped.
        covd &= " FROM syllabus_coverage_plan LEFT JOIN syllabus_coverage ON (xay=ay " + seqWhere + " AND xsubj=subj AND xcls=cls AND xser=ser AND xstrm=strm)"


        covd &= " WHERE xay = " + acadYear.ToString
        covd &= " GROUP BY xsubj, xcls, xser, xstrm, xtp, xlp, xdp"
        ' Outer query: every subject offered in CurrentAcadYear for every class, series and stream
        ' combination.
        ss = "SELECT class_series.classes_id As cls, class_series.series_id As ser, class_series.streams_id As strm, subject_offers.subjects_id As subj, subject_title As title, staff_tnum As tnum, classes.sections_id as sectionid, cycle, level, " _
            & rptCls & " as classname" _
            & fields


        ss &= " FROM class_series INNER JOIN subject_offers ON (ay_id= " & CurrentAcadYear & " AND class_series.classes_id = subject_offers.classes_id AND class_series.series_id = subject_offers.series_id) " _
                        & " INNER JOIN classes ON (class_series.classes_id = classes.id) " _
                        & " INNER JOIN sections ON (classes.sections_id = sections.id) " _
                        & " INNER JOIN series ON (class_series.series_id = series.id) " _
                        & " INNER JOIN streams ON (class_series.streams_id = streams.id) " _
                        & " INNER JOIN subjects ON (subject_offers.subjects_id = subjects.id) "

        If departmental = 3 Then
            ' Mode 3 keeps only the classes where the current group's teacher teaches its subject.
            ' Quotes in Tnum are doubled for the SQL literal.
            Tnum = headDT.Rows(curGroup)("tnum")

            ss &= " INNER JOIN class_teachers ON (subject_offers.classes_id = class_teachers.class_series_classes_id AND subject_offers.series_id = class_teachers.class_series_series_id " _
                      & " AND class_series.streams_id = class_teachers.class_series_streams_id AND subject_offers.subjects_id = class_teachers.subjects_id AND class_teachers.acadyears_id=" & CurrentAcadYear _
                      & " AND staff_tnum='" & Replace(Tnum, "'", "''") & "'" _
                      & " AND class_teachers.subjects_id=" & headDT.Rows(curGroup)("subj") _
                      & ")"
        Else
            ' The LEFT JOIN keeps offers that have no assigned teacher; tnum is then null.
            ss &= " LEFT JOIN class_teachers ON (subject_offers.classes_id = class_teachers.class_series_classes_id AND subject_offers.series_id = class_teachers.class_series_series_id " _
                     & " AND class_series.streams_id = class_teachers.class_series_streams_id AND subject_offers.subjects_id = class_teachers.subjects_id AND class_teachers.acadyears_id=" & CurrentAcadYear & ")"
        End If

        ' Offers with no students get null counts from X and are removed by HAVING.
        ss &= " LEFT JOIN (" & rpt & ") X ON (class_series.classes_id=X.ycls AND class_series.series_id=X.yser AND class_series.streams_id=X.ystrm AND subject_offers.subjects_id=X.ysubj)"

        ss &= " LEFT JOIN (" & covd & ") Y ON (class_series.classes_id=Y.xcls AND class_series.series_id=Y.xser AND class_series.streams_id=Y.xstrm AND subject_offers.subjects_id=Y.xsubj)"


        ' Modes 1 to 3 restrict the query to section sch. Mode 2 also keeps only the subjects
        ' listed for the current department.
        If departmental > 0 Then
            ss &= " WHERE classes.sections_id = " & sch
            If departmental = 2 Then
                ss &= " AND subject_offers.subjects_id IN (SELECT subj_id FROM dept_subj WHERE dept_id=" & headDT.Rows(curGroup)("id") & ")"
            ElseIf departmental = 3 Then
            End If
        End If


        ' With RankLevel 3 the key is level and subject, so all series and streams of a level
        ' collapse into one row per subject.
        ss &= " GROUP BY " & levels & ", subj"
        ' Drops groups without enrolled students, including those where X found nothing.
        ss &= " HAVING SUM(t) > 0"
        ss &= " ORDER BY cycle, level, cls, ser, strm"

        ' Replaces DT; PrintPage reads it from curRow onward.
        DT = getdatatable(ss, "", True, 0)

    End Sub
    Public Sub PrintPage(sender As Object, e As PrintPageEventArgs)

        ' page counts pages within the current group, not the whole document.
        page += 1
        Lf.LineAlignment = StringAlignment.Center
        Lf.Alignment = StringAlignment.Near
        Lf.Trimming = StringTrimming.EllipsisWord

        Rf.LineAlignment = StringAlignment.Center
        Rf.Alignment = StringAlignment.Far

        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center

        Dim text As String = ""
        ' The code treats this area as portrait and swaps its axes below when the page is
        ' landscape.
        PR = e.PageSettings.PrintableArea
        ' Mono gives a 0 x 0 printable area: the page drawn on gives it, down (PR.Width) and across (PR.Height) as for landscape.
        If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = New RectangleF(0, 0, e.Graphics.VisibleClipBounds.Height, e.Graphics.VisibleClipBounds.Width)
        Dim MB As Rectangle = e.MarginBounds
        Dim g As Graphics = e.Graphics

        Dim marg As Integer = 25
        ' Example: a portrait area of 850 × 1100 in landscape gives rect1 at (25, 25) sized 1050 ×
        ' 800.
        Dim rect1 As New Rectangle(PR.X + marg, PR.Y + marg, PR.Width - 2 * marg, PR.Height - 2 * marg)
        If e.PageSettings.Landscape Then
            rect1 = New Rectangle(PR.Y + marg, PR.X + marg, PR.Height - 2 * marg, PR.Width - 2 * marg)
        End If

        Dim y As Integer = rect1.Y
        ' The heading is drawn only on the first page of each group.
        If page = 1 Then
            'heading
            If lng = "en" Then
                ' Schoolnames(0) is used when lng is "en", otherwise Schoolnames(1).
                text = Schoolnames(0)
            Else
                text = Schoolnames(1)
            End If
            g.DrawString(text, New Font("Arial", 14, FontStyle.Bold), Brushes.Black, New Rectangle(rect1.X, y, rect1.Width, 20), sf)
            y += 23

            ' Builds the ordinal and period word. Annual mode leaves it empty, so the title ends
            ' with the year alone.
            Select Case EvalRange
                Case 0
                    Select Case CurrentSeq
                        Case 1
                            text = "1ST"
                        Case 2
                            text = "2ND"
                        Case 3
                            text = "3RD"
                        Case Else
                            text = CurrentSeq & "TH"
                    End Select
                    text &= " SEQUENCE"
                Case 1
                    Select Case CurrentTerm
                        Case 1
                            text = "1ST"
                        Case 2
                            text = "2ND"
                        Case 3
                            text = "3RD"
                    End Select
                    text &= " TERM"
                Case 2
                    text = ""
            End Select

            ' The year shown comes from CurrentAcadYear, not acadYear.
            text &= " " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            If departmental > 0 Then
                text &= " FOR " & UCase(Dlookup("identifier", "sections", "id=" & sch, False))
            End If
            g.DrawString("SCHOOL SUMMARY STATISTICS OF TEACHING/LEARNING PROCESS OF " & text, New Font("Arial", 12), Brushes.Black, New Rectangle(rect1.X, y, rect1.Width, 20), sf)
            y += 23

            ' Group line: label and bold value with an underline in the left half, and a second
            ' label and value in the right half.
            If departmental > 1 Then
                Dim lfont As New Font("Arial", 10)
                Dim lfontb As New Font("Arial", 10, FontStyle.Bold)
                If departmental = 2 Then
                    text = "NAME OF HOD: "
                    ' The label is measured so the value starts right after it; the value box is
                    ' half the width minus the label minus 15.
                    Dim wl As Integer = g.MeasureString(text, lfont).Width
                    g.DrawString(text, lfont, Brushes.Black, New Rectangle(rect1.X, y, wl + 2, 20), Lf)
                    text = headDT.Rows(curGroup)("tname")
                    g.DrawString(text, lfontb, Brushes.Black, New Rectangle(rect1.X + wl + 2, y, rect1.Width / 2 - wl - 15, 20), Lf)
                    g.DrawLine(New Pen(Color.Black, 1), rect1.X + wl + 2, y + 17, rect1.X + wl + 2 + rect1.Width \ 2 - wl - 15, y + 17)

                    text = "DEPARTMENT: "
                    wl = g.MeasureString(text, lfont).Width
                    g.DrawString(text, lfont, Brushes.Black, New Rectangle(rect1.X + rect1.Width / 2, y, wl + 2, 20), Lf)
                    g.DrawLine(New Pen(Color.Black, 1), rect1.X + wl + 2 + rect1.Width \ 2, y + 17, rect1.X + wl + 2 + rect1.Width - wl - 15, y + 17)
                    text = headDT.Rows(curGroup)("nm")
                    g.DrawString(text, lfontb, Brushes.Black, New Rectangle(rect1.X + rect1.Width / 2 + wl + 2, y, rect1.Width / 2 - wl - 15, 20), Lf)

                Else
                    text = "NAME OF TEACHER: "
                    Dim wl As Integer = g.MeasureString(text, lfont).Width
                    g.DrawString(text, lfont, Brushes.Black, New Rectangle(rect1.X, y, wl + 2, 20), Lf)
                    text = headDT.Rows(curGroup)("tname")
                    g.DrawString(text, lfontb, Brushes.Black, New Rectangle(rect1.X + wl + 2, y, rect1.Width / 2 - wl - 15, 20), Lf)
                    g.DrawLine(New Pen(Color.Black, 1), rect1.X + wl + 2, y + 17, rect1.X + wl + 2 + rect1.Width \ 2 - wl - 15, y + 17)

                    text = "SUBJECT: "
                    wl = g.MeasureString(text, lfont).Width
                    g.DrawString(text, lfont, Brushes.Black, New Rectangle(rect1.X + rect1.Width / 2, y, wl + 2, 20), Lf)
                    g.DrawLine(New Pen(Color.Black, 1), rect1.X + wl + 2 + rect1.Width \ 2, y + 17, rect1.X + wl + 2 + rect1.Width - wl - 15, y + 17)
                    text = headDT.Rows(curGroup)("subject_title")
                    g.DrawString(text, lfontb, Brushes.Black, New Rectangle(rect1.X + rect1.Width / 2 + wl + 2, y, rect1.Width / 2 - wl - 15, 20), Lf)
                End If

                y += 23
            End If

            g.DrawLine(New Pen(Color.Black, 1), rect1.X, y, rect1.X + rect1.Width, y)

        End If

        ' xx(0) is the label column, and xx(1) to xx(27) match the cell cases and ReportHeader's
        ' column order.
        Dim xx As New List(Of Integer)
        xx.Add(150)
        ' Example: width 1050 without failCompare gives floor(890/24) = 37, and with it
        ' floor(890/27) = 32.
        Dim ww As Integer = Math.Floor((rect1.Width - xx(0) - 10) / 27)
        If Not failCompare Then
            ww = Math.Floor((rect1.Width - xx(0) - 10) / 24)
        End If

        ' j runs 0 to 26 and fills xx(1) to xx(27); j above 23 sets xx(25) to xx(27).
        For j = 0 To 26
            If j > 23 Then
                If failCompare Then
                    xx.Add(ww)
                Else
                    xx.Add(0)
                End If
            Else
                xx.Add(ww)
            End If

        Next
        ' Widens the class average column by 10.
        xx(18) += 10

        Dim tw As Integer = 0
        For i = 1 To 27
            tw += xx(i)
        Next i
        ' The label column absorbs the rounding remainder so the columns exactly fill rect1.
        ' Example: 24 × 37 + 10 = 898, so xx(0) = 1050 − 898 = 152.
        xx(0) = rect1.Width - tw
        ' The header is drawn on every page, below the heading on the first page and at the top
        ' otherwise. It is 160 units tall.
        ReportHeader(g, rect1.X, y, 20, xx)

        Dim RectF As Rectangle

        y += 160

        ' Resumes at curRow on continuation pages.
        For r = curRow To DT.Rows.Count - 1
            Dim x As Integer = rect1.X
            Dim fonta As Font
            For c = 0 To 27

                RectF = New Rectangle(x, y, xx(c), 30)
                g.DrawRectangle(Pens.Black, RectF)
                fonta = New Font("Arial", 10)
                Select Case c
                    Case 0
                        ' The label cell holds two lines: the class name, then the subject title
                        ' in italics below it.
                        g.DrawString(" " & DT.Rows(r)("classname"), New Font("Arial", 9), Brushes.Black, New Rectangle(x, y, xx(c), 20), Lf)
                        Dim ft As New Font("Arial", 8, FontStyle.Italic)
                        g.DrawString(" " & DT.Rows(r)("title"), ft, Brushes.Black, New Rectangle(x, y + 15, xx(c), ft.GetHeight(g)), Lf)
                    Case 1
                        g.DrawString(DT.Rows(r)("tb").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 2
                        g.DrawString(DT.Rows(r)("tg").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 3
                        g.DrawString(DT.Rows(r)("tt").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 4
                        g.DrawString(DT.Rows(r)("xxlp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 5
                        g.DrawString(DT.Rows(r)("ydlp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 6
                        g.DrawString(DT.Rows(r)("ydlt").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 7
                        ' Arguments are (planned, covered), so the cell shows covered as a
                        ' percentage of planned.
                        FitText(g, CatculatePercent(DT.Rows(r)("ydlp"), DT.Rows(r)("ydlt")), fonta, Brushes.Black, RectF, sf)
                    Case 8
                        g.DrawString(DT.Rows(r)("ylp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 9
                        g.DrawString(DT.Rows(r)("ylt").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 10
                        FitText(g, CatculatePercent(DT.Rows(r)("ylp"), DT.Rows(r)("ylt")), fonta, Brushes.Black, RectF, sf)
                    Case 11
                        g.DrawString(DT.Rows(r)("pp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 12
                        g.DrawString(DT.Rows(r)("pc").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 13
                        FitText(g, CatculatePercent(DT.Rows(r)("pp"), DT.Rows(r)("pc")), fonta, Brushes.Black, RectF, sf)
                    Case 14
                        g.DrawString(DT.Rows(r)("xtp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 15
                        g.DrawString(DT.Rows(r)("ytp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 16
                        g.DrawString(DT.Rows(r)("ytt").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 17
                        FitText(g, CatculatePercent(DT.Rows(r)("ytp"), DT.Rows(r)("ytt")), fonta, Brushes.Black, RectF, sf)
                    Case 18
                        g.DrawString(DT.Rows(r)("exavg").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 19
                        g.DrawString(DT.Rows(r)("tbp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 20
                        g.DrawString(DT.Rows(r)("tgp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 21
                        g.DrawString(DT.Rows(r)("ttp").ToString, fonta, Brushes.Black, RectF, sf)
                    Case 22
                        ' Arguments are (enrolled, passed), so the cell shows passes as a
                        ' percentage of enrolment.
                        FitText(g, CatculatePercent(DT.Rows(r)("tb"), DT.Rows(r)("tbp")), fonta, Brushes.Black, RectF, sf)
                    Case 23
                        FitText(g, CatculatePercent(DT.Rows(r)("tg"), DT.Rows(r)("tgp")), fonta, Brushes.Black, RectF, sf)
                    Case 24
                        FitText(g, CatculatePercent(DT.Rows(r)("tt"), DT.Rows(r)("ttp")), fonta, Brushes.Black, RectF, sf)
                    Case 25
                        ' These columns have zero width unless failCompare is set, so their text
                        ' is drawn only then.
                        If RectF.Width > 0 Then
                            g.DrawString(DT.Rows(r)("tbf").ToString, fonta, Brushes.Black, RectF, sf)

                        End If
                    Case 26
                        If RectF.Width > 0 Then
                            g.DrawString(DT.Rows(r)("tgf").ToString, fonta, Brushes.Black, RectF, sf)

                        End If
                    Case 27
                        If RectF.Width > 0 Then
                            g.DrawString(DT.Rows(r)("ttf").ToString, fonta, Brushes.Black, RectF, sf)

                        End If
                End Select
                fonta.Dispose()

                x += RectF.Width
            Next c
            y += 30
            ' Breaks after a row once the next row could cross bottom − 30, but never after the
            ' last row, so the group-end logic below still runs.
            If y > rect1.Bottom - 30 AndAlso r < DT.Rows.Count - 1 Then
                curRow = r + 1
                e.HasMorePages = True
                Return
            End If

        Next r
        ' When more groups remain, the next page starts the next group: page 0 brings back the
        ' heading, and ReadData reloads DT for it.
        If departmental > 1 AndAlso curGroup < headDT.Rows.Count - 1 Then
            curGroup += 1
            e.HasMorePages = True
            curRow = 0
            page = 0

            ReadData()
            Return
        End If
        ' After the last group, state is reset so printing again (for example from the preview
        ' window) starts over. DT is reloaded for group 0 because it still holds the last group's
        ' rows.
        curRow = 0
        page = 0
        curGroup = 0
        If departmental > 1 Then
            ReadData()
        End If
    End Sub
    Public Function CatculatePercent(t As Object, d As Object) As String
        Dim s As String = ""
        ' Operands are compared late-bound. A null value or a base of zero or less gives a blank
        ' cell and avoids dividing by zero.
        If t IsNot DBNull.Value AndAlso d IsNot DBNull.Value AndAlso t > 0 Then
            If t = d Then
                s = "100"
            Else
                ' Example: t = 40 and d = 13 give "32.5". Equal values give "100" with no decimal.
                s = Format(100 * d / t, "#0.0")
            End If
        End If
        Return s
    End Function

    ''' <summary>
    ''' Draws the grid header in bands of height h0, eight bands tall in all. x1 tracks the left
    ''' edge of the next column group, and w is the width list built by PrintPage.
    ''' </summary>
    Public Sub ReportHeader(g As Graphics, x0 As Integer, y0 As Integer, h0 As Integer, w As List(Of Integer))

        Dim fonta As New Font("Arial", 10)
        Dim RectF As Rectangle
        Dim x1 As Integer = x0

        ' The label column is a fixed 160 tall, which equals 8 × h0 when h0 is 20.
        RectF = New Rectangle(x0, y0, w(0), 160)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("SUBJECT/CLASS", fonta, Brushes.Black, RectF, sf)

        ' "Enrollement" spans three bands, and the rotated Boys, Girls and Total labels fill the
        ' other five.
        RectF = New Rectangle(x1 + w(0), y0, w(1) + w(2) + w(3), 3 * h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("Enrollement", fonta, Brushes.Black, RectF, sf)


        x1 += w(0)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(1), 5 * h0), "Boys", fonta, sf) 'b
        x1 += w(1)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(2), 5 * h0), "Girls", fonta, sf) 'g
        x1 += w(2)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(3), 5 * h0), "Total", fonta, sf) 't
        x1 += w(3)

        Dim wq As Integer = 0
        ' PERIODS spans columns 4 to 13 in the top band.
        For i = 4 To 13
            wq += w(i)
        Next

        RectF = New Rectangle(x1, y0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("PERIODS", fonta, Brushes.Black, RectF, sf)

        ' The year-plan column spans bands 2 to 8.
        drawRotate(g, New Rectangle(x1, y0 + h0, w(4), 7 * h0), "Planned for the Year", fonta, sf)
        x1 += w(4)

        wq = 0
        For i = 5 To 10
            wq += w(i)
        Next i

        Dim txt As String = "SEQUENCE . . . ."
        ' txt labels both the periods block and the topics block. The default text remains only
        ' when EvalRange is outside 0–2.
        Select Case EvalRange
            Case 0
                txt = "SEQUENCE " & CurrentSeq
            Case 1
                txt = "TERM " & CurrentTerm
            Case 2
                txt = "ANNUAL"
        End Select

        RectF = New Rectangle(x1, y0 + h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString(txt, fonta, Brushes.Black, RectF, sf)

        wq = 0
        For i = 5 To 7
            wq += w(i)
        Next i
        RectF = New Rectangle(x1, y0 + 2 * h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("Digital", fonta, Brushes.Black, RectF, sf)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(5), 5 * h0), "PLANNED", fonta, sf)
        x1 += w(5)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(6), 5 * h0), "COVERED", fonta, sf)
        x1 += w(6)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(7), 5 * h0), "%", fonta, sf)
        x1 += w(7)

        wq = 0
        For i = 8 To 10
            wq += w(i)
        Next i
        RectF = New Rectangle(x1, y0 + 2 * h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("Non Digital", fonta, Brushes.Black, RectF, sf)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(8), 5 * h0), "PLANNED", fonta, sf)
        x1 += w(8)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(9), 5 * h0), "COVERED", fonta, sf)
        x1 += w(9)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(10), 5 * h0), "%", fonta, sf)
        x1 += w(10)


        wq = 0
        For i = 11 To 13
            wq += w(i)
        Next i
        RectF = New Rectangle(x1, y0 + h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("(Summary)", fonta, Brushes.Black, RectF, sf)
        RectF = New Rectangle(x1, y0 + 2 * h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        ' A smaller font is used so the longer label fits the three narrow columns.
        g.DrawString("Digital + Non Digital", New Font(fonta.FontFamily, 7), Brushes.Black, RectF, sf)

        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(11), 5 * h0), "PLANNED", fonta, sf)
        x1 += w(11)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(12), 5 * h0), "COVERED", fonta, sf)
        x1 += w(12)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(13), 5 * h0), "%", fonta, sf)
        x1 += w(13)

        wq = 0
        For i = 14 To 17
            wq += w(i)
        Next
        RectF = New Rectangle(x1, y0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("TOPICS", fonta, Brushes.Black, RectF, sf)

        ' The topics block uses one band fewer than periods, so its rotated labels start at band 3
        ' and are six bands tall.
        drawRotate(g, New Rectangle(x1, y0 + h0, w(14), 7 * h0), "Planned for the Year", fonta, sf)
        x1 += w(14)

        wq = 0
        For i = 15 To 17
            wq += w(i)
        Next
        RectF = New Rectangle(x1, y0 + h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString(txt, fonta, Brushes.Black, RectF, sf)

        drawRotate(g, New Rectangle(x1, y0 + 2 * h0, w(15), 6 * h0), "PLANNED", fonta, sf)
        x1 += w(15)
        drawRotate(g, New Rectangle(x1, y0 + 2 * h0, w(16), 6 * h0), "COVERED", fonta, sf)
        x1 += w(16)
        drawRotate(g, New Rectangle(x1, y0 + 2 * h0, w(17), 6 * h0), "%", fonta, sf)
        x1 += w(17)

        ' Class average spans the full header height in column 18.
        drawRotate(g, New Rectangle(x1, y0, w(18), 8 * h0), "CLASS AVERAGE", fonta, sf)
        x1 += w(18)

        wq = 0
        For i = 19 To 27
            wq += w(i)
        Next

        ' Covers columns 19 to 27, so it includes the fail columns when they have width.
        RectF = New Rectangle(x1, y0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("STUDENT'S PERFORMANCE", fonta, Brushes.Black, RectF, sf)

        wq = 0
        For i = 19 To 24
            wq += w(i)
        Next
        RectF = New Rectangle(x1, y0 + h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("STUDENTS WITH AVG ≥ 10/20", New Font(fonta.FontFamily, 9), Brushes.Black, RectF, sf)

        wq = 0
        For i = 19 To 21
            wq += w(i)
        Next
        RectF = New Rectangle(x1, y0 + 2 * h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("No. PASSED", fonta, Brushes.Black, RectF, sf)

        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(19), 5 * h0), "Boys", fonta, sf)
        x1 += w(19)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(20), 5 * h0), "Girls", fonta, sf)
        x1 += w(20)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(21), 5 * h0), "Total", fonta, sf)
        x1 += w(21)

        wq = 0
        For i = 22 To 24
            wq += w(i)
        Next
        RectF = New Rectangle(x1, y0 + 2 * h0, wq, h0)
        g.DrawRectangle(Pens.Black, RectF)
        g.DrawString("% PASSED", fonta, Brushes.Black, RectF, sf)

        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(22), 5 * h0), "Boys", fonta, sf)
        x1 += w(22)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(23), 5 * h0), "Girls", fonta, sf)
        x1 += w(23)
        drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(24), 5 * h0), "Total", fonta, sf)
        x1 += w(24)

        wq = 0
        For i = 25 To 27
            wq += w(i)
        Next
        ' This block is drawn only when failCompare gave columns 25 to 27 a width.
        If wq > 0 Then
            RectF = New Rectangle(x1, y0 + h0, wq, h0 * 2)
            g.DrawRectangle(Pens.Black, RectF)
            g.DrawString("AVG ≤ 05/20", New Font(fonta.FontFamily, 9), Brushes.Black, RectF, sf)

            drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(25), 5 * h0), "Boys", fonta, sf)
            x1 += w(25)
            drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(26), 5 * h0), "Girls", fonta, sf)
            x1 += w(26)
            drawRotate(g, New Rectangle(x1, y0 + 3 * h0, w(27), 5 * h0), "Total", fonta, sf)

        End If

    End Sub

    ''' <summary>
    ''' Moves the origin to R's bottom-left corner and rotates by −90°, so the text reads bottom to
    ''' top inside R. Example: R (100, 50, 30, 100) puts the origin at (100, 150) and draws a 100 ×
    ''' 30 box upward over the same cell.
    ''' </summary>
    Public Sub drawRotate(g As Graphics, R As Rectangle, str As String, f As Font, sf As StringFormat)
        g.TranslateTransform(R.X, R.Y + R.Height)
        g.RotateTransform(-90)

        ' Width and height are swapped because the axes are rotated.
        R = New Rectangle(0, 0, R.Height, R.Width)
        g.DrawRectangle(Pens.Black, R)
        g.DrawString(str, f, Brushes.Black, R, sf)

        ' ResetTransform clears the whole transform, not just this rotation.
        g.ResetTransform()
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Detaches the PrintPage handler that PrintReport attached. disposedValue makes later
        ' calls do nothing.
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf PrintPage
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
