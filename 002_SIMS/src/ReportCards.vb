' Prints per-student term report cards for a class, through a print dialog and preview, straight
' to a preset printer, or into PDF files. PrintReportCard calls Initialize first, which reads
' display settings and colours, loads grading rows and fills per-subject class averages for
' ranking; the ReportCard page handler attached to the print documents then draws the pages.
' Loadsdata, ReadDCRecords and LoadHdata fill tables for the StudTable row indexed by pcnt, and
' drawLabel, drawrow and drawData paint a twelve-column grid sized by calculateWidths. In batch
' mode NextClass steps through Processor.cList, setting the class fields the queries read.
Imports System.IO

Partial Public Class ReportCards
    Implements IDisposable
    ''' <summary>
    ''' When true and the print dialog is accepted, the document is shown in the preview window
    ''' instead of being printed, and toPdf is then ignored.
    ''' </summary>
    Public preview As Boolean = True
    Public ReportTemplate As Integer = 2
    Public _term As Integer = 3
    Public _ay As Integer = 1
    Public _cls As Integer = 1
    Public _ser As Integer = 1
    Public _strm As Integer = 1
    Public _clsname As String = ""
    Public FullClassName As Boolean = True
    Public _Classname As String = ""
    Public _specialty As String = ""
    Public _streamname As String = ""
    Public _ayName As String = "2000-2001"
    Public cummulativeAverage As Boolean = False
    Public Always_show_Anual_Avg As Boolean = False
    Public longname As Boolean = False
    ''' <summary>
    ''' Read by drawData: when false the remark column (display column 11) is left blank even though
    ''' Loadsdata still computes the remark text.
    ''' </summary>
    Public Auto_Remarks As Boolean = True
    Public fonttype As String = ""
    Public datafont As Font
    Public DrawWatermark As Boolean = True
    Public watermark As Image
    ''' <summary>
    ''' When true drawData writes the running number in column 0 and drawrow boxes it; when false
    ''' column 0 is left without text or border.
    ''' </summary>
    Public count As Boolean = True
    Public SubTotals As Boolean = False
    Public AnnualDecission As Boolean = True
    Public IncludeEnrolment As Boolean = True
