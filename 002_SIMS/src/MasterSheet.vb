' Builds and prints a class master sheet: one row per registered student, with marks per subject
' (or per sequence, exam or term), followed by totals, averages, ranks and summary rows.
' PrintMasterSheet loads the settings and the acadyears weights into CDT. ReadData then fills DT
' with one of two column layouts (readSubjects with readMarks, or ReadSequences with readMarks2),
' and processData appends computed columns, ranks and four trailing rows. pd_PrintPage draws DT
' over as many landscape pages as needed, keeping its place in XData, YData and XDataLim between
' calls, and ends with a pass/fail summary table. TotalSat, TotalAvg and the two pass totals are
' computed once in processData and then used by both DT and the drawing code.
Option Explicit On
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Collections
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.IO
Imports System.Collections.Generic
Public Class MasterSheet
    Implements IDisposable
    ''' <summary>
    ''' Class, series, stream and student number per student, filled by readMarks/readMarks2 in the
    ''' same row order as DT. pd_PrintPage reads it by DT's row index in SortBy 4 mode to print a
    ''' heading whenever the group changes.
    ''' </summary>
    Dim DT4 As New DataTable
    ''' <summary>
    ''' Any nonzero value sends the sheet straight to a PDF file under PrintDirectory, with no
    ''' dialog or preview.
    ''' </summary>
    Public BatchPDF As Integer = 0
    ''' <summary>
    ''' The sheet itself. Columns 0 to 3 hold registration number, name, date of birth and M/F, then
    ''' one column per subject or assessment. processData then adds Total Coefficient, Subjects
    ''' Passed, score, savg and rank, which the rest of the class reaches as Count-5 through
    ''' Count-1.
    ''' </summary>
    Dim DT As New DataTable
    Public preview As Boolean = True
    Public SummaryTable As Boolean = True
    ''' <summary>
    ''' cls, ser and strm are the ids matched against class_series_classes_id,
    ''' class_series_series_id and class_series_streams_id; a ser or strm of 0 adds no filter at
    ''' that level.
    ''' </summary>
    Public AcadYear, cls, ser, strm, cterm As Integer
    ''' <summary>
    ''' seq selects a sequence sheet and ann an annual one; together they change the mark
    ''' expression, the column layout choice, the title and the document name.
    ''' </summary>
    Public seq As Boolean = False
    Public ann As Boolean = False
    Public aos As Boolean = True
    Public mock As Boolean = False
    Public longname As Boolean = True
    ''' <summary>
    ''' Ranking mode, read from report settings in PrintMasterSheet. Pos treats 1 as average only, 2
    ''' as subjects passed only, and anything else as subjects passed with average as the tie-break.
    ''' </summary>
    Dim rankby As Integer = 0
    ''' <summary>
    ''' Row order: 2 orders by name and 4 by class, series, stream then name in the SQL; 3 is
    ''' applied afterwards by SortTable on rank; other values order by student number.
    ''' </summary>
    Public SortBy As Integer = 2
    Public TeacherSign As Boolean = True
    Public AllSubjects As Boolean = True
    Public SubjectCount As Boolean = True
    Public DocLabel As String = ""
    Public FntSize As Single = 6
    Public WithGrades As Boolean
    Public withMarks As Boolean
    Public withAvgs As Boolean = True
    ''' <summary>
    ''' When True, marks on the page are scaled from out of 20 to out of 100 before they are drawn.
    ''' </summary>
    Public MarksOnHundred As Boolean = False
    Public WithStudentNames As Boolean = False
    Public withDOB As Boolean = True
    Public withGender As Boolean = True
    Private printDocument1 As New System.Drawing.Printing.PrintDocument()
    ''' <summary>
    ''' Paging state that survives between PrintPage calls. XData is the first DT column on the
    ''' current page, XDataLim the last one that fitted, and YData the first row. SubNum is the last
    ''' DT column index. The value 4 is the first column after the four fixed ones.
    ''' </summary>
    Private XData As Integer = 4, YData As Integer = 0, XDataLim As Integer = 4, SubNum As Integer = 30
    ''' <summary>
    ''' coef, Sub_id and fieldSQL are parallel to DT's columns. They hold the coefficient text, the
    ''' subject id (or the CDT ordinal or term number in sequence layouts) and, for ReadSequences,
    ''' an SQL average expression. Their 501 slots bound the number of columns.
    ''' </summary>
    Dim coef(500) As String
    Dim Sub_id(500) As Integer
    Dim fieldSQL(500) As String
    ''' <summary>
    ''' Widths used by pd_PrintPage. Entries 0 to 4 are the S/N, registration, date of birth, name
    ''' and sex columns, and entry i+1 is the width of DT column i. A width of 0 hides that column
    ''' and all its cells.
    ''' </summary>
    Private www As New List(Of Integer)
    ''' <summary>
    ''' Printable area captured after Landscape is set; pd_PrintPage sizes every layout decision
    ''' from it.
    ''' </summary>
    Private PR As RectangleF
    ''' <summary>
    ''' Read from classes.cycle. It filters the grading rows and sets the paper-pass threshold: 4
    ''' passed papers for cycle 1, otherwise 2.
    ''' </summary>
    Private cycle As Integer = 1
    ''' <summary>
    ''' Computed by processData over student rows only, before the trailing rows are appended. They
    ''' are read by the summary table and by the savg cells of the trailing rows.
    ''' </summary>
    Private TotalPassedByPapers As Integer = 0
    Private TotalPassedByAvg As Integer = 0
    Private TotalSat As Integer = 0
    Private TotalAvg As Decimal = 0
    Public sos As Boolean = False
    ''' <summary>
    ''' The single acadyears row. Ordinals 3 to 11 are the s1w..e3w weights that ReadSequences reads
    ''' by position; aos and aot are flags read by ReadData and ReadSequences.
    ''' </summary>
    Dim CDT As New DataTable
    ''' <summary>
    ''' Class, series and stream of the last heading drawn in SortBy 4 mode. They are reset at the
    ''' start of each PrintMasterSheet call.
    ''' </summary>
    Private ccls As Integer = 0, cser As Integer = 0, cstrm As Integer = 0
    ''' <summary>
    ''' Registrations for the selected class, series and stream in the current year, searched per
    ''' student to fill DT4.
    ''' </summary>
    Dim StudentDT As New DataTable
    Private showUID As Boolean = False
    Dim UID As New Dictionary(Of String, String)
    ''' <summary>
    ''' One Boolean per DT column as built by readSubjects or ReadSequences; only columns marked
    ''' True count in SubjPassed. It holds no entries for the columns that processData adds.
    ''' </summary>
    Private Countable As ArrayList

    ''' <summary>
    ''' Loads settings and marks, builds DT, then prints through pd_PrintPage. RL narrows the scope:
    ''' 1 clears ser and strm so the whole class prints, 2 clears only strm, and 3 (the default)
    ''' keeps both.
    ''' </summary>
    Public Sub PrintMasterSheet(Optional ByVal RL As Integer = 3, Optional ByRef ImgList As List(Of Byte()) = Nothing)
        ccls = 0
        cser = 0
        cstrm = 0
        Try
            If RL = 1 Then
                ser = 0
                strm = 0
            End If
            If RL = 2 Then

                strm = 0
            End If
            ' cycle must be read before the grading rows load, because the grading filter uses it.
            ' The rows go into GTable ordered by lm descending.
            cycle = DLookup("cycle", "classes", "id = " & cls, False)
            LoadDatatable(GTable, "grading", "cycle=" & cycle, "lm desc", "id, lm, grade, remark_en, remark_fr, sremark, points")
            rankby = ReportSettingsData("rby", cls, 1)
            SortBy = ReportSettingsData("sby", cls, 1)
            FntSize = MasterSheetFontsize("")
            TeacherSign = TeacherOnMastersheet("")
            withAvgs = MasterSheetShowAvg("")
            SubjectCount = CountSubjectsPassedOnMastersheet(cls, "")
            WithGrades = GradesInMastersheet(cls, Nothing)
            withMarks = MarksInMastersheet(cls, Nothing)
            SummaryTable = MasterSheetSummary("")
            showUID = ShowUniqueIDonDocs("")
            ' The UID map is only built when unique IDs replace registration numbers on the page.
            If showUID = True Then getUID()
            WithStudentNames = MasterSheetShowNames("")
            withDOB = MasterSheetShowDOB("")
            withGender = MasterSheetShowSex("")
            ' A mock sheet always shows grades and the passed-subject count, overriding the
            ' settings just read.
            If mock = True Then
                WithGrades = True
                SubjectCount = True
                MarksOnHundred = MockOnHundred("")
            End If
            ' CDT must be loaded before ReadData, which reads its aos and aot flags and, through
            ' ReadSequences, its weight columns by ordinal.
            LoadDatatable2(CDT, "SELECT t1w, t2w, t3w, s1w, s2w, e1w, s3w, s4w, e2w, s5w, s6w, e3w, aos, aot FROM acadyears WHERE id = " & CurrentAcadYear)
            ' ReadData must precede processData, which appends its columns after whatever columns
            ' ReadData created.
            ReadData()
            processData()
            ' Set after processData, so SubNum points at the rank column, the last column drawn.
            SubNum = DT.Columns.Count - 1
            Dim oPrintPreview As New PrintPreviewDialog()
            Dim dlgPrint As New PrintDialog
            dlgPrint.UseEXDialog = True
            ' PaperSize units are hundredths of an inch, so this is an 8.30 by 11.50 inch sheet.
            printDocument1.DefaultPageSettings.PaperSize = New Printing.PaperSize("A4", 830, 1150)
            AddHandler printDocument1.PrintPage, AddressOf pd_PrintPage
            Dim clas As String = ""
            If ser > 0 Then
                If strm > 0 Then
                    clas = Classname(cls, ser, strm)
                Else
                    clas = Classname(cls, ser)
                End If
            Else
                clas = Classname(cls)
            End If
            ' The document name is also the PDF file name in batch mode. Of the three names, the
            ' annual one overrides the sequence one, which overrides the term one.
            Dim DocName As String = clas & "  Master Sheet__Term_" & CurrentTerm & "__" & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            If seq Then DocName = clas & "  Master Sheet__Sequence_" & CurrentSeq & "__" & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            If ann Then DocName = clas & " Annual Master Sheet__Academic Year__" & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            printDocument1.DocumentName = DocName
            Try
                ' Batch mode creates PrintDirectory\Term N if needed, prints straight to the PDF
                ' file and returns without any dialog or preview.
                If BatchPDF <> 0 Then
                    Dim subDir As String = PrintDirectory
                    subDir = PrintDirectory & "\Term " & CurrentTerm
                    If Not System.IO.Directory.Exists(subDir) Then
                        System.IO.Directory.CreateDirectory(subDir)
                    End If
                    SetA4Paper(printDocument1)
                    printDocument1.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                    printDocument1.PrinterSettings.PrintToFile = True
                    printDocument1.PrinterSettings.PrintFileName = IO.Path.Combine(subDir, DocName & ".pdf")
                    printDocument1.DefaultPageSettings.Landscape = True
                    ' PR must be read after Landscape is set and before printing starts, because
                    ' pd_PrintPage sizes the page from it.
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    printDocument1.Print()
                    Return
                End If

                ' If the print dialog is cancelled, nothing is printed.
                If dlgPrint.ShowDialog() = DialogResult.OK Then
                    printDocument1.PrinterSettings = dlgPrint.PrinterSettings
                    printDocument1.DefaultPageSettings.Landscape = True
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    ' Preview renders through the same PrintPage handler as printing, so the
                    ' paging fields are reset at the end of the last page.
                    If preview = True Then
                        oPrintPreview.Document = printDocument1
                        oPrintPreview.WindowState = FormWindowState.Maximized
                        oPrintPreview.ShowInTaskbar = False
                        oPrintPreview.ShowDialog()
                    Else
                        If ImgList Is Nothing Then
                            printDocument1.Print()
                        Else
                            ' printDocument1 is a plain PrintDocument: a pdfPrintDocument takes its
                            ' settings and page handler.
                            Dim pdf As New pdfPrintDocument
                            AddHandler pdf.PrintPage, AddressOf pd_PrintPage
                            pdf.PrinterSettings = printDocument1.PrinterSettings
                            pdf.print()
                        End If

                    End If
                End If

            Catch ex As Exception
                ' Errors raised while printing are reported here; errors while loading or
                ' processing data reach the outer handler below.
                MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Information, "Mastersheet print error")
            End Try


        Catch ee As Exception
            MessageBox.Show(ee.Message & vbCrLf & ee.StackTrace, "Error Rendering Report")
        End Try

    End Sub
    Public Sub GetClassSettings()

    End Sub
    ''' <summary>
    ''' Maps each student number registered in class cls to its UID text, keyed by the number's
    ''' string form. pd_PrintPage looks up each row's column 0 in this map. A student number with no
    ''' entry makes the Dictionary indexer throw KeyNotFoundException.
    ''' </summary>
    Sub getUID()
        UID.Clear()
        Dim uidTable As DataTable
        uidTable = getdatatable("SELECT snum, UID FROM registration INNER JOIN students ON (snum=students_snum) WHERE class_series_classes_id=" & cls, "", True, 0)
        For i = 0 To uidTable.Rows.Count - 1
            Me.UID(uidTable.Rows(i)("snum").ToString) = uidTable.Rows(i)("UID").ToString
        Next
    End Sub
    ''' <summary>
    ''' Draws one page. Rows run down from YData until the page is full; then HasMorePages is set
    ''' and YData is left at the next row. Columns run right from XData until they come within 120
    ''' units of the right edge, which sets XDataLim. Once all rows are done for a column block, the
    ''' next page restarts at row 0 with the next block. After the last block, the summary table is
    ''' drawn and the paging fields are reset.
    ''' </summary>
    Public Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        ' Mono gives a 0 x 0 printable area: the page drawn on gives the width across (PR.Height) and down (PR.Width).
        If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = New RectangleF(0, 0, g.VisibleClipBounds.Height, g.VisibleClipBounds.Width)
        Dim i, lim As Integer
        Dim font1 As New System.Drawing.Font("arial", FntSize + 1)
        Dim font As New System.Drawing.Font("arial", FntSize)
        Dim drawBrush As Brush, fBrush As Brush, Pbrush As Brush
        Dim Rect As Rectangle
        Dim pen1 As New Pen(Brushes.Black, 1)
        Dim FLine As Integer
        Dim p, q As Integer
        Dim Pstr As String
        Dim DTH As Integer
        Dim colNo As Integer
        ' The failed and passed brushes come from the configured colour strings, falling back to
        ' red and green when a string is empty.
        Dim s As String = Failedcolorstring("")
        Dim L1 As String = "999"
        ' The S/N column is sized for three digits, or for four once DT holds more than 100 rows
        ' (trailing rows included).
        If DT.Rows.Count > 100 Then L1 = "9999"
        www(0) = g.MeasureString(L1, font).Width
        www(1) = g.MeasureString("Reg. NumXx", font).Width
        www(2) = g.MeasureString("ww/ww/wwww", font).Width
        ' The name column is eight S/N widths wide.
        www(3) = 8 * www(0)
        www(4) = g.MeasureString("Sex", font).Width
        If withGender = False Then www(4) = 0
        If WithStudentNames = False Then www(3) = 0
        If withDOB = False Then www(2) = 0
        ' Default width for data columns, where www(col) belongs to DT column col-1. The list is
        ' extended if processData did not add enough entries.
        For col = 5 To DT.Columns.Count
            If col >= www.Count Then www.Add(0)
            www(col) = g.MeasureString("000.00", font).Width
            If i = DT.Columns.Count - 1 Then
                www(col) = (g.MeasureString("999", font).Width)
            ElseIf i = DT.Columns.Count - 4 Then
                www(col) = (g.MeasureString("999", font).Width)
            ElseIf i = DT.Columns.Count - 3 Then
                www(col) = (g.MeasureString("000.00", font).Width)
            Else
                www(col) = (g.MeasureString("000.00", font).Width)
            End If
        Next
        ' Hiding is done by zero width. www(Count-3) is the Subjects Passed column; in mock mode
        ' without averages, www(Count-1) and www(Count-2) hide savg and score.
        If SubjectCount = False Then www(DT.Columns.Count - 3) = 0
        If mock = True And withAvgs = False Then
            www(DT.Columns.Count - 1) = 0
            www(DT.Columns.Count - 2) = 0
        End If
        If s = "" Then
            drawBrush = New SolidBrush(Color.Red)
        Else
            drawBrush = New SolidBrush(ColorTranslator.FromHtml(s))
        End If

        s = Passedcolorstring("")
        If s = "" Then
            fBrush = New SolidBrush(Color.Green)
        Else
            fBrush = New SolidBrush(ColorTranslator.FromHtml(s))
        End If
        ' q is the distance across the landscape page, used to centre the titles; p is the
        ' distance down.
        q = PR.Height
        p = PR.Width

        ' When lng is "en", Schoolnames entry 0 (longname) or 2 is used; for any other lng, entry
        ' 1 or 3 is used.
        Dim sch = SchData(1)
        If lng = "en" Then
            If longname = True Then
                sch = Schoolnames(0)
            Else
                sch = Schoolnames(2)
            End If
        Else
            If longname = True Then
                sch = Schoolnames(1)
            Else
                sch = Schoolnames(3)
            End If
        End If

        Dim Y As Integer = 30

        Dim mes As SizeF = g.MeasureString(sch, font1)
        Dim chw As Integer = mes.Width
        Dim chh As Integer = font1.GetHeight(g) + 0
        g.DrawString(UCase(sch), font1, Brushes.Black, (q - chw) / 2, Y)
        Y += chh + 5
        ' A section name line is added only when Dcount reports more than one row in sections.
        If Dcount("sections", "", "*", False, True) > 1 Then
            sch = UCase(section_name)
            mes = g.MeasureString(sch, font1)
            chw = mes.Width
            chh = font1.GetHeight(g) + 0
            g.DrawString(sch, font1, Brushes.Black, (q - chw) / 2, Y)
            Y += chh + 5
        End If

        Dim s1 As String = ""
        If ser > 0 Then
            If strm > 0 Then
                s1 = Classname(cls, ser, strm)
            Else
                s1 = Classname(cls, ser)
            End If
        Else
            s1 = Classname(cls)
        End If
        If lng = "en" Then
            ' The sheet is titled SEQUENCE or TERMINAL. A sequence sheet becomes an examination
            ' sheet when exam_p > 0 and exm is True.
            sch = IIf(seq = True, "SEQUENCE", "TERMINAL") & " MASTERSHEET FOR " & UCase(s1) & "    " & UCase(IIf(seq = True, Sequencename(CurrentSeq), Termname(CurrentTerm))) & "    " & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            If seq = True And exam_p > 0 And exm = True Then sch = "EXAMINATION MASTERSHEET FOR " & UCase(s1) & "    " & UCase(Termname(CurrentTerm)) & "    " & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)

        Else
            sch = "CAHIER DES NOTES " & IIf(seq = True, "SEQUENTIEL", "TRIMESTRIEL") & " POUR " & UCase(s1) & "    " & UCase(IIf(seq = True, Sequencename(CurrentSeq), Termname(CurrentTerm))) & "    " & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            If seq = True And exam_p > 0 And exm = True Then sch = "CAHIER DES NOTES D'EXAMIN POUR " & UCase(s1) & "    " & UCase(Termname(CurrentTerm)) & "    " & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        End If
        ' DocLabel replaces the computed title, but the annual title set next replaces DocLabel in
        ' turn.
        If DocLabel <> "" Then sch = DocLabel
        If ann Then
            If lng = "en" Then
                sch = "ANNUAL MASTERSHEET FOR " & UCase(s1) & "     " & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            Else
                sch = "CAHIER DES NOTES ANNUEL POUR " & UCase(s1) & "     " & DLookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            End If
        End If
        mes = g.MeasureString(sch, font1)
        chw = mes.Width
        chh = font1.GetHeight(g) + 0
        g.DrawString(sch, font1, Brushes.Black, (q - chw) / 2, Y)
        Y += chh + 5

        sch = "End of Year"
        mes = g.MeasureString(sch, font)
        chw = mes.Width
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        For i = 2 To SubNum
            sch = DT.Columns(i).Caption
            mes = g.MeasureString(sch, font)
            Dim w As Integer = mes.Width
            If w > chw Then chw = w
        Next
        ' The rotated header band is as tall as this caption is wide. FLine is the y coordinate
        ' where the band ends and the table body begins.
        mes = g.MeasureString("Sum of Scores(M X c)", font)
        chw = mes.Width
        FLine = chw + Y
        DTH = 30
        i = 5
        Dim W1 As Integer = 120

        ' Estimates the table width so the table can be centred. It starts at 120 and adds columns
        ' until it comes within 120 of the page width. DTH, the left margin, is half of the space
        ' that remains, and never less than 40.
        For L = XData To SubNum
            W1 += www(L)
            If PR.Height - W1 <= 120 Then Exit For
            W1 += (4 * CInt(g.MeasureString("000.00", font).Width))
        Next

        DTH = 0 + (PR.Height - W1 - 120) / 2
        If DTH < 40 Then DTH = 40
        g.ResetTransform()
        Dim sf1 As New StringFormat
        sf1.Alignment = StringAlignment.Center
        sf1.LineAlignment = StringAlignment.Far

        ' Width of the fixed left block (S/N, registration, name, sex, date of birth); hidden
        ' parts add 0.
        Dim w0123 As Integer = www(0) + www(1) + www(3) + www(2) + www(4)
        ' The origin moves to the table's left edge at FLine, so the fixed header boxes are drawn
        ' at negative y, above that line.
        g.TranslateTransform(DTH, FLine)
        mes = g.MeasureString("00.00", font)
        chh = mes.Width
        sch = "No."
        If lng = "en" Then sch = "S/N"
        Rect = New Rectangle(0, -chw, www(0), chw)
        g.DrawString(sch, font, Brushes.Black, Rect, sf1)
        g.DrawRectangle(pen1, Rect)
        ' The second column shows UIDs or registration numbers, following the same flag that
        ' selects the cell contents below.
        If showUID = True Then
            sch = "ID Unique"
            If lng = "en" Then sch = "Unique ID"
        Else
            sch = "Matricule"
            If lng = "en" Then sch = "Reg. Num"
        End If
        Rect = New Rectangle(www(0), -chw, www(1), chw)
        g.DrawString(sch, font, Brushes.Black, Rect, sf1)
        g.DrawRectangle(pen1, Rect)
        If www(3) > 0 Then
            sch = "     Nom et Prénom d'élève"
            If lng = "en" Then sch = "Student's Name"
            Rect = New Rectangle(www(0) + www(1), -chw, www(3), chw)
            g.DrawString(sch, font, Brushes.Black, Rect, sf1)
            g.DrawRectangle(pen1, Rect)
        End If
        If www(4) > 0 Then
            Rect = New Rectangle(www(0) + www(1) + www(3), -chw, www(4), chw)
            g.DrawString("Sex", font, Brushes.Black, Rect, sf1)
            g.DrawRectangle(pen1, Rect)
        End If
        If www(2) > 0 Then
            Rect = New Rectangle(www(0) + www(1) + www(3) + www(4), -chw, www(2), chw)
            g.DrawString("Date of Birth", font, Brushes.Black, Rect, sf1)
            g.DrawRectangle(pen1, Rect)
        End If
        Rect = New Rectangle(0, 0, 0, chh)
        colNo = 0
        For L = YData To DT.Rows.Count - 1

            ' Column headers and the coefficient row are drawn only before the first row on each
            ' page, so they repeat on every page.
            If L = YData Then
                colNo = 0
                ' After a -90 degree rotation, x runs up the page and y runs right. Rect(0, jtk,
                ' chw, chh) is therefore a vertical box rising from FLine, at horizontal offset
                ' jtk, whose width is the column's width.
                g.RotateTransform(-90)
                Dim jtk = w0123
                For i = XData To SubNum
                    Dim sf0 As New StringFormat
                    sf0.Alignment = StringAlignment.Near
                    sf0.LineAlignment = StringAlignment.Center
                    chh = www(i + 1)
                    sch = DT.Columns(i).Caption


                    If chh > 0 Then
                        Dim ln As Integer = font.GetHeight(g)
                        Rect = New Rectangle(0, jtk, chw, chh)
                        FitText(g, sch, font, Brushes.Black, Rect, sf0)
                        g.DrawRectangle(pen1, Rect)
                        jtk += chh
                    End If
                    colNo += 1
                    ' XDataLim records the last column whose header still fits. The coefficient
                    ' row and the data cells use the same XData..XDataLim range, so header and
                    ' body stay aligned.
                    If PR.Height - jtk <= 120 Then XDataLim = i : Exit For
                    XDataLim = i
                Next
                g.ResetTransform()
                Y += chw

                ' Mock sheets have no coefficient row. Otherwise coef(i) is printed under each
                ' visible column; the computed columns hold blank coefficients.
                If mock = False Then
                    chw = chh
                    chh = font.GetHeight(g)
                    g.DrawRectangle(pen1, DTH, Y, w0123, chh)
                    sch = "Coefficients"
                    FitText(g, sch, font, Brushes.Black, New Rectangle(DTH, Y, w0123, chh), sf)
                    colNo = 0
                    jtk = w0123 + DTH
                    For i = XData To XDataLim
                        If i = DT.Columns.Count - 1 Then
                            chw = (g.MeasureString("999", font).Width)
                        ElseIf i = DT.Columns.Count - 4 Then
                            chw = (g.MeasureString("999", font).Width)
                        ElseIf i = DT.Columns.Count - 3 Then
                            chw = (g.MeasureString("000.00", font).Width)

                        Else
                            chw = (g.MeasureString("000.00", font).Width)

                        End If
                        chw = www(i + 1)
                        If chw > 0 Then
                            Rect = New Rectangle(jtk, Y, chw, chh)
                            g.DrawRectangle(pen1, Rect)
                            g.DrawString(" " & coef(i), font, Brushes.Black, Rect, sf)
                            colNo += 1
                            jtk += chw
                        End If
                    Next
                    Y += chh
                End If
            End If
            ' In SortBy 4 mode, a group heading is printed when the row's class, series or stream
            ' differs from the previous heading. DT4 is read by DT's row index, and the count
            ' check keeps the read inside DT4.
            If SortBy = 4 AndAlso L < DT4.Rows.Count AndAlso (DT4.Rows(L)("cls") <> ccls Or DT4.Rows(L)("ser") <> cser Or DT4.Rows(L)("strm") <> cstrm) Then
                ccls = DT4.Rows(L)("cls")
                cser = DT4.Rows(L)("ser")
                cstrm = DT4.Rows(L)("strm")
                g.DrawString(Classname(ccls, cser, cstrm), font, Brushes.Black, DTH + 40, Y)
                Y += chh
            End If
            chh = font.GetHeight(g)
            Dim B = 0
            ' A row with a blank name cell (the separator processData appends) draws nothing but
            ' still advances Y.
            If DT.Rows(L).Item(1).ToString.Length > 0 Then
                ' Rows before the last four are students, drawn field by field. The three labelled
                ' trailing rows instead print their label across the whole fixed block.
                If L < DT.Rows.Count - 4 Then
                    Rect = New Rectangle(DTH, Y, www(0), chh + 2 - B)
                    g.DrawRectangle(pen1, Rect)
                    ' The serial number is the row position plus one, so after SortTable it
                    ' follows rank order.
                    g.DrawString(L + 1, font, Brushes.Black, Rect)
                    Rect = New Rectangle(DTH + www(0), Y, www(1), chh + 2 - B)
                    g.DrawRectangle(pen1, Rect)
                    Dim sf33 As New StringFormat
                    sf33.Alignment = StringAlignment.Center
                    sf33.LineAlignment = StringAlignment.Near
                    Dim mt As String = DT.Rows(L)(0).ToString
                    If showUID = True Then
                        mt = UID(mt)
                    End If
                    FitText(g, mt, font, Brushes.Black, Rect, sf33)
                    If www(3) > 0 Then


                        Rect = New Rectangle(DTH + www(0) + www(1), Y, www(3), chh + 2 - B)
                        g.DrawRectangle(pen1, Rect)
                        Dim sf3 As New StringFormat
                        sf3.Alignment = StringAlignment.Near
                        sf3.LineAlignment = StringAlignment.Center
                        sf3.Trimming = StringTrimming.Word
                        FitText(g, " " & DT.Rows(L)(1), font, Brushes.Black, Rect, sf3)

                    End If
                    If www(4) > 0 Then
                        Dim sf03 As New StringFormat
                        sf03.Alignment = StringAlignment.Center
                        sf03.LineAlignment = StringAlignment.Far

                        Rect = New Rectangle(DTH + www(0) + www(1) + www(3), Y, www(4), chh + 2 - B)
                        g.DrawRectangle(pen1, Rect)
                        g.DrawString(DT.Rows(L)(3), font, Brushes.Black, Rect, sf03)
                    End If
                    If withDOB = True Then

                        Dim sf4 As New StringFormat
                        sf4.Alignment = StringAlignment.Center
                        sf4.LineAlignment = StringAlignment.Center
                        Rect = New Rectangle(DTH + www(0) + www(1) + www(3) + www(4), Y, www(2), chh + 2 - B)
                        g.DrawRectangle(pen1, Rect)
                        FitText(g, DT.Rows(L)(2), font, Brushes.Black, Rect, sf4)
                    End If
                Else
                    Rect = New Rectangle(DTH, Y, w0123, chh + 2 - B)
                    g.DrawRectangle(pen1, Rect)
                    Dim sf30 As New StringFormat
                    sf30.Alignment = StringAlignment.Center
                    sf30.LineAlignment = StringAlignment.Center
                    FitText(g, DT.Rows(L)(1), font, Brushes.Black, Rect, sf30)
                End If
                colNo = 0
                Dim jtx = w0123 + DTH
                For i = XData To XDataLim
                    If i = DT.Columns.Count - 1 Then
                        chw = (g.MeasureString("999", font).Width)
                    ElseIf i = DT.Columns.Count - 4 Then
                        chw = (g.MeasureString("999", font).Width)
                    ElseIf i = DT.Columns.Count - 3 Then
                        chw = (g.MeasureString("000.00", font).Width)

                    Else
                        chw = (g.MeasureString("000.00", font).Width)

                    End If
                    chw = www(i + 1)
                    If chw > 0 Then
                        Pstr = ""
                        Rect = New Rectangle(jtx, Y, chw, 2 + chh)


                        g.DrawRectangle(pen1, Rect)
                        Try
                            ' Only savg is typed Decimal. It is formatted to two decimals, and
                            ' 100.00 is shortened to 100.0 to fit the cell. On the Pass Fraction
                            ' row (Count-2), the cell shows TotalPassedByAvg over TotalSat
                            ' instead, for example 18/25.
                            If DT.Columns(i).DataType.Name.Contains("Decimal") Then
                                Pstr = Format(xVal(DT.Rows(L)(i)), "0#.00")
                                If Pstr = "100.00" Then Pstr = "100.0"
                                If L = DT.Rows.Count - 2 Then Pstr = TotalPassedByAvg & "/" & TotalSat
                            Else
                                Pstr = DT.Rows(L)(i).ToString

                            End If
                        Catch ex As Exception

                        End Try

                        ' Colouring applies to subject columns (i < Count-5) and to savg (Count-2)
                        ' on the student, separator and Subject Average rows; everything else is
                        ' drawn in black.
                        If (i < (SubNum - 4) Or i = SubNum - 1) And L < DT.Rows.Count - 2 Then
                            ' Scaling from 20 to 100: 13.5 becomes 67.50, and 20 becomes 100.00,
                            ' which is shown as 100.0.
                            If MarksOnHundred = True And DT.Rows(L)(i).ToString <> "" Then
                                Pstr = Format((100 * xVal(DT.Rows(L)(i))) / 20, "0#.00")
                                If Pstr = "100.00" Then Pstr = "100.0"

                            End If
                            ' The pass or fail colour is decided on the unscaled value from DT,
                            ' compared with _pm.
                            If xVal(DT.Rows(L)(i).ToString) < _pm Then
                                Pbrush = drawBrush
                            Else
                                Pbrush = fBrush
                            End If
                            ' Grades are added only in subject columns on student rows. With
                            ' withMarks off, the grade replaces the mark; otherwise it follows it
                            ' after a space.
                            If i < SubNum - 3 AndAlso L < DT.Rows.Count - 3 AndAlso WithGrades Then

                                If Pstr.Length > 0 Then
                                    If withMarks = False Then
                                        Pstr = MGrade(xVal(DT.Rows(L)(i).ToString))
                                    Else
                                        Pstr &= " " & MGrade(xVal(DT.Rows(L)(i).ToString))
                                    End If

                                End If
                            End If

                        Else
                            Pbrush = Brushes.Black
                        End If

                        Dim sf1s As New StringFormat
                        sf1s.Alignment = StringAlignment.Center
                        sf1s.LineAlignment = StringAlignment.Center
                        FitText(g, Pstr, font, Pbrush, Rect, sf1s)
                        jtx += chw
                    End If
                Next
                ' The teacher signature block is drawn once, after the last row of DT, on each
                ' column block's final page.
                If TeacherSign = True And L >= DT.Rows.Count - 1 Then
                    ' After the cell loop, i is one past XDataLim; every cell in the block uses
                    ' this single width.
                    If i + 1 < www.Count Then
                        chw = www(i + 1)
                    Else
                        chw = g.MeasureString("000.00", font).Width
                    End If
                    Y += chh + 2
                    jtx = w0123 + DTH - 0

                    Dim w1s As Integer = 70
                    Dim w2s As Integer = 50
                    ' After a +90 degree rotation, x runs down and y runs left. Rect(Y, -jtx -
                    ' chw, ...) therefore covers the horizontal span jtx..jtx+chw from Y
                    ' downwards, giving each subject a 70-unit teacher cell and a 50-unit
                    ' signature cell.
                    g.RotateTransform(90)
                    Dim sf2 As New StringFormat
                    sf2.Alignment = StringAlignment.Near
                    sf2.LineAlignment = StringAlignment.Center
                    For i = XData To XDataLim
                        ' The grey TEACHER/SIGN label sits in the slot after the last subject,
                        ' that is, the Total Coefficient column. It appears only on the page that
                        ' holds that column.
                        If i = DT.Columns.Count - 5 Then
                            jtx += (chw + 0)

                            Rect = New Rectangle(Y, -jtx, w1s, chw + 0)
                            g.FillRectangle(Brushes.Gray, Rect)
                            If lng = "en" Then
                                FitText(g, "TEACHER", font, Brushes.Black, Rect, sf)
                            Else
                                FitText(g, "PROF", font, Brushes.Black, Rect, sf)
                            End If

                            g.DrawRectangle(pen1, Rect)

                            Rect = New Rectangle(Y + w1s, -jtx, w2s, chw + 0)
                            g.FillRectangle(Brushes.Gray, Rect)
                            FitText(g, "SIGN", font, Brushes.Black, Rect, sf)
                            g.DrawRectangle(pen1, Rect)
                        End If
                        If i < DT.Columns.Count - 5 Then
                            Rect = New Rectangle(Y, -jtx - chw - 0, w1s, chw + 0)
                            g.DrawRectangle(pen1, Rect)
                            FitText(g, Teacher(Sub_id(i), cls, ser, strm), font, Brushes.Black, Rect, sf2)

                            Rect = New Rectangle(Y + w1s, -jtx - chw - 0, w2s, chw + 0)
                            g.DrawRectangle(pen1, Rect)
                            jtx += (chw + 0)

                        End If
                    Next
                    g.ResetTransform()
                    ' What follows starts below the block, whose cells run w1s + w2s down the page.
                    Y += w1s + w2s
                End If
            End If

            Y += chh + 2 - B
            lim = 60
            ' After the last student row (Count-5), a sheet with signatures needs 210 units of
            ' room instead of 60. When space is short, the trailing rows and the 120-unit
            ' signature block move to the next page together.
            If L = DT.Rows.Count - 5 Then
                If TeacherSign = True Then lim = 210
            End If
            ' PR.Width is the page's extent downwards in landscape. Breaking here resumes the next
            ' page at row L+1 within the same column block.
            If Y > PR.Width - lim Then
                e.HasMorePages = True
                YData = L + 1
                Exit Sub
            End If

        Next L
        ' All rows are done for this column block: YData goes back to 0, and if columns remain,
        ' the next page starts at the column after XDataLim.
        YData = 0
        If XDataLim < SubNum Then
            XData = XDataLim + 1
            e.HasMorePages = True
            Exit Sub
        End If
        ' The summary table appears only after the last column block. It compares passing by
        ' average with passing by papers.
        If SummaryTable = True Then
            Pbrush = Brushes.Black
            Dim aw As Integer = 110
            Dim aw0 As Integer = 75
            Dim aw1 As Integer = 75

            Y += 12

            Dim aw2 As Integer = font.Height + 2
            Dim recy As Rectangle
            recy = New Rectangle(40, Y, aw, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            recy = New Rectangle(recy.Right, Y, aw0, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Per Average", font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw1, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Per Papers", font, Brushes.Black, recy)

            Y += aw2
            recy = New Rectangle(40, Y, aw, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Number on Roll", font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw0, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            ' Number on roll is DT's row count without the four trailing rows.
            g.DrawString("   " & (DT.Rows.Count - 4), font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw1, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & (DT.Rows.Count - 4), font, Brushes.Black, recy)

            Y += aw2
            recy = New Rectangle(40, Y, aw, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Number Assessed", font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw0, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & TotalSat, font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw1, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & TotalSat, font, Brushes.Black, recy)

            Y += aw2
            recy = New Rectangle(40, Y, aw, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Number Passed", font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw0, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & TotalPassedByAvg, font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw1, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & TotalPassedByPapers, font, Brushes.Black, recy)

            Y += aw2
            recy = New Rectangle(40, Y, aw, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Percentage Passed", font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw0, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            ' The percentages are TotalPassedByAvg and TotalPassedByPapers as shares of TotalSat;
            ' for example, 18 of 25 gives 72.00.
            g.DrawString("   " & Format((TotalPassedByAvg * 100) / TotalSat, "#0.00"), font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw1, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & Format((TotalPassedByPapers * 100) / TotalSat, "#0.00"), font, Brushes.Black, recy)

            Y += aw2
            recy = New Rectangle(40, Y, aw, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Number Failed", font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw0, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & (TotalSat - TotalPassedByAvg), font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw1, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & (TotalSat - TotalPassedByPapers), font, Brushes.Black, recy)

            Y += aw2
            recy = New Rectangle(40, Y, aw, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Percentage Failed", font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw0, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & Format(((TotalSat - TotalPassedByAvg) * 100) / TotalSat, "#0.00"), font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw1, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("   " & Format(((TotalSat - TotalPassedByPapers) * 100) / TotalSat, "#0.00"), font, Brushes.Black, recy)

            Y += aw2
            recy = New Rectangle(40, Y, aw, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            g.DrawString("Class Average", font, Brushes.Black, recy)
            recy = New Rectangle(recy.Right, Y, aw0 + aw1, aw2)
            g.DrawRectangle(New Pen(Pbrush), recy)
            Dim clsavg As Decimal = 0
            ' Class average is the sum of student averages over the number assessed, and is left
            ' at 0 when nobody was assessed.
            If TotalSat > 0 Then clsavg = TotalAvg / TotalSat
            g.DrawString("   " & Format(clsavg, "#0.00"), font, Brushes.Black, recy)

        End If
        ' XData and XDataLim return to 4, so a later print from the same object starts at the
        ' first data column.
        e.HasMorePages = False
        XDataLim = 4
        XData = 4


    End Sub
    ''' <summary>
    ''' Fills StudentDT, then chooses a column layout. With DynamicExams on, annual sheets use
    ''' sequence columns and all others use subjects. Otherwise, term sheets use sequence columns
    ''' when the acadyears aos flag is set, annual sequence sheets use them when aot is off, and
    ''' every other case uses subjects.
    ''' </summary>
    Public Sub ReadData()
        Dim S As String = "SELECT students_snum, class_series_classes_id, class_series_series_id, class_series_streams_id FROM registration INNER JOIN students ON (snum=students_snum) WHERE del=false AND acadyears_id=" & CurrentAcadYear
        S &= " AND class_series_classes_id=" & cls
        If ser > 0 Then
            S &= " AND class_series_series_id=" & ser
            If strm > 0 Then S &= " AND class_series_streams_id=" & strm

        End If


        ' StudentDT must be loaded before readMarks/readMarks2, which search it per student to
        ' fill DT4.
        StudentDT = getdatatable(S, "", True, 0)


        If DynamicExams = True Then
            If ann = True Then
                ReadSequences()
                readMarks2()
            Else
                readSubjects()
                readMarks()
            End If
            Return
        Else
            If seq = False Then
                If CDT.Rows(0)("aos") = True Then
                    ReadSequences()
                    readMarks2()
                    Return
                End If
            Else
                If ann = True And CDT.Rows(0)("aot") = False Then
                    ReadSequences()
                    readMarks2()
                    Return
                End If
            End If
        End If


        readSubjects()
        readMarks()
    End Sub
    ''' <summary>
    ''' Adds DT's four fixed columns plus one column per subject found. Caption, coefficient,
    ''' subject id and Countable flag are stored at the same index as the column.
    ''' </summary>
    Public Sub readSubjects()
        DT4.Rows.Clear()
        DT4.Columns.Clear()
        DT4.Columns.Add("cls")
        DT4.Columns.Add("ser")
        DT4.Columns.Add("strm")
        DT4.Columns.Add("snum")
        Dim exmCond, sql1, ext As String
        Dim i, tm As Integer
        tm = CurrentTerm
        Dim sqlA As String = "sum(seq" & CurrentSeq & ")>=0"
        ' Keeps only subjects that have a mark in the period. For term 2, that means any mark in
        ' seq3, seq4 or exam2: a SUM over only NULLs is NULL and fails the >= 0 test.
        exmCond = IIf(seq, sqlA, "sum(seq" & tm * 2 - 1 & ")>=0 or sum(seq" & tm * 2 & ")>=0 or sum(exam" & tm & ")>=0")
        ' An exam sheet keeps subjects that have a mark in the term's exam.
        If seq = True And exam_p > 0 And exm = True Then exmCond = "sum(exam" & tm & ")>=0"
        AllSubjects = AllSubjectsOnMastersheet("")
        ' With all subjects shown, the HAVING clause always passes, so every offered subject gets
        ' a column.
        If AllSubjects Then exmCond = "1 = 1"
        sql1 = "SELECT subjects_id, coef FROM"
        ' For dynamic exams, subjects come from the exam_result/test/exam joins instead. They need
        ' a mark only when AllSubjects is off.
        If DynamicExams = True Then

            sql1 += " registration INNER JOIN results ON (registration_acadyears_id=registration.acadyears_id AND registration_students_snum=registration.students_snum)"
            ext = ""
            If seq = True Then
                ext &= " AND t_exam=" & CurrentSeq
            ElseIf seq = False And (ann = False) Then
                ext &= " AND e_term=" & CurrentTerm
            End If
            If AllSubjects Then
                sql1 &= " LEFT JOIN exam_result ON (r_year=acadyears_id AND r_snum=students_snum AND r_subj=subjects_id)"
                sql1 &= " LEFT JOIN test ON (r_test=test.id) LEFT JOIN exam ON (exam.id=t_exam" & ext & ")"
                sql1 &= " WHERE acadyears_id=" & CurrentAcadYear
            Else
                sql1 &= " INNER JOIN exam_result ON (r_year=acadyears_id AND r_snum=students_snum AND r_subj=subjects_id)"
                sql1 &= " INNER JOIN test ON (r_test=test.id) INNER JOIN exam ON (exam.id=t_exam" & ext & ")"
                sql1 &= " WHERE r_mark IS NOT NULL AND acadyears_id=" & CurrentAcadYear
            End If
            sql1 &= " AND registration.class_series_classes_id = " & cls
            If ser > 0 Then
                sql1 &= " AND registration.class_series_series_id = " & ser
                If strm > 0 Then sql1 &= " AND registration.class_series_streams_id = " & strm
            End If
            sql1 &= " GROUP BY subjects_id"
        End If

        Dim lbdb As New TalneVel

        Try


            Dim fld, fld4 As String
            Dim ef3 As String = ""
            If ser > 0 Then
                ef3 = ef3 & (" AND registration.class_series_series_id = " & ser)
            End If
            If strm > 0 Then
                ef3 = ef3 & (" AND registration.class_series_streams_id = " & strm)
            End If

            ' Subjects must also be offered to the class and series in subject_offers. They are
            ' read in sorder order, which fixes their left-to-right order on the sheet.
            lbdb.SQL = ("SELECT results.subjects_id as subj FROM registration INNER JOIN results ON (registration.students_snum = results.registration_students_snum AND registration.acadyears_id=registration_acadyears_id) INNER JOIN subject_offers ON (ay_id=registration.acadyears_id AND results.subjects_id=subject_offers.subjects_id AND class_series_classes_id=subject_offers.classes_id AND class_series_series_id=subject_offers.series_id) WHERE registration.acadyears_id = " & CurrentAcadYear & " AND registration.class_series_classes_id = " & cls & ef3 & " group BY results.subjects_id HAVING " & exmCond & " ORDER BY sorder;")

            If DynamicExams = True Then
                lbdb.SQL = sql1
            End If

            lbdb.InitializeCommand()
            lbdb.OpenConnection()
            lbdb.DataReader = lbdb.Command.ExecuteReader()
            Dim s1 As String = ""

            If lbdb.DataReader.HasRows Then
                i = 0
                Countable = New ArrayList
                While lbdb.DataReader.Read()
                    ' The first reader row also creates the four fixed columns 0 to 3 (blank coef,
                    ' id 0, not countable). i then reaches 4, so the same row becomes the first
                    ' subject column.
                    If i = 0 Then
                        Countable.Add(False)
                        DT.Columns.Add(i)
                        fld = " "

                        coef(i) = fld
                        Sub_id(i) = 0
                        i += 1
                        Countable.Add(False)
                        DT.Columns.Add(i)

                        fld = " "
                        coef(i) = fld
                        Sub_id(i) = 0
                        i += 1
                        Countable.Add(False)
                        DT.Columns.Add(i)
                        fld = " "
                        coef(i) = fld
                        Sub_id(i) = 0


                        i += 1
                        Countable.Add(False)
                        DT.Columns.Add(i)
                        fld = " "
                        coef(i) = fld

                        Sub_id(i) = 0
                        i += 1


                    End If


                    s1 = s1 & vbCrLf & lbdb.DataReader(0)
                    If i > 1 Then
                        DT.Columns.Add(i)
                        DT.Columns(i).Caption = DLookup("subject_title", "subjects", "id=" & lbdb.DataReader(0), False)
                        ' Coefficient and title are looked up per subject; the coefficient depends
                        ' on the class and series.
                        fld = SubjectCoef(lbdb.DataReader(0), cls, ser)
                        fld4 = DLookup("countable", "subjects", "id=" & lbdb.DataReader(0), False)

                        Dim bl As Boolean = False
                        ' A countable value that does not parse as Boolean counts as False.
                        Boolean.TryParse(fld4, bl)
                        Countable.Add(bl)
                        coef(i) = fld
                        Sub_id(i) = lbdb.DataReader(0)
                    End If
                    i += 1

                End While
            End If
            lbdb.DataReader.Close()
            lbdb.CloseConnection()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Read subjects Error")
        Finally
            If lbdb IsNot Nothing Then
                CType(lbdb, IDisposable).Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Builds DT columns for sequences, exams or terms instead of subjects, with matching coef,
    ''' Sub_id, Countable and fieldSQL entries. None of these columns is countable.
    ''' </summary>
    Public Sub ReadSequences()
        DT4.Rows.Clear()
        DT4.Columns.Clear()
        DT4.Columns.Add("cls")
        DT4.Columns.Add("ser")
        DT4.Columns.Add("strm")
        DT4.Columns.Add("snum")
        Dim col As Integer = 0

        Dim fld As String = ""
        Countable = New ArrayList
        Countable.Add(False)
        DT.Columns.Add()
        fld = " "
        coef(col) = fld
        Sub_id(col) = 0
        col += 1
        Countable.Add(False)
        DT.Columns.Add()
        fld = " "
        coef(col) = fld
        Sub_id(col) = 0
        col += 1
        Countable.Add(False)
        DT.Columns.Add()
        fld = " "
        coef(col) = fld
        Sub_id(col) = 0
        col += 1
        Countable.Add(False)
        DT.Columns.Add()
        fld = " "
        coef(col) = fld
        Sub_id(col) = 0
        col += 1
        If ann Then

            ' With aot, there are three term columns with coefficient 1; Sub_id holds the term
            ' number.
            If CDT.Rows(0)("aot") = True Then
                For i = 1 To 3
                    DT.Columns.Add()
                    DT.Columns(col).Caption = "Term " & i

                    coef(col) = 1
                    Sub_id(col) = i
                    fieldSQL(col) = String.Format("SUM(sa{0}*coef)/SUM(sa{0}) as T{0}", i)
                    Countable.Add(False)
                    col += 1
                Next
            Else
                ' CDT ordinals 3 to 11 are s1w, s2w, e1w, s3w, s4w, e2w, s5w, s6w and e3w. Only
                ' those with a weight above 0 become columns, with the weight as coefficient and
                ' the ordinal as Sub_id.
                For i = 3 To 11
                    If CDT.Rows(0)(i) > 0 Then
                        DT.Columns.Add(col)
                        Select Case i
                            Case 3 To 4
                                DT.Columns(col).Caption = "Seq " & (i - 2)
                                ' The expression is a coefficient-weighted mean over the subjects
                                ' that have a mark. For example, 12 (coef 2), 8 (coef 3) and a
                                ' blank third subject give 48/5 = 9.60. It is stored at ordinal -
                                ' 1 (2 to 10), the range readMarks2 scans.
                                fieldSQL(i - 1) = String.Format("SUM(seq{0}*coef)/SUM(if(seq{0} IS NULL, 0, coef)) as Tm{0}", i - 2)
                            Case 5
                                DT.Columns(col).Caption = "Exam 1"
                                fieldSQL(i - 1) = String.Format("SUM(exam{0}*coef)/SUM(if(exam{0} IS NULL, 0, coef)) as Ex{0}", 1)
                            Case 6 To 7
                                DT.Columns(col).Caption = "Seq " & (i - 3)
                                fieldSQL(i - 1) = String.Format("SUM(seq{0}*coef)/SUM(if(seq{0} IS NULL, 0, coef)) as Tm{0}", i - 3)
                            Case 8
                                DT.Columns(col).Caption = "Exam 2"
                                fieldSQL(i - 1) = String.Format("SUM(exam{0}*coef)/SUM(if(exam{0} IS NULL, 0, coef)) as Ex{0}", 2)
                            Case 9 To 10
                                DT.Columns(col).Caption = "Seq " & (i - 4)
                                fieldSQL(i - 1) = String.Format("SUM(seq{0}*coef)/SUM(if(seq{0} IS NULL, 0, coef)) as Tm{0}", i - 4)
                            Case 11
                                DT.Columns(col).Caption = "Exam 3"
                                fieldSQL(i - 1) = String.Format("SUM(exam{0}*coef)/SUM(if(exam{0} IS NULL, 0, coef)) as Ex{0}", 3)
                        End Select
                        coef(col) = CDT.Rows(0)(i)
                        Sub_id(col) = i
                        Countable.Add(False)
                        col += 1
                    End If
                Next
            End If
        ElseIf CDT.Rows(0)("aos") Then
            Dim s2, m As Integer
            m = 11
            s2 = 9
            ' Term 1 uses ordinals 3 to 5 (Seq 1, Seq 2, Exam 1), term 2 uses 6 to 8, and term 3
            ' (or any other value) uses 9 to 11.
            Select Case CurrentTerm
                Case 1
                    s2 = 3
                    m = 5
                Case 2
                    s2 = 6
                    m = 8
                Case 3
                    s2 = 9
                    m = 11
            End Select
            For i = s2 To m
                If CDT.Rows(0)(i) > 0 Then
                    DT.Columns.Add()
                    Select Case i
                        Case 3 To 4
                            DT.Columns(col).Caption = "Seq " & (i - 2)
                            fieldSQL(i - 1) = String.Format("SUM(seq{0}*coef)/SUM(if(seq{0} IS NULL, 0, coef)) as Tm{0}", i - 2)
                        Case 5
                            DT.Columns(col).Caption = "Exam 1"
                            fieldSQL(i - 1) = String.Format("SUM(exam{0}*coef)/SUM(if(exam{0} IS NULL, 0, coef)) as Ex{0}", 1)
                        Case 6 To 7
                            DT.Columns(col).Caption = "Seq " & (i - 3)
                            fieldSQL(i - 1) = String.Format("SUM(seq{0}*coef)/SUM(if(seq{0} IS NULL, 0, coef)) as Tm{0}", i - 3)
                        Case 8
                            DT.Columns(col).Caption = "Exam 2"
                            fieldSQL(i - 1) = String.Format("SUM(exam{0}*coef)/SUM(if(exam{0} IS NULL, 0, coef)) as Ex{0}", 2)
                        Case 9 To 10
                            DT.Columns(col).Caption = "Seq " & (i - 4)
                            fieldSQL(i - 1) = String.Format("SUM(seq{0}*coef)/SUM(if(seq{0} IS NULL, 0, coef)) as Tm{0}", i - 4)
                        Case 11
                            DT.Columns(col).Caption = "Exam 3"
                            fieldSQL(i - 1) = String.Format("SUM(exam{0}*coef)/SUM(if(exam{0} IS NULL, 0, coef)) as Ex{0}", 3)
                    End Select
                    coef(col) = CDT.Rows(0)(i)
                    Sub_id(col) = i
                    Countable.Add(False)
                    col += 1
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reads one row per student into DT, using the fieldSQL expressions as columns. The query's
    ''' column order must match DT: snum, sname, dob, gender_id, then one value for each DT column
    ''' from 4 onwards.
    ''' </summary>
    Public Sub readMarks2()

        Dim i, j As Integer
        Dim tm As Integer
        tm = CurrentTerm
        Dim chk As New DataTable
        Dim sql1, sql2, sql3 As String
        sql1 = ""
        sql2 = ""
        sql3 = ""
        Dim lgbd As New TalneVel
        Try

            Dim cndsql, sql, cndsql2 As String

            cndsql = ""
            If DynamicExams = True Then cndsql = If(seq, "seq" & CurrentSeq, "term" & CurrentTerm)

            cndsql2 = ""
            If ser > 0 Then
                cndsql2 &= " AND ser = " & ser
            End If
            If strm > 0 Then cndsql2 &= " AND strm = " & strm
            ' With fewer than three columns in DT, nothing is read.
            If DT.Columns.Count < 3 Then Exit Sub

            ' Unset fieldSQL entries are Nothing, so .Length throws and the empty Catch skips
            ' them. The rest join the select list in index order, which matches the column order
            ' ReadSequences created.
            For i = 2 To 11

                Try
                    If fieldSQL(i).Length > 1 Then sql2 &= (", " & fieldSQL(i))


                Catch ee As Exception

                End Try
            Next

            lgbd.SQL = "SELECT snum, sname, dob, gender_id" & sql2 & " FROM students" & " INNER JOIN (" & results(CurrentAcadYear, "", cls, ser, strm, 0) & ") X ON (students_snum = snum) WHERE del=false AND ay = " & CurrentAcadYear & " AND cls = " & cls & cndsql2 & " AND students_snum = snum"


            ' For dynamic exams, an inner query per student and subject gives seqN, the
            ' r_coef-weighted mean mark for each exam id. It also gives quizN and examN for each
            ' term, split by e_exam.
            If DynamicExams = True Then

                Dim exz As DataTable = getdatatable("SELECT DISTINCT e_term FROM exam", "", True, 0)
                Dim terms As DataTable = getdatatable("SELECT id FROM exam", "", True, 0)

                sql = ""
                Dim avgSql As String = ""
                For k = 0 To terms.Rows.Count - 1
                    sql &= ", ROUND(SUM(IF(t_exam=" & terms.Rows(k).Item(0) & ", r_coef*r_mark, NULL))/SUM(IF(t_exam=" & terms.Rows(k).Item(0) & ", IF(r_mark IS NULL, 0, r_coef), 0)), 2) as seq" & terms.Rows(k).Item(0)

                Next
                For k = 0 To exz.Rows.Count - 1
                    sql += String.Format(", ROUND(SUM(IF(e_term={0} AND e_exam=false, r_mark*r_coef, NULL))/SUM(IF(e_term={0} AND e_exam=false AND r_mark IS NOT NULL, r_coef, NULL)), 2) AS quiz{0}", exz.Rows(k).Item(0))
                    sql += String.Format(", ROUND(SUM(IF(e_term={0} AND e_exam=true, r_mark*r_coef, NULL))/SUM(IF(e_term={0} AND e_exam=true AND r_mark IS NOT NULL, r_coef, NULL)), 2) AS exam{0}", exz.Rows(k).Item(0))
                    avgSql &= String.Format(", IF(quiz{0} IS NULL, exam{0}, IF(exam{0} IS NULL, quiz{0}, (exam{0}+quiz{0})/2)) AS term{0}AVG", exz.Rows(k).Item(0))
                Next

                Dim subSql As String = ""
                subSql &= "SELECT students_snum, r_subj as subjects_id, class_series_classes_id as cls, class_series_series_id as ser, class_series_streams_id as strm" & sql
                subSql &= " FROM registration INNER JOIN students ON (snum=students_snum) INNER JOIN exam_result ON (students_snum=r_snum AND acadyears_id=r_year) INNER JOIN test ON (test.id=r_test) INNER JOIN exam ON (exam.id=t_exam)"
                subSql &= " WHERE del=false AND acadyears_id=" & CurrentAcadYear
                subSql &= " AND class_series_classes_id =" & cls
                If ser > 0 Then
                    subSql &= " AND class_series_series_id =" & ser
                    If strm > 0 Then subSql &= (" AND class_series_streams_id =" & strm)
                End If
                subSql &= " GROUP BY students_snum, subjects_id"
                lgbd.SQL = "SELECT snum, sname, dob, gender_id" & sql1 & sql2
                lgbd.SQL &= " FROM students INNER JOIN (" & subSql & ") X ON (students_snum = snum) WHERE del=false AND"

            End If

            ' Removes the trailing AND left by the dynamic query so that GROUP BY follows
            ' directly.
            If lgbd.SQL.EndsWith(" AND") Then lgbd.SQL = lgbd.SQL.Substring(0, lgbd.SQL.Length - 3)
            lgbd.SQL &= " GROUP BY snum"
            ' The SQL order becomes DT's row order; SortBy 3 is applied later by SortTable.
            If SortBy = 2 Then
                lgbd.SQL &= " ORDER BY ucase(sname) ASC;"
            ElseIf SortBy = 4 Then
                lgbd.SQL &= " ORDER BY cls, ser, strm, LOWER(sname) ASC;"
            Else
                lgbd.SQL &= " ORDER BY snum ASC;"

            End If


            sql3 = lgbd.SQL
            lgbd.InitializeCommand()
            lgbd.OpenConnection()
            lgbd.DataReader = lgbd.Command.ExecuteReader()

            Dim s1 As String
            If lgbd.DataReader.HasRows Then
                i = 0
                While lgbd.DataReader.Read()
                    DT.Rows.Add()
                    Dim studentView = New DataView(StudentDT)
                    ' DT4 gets a row only when the student is found in StudentDT, so its rows line
                    ' up with DT's as long as every student is found.
                    studentView.RowFilter = "students_snum='" & lgbd.DataReader("snum").ToString & "'"
                    Dim dt555 As DataTable = studentView.ToTable
                    If dt555.Rows.Count > 0 Then
                        DT4.Rows.Add()
                        DT4.Rows(i).Item(0) = dt555.Rows(0).Item(1)
                        DT4.Rows(i).Item(1) = dt555.Rows(0).Item(2)
                        DT4.Rows(i).Item(2) = dt555.Rows(0).Item(3)
                        DT4.Rows(i).Item(3) = dt555.Rows(0).Item(0)
                    End If

                    DT.Rows(i).Item(0) = lgbd.DataReader.Item(0).ToString()
                    DT.Rows(i).Item(1) = lgbd.DataReader.Item(1).ToString()

                    ' Date of birth is stored as text such as 05 Mar 2010; gender_id 1 becomes M
                    ' and any other value F.
                    DT.Rows(i).Item(2) = Format(lgbd.DataReader.Item(2), "dd MMM yyyy")
                    DT.Rows(i).Item(3) = IIf(lgbd.DataReader.Item(3) = 1, "M", "F")
                    For j = 4 To DT.Columns.Count - 1
                        s1 = lgbd.DataReader(j).ToString
                        ' Values are stored as text with two decimals (9.5 becomes 09.50). Empty
                        ' values stay empty, so later code treats them as not sat.
                        If s1 <> "" Then
                            DT.Rows(i).Item(j) = Format(xVal(s1), "00.00")
                        Else
                            DT.Rows(i).Item(j) = s1
                        End If

                    Next

                    i += 1
                End While
            End If
            lgbd.DataReader.Close()
            lgbd.CloseConnection()
        Catch ex000 As Exception
            MessageBox.Show(ex000.Message & "--" & sql3, "read Marks error")
            MsgBox(ex000.StackTrace)
        Finally
            If lgbd IsNot Nothing Then
                CType(lgbd, IDisposable).Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Pivots per-subject marks into one column per subject. For each subject column,
    ''' sum(IF(subjects_id=Sub_id(i), expr, null)) keeps only that subject's value within the GROUP
    ''' BY snum row. The reader then fills DT by ordinal in the same order as the columns.
    ''' </summary>
    Public Sub readMarks()
        Dim sql As String
        Dim i, j As Integer
        Dim tm As Integer
        tm = CurrentTerm
        Dim chk As New DataTable
        Dim sql1, sql2, sql3 As String
        sql1 = ""
        sql2 = ""
        sql3 = ""
        ' expr is seqN for a sequence sheet, TermAvgSQL for a term, AnnualAvgSQL for annual and
        ' examN for an exam sheet. With DynamicExams, it is the inner query's seqN or termN. The
        ' later assignments take precedence.
        sql = IIf(seq, "seq" & CurrentSeq, TermAvgSQL(tm))
        If ann Then sql = AnnualAvgSQL(0)
        If seq = True And exam_p > 0 And exm = True Then sql = "exam" & tm
        If DynamicExams = True Then
            sql = If(seq, "seq" & CurrentSeq, "term" & CurrentTerm)
        End If

        If DT.Columns.Count < 4 Then Exit Sub
        For i = 4 To DT.Columns.Count - 1
            If i > 100 Then MsgBox(i)
            ' For subject 7 with expr seq1, this adds ", sum(IF(subjects_id=7,seq1, null)) as
            ' sub7".
            sql2 = sql2 & ", sum(IF(subjects_id=" & Sub_id(i) &
                    "," & sql & ", null)) as sub" & Sub_id(i)
            If sql3 = "" Then
                sql3 = ", sum(IF(subjects_id=" &
                  Sub_id(i) & "," & sql & ", null))*" & coef(i)
            ElseIf i = DT.Columns.Count - 1 Then
                sql3 = sql3 & "+sum(IF(subjects_id=" &
                       Sub_id(i) & "," & sql & ", null)) *" & coef(i) & " as score"
            Else
                sql3 = sql3 & "+sum(IF(subjects_id=" &
                       Sub_id(i) & "," & sql & ", null))*" & coef(i)
            End If
        Next
        Dim lgbd As New TalneVel
        Try
            Dim sql11, cndsql2 As String

            cndsql2 = ""
            If ser > 0 Then
                cndsql2 &= (" AND ser = " & ser)
            End If
            If strm > 0 Then cndsql2 &= " AND strm = " & strm

            ' The dynamic inner query gives per-term quizN and examN means. The outer Y query's
            ' termN averages the two, or takes whichever is present: quiz 12 and exam 14 give 13,
            ' and exam 14 alone gives 14.
            If DynamicExams = True Then


                Dim exz As DataTable = getdatatable("SELECT DISTINCT e_term FROM exam", "", True, 0)
                Dim terms As DataTable = getdatatable("SELECT id FROM exam", "", True, 0)
                Dim pstr As String = "", qstr As String = ""
                For tt = 0 To terms.Rows.Count - 1
                    pstr &= ", ROUND(SUM(IF(t_exam=" & terms.Rows(tt).Item(0) & ", r_coef*r_mark, NULL))/SUM(IF(t_exam=" & terms.Rows(tt).Item(0) & ", IF(r_mark IS NULL, 0, r_coef), 0)), 2) as seq" & terms.Rows(tt).Item(0)
                Next
                For yy = 0 To exz.Rows.Count - 1
                    pstr += String.Format(", ROUND(SUM(IF(e_term={0} AND e_exam=false, r_mark*r_coef, NULL))/SUM(IF(e_term={0} AND e_exam=false AND r_mark IS NOT NULL, r_coef, NULL)), 2) AS quiz{0}", exz.Rows(yy).Item(0))
                    pstr += String.Format(", ROUND(SUM(IF(e_term={0} AND e_exam=true, r_mark*r_coef, NULL))/SUM(IF(e_term={0} AND e_exam=true AND r_mark IS NOT NULL, r_coef, NULL)), 2) AS exam{0}", exz.Rows(yy).Item(0))
                    qstr += String.Format(", IF(quiz{0} IS NULL, exam{0}, IF(exam{0} IS NULL, quiz{0}, (exam{0}+quiz{0})/2)) AS term{0}", exz.Rows(yy).Item(0))
                Next

                sql11 = ""
                sql11 &= "SELECT students_snum, r_subj as subjects_id" & pstr & ", class_series_classes_id as cls, class_series_series_id as ser, class_series_streams_id as strm"
                sql11 &= " FROM registration INNER JOIN results ON (registration_acadyears_id=registration.acadyears_id AND registration_students_snum=registration.students_snum)"
                sql11 &= " LEFT JOIN exam_result ON (r_year=acadyears_id AND r_snum=students_snum AND r_subj=subjects_id)"
                sql11 &= " LEFT JOIN test ON (r_test=test.id) LEFT JOIN exam ON (exam.id=t_exam)"
                sql11 &= " WHERE acadyears_id=" & CurrentAcadYear
                sql11 &= " AND class_series_classes_id =" & cls
                If ser > 0 Then
                    sql11 &= " AND class_series_series_id =" & ser
                    If strm > 0 Then sql11 &= (" AND class_series_streams_id =" & strm)
                End If
                sql11 &= " GROUP BY students_snum, subjects_id"
                sql11 = "SELECT *" & qstr & " FROM (" & sql11 & ") Y "
                lgbd.SQL = "SELECT snum, sname, dob, gender_id" & sql2 & sql3
                lgbd.SQL &= " FROM students INNER JOIN (" & sql11 & ") X ON (students_snum = snum) WHERE del=false"
            Else
                lgbd.SQL = "SELECT snum, sname, dob, gender_id" & sql2 & sql3 & " FROM students" & " INNER JOIN (" & results(CurrentAcadYear, "", cls, ser, strm, 0) & ") X ON (students_snum = snum) WHERE del=false AND ay = " & CurrentAcadYear & " AND cls = " & cls & cndsql2 & " AND students_snum = snum"
            End If
            lgbd.SQL &= " GROUP BY snum"
            If SortBy = 2 Then
                lgbd.SQL &= " ORDER BY ucase(sname) ASC;"
            ElseIf SortBy = 4 Then
                lgbd.SQL &= " ORDER BY cls, ser, strm, LOWER(sname) ASC;"

            Else
                lgbd.SQL &= " ORDER BY snum ASC;"

            End If


            sql1 = lgbd.SQL
            lgbd.InitializeCommand()
            lgbd.OpenConnection()
            lgbd.DataReader = lgbd.Command.ExecuteReader()

            Dim s1 As String
            If lgbd.DataReader.HasRows Then
                i = 0
                While lgbd.DataReader.Read()
                    DT.Rows.Add()
                    Dim studentView = New DataView(StudentDT)
                    studentView.RowFilter = "students_snum='" & lgbd.DataReader("snum").ToString & "'"
                    Dim dt555 As DataTable = studentView.ToTable
                    If dt555.Rows.Count > 0 Then
                        DT4.Rows.Add()
                        DT4.Rows(i).Item(0) = dt555.Rows(0).Item(1)
                        DT4.Rows(i).Item(1) = dt555.Rows(0).Item(2)
                        DT4.Rows(i).Item(2) = dt555.Rows(0).Item(3)
                        DT4.Rows(i).Item(3) = dt555.Rows(0).Item(0)
                    End If

                    DT.Rows(i).Item(0) = lgbd.DataReader.Item(0).ToString()
                    DT.Rows(i).Item(1) = lgbd.DataReader.Item(1).ToString()

                    DT.Rows(i).Item(2) = Format(lgbd.DataReader.Item(2), "dd MMM yyyy")
                    DT.Rows(i).Item(3) = IIf(lgbd.DataReader.Item(3) = 1, "M", "F")
                    For j = 4 To DT.Columns.Count - 1
                        s1 = lgbd.DataReader(j).ToString
                        If s1 <> "" Then
                            DT.Rows(i).Item(j) = Format(xVal(s1), "00.00")
                        Else
                            DT.Rows(i).Item(j) = s1
                        End If

                    Next

                    i += 1
                End While
            End If
            lgbd.DataReader.Close()
            lgbd.CloseConnection()
        Catch ex000 As Exception
            MessageBox.Show(ex000.Message & "--" & sql1, "read Marks error")
        Finally
            If lgbd IsNot Nothing Then
                CType(lgbd, IDisposable).Dispose()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Adds the five computed columns and fills them per student, ranks the students and optionally
    ''' re-sorts them. It then computes the shared totals and appends four rows: blank, Subject
    ''' Average, Pass Fraction and Pass Percentage. pd_PrintPage and the counting functions depend
    ''' on this exact column and row order.
    ''' </summary>
    Public Sub processData()
        Try
            Dim i, j As Integer
            i = DT.Columns.Count
            DT.Columns.Add("Total Coefficient")
            DT.Columns(i).Caption = "Total Coefficient"
            If lng <> "en" Then
                DT.Columns(i).Caption = "Somme des Coefficient"
            End If
            If mock Then
                DT.Columns(i).Caption = "Number of Points"
            End If
            coef(i) = ""

            i = i + 1
            DT.Columns.Add("Subjects Passed")
            DT.Columns(i).Caption = "Subjects Passed/Sat"

            i = i + 1
            DT.Columns.Add("score")
            DT.Columns(i).Caption = "Sum of Scores(m X c)"
            If lng <> "en" Then
                DT.Columns(i).Caption = "Total(m X c)"
            End If

            coef(i) = ""

            i = i + 1
            DT.Columns.Add("savg", Type.GetType("System.Decimal"))
            DT.Columns(i).Caption = "Student Averages"
            If lng <> "en" Then
                DT.Columns(i).Caption = "Moyennes de l'élève"
            End If

            coef(i) = ""

            i = i + 1
            DT.Columns.Add("rank", Type.GetType("System.Int16"))
            DT.Columns(i).Caption = "Rank"
            If lng <> "en" Then
                DT.Columns(i).Caption = "Rang"
            End If
            ' One zero width per column, so www covers every index pd_PrintPage reaches before it
            ' measures widths.
            For j = 0 To DT.Columns.Count - 1
                www.Add(0)
            Next
            coef(i) = ""
            Dim ar As String()
            ' For each student, Proc2 supplies the total coefficient (points in mock mode),
            ' passed/sat, weighted sum and average. A student with no marks gets no average, and
            ' therefore no rank from Pos.
            For j = 0 To DT.Rows.Count - 1
                ar = Proc2(j)
                DT.Rows(j).Item(i - 4) = ar(0)
                DT.Rows(j).Item(i - 3) = ar(3)
                DT.Rows(j).Item(i - 2) = ar(1)
                If Trim(ar(2)) <> "" Then DT.Rows(j).Item(i - 1) = ar(2)


            Next
            Dim ps As Integer
            For j = 0 To DT.Rows.Count - 1
                ps = Pos(j)
                If ps > 0 Then
                    DT.Rows(j).Item(i) = ps

                End If

            Next


            ' Unranked students get one more than the highest rank, so with ranks up to 28, blanks
            ' become 29. If no student has a rank, MAX returns DBNull and nothing is filled.
            Try
                Dim maxrank As Integer
                Dim mx As Object
                maxrank = 1
                mx = DT.Compute("MAX(" & DT.Columns(i).ColumnName & ")", "")
                If Not (mx Is Nothing Or mx Is DBNull.Value) Then
                    maxrank = mx + 1
                    For j = 0 To DT.Rows.Count - 1
                        If DT.Rows(j).Item(i) Is DBNull.Value OrElse DT.Rows(j).Item(i).ToString = "" Then DT.Rows(j).Item(i) = maxrank
                    Next

                End If
            Catch ee As Exception
                MessageBox.Show(ee.Message, "Error Computing Rank for Blanks")
            End Try
            ' SortTable replaces DT, so it must run before the totals and the trailing rows, which
            ' keeps those rows at the end.
            If SortBy = 3 Then SortTable()
            ' The totals are taken before the trailing rows exist, so they cover student rows
            ' only.
            TotalAvg = SumAvg()
            TotalSat = NumSat()

            If cycle = 1 Then
                TotalPassedByPapers = PapersPassed(4)
            Else
                TotalPassedByPapers = PapersPassed(2)
            End If


            TotalPassedByAvg = AvgPassed()

            ' Rows.Add(i) puts i into column 0 of each appended row; column 1 holds the label that
            ' pd_PrintPage prints.
            i = DT.Rows.Count
            DT.Rows.Add(i)


            DT.Rows(i).Item(1) = ""
            i += 1

            DT.Rows.Add(i)
            DT.Rows(i).Item(1) = "Subject Average"
            If lng <> "en" Then DT.Rows(i).Item(1) = "Moyenne par Matière"

            i += 1
            DT.Rows.Add(i)
            DT.Rows(i).Item(1) = "Pass Fraction"
            If lng <> "en" Then DT.Rows(i).Item(1) = "Nombre Réussi"
            i += 1
            DT.Rows.Add(i)
            DT.Rows(i).Item(1) = "Pass Percentage(%)"
            If lng <> "en" Then DT.Rows(i).Item(1) = "Pourcentage de réussite(%)"

            Dim rw() As String
            ' Proc runs on each subject column and on the Total Coefficient column (Count-5). It
            ' writes average, pass fraction and pass percentage into the three labelled rows.
            For j = 4 To DT.Columns.Count - 5
                rw = Proc(j)

                DT.Rows(i - 2).Item(j) = rw(0)
                DT.Rows(i - 1).Item(j) = rw(1)
                DT.Rows(i).Item(j) = rw(2)
            Next
            ' Under the students' averages: the class average and the percentage passed by average
            ' (the summary table's figures); pd_PrintPage writes the pass fraction between them.
            If TotalSat > 0 Then
                DT.Rows(i - 2).Item(DT.Columns.Count - 2) = TotalAvg / TotalSat
                DT.Rows(i).Item(DT.Columns.Count - 2) = TotalPassedByAvg * 100 / TotalSat
            End If
        Catch ex000 As Exception
            MsgBox(ex000.Message & vbCrLf & ex000.StackTrace, MsgBoxStyle.Information, "Data processing error")
        End Try

    End Sub
    ''' <summary>
    ''' Orders rows by rank, then by average descending, and replaces DT with the sorted copy.
    ''' Blanks were given the highest rank, so they end up last.
    ''' </summary>
    Public Sub SortTable()
        Dim view As New DataView(DT)
        view.Sort = "rank ASC, savg DESC"

        DT = view.ToTable
    End Sub

    ''' <summary>
    ''' Works down the student rows, leaving out the four trailing rows. c counts non-blank marks, v
    ''' sums them and cp counts those at or above _pm. For example, 12, 8 and 15 with a _pm of 10
    ''' give 11.67, 2/3 and 66.67. With no marks, the average and percentage are blank and the
    ''' fraction is 0/0.
    ''' </summary>
    Public Function Proc(ByVal j As Integer) As String() 'returns candidates averages in pos 0 and number passed as pos 1
        Dim i As Integer, v As Double, c As Integer, cp As Integer, sz(2) As String

        v = 0 : c = 0 : cp = 0
        Try
            For i = 0 To DT.Rows.Count - 5
                If Not (DT.Rows(i).Item(j) Is DBNull.Value OrElse DT.Rows(i).Item(j) Is Nothing) AndAlso DT.Rows(i).Item(j) <> "" Then
                    c += 1
                    v += DT.Rows(i).Item(j)

                    If Not (IsDBNull(DT.Rows(i).Item(j))) AndAlso DT.Rows(i).Item(j) >= _pm Then
                        cp += 1
                    End If
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Counting passed subjects")
        End Try


        sz(0) = IIf(c > 0, Format(v / c, "0#.00"), "")
        sz(1) = cp.ToString & "/" & c.ToString
        sz(2) = IIf(c > 0, Format((cp * 100) / c, "0#.00"), "")
        Return sz
    End Function
    ''' <summary>
    ''' Works across one student's columns 4 to Count-5; the Total Coefficient column is still blank
    ''' at that point. It counts marks, sums coefficients, coefficient × mark and MPoints values,
    ''' and counts marks at or above _pm. With no marks, all four results stay Nothing.
    ''' </summary>
    Public Function Proc2(ByVal i As Integer) As String()
        Dim totalCoef As Integer, s As Decimal, tc As Double, rz(3) As String
        Dim j, c, tr As Integer
        Dim got As Boolean
        got = False
        s = 0.0
        tc = 0
        totalCoef = 0
        tr = 0
        c = 0
        For j = 4 To DT.Columns.Count - 5
            If DT.Rows(i).Item(j).ToString <> "" Then
                c = c + 1
                ' Only subjects with a mark add their coefficient. Example: 12 (coef 2) and 9
                ' (coef 3) give totalCoef 5, tc 51 and an average of 10.20.
                totalCoef = totalCoef + coef(j)
                tc = tc + coef(j) * DT.Rows(i).Item(j)
                s += xVal(MPoints(xVal(DT.Rows(i).Item(j))))
                If xVal(DT.Rows(i).Item(j)) >= _pm Then
                    tr += 1
                End If

                got = True
            End If
        Next
        If got Then

            If mock Then
                rz(0) = s.ToString
            Else
                rz(0) = totalCoef.ToString
            End If


            ' rz(1) is the weighted sum, rz(2) the weighted average (0 if no coefficient) and
            ' rz(3) passed/sat, for example 5/7.
            rz(1) = Format(tc, "0#.00")
            rz(2) = Format(IIf(totalCoef > 0, tc / totalCoef, 0), "0#.00")

            rz(3) = String.Format("{0}/{1}", tr, c)

        End If

        Return rz
    End Function
    Public Function SubjPoints(ByVal i As Integer) As Decimal
        Dim j As Integer

        SubjPoints = 0
        For j = 4 To DT.Columns.Count - 5
            If Countable(j) = True Then
                SubjPoints += MPoints(xVal(DT.Rows(i).Item(j)))

            End If
        Next


    End Function
    ''' <summary>
    ''' Counts countable subjects whose mark is at or above _pm. Countable has one entry per column
    ''' that existed before processData, so the j &gt;= Countable.Count test makes the Total
    ''' Coefficient column count as not passed. OrElse then keeps Countable(j) from being read out
    ''' of range.
    ''' </summary>
    Function SubjPassed(ByVal i As Integer) As Integer
        Dim j As Integer
        SubjPassed = 0
        For j = 4 To DT.Columns.Count - 5
            Dim g As Integer
            g = If(xVal(DT.Rows(i).Item(j)) < _pm OrElse j >= Countable.Count, 0, 1)

            If g = 0 OrElse Not Countable(j) Then Continue For

            SubjPassed += 1
        Next
    End Function


    ''' <summary>
    ''' Adds every non-blank savg (column Count-2) using Val. Called before the trailing rows exist,
    ''' it covers students only.
    ''' </summary>
    Public Function SumAvg() As Decimal
        Dim i As Integer, l As Integer
        SumAvg = 0
        l = DT.Columns.Count - 2
        For i = 0 To DT.Rows.Count - 1
            Try
                If Not (DT.Rows(i).Item(l) Is DBNull.Value OrElse DT.Rows(i).Item(l) Is Nothing) Then
                    If DT.Rows(i).Item(l).ToString <> "" Then
                        SumAvg += Val(DT.Rows(i).Item(l))

                    End If
                End If

            Catch ee As Exception
                MessageBox.Show(ee.Message, "error Sum Avg")
            End Try

        Next

    End Function
    ''' <summary>
    ''' Counts rows with a non-blank savg, which gives the number assessed.
    ''' </summary>
    Public Function NumSat() As Integer

        Dim i, l As Integer
        NumSat = 0
        l = DT.Columns.Count - 2

        For i = 0 To DT.Rows.Count - 1
            Try
                If Not (DT.Rows(i).Item(l) Is DBNull.Value OrElse DT.Rows(i).Item(l) Is Nothing) Then
                    If DT.Rows(i).Item(l).ToString <> "" Then
                        NumSat += 1

                    End If
                End If

            Catch ee As Exception
                MessageBox.Show(ee.Message, "error numsat")
            End Try

        Next
    End Function
    ''' <summary>
    ''' Counts students whose passed countable subjects reach min; processData passes 4 for cycle 1
    ''' and 2 otherwise.
    ''' </summary>
    Public Function PapersPassed(Optional min As Integer = 4) As Integer
        Dim z As Integer
        PapersPassed = 0
        For z = 0 To DT.Rows.Count - 1
            If SubjPassed(z) >= min Then PapersPassed += 1
        Next

    End Function

    ''' <summary>
    ''' Counts averages strictly above _pm; blank averages are DBNull and are skipped.
    ''' </summary>
    Public Function AvgPassed() As Integer
        Dim i, l As Integer
        AvgPassed = 0
        l = DT.Columns.Count - 2
        For i = 0 To DT.Rows.Count - 1
            If Not (DT.Rows(i).Item(l) Is DBNull.Value Or DT.Rows(i).Item(l) Is Nothing) Then
                If DT.Rows(i).Item(l) > _pm Then
                    AvgPassed += 1

                End If

            End If


        Next

    End Function
    ''' <summary>
    ''' The rank is 1 plus the number of rows that beat this one, so ties share a rank: averages 15,
    ''' 12, 12 and 10 rank 1, 2, 2 and 4. Mode 2 compares only passed-subject counts; the default
    ''' mode compares passed counts and breaks ties by average. A blank average returns 0, which
    ''' processData later replaces.
    ''' </summary>
    Public Function Pos(i As Integer) As Integer
        Dim j As Integer, s As Double
        j = DT.Columns.Count - 2
        Pos = 0
        s = 0
        If Not (DT.Rows(i).Item(j) Is DBNull.Value Or DT.Rows(i).Item(j) Is Nothing) Then
            s = DT.Rows(i).Item(j)
        End If


        Dim p As Integer
        p = 0
        Dim sp As Integer = SubjPassed(i)
        Dim ii As Integer
        For ii = 0 To DT.Rows.Count - 1
            If rankby = 1 Then
                If Not (DT.Rows(ii).Item(j) Is DBNull.Value Or DT.Rows(ii).Item(j) Is Nothing) Then
                    If DT.Rows(ii).Item(j) > s Then
                        p = p + 1
                    End If

                End If
            ElseIf rankby = 2 Then
                If SubjPassed(ii) > sp Then
                    p = p + 1
                End If

            Else
                If Not (DT.Rows(ii).Item(j) Is DBNull.Value Or DT.Rows(ii).Item(j) Is Nothing) Then

                    If SubjPassed(ii) > sp Or (SubjPassed(ii) = sp AndAlso DT.Rows(ii).Item(j) > s) Then
                        p = p + 1

                    End If

                End If

            End If


        Next
        ' The blank-average check comes after the loop, so an unranked row returns 0 whatever the
        ' count.
        If DT.Rows(i).Item(j).ToString.Length = 0 Then Return 0
        Return p + 1
    End Function

    ''' <summary>
    ''' Detaches pd_PrintPage from printDocument1 on the first call; later calls only set
    ''' disposedValue again.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf pd_PrintPage
        End If
        Me.disposedValue = True
    End Sub
#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls
    ''' <summary>
    ''' Suppressing finalization is harmless here because the class defines no finalizer.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