#Region " PrintReportCard "
    ''' <summary>
    ''' Chooses one of several output routes: batch PDF files into a per-term folder, a dialog
    ''' followed by preview, print or PDF, or, when PSettings is set, printing with those settings
    ''' and no dialog. Each route sets PR from the portrait page before printing, except the batch
    ''' route through pdfPrintDocument.
    ''' </summary>
    Public Sub PrintReportCard(Optional WithPhoto As Boolean = True, Optional toPdf As Boolean = False)
        ' Runs outside the Try below, so an exception from Initialize, such as an unparsable
        ' colour string, reaches the caller instead of the message box.
        Initialize()
        ' Worked example: _clsname "F1", term 3 and year text "2000-2001" give "F1__Report
        ' Card__Term_3__2000-2001"; the PDF routes later replace "/" and "-" with "_", giving the
        ' file "F1__Report Card__Term_3__2000_2001.pdf".
        Dim docName As String = _clsname & "__Report Card__Term_" & CurrentTerm & "__" & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        printDialog1.UseEXDialog = True
        printDocument1.PrinterSettings = printDialog1.PrinterSettings
        ' Removing before adding keeps exactly one ReportCard handler on printDocument1 when this
        ' method runs more than once on the same instance; a second attached copy would draw every
        ' page twice.
        RemoveHandler printDocument1.PrintPage, AddressOf ReportCard
        AddHandler printDocument1.PrintPage, AddressOf ReportCard
        printDocument1.DocumentName = docName
        Try
            If PSettings Is Nothing Then
                If Batch Then
                    Dim dirpath As String = PrintDirectory
                    ' Batch output goes to a "Term N" subfolder of PrintDirectory, created on
                    ' first use.
                    dirpath = Path.Combine(PrintDirectory, "Term " & CurrentTerm)
                    If Not Directory.Exists(dirpath) Then Directory.CreateDirectory(dirpath)
                    ' Without the Windows PDF printer the pages go to a PDF through pdfPrintDocument.
                    If Not PrinterInstalled(printDocument1.PrinterSettings, "Microsoft Print to PDF") Then
                        ' The handler is attached to this fresh pdfPrintDocument only, and the
                        ' method returns without printing through printDocument1.
                        Dim pdf As New pdfPrintDocument
                        AddHandler pdf.PrintPage, AddressOf ReportCard
                        pdf.PrinterSettings.PrintFileName = Path.Combine(dirpath, docName.Replace("/", "_").Replace("-", "_") & ".pdf")
                        pdf.print()
                        Exit Sub
                    End If

                    ' The printer name, A4 paper and print-to-file settings must all be set before
                    ' Print so the output lands in the named PDF file rather than on the default
                    ' printer.
                    printDocument1.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                    SetA4Paper(printDocument1)
                    printDocument1.PrinterSettings.PrintToFile = True
                    printDocument1.PrinterSettings.PrintFileName = IO.Path.Combine(dirpath, (docName.Replace("/", "_")).Replace("-", "_") & ".pdf")
                    printDocument1.DefaultPageSettings.Landscape = False

                    ' PR is taken after Landscape is forced off, so it holds the portrait
                    ' printable area the page handler lays out against.
                    PR = printDocument1.DefaultPageSettings.PrintableArea

                    printDocument1.Print()
                    Exit Sub
                End If

                ' Settings are copied back after OK because the user may have picked another
                ' printer or paper in the dialog.
                If printDialog1.ShowDialog = DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
                    printDocument1.DefaultPageSettings.Landscape = False
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    If preview Then
                        printPreviewDialog1.Document = printDocument1
                        printPreviewDialog1.Icon = myicon
                        printPreviewDialog1.WindowState = FormWindowState.Maximized
                        printPreviewDialog1.ShowInTaskbar = False
                        printPreviewDialog1.ShowDialog()
                    Else
                        If toPdf = False Then
                            printDocument1.Print()
                        Else
                            ' With the Windows PDF printer present, output goes to the fixed file
                            ' name "test.pdf"; otherwise the pdfPrintDocument route below writes
                            ' the same file name with the dialog's printer settings.
                            If PrinterInstalled(printDocument1.PrinterSettings, "Microsoft Print to PDF") Then
                                printDocument1.PrinterSettings.PrintToFile = True
                                printDocument1.PrinterSettings.PrintFileName = "test.pdf"
                                printDocument1.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                                ' StandardPrintController prints without the progress dialog that
                                ' a PrintDocument shows by default.
                                printDocument1.PrintController = New Printing.StandardPrintController
                                printDocument1.Print()
                            Else
                                Dim myp As New pdfPrintDocument
                                AddHandler myp.PrintPage, AddressOf ReportCard
                                myp.PrinterSettings = printDocument1.PrinterSettings
                                myp.DefaultPageSettings.Landscape = False
                                myp.DocumentName = printDocument1.DocumentName
                                myp.PrinterSettings.PrintFileName = "test.pdf"
                                PR = myp.DefaultPageSettings.PrintableArea
                                myp.print()
                            End If
                        End If
                    End If
                End If
            Else
                ' Preset settings bypass every dialog; toPdf then decides between printing on
                ' those settings and rendering through pdfPrintDocument.
                If toPdf = False Then
                    printDocument1.PrinterSettings = PSettings
                    printDocument1.DefaultPageSettings.Landscape = False
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    printDocument1.Print()
                Else
                    Dim myp As New pdfPrintDocument
                    AddHandler myp.PrintPage, AddressOf ReportCard
                    myp.PrinterSettings = PSettings
                    myp.DefaultPageSettings.Landscape = False
                    myp.DocumentName = printDocument1.DocumentName
                    PR = myp.DefaultPageSettings.PrintableArea
                    myp.print()
                End If
            End If
        Catch ex As Exception
            ' Errors end in a message box with the stack trace and are not rethrown, so the caller
            ' cannot tell that printing failed.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Reloads every per-run display option, so it must run after _cls, _ser and _strm are set for
    ''' the class being printed and before any student page is drawn, since SubjRank2 reads the
    ''' tables Read4Ranks fills.
    ''' </summary>
    Public Sub Initialize()
        ReportTemplate = Report_Template("")
        DisplayBalance = DisplayFeeBalance("")
        Dim aStr As String = Failedcolorstring("")
        ' An empty setting falls back to red; otherwise the text is parsed with
        ' ColorTranslator.FromHtml, so "#C00000" or a named colour both work and an unparsable
        ' value throws.
        If aStr = "" Then
            failcolor = New SolidBrush(Color.Red)
        Else
            failcolor = New SolidBrush(ColorTranslator.FromHtml(aStr))
        End If
        DisplayPassedSubjects = TerminalSubjectsCount("")

        aStr = Passedcolorstring("")
        ' Same fallback rule as the fail colour, with green as the default.
        If aStr = "" Then
            passcolor = New SolidBrush(Color.Green)
        Else
            passcolor = New SolidBrush(ColorTranslator.FromHtml(aStr))
        End If

        Classmaster_signs = ClassMasterSignature("")
        subjectfontstr = SubjectFont("")
        Teacher_under_subject = TeacherUnderSubject("")
        Rev = LadRevSettings(sch)
        percent_marks = Display_Exam_as_percentage("")
        ' Grading rows come from the grading cycle of class _cls, ordered by lm descending.
        LoadDatatable(GTable, "grading", "cycle=" & Dlookup("cycle", "classes", "id = " & _cls, False), "lm desc", "id, lm, grade, remark_en, remark_fr, sremark")
        Read4Ranks()
    End Sub
#Region " Batch "
    Public WithPhoto As Boolean = False
    Public PSettings As Printing.PrinterSettings = Nothing
    Public Batch As Boolean = False
    Public Processor As BatchProcessor
    Dim curKey As String
    ''' <summary>
    ''' NextClass increments before reading, so it never loads cList(0); with three keys it returns
    ''' True twice, for indexes 1 and 2, then False, and the first class must already be in _cls,
    ''' _ser and _strm.
    ''' </summary>
    Dim curClass As Integer = 0
    ''' <summary>
    ''' Each key is split on "-" into class, series and stream: "5-2-1" sets _cls 5, _ser 2, _strm
    ''' 1. A key with fewer than three parts throws IndexOutOfRangeException, and a non-numeric part
    ''' fails the implicit conversion to Integer.
    ''' </summary>
    Public Function NextClass() As Boolean
        If curClass < Processor.cList.Count - 1 Then
            Dim clsVals(), cKey As String
            curClass += 1
            cKey = Processor.cList(curClass)
            clsVals = cKey.Split("-")
            _cls = clsVals(0)
            _ser = clsVals(1)
            _strm = clsVals(2)
            Return True
        Else
            Return False
        End If
    End Function
#End Region
#Region " Drawing Functions "
    Private PR As RectangleF
    Private DS4R As New DataSet
    ''' <summary>
    ''' Shared by drawrow and drawData, which both reset its alignment at the start of each call, so
    ''' whatever alignment one leaves behind does not carry into the other.
    ''' </summary>
    Private SF As New StringFormat
    ''' <summary>
    ''' Paints one grid row across all twelve columns. tot 0 draws plain cell boxes; tot 1 adds a
    ''' totals row from cf and sm with the computed average; tot 2 adds a row from scoef and sum.
    ''' first draws an extra thin rule along the row top.
    ''' </summary>
    Private Sub drawrow(g As Graphics, t As Integer, h As Integer, Optional tot As Integer = 0, Optional first As Boolean = False)
        Dim str As String = ""
        p = New Pen(Brushes.Black, 1)
        Dim i, fsize, jj As Integer
        Dim p1 As Font
        Dim r As Rectangle
        fsize = 9
        jj = 0
        ' The font is 9 points, shrunk to h when the row is shorter; a height of zero or less
        ' makes the Font constructor throw before the Try.
        If h < 9 Then fsize = h
        p1 = New Font("arial", fsize)
        Dim a1 As String
        If lng = "en" Then
            a1 = "Average"
        Else
            a1 = "Moyenne"
        End If
        Dim x As Integer = _m
        SF.Alignment = StringAlignment.Near
        SF.LineAlignment = StringAlignment.Center
        Try
            For i = 0 To cw.Length - 1
                ' With Subj_n_Teacher, column 9 is drawn right after column 1 and columns 2 to 8
                ' shift right by its width. With _m 10, cw(0) 20, cw(1) 100 and cw(9) 60, column 9
                ' spans 130 to 190 and column 2 starts at 190; at i = 10, x equals the right edge
                ' of the shifted column 8. drawLabel and drawData repeat this block and must stay
                ' identical or labels and data misalign.
                If Subj_n_Teacher Then
                    If i = 2 Then x += cw(9)
                    If i = 9 Then
                        x = _m
                        For n = 0 To 1
                            x = x + cw(n)
                        Next
                    End If
                    If i = 10 Then
                        x = _m
                        For n = 0 To 9
                            x = x + cw(n)
                        Next
                    End If
                End If
                If tot = 1 Then
                    Dim totfont As New Font(fd.Name, fd.Size, FontStyle.Bold)
                    ' Totals are drawn only when the coefficient total cf is positive, which also
                    ' keeps the average below from dividing by zero.
                    If cf > 0 Then
                        If i = 6 Then
                            r = New Rectangle(x + 2, t + 1, 500, h)
                            ' "#0.0#" keeps one or two decimals: cf 24 prints "24.0" and 24.25
                            ' prints "24.25".
                            g.DrawString(Format(cf, "#0.0#").ToString.PadLeft(2), totfont, Brushes.Black, r, SF)
                        ElseIf i = 7 Then
                            r = New Rectangle(x + 2, t + 1, cw(i), h)
                            Dim fh As Single = totfont.GetHeight(g) + 2
                            ' Centres a box one font height tall inside the row: with h 20 and fh
                            ' 16 the box top is t + 2.
                            r = New Rectangle(x + 2, t + (h - fh) / 2, cw(i), fh)
                            FitText(g, Format(sm, "#0.00").ToString.PadLeft(6), totfont, Brushes.Black, r, SF)
                        ElseIf i = 11 Then ' coefficient average
                            av = 0
                            ' Worked example: sm 312.5 and cf 25 give av 12.50, drawn in the fail
                            ' brush when below _pm and in the pass brush otherwise.
                            If cf > 0 Then av = sm / cf
                            Dim SF2 As New StringFormat
                            SF2.Alignment = StringAlignment.Near
                            SF2.LineAlignment = StringAlignment.Far
                            Dim s As SizeF = g.MeasureString(Format(av, "#0.00").ToString, p1)
                            Dim swidth As Integer = Convert.ToInt32(s.Width) + 3

                            ' The value ends left of a "20" placed 23 pixels in from the cell's
                            ' right edge, with the slanted line drawn below between them, so the
                            ' cell reads like "12.50 / 20"; the word "Average" or "Moyenne" sits
                            ' just outside the cell's left edge.
                            Dim xx As Integer = x + cw(i) - 23
                            r = New Rectangle(xx - 10 - swidth, t + 1, 100, h)

                            g.DrawString(Format(av, "#0.00").ToString, totfont, IIf(av < _pm, failcolor, passcolor), r, SF)
                            s = g.MeasureString(a1, p1)
                            Dim avwidth As Integer = Convert.ToInt32(s.Width) + 3
                            r = New Rectangle(x - 2 - avwidth, t + 1, avwidth, h)
                            g.DrawString(a1, p1, Brushes.Black, r, SF)
                            r = New Rectangle(x + cw(i) - 23, t + 1, 200, h)
                            g.DrawString("20", p1, Brushes.Black, r, SF)
                        End If
                    End If
                    If i = 6 Then
                        ' st is drawn right-aligned so that it ends just left of column 6.
                        Dim s As SizeF = g.MeasureString(st, p1)
                        Dim swidth As Integer = Convert.ToInt32(s.Width) + 5
                        r = New Rectangle(x + 2 - swidth, t + 1, swidth, h)
                        g.DrawString(st, p1, Brushes.Black, r, SF)
                    End If

                    If i = 6 Or i = 7 Or i = 11 Then
                        g.DrawRectangle(p, x, t, cw(i), h)
                        If i = 11 Then g.DrawLine(p, x + cw(i) - 25, t, x + cw(i) - 10 - 25, t + h)
                    End If
                    g.DrawRectangle(p3, _m, t, _width - 2 * _m, 1)
                    totfont.Dispose()
                ElseIf tot = 2 Then
                    Dim totfont2 As New Font(fd.Name, fd.Size, FontStyle.Bold)
                    If scoef > 0 Then
                        If i = 6 Then
                            r = New Rectangle(x + 2, t + 1, cw(i), h)
                            g.DrawString(Format(scoef, "#0.0#").ToString.PadLeft(2), totfont2, Brushes.Black, r, SF)
                        ElseIf i = 7 Then
                            r = New Rectangle(x + 2, t + 1, cw(i), h)
                            Dim fh As Single = totfont2.GetHeight(g) + 2
                            r = New Rectangle(x + 2, t + (h - fh) / 2, cw(i), fh)
                            FitText(g, Format(sum, "#0.00").ToString.PadLeft(6), totfont2, Brushes.Black, r, SF)
                        ElseIf i = 11 Then ' coefficient average
                            av = 0
                            If scoef > 0 Then av = sum / scoef
                        End If
                    End If
                    If i = 6 Then
                        Dim s As SizeF = g.MeasureString(st, p1)
                        Dim swidth As Integer = Convert.ToInt32(s.Width) + 5
                        If st.Length < 7 Then
                            r = New Rectangle(x + 2 - swidth + 35, t + 1, swidth, h)
                        End If
                        r = New Rectangle(x + 2 - swidth, t + 1, swidth, h)
                        g.DrawString(st, p1, Brushes.Black, r, SF)
                    End If
                    If i = 6 Or i = 7 Or i = 7 Then
                        g.DrawRectangle(p, x, t, cw(i), h)
                        g.DrawRectangle(p3, x, t, cw(i), 1)
                    End If
                Else
                    ' Only column 0's border depends on count; every other column is always boxed.
                    If count Then
                        g.DrawRectangle(p, x, t, cw(i), h)
                    Else
                        If i > 0 Then g.DrawRectangle(p, x, t, cw(i), h)
                    End If
                End If
                x += cw(i)
                If cw(i) > 0 Then jj = cw(i)
                str += vbCrLf & cw(i) & " - " & x
            Next
            If first Then g.DrawRectangle(p3, _m, t, _width - 2 * _m, 1)
        Catch ex2 As Exception
            MsgBox(ex2.Message, vbInformation, "Draw row Error")
        End Try
    End Sub
    ''' <summary>
    ''' Draws the header row: each label is centred in its column, for example a 40-pixel-wide label
    ''' in a 100-pixel column starts 30 pixels in. Text appears only when the column's weight c(i)
    ''' is positive, but every box is drawn, at a fixed 25-pixel height starting 2 pixels above t.
    ''' </summary>
    Private Sub drawLabel(g As Graphics, t As Integer, h As Integer, Optional tot As Boolean = False, Optional first As Boolean = False)
        Dim str As String = ""
        Dim i, nlines As Integer
        Dim p1 As Font
        p1 = New Font("Arial Narrow", 10, FontStyle.Bold)
        Dim lbstr As String = ""
        Dim x As Integer = _m
        For i = 0 To lb.Length - 1
            If Subj_n_Teacher Then
                If i = 2 Then x += cw(9)
                If i = 9 Then
                    x = _m
                    For n = 0 To 1
                        x = x + cw(n)
                    Next
                End If
                If i = 10 Then
                    x = _m
                    For n = 0 To 9
                        x = x + cw(n)
                    Next
                End If
            End If
            Dim fl As Boolean = True
            If fl Then
                lbstr = lb(i)
                nlines = g.MeasureString(lbstr, p1).Width
                If c(i) > 0 Then g.DrawString(lbstr, p1, Brushes.Black, x + (cw(i) - nlines) / 2, t + 2)

                g.DrawRectangle(p3, x, t - 2, cw(i), 25)
                x += cw(i)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Draws row j of one subject-type table from Loadsdata, mapping display columns to table
    ''' items: 2 and 3 the two sequence marks, 4 the exam (item 12), 5 the average (item 4), then
    ''' coefficient, weighted points, grade, rank, teacher and remark from items 5 to 10.
    ''' </summary>
    Private Sub drawData(g As Graphics, j As Integer, t As Integer, h As Integer, dt As DataTable)
        Dim str As String = ""
        Dim i As Integer
        Dim p1 As Font
        Dim t1 As Brush = Brushes.Black
        Dim r As Rectangle
        Dim dh As Integer = h
        ' The font is capped at 8 points (h - 4 with h at most 12) while dh keeps the full row
        ' height for vertical placement; a height of 4 or less makes the Font constructor throw
        ' before the Try.
        If h > 12 Then h = 12
        SF.Alignment = StringAlignment.Near
        SF.LineAlignment = StringAlignment.Center
        p1 = New Font("arial", h - 4)
        Dim x As Integer = _m
        Try
            For i = 0 To cw.Length - 1
                If Subj_n_Teacher Then
                    If i = 2 Then x += cw(9)
                    If i = 9 Then
                        x = _m
                        For n = 0 To 1
                            x = x + cw(n)
                        Next
                    End If
                    If i = 10 Then
                        x = _m
                        For n = 0 To 9
                            x = x + cw(n)
                        Next
                    End If
                End If
                ' The subject average decides the default text brush; columns 2, 3 and 4 then
                ' recolour by their own mark, so a failing exam mark shows in the fail colour even
                ' when the average passes.
                If xVal(dt.Rows(j).Item(4).ToString) < _pm Then t1 = failcolor Else t1 = passcolor
                Select Case i
                    Case 0 : If count Then str = dt.Rows(j).Item(i).ToString.PadLeft(2)
                    Case 1 : str = dt.Rows(j).Item(i).ToString()
                    Case 2
                        If xVal(dt.Rows(j).Item(i).ToString) < _pm Then t1 = failcolor Else t1 = passcolor
                        str = dt.Rows(j).Item(i).ToString.PadLeft(5)
                    Case 3
                        If xVal(dt.Rows(j).Item(i).ToString) < _pm Then t1 = failcolor Else t1 = passcolor
                        str = dt.Rows(j).Item(i).ToString.PadLeft(5)
                    Case 4
                        If xVal(dt.Rows(j).Item(12).ToString) < _pm Then t1 = failcolor Else t1 = passcolor
                        str = dt.Rows(j).Item(12).ToString.PadLeft(5)

                    Case 5
                        ' passesSubj counts subjects whose average reaches _pm, and
                        ' passesSubjCounted counts those whose countable flag is "true" in any
                        ' letter case. Nothing here resets them, so they grow across every row
                        ' drawn until set back to zero.
                        If xVal(dt.Rows(j).Item(4).ToString) >= _pm Then
                            passesSubj += 1
                            If LCase(dt.Rows(j).Item(13).ToString) = "true" Then passesSubjCounted += 1
                        End If
                        str = dt.Rows(j).Item(4).ToString.PadLeft(5)
                    Case 6 : str = dt.Rows(j).Item(5).ToString.PadLeft(2)
                    Case 7 : str = dt.Rows(j).Item(6).ToString.PadLeft(6)
                    Case 8 : str = dt.Rows(j).Item(7).ToString.PadLeft(3)
                    Case 9 : str = dt.Rows(j).Item(8).ToString.PadLeft(5)
                    ' With Teacher_under_subject the teacher name moves into the subject cell and
                    ' column 10 stays blank.
                    Case 10 : If Teacher_under_subject Then str = "" Else str = dt.Rows(j).Item(9).ToString
                    Case 11 : If Auto_Remarks Then str = dt.Rows(j).Item(10).ToString Else str = ""
                End Select
                If c(i) > 0 Then
                    ' Vertically centres one line of fd text: with dh 20 and a 15-pixel font
                    ' height the box starts at t + 3.5, rounded to an Integer.
                    r = New Rectangle(x + 2, t + 1 + (dh - fd.GetHeight(g)) / 2, cw(i), fd.GetHeight(g))

                    If i < 2 Or i = 6 Or i = 10 Then ' draw subject, mat, qcm in normal font
                        If i = 1 Then
                            If Teacher_under_subject Then
                                ' The subject name takes the upper two thirds of the cell, and the
                                ' teacher name is drawn bottom-aligned in the lower half in
                                ' 6-point italic, indented by three spaces and kept 15 pixels
                                ' short of the right edge.
                                r = New Rectangle(x + 2, t, cw(i), 2 * dh / 3)
                                g.DrawString(str, subjfont, Brushes.Black, r, SF)
                                r = New Rectangle(x + 2, t + dh / 2 + 0, cw(i) - 15, dh / 2)
                                str = "   " & dt.Rows(j).Item(9).ToString
                                Dim SF2 As New StringFormat
                                SF2.Alignment = StringAlignment.Near
                                SF2.LineAlignment = StringAlignment.Far
                                g.DrawString(str, New Font("arial", 6, FontStyle.Italic), Brushes.Black, r, SF2)
                            Else
                                g.DrawString(str, subjfont, Brushes.Black, r, SF)
                            End If
                        Else
                            g.DrawString(str, subjfont, Brushes.Black, r, SF)
                        End If
                    Else 'bold for mark, grade, position, teacher, remark
                        g.DrawString(str, fd, t1, r, SF)
                    End If
                End If
                x += cw(i)
            Next
        Catch ex2 As Exception
            MsgBox(ex2.Message, , "Draw data")
        End Try
    End Sub
#End Region
#Region " Init_Widths "
    Private c(11) As Double
    Private cw(11) As Integer
    ''' <summary>
    ''' Splits the usable width (_width minus both margins) across the twelve columns in proportion
    ''' to the weights in c. The first eleven widths are rounded to Integer and the last takes the
    ''' remainder, so the widths always add up to the full width. Worked example: 760 pixels and
    ''' twelve weights of 1 give 63 for each of the first eleven (693) and 67 for the last. If all
    ''' weights are zero, 0/0 yields NaN and the Integer conversion throws OverflowException.
    ''' </summary>
    Private Sub calculateWidths()
        Dim i As Integer
        Dim fsum As Double = 0
        For i = 0 To c.Length - 1
            fsum = fsum + c(i)
        Next
        Dim psum As Integer = 0
        Dim w As Integer = _width - 2 * _m

        For i = 0 To c.Length - 2
            cw(i) = (c(i) * (_width - 2 * _m)) / (fsum)
            psum = psum + cw(i)
        Next
        cw(c.Length - 1) = _width - 2 * _m - psum
        psum = 0
        For i = 0 To c.Length - 1
            psum = psum + cw(i)

        Next
    End Sub
#End Region
#Region " Load data "
    Private _termname As String = "FIRST"
    Private _width As Integer
    Private _length As Integer
    Private _m As Integer
    Private pm As Integer
    Private p As New Pen(Brushes.Black, 4)
    Private p1 As New Pen(Brushes.Black, 3)
    Private p2 As New Pen(Brushes.Black, 2)
    Private p3 As New Pen(Brushes.Black, 1)
    Private lb(11) As String
    Private st As String
    Private fs As Integer
    Private sdata As New DataSet
    Private fl As New Font("arial", 10)
    Private fd As New Font("Arial Rounded MT Bold", 10)
    Private ibrush As New SolidBrush(Color.FromArgb(210, 255, 255, 255))
    ''' <summary>
    ''' Running totals read by drawrow: cf and sm feed the totals row, scoef and sum the tot 2 row,
    ''' and av receives the average it computes.
    ''' </summary>
    Private sum1, sum2, sum, scoef1, scoef2, scoef, cf, sm, av As Double
    ''' <summary>
    ''' Index of the current student in StudTable; Loadsdata and ReadDCRecords both read that row's
    ''' column 1 as the student number.
    ''' </summary>
    Private pcnt As Integer = 0
    Public StudTable As New DataTable
    Public GenSms As String
    ''' <summary>
    ''' Rebuilds sdata for the student at pcnt: one table per subject type, named "Table" plus the
    ''' type id, with fourteen columns named 0 to 13 and one row per subject. Column 0 numbers
    ''' subjects across all types (1, 2, 3 in the first type, then 4, 5 in the next), while Rec
    ''' restarts at zero in each table.
    ''' </summary>
    Private Sub Loadsdata()
        Dim Rec As Integer = 0
        Dim j As Integer = 1
        Dim n As Integer = 0
        Dim jj As String = ""
        Dim stcd As Integer = 0
        Dim stited As String = ""
        Dim stid As Integer
        Using LNB As New TalneVel
            Try
                Dim Pavg As String = TermAvgSQL(CurrentTerm)

                ' Term T reads sequences 2T - 1 and 2T plus exam T, so term 3 uses seq5, seq6 and
                ' exam3. Secondary schools take the coefficient as is, others multiply it by 20.
                ' ccoef is (avg + coef) - avg, which equals coef when the average exists and SQL
                ' NULL when it does not; COALESCE then turns that NULL into 0.
                If sec_school = True Then

                    LNB.SQL = "SELECT subject_type_id as stid, subj as subj_id, subject_title as subj, seq" & CurrentTerm * 2 & ",  seq" & CurrentTerm * 2 - 1 & ", exam" & CurrentTerm & " as ex, coef as scoef, COALESCE((" & Pavg & "+coef)-" & Pavg & ", 0) as ccoef," & Pavg & "*coef as gp, round(" & Pavg & ", 2) AS avgg, countable " & _
                    " FROM subjects INNER JOIN (" & results(CurrentAcadYear, StudTable.Rows(pcnt).Item(1).ToString, 0, 0, 0, 0) & ") X ON (subjects.id = subj) INNER JOIN subject_type ON (subject_type_id = subject_type.id) " & _
                    " WHERE  students_snum ='" & StudTable.Rows(pcnt).Item(1).ToString.Replace("'", "''") & "' AND ay=" & CurrentAcadYear & " Order By storder, stid, sorder, subj;"
                Else
                    LNB.SQL = "SELECT subject_type_id as stid, subjects_id as subj_id, subject_title as subj, seq" & CurrentTerm * 2 & ",  seq" & CurrentTerm * 2 - 1 & ", exam" & CurrentTerm & " as ex,coef*20 as scoef, COALESCE((" & Pavg & "+coef)-" & Pavg & ", 0) as ccoef," & Pavg & "*coef as gp, round(" & Pavg & ", 2) AS avgg, countable " & _
                    " FROM subjects INNER JOIN (" & results(CurrentAcadYear, StudTable.Rows(pcnt).Item(1).ToString, 0, 0, 0, 0) & ") X ON (subjects.id = subj) INNER JOIN subject_type ON (subject_type_id = subject_type.id) " & _
                    " WHERE  students_snum ='" & StudTable.Rows(pcnt).Item(1).ToString.Replace("'", "''") & "' AND ay=" & CurrentAcadYear & " Order By storder, stid, sorder, subj;"
                End If

                LNB.InitializeCommand()
                LNB.OpenConnection()
                LNB.DataReader = LNB.Command.ExecuteReader
                stcd = 1
                n = 0
                Rec = 0
                j = 0
                stited = ""
                stid = 0
                jj = ""
                ' Cleared per student so tables from the previous student do not remain.
                sdata.Tables.Clear()
                If LNB.DataReader.HasRows Then
                    While LNB.DataReader.Read
                        ' A new type table starts whenever stid changes, which relies on the ORDER
                        ' BY keeping each type's rows together; a type id appearing again later
                        ' would make Tables.Add throw DuplicateNameException, caught below.
                        If LNB.DataReader!stid.ToString <> stid Then
                            stid = LNB.DataReader!stid.ToString
                            ' jj holds the type name from column "type_" plus lng and is stored in
                            ' every row of the table as item 11.
                            jj = Dlookup("type_" & lng, "subject_type", "id = " & stid, False)
                            sdata.Tables.Add("Table" & stid)
                            If sdata.Tables("Table" & stid).Columns.Count < 1 Then
                                For n = 0 To 13
                                    sdata.Tables("Table" & stid).Columns.Add(n)
                                Next
                            End If
                            sdata.Tables("Table" & stid).Rows.Clear()
                            Rec = 0
                            j += 1
                        End If
                        ' The value Rec placed in the first column is overwritten at once by stcd.
                        sdata.Tables("Table" & stid).Rows.Add(Rec)
                        sdata.Tables("Table" & stid).Rows(Rec).Item(0) = stcd
                        sdata.Tables("Table" & stid).Rows(Rec).Item(1) = LNB.DataReader!subj.ToString

                        sdata.Tables("Table" & stid).Rows(Rec).Item(2) = SMark(LNB.DataReader("seq" & CurrentTerm * 2 - 1).ToString)
                        sdata.Tables("Table" & stid).Rows(Rec).Item(3) = SMark(LNB.DataReader("seq" & CurrentTerm * 2).ToString)
                        sdata.Tables("Table" & stid).Rows(Rec).Item(12) = SMark(LNB.DataReader!ex.ToString)
                        sdata.Tables("Table" & stid).Rows(Rec).Item(4) = LNB.DataReader!avgg.ToString

                        Dim avgg As String = sdata.Tables("Table" & stid).Rows(Rec).Item(4).ToString
                        sdata.Tables("Table" & stid).Rows(Rec).Item(5) = LNB.DataReader!scoef.ToString
                        sdata.Tables("Table" & stid).Rows(Rec).Item(6) = SMark(LNB.DataReader!gp.ToString)

                        ' Grade and remark stay empty when the subject has no average, instead of
                        ' grading an empty string as zero.
                        sdata.Tables("Table" & stid).Rows(Rec).Item(7) = IIf(avgg = "", "", MGrade(Val(avgg)))
                        ' Ranks against the class averages Read4Ranks loaded during Initialize, so
                        ' Initialize must have run for the same class.
                        sdata.Tables("Table" & stid).Rows(Rec).Item(8) = SubjRank2(sdata.Tables("Table" & stid).Rows(Rec).Item(4), LNB.DataReader!subj_id)
                        sdata.Tables("Table" & stid).Rows(Rec).Item(9) = Teacher(LNB.DataReader!subj_id, _cls, _ser, _strm)
                        sdata.Tables("Table" & stid).Rows(Rec).Item(10) = IIf(avgg = "", "", Remark(Val(avgg), ""))
                        sdata.Tables("Table" & stid).Rows(Rec).Item(11) = jj
                        sdata.Tables("Table" & stid).Rows(Rec).Item(13) = LNB.DataReader!countable.ToString

                        Rec = Rec + 1
                        stcd = stcd + 1
                    End While
                End If
                LNB.DataReader.Close()
                LNB.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading result list")
            End Try
        End Using
    End Sub
    Private hdata(9) As String
    Private lstart As Integer = 0
    ''' <summary>
    ''' Fills header text from SchData; hdata(2) gets one of four school names by language and
    ''' length: index 0 English long, 2 English short, 1 other long, 3 other short.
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
        hdata(3) = SchData(3)
    End Sub
    Private cc(6) As String
    ''' <summary>
    ''' Reads the student's conduct record for the current term. The left join keeps the
    ''' registration row when ccd matches no remark, leaving the remark text empty. If no row
    ''' exists, cc keeps the previous student's values.
    ''' </summary>
    Private Sub ReadDCRecords()
        Using LNB As New TalneVel
            Try
                LNB.SQL = "Select abs" & CurrentTerm & ",adc" & CurrentTerm & ", warn" & CurrentTerm & ", suspd" & CurrentTerm & ", mbexp" & CurrentTerm & _
                          ", ccd" & CurrentTerm & ", remark_" & lng & ", nt" & CurrentTerm & " from  registration left join remark on ccd" & CurrentTerm & " = id " & _
                          " WHERE students_snum ='" & StudTable.Rows(pcnt).Item(1).ToString.Replace("'", "''") & "' AND acadyears_id=" & CurrentAcadYear & ";"
                LNB.InitializeCommand()
                LNB.OpenConnection()
                LNB.DataReader = LNB.Command.ExecuteReader

                If LNB.DataReader.HasRows Then
                    LNB.DataReader.Read()
                    cc(0) = LNB.DataReader.Item(0).ToString
                    ' Items 1 to 4 become marker strings through decide; item 5, the remark id, is
                    ' skipped and its joined text (item 6) is stored upper-cased.
                    cc(1) = decide(LNB.DataReader.Item(1).ToString)
                    cc(2) = decide(LNB.DataReader.Item(2).ToString)
                    cc(3) = decide(LNB.DataReader.Item(3).ToString)
                    cc(4) = decide(LNB.DataReader.Item(4).ToString)
                    cc(5) = UCase(LNB.DataReader.Item(6).ToString)

                    cc(6) = LNB.DataReader.Item(7).ToString

                End If
                LNB.DataReader.Close()
                LNB.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading CC Decision Records")
            End Try
        End Using
    End Sub
#End Region

#Region " Subject Ranks "
    ''' <summary>
    ''' Loads every student's average in the class and fills DS4R with one table per subject, "T"
    ''' plus the subject id, holding student number, subject id and average. Rows are ordered by
    ''' subject so each table's rows arrive together.
    ''' </summary>
    Private Sub Read4Ranks()
        Using LNB As New TalneVel
            Dim Rec As Integer
            Dim col As Integer
            Dim tbl As Integer
            Try
                Dim term As Integer = CurrentTerm
                Dim subClause As String = ""
                ' The stream filter applies only when a series is set: _ser 2 with _strm 0 gives "
                ' AND ser = 2", and _ser 0 ignores _strm entirely.
                If _ser > 0 Then
                    subClause = subClause & " AND ser = " & _ser
                    If _strm > 0 Then
                        subClause = subClause & " AND strm = " & _strm
                    End If
                End If
                Dim Pavg As String = TermAvgSQL(CurrentTerm)
                LNB.SQL = "SELECT students_snum, subjects_id, " & Pavg & " as avgg FROM (" & results(CurrentAcadYear, "", _cls, _ser, _strm, 0) & ") X " & " WHERE ay = " & CurrentAcadYear & " AND cls = " & _cls & subClause & " ORDER BY subj ;"
                LNB.InitializeCommand()
                LNB.OpenConnection()
                LNB.DataReader = LNB.Command.ExecuteReader
                Rec = 0
                Dim stx As Integer = 0
                tbl = 0
                DS4R.Tables.Clear()
                If LNB.DataReader.HasRows Then
                    While LNB.DataReader.Read
                        If LNB.DataReader(1) <> stx Then
                            stx = LNB.DataReader(1)
                            DS4R.Tables.Add("T" & stx)
                            For col = 0 To 2
                                DS4R.Tables("T" & stx).Columns.Add()
                            Next
                            tbl += 1
                            Rec = 0
                        End If
                        DS4R.Tables("T" & stx).Rows.Add()
                        DS4R.Tables("T" & stx).Rows(Rec).Item(0) = LNB.DataReader(0).ToString
                        DS4R.Tables("T" & stx).Rows(Rec).Item(1) = LNB.DataReader(1).ToString
                        DS4R.Tables("T" & stx).Rows(Rec).Item(2) = SMark(LNB.DataReader(2).ToString)
                        Rec += 1
                    End While
                End If
                LNB.DataReader.Close()
                LNB.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading Subject Ranking Records")
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' The position equals the number of class averages at or above mk, so tied students share the
    ''' lower position: with averages 15, 12, 12 and 10, both 12s count 3 and get Position(3). An
    ''' empty mark returns "-", and a subject with no "T" table makes the lookup fail and returns
    ''' "Error".
    ''' </summary>
    Public Function SubjRank2(ByVal mk As String, subjid As Integer) As String
        Dim i As Integer
        Dim cpt As Integer = 0
        Dim PP As String
        Dim PL As String
        Try
            If mk.Length > 0 Then
                For i = 0 To DS4R.Tables("T" & subjid).Rows.Count - 1
                    PP = ""
                    PP = DS4R.Tables("T" & subjid).Rows(i).Item(2).ToString
                    If xVal(PP) >= xVal(mk) Then
                        cpt += 1
                    End If
                Next
                PL = Position(cpt)

            Else
                PL = "-"
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Ranking per Subject")
            PL = "Error"
        End Try
        Return PL
    End Function
#End Region

#Region "Report Card Drawing & Calculation"
    Public passesSubj As Integer = 0
    Public passesSubjCounted As Integer = 0
    Public PassedSubjects As Boolean = False
    Public PassgrayBack As Boolean = False
    Public passNumber As Integer = 0

#End Region
#Region " Print Document "
    Private printDocument1 As New Printing.PrintDocument
    Private printPreviewDialog1 As New PrintPreviewDialog
    Private printDialog1 As New PrintDialog
#End Region
#Region " Report Card Variables "

    Public Subj_n_Teacher As Boolean = True
    Public Teacher_under_subject As Boolean = True
    Public Classmaster_signs As Boolean = True
    Public RL As Integer = 0
    Public Rev As Boolean = False
    Public percent_marks As Boolean = True
    Public DisplayPassedSubjects As Boolean = True

    Private DisplayBalance As Boolean = False
    Private passcolor As Brush = Brushes.Brown
    Private failcolor As Brush = Brushes.Pink
    Private subjectfontstr As String = ""
    Private subjfont As Font
#End Region
    ''' <summary>
    ''' "true", "1" or "on", in any letter case, gives "R"; anything else, including an empty
    ''' string, gives "£".
    ''' </summary>
    Private Function decide(par As String) As String
        par = LCase(par)
        If par = "true" Or par = "1" Or par = "on" Then
            Return "R"
        End If
        Return "£"
    End Function

    ''' <summary>
    ''' Reads the photo from the school database when Pics_in_schoolDB is set, otherwise from a
    ''' separate database named after db with "_pictures" appended. Both branches run the same
    ''' query. A missing student, a NULL photo or an error returns a blank 100 by 100 bitmap.
    ''' </summary>
    Public Function Loadphoto(SID As String) As Image
        Dim db2 As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;"
        If Pics_in_schoolDB = True Then db2 = ""
        Dim img As Image = New Bitmap(100, 100)
        If db2 = "" Then
            Using LNB As New TalneVel
                Try
                    LNB.SQL = "Select photo from students where snum='" & SID.Replace("'", "''") & "'"
                    LNB.InitializeCommand()
                    LNB.OpenConnection()
                    LNB.DataReader = LNB.Command.ExecuteReader
                    If LNB.DataReader.HasRows Then
                        LNB.DataReader.Read()
                        ' TryCast yields Nothing for a DBNull value, so a student without a photo
                        ' keeps the blank bitmap.
                        Dim dbLoadPhoto As Byte() = TryCast(LNB.DataReader("photo"), Byte())
                        If dbLoadPhoto IsNot Nothing Then
                            Using ms1 As New MemoryStream(dbLoadPhoto)
                                img = DirectCast(System.Drawing.Bitmap.FromStream(ms1), System.Drawing.Bitmap)
                            End Using
                        End If
                    End If
                    LNB.DataReader.Close()
                    LNB.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Reading Pictures")
                End Try
            End Using
        Else
            Using LNB As New TalneVel(db2)
                Try
                    LNB.SQL = "Select photo from students where snum='" & SID.Replace("'", "''") & "'"
                    LNB.InitializeCommand()
                    LNB.OpenConnection()
                    LNB.DataReader = LNB.Command.ExecuteReader
                    If LNB.DataReader.HasRows Then
                        LNB.DataReader.Read()
                        Dim dbLoadPhoto As Byte() = TryCast(LNB.DataReader("photo"), Byte())
                        If dbLoadPhoto IsNot Nothing Then
                            Using ms1 As New MemoryStream(dbLoadPhoto)
                                img = DirectCast(System.Drawing.Bitmap.FromStream(ms1), System.Drawing.Bitmap)
                            End Using
                        End If
                    End If
                    LNB.DataReader.Close()
                    LNB.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Reading Pictures")
                End Try
            End Using
        End If
        Return img
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf ReportCard
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
