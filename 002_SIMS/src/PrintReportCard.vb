' Renders report cards for a list of students as printed pages, PDF files or image pages, and
' records shapes, text and table cells into an OnlineReport as it draws. PrintReport loads lookup
' tables and colours, picks the output target and attaches ReportCard as the PrintPage handler.
' Each PrintPage call lays out a grid of Rrows by Rcols card cells, gives each cell to the next
' student and advances CurrentStudent until the list ends. Inside a cell, RefreshData binds the
' student into ColData, RenderControls draws the layout's shapes, and RenderBody draws the subject
' table, calling SubTotal for total rows. In competency mode one student can span several pages:
' rowNumber, StudentPage, sec and PrintedSection carry progress between PrintPage calls and are
' reset when a new student starts or the list is finished.
Imports System.Drawing.Printing

Public Class PrintReportCard
    Implements IDisposable

    ''' <summary>
    ''' When True, the print-dialog path opens a maximised PrintPreviewDialog instead of sending the
    ''' document straight to the printer.
    ''' </summary>
    Public preview As Boolean = True
    ''' <summary>
    ''' Applied after the layout's own Landscape flag on the dialog and image paths, so on those
    ''' paths this value decides the orientation that is actually used.
    ''' </summary>
    Public Landscape As Boolean = False
    Public Processor As BatchProcessor
    ''' <summary>
    ''' Passed to the OnlineReport constructor each time PrintReport builds a new jsonFile.
    ''' </summary>
    Public generate_html As Boolean = False
    ''' <summary>
    ''' Switches ReportCard to the paged layout: competency rows are loaded per student, shapes are
    ''' split into a top group and a bottom group, and a student's table may continue on following
    ''' pages.
    ''' </summary>
    Public competencyBased As Boolean = False
    ''' <summary>
    ''' Only has an effect in competency mode: instead of breaking the table across pages,
    ''' MeasureHeights shrinks the competency text so every row fits on one page and all shapes are
    ''' drawn at their design positions.
    ''' </summary>
    Public forceOnePage As Boolean = False
    Private Report As RCStructure
    Private Students As List(Of StudentRC)
    ''' <summary>
    ''' Layout shapes taken from the RCStructure; RenderControls walks this list for every card
    ''' cell.
    ''' </summary>
    Private Drawings As List(Of Shape)
    ''' <summary>
    ''' Index into Students of the card being drawn. It survives between PrintPage calls and is set
    ''' back to 0 when the list is exhausted, so a second rendering of the same document starts from
    ''' the first student.
    ''' </summary>
    Private CurrentStudent As Integer = 0
    ''' <summary>
    ''' Row and column double as the loop variables of ReportCard's cell grid.
    ''' </summary>
    Private Row As Integer = 1
    Private column As Integer = 1
    ''' <summary>
    ''' Pass and fail colours for conditional formatting; PrintReport replaces these defaults when
    ''' the profile supplies colour strings. A value at or above _pm selects Pcolor, anything else
    ''' keeps Fcolor.
    ''' </summary>
    Private Pcolor As Color = Color.Green
    Private Fcolor As Color = Color.Red
    ''' <summary>
    ''' Default counts, replaced by counts read from the exam table when DynamicExams is set.
    ''' </summary>
    Private NumSeq As Integer = 6
    Private NumTerm As Integer = 3
    Private SeqDT As DataTable
    Private TermDT As DataTable

    ''' <summary>
    ''' Counts PrintPage calls on this instance; only the call where it equals 1 hands the
    ''' background image to jsonFile.
    ''' </summary>
    Private page As Integer = 0
    ''' <summary>
    ''' Page number within the current student's card: 1 on the first page, 2 and up on continuation
    ''' pages, and 0 between students.
    ''' </summary>
    Private StudentPage As Integer = 0
    ''' <summary>
    ''' ID of the student whose card is in progress. When ReportCard meets a different ID it clears
    ''' the per-student state and reloads competency data.
    ''' </summary>
    Private StudentNumber As String = ""
    ''' <summary>
    ''' Index of the next row of the current student's Data that RenderBody should draw, so a
    ''' continuation page resumes exactly where the previous page stopped.
    ''' </summary>
    Private rowNumber As Integer = 0
    ''' <summary>
    ''' Type_id of the last body row drawn; RenderBody compares it with the next row to find section
    ''' boundaries and passes it to SubTotal.
    ''' </summary>
    Private sec As Integer = 0
    ''' <summary>
    ''' Type_ids whose subtotal row has already been drawn for the current student, so a section
    ''' that spans a page break is not subtotalled twice.
    ''' </summary>
    Private PrintedSection As New List(Of Integer)
    Private backImage As Image = Nothing
    Public jsonFile As OnlineReport

    '/////Variables for batch PDF printing
    Public BatchPdf As Boolean = False
    ''' <summary>
    ''' Root folder for BatchPdf output; PrintReport writes into a "Term n" subfolder below it,
    ''' creating it when absent.
    ''' </summary>
    Public Directory As String = ""
    ''' <summary>
    ''' Grading rows from getGradingTable; GradeBox shapes (ShapeType 7) read one row per table
    ''' line.
    ''' </summary>
    Private gradeDatatable As DataTable
    ''' <summary>
    ''' Competency descriptions and marks for the current student, filled by CompetencyData and
    ''' filtered by subjects_id in MeasureHeights and RenderBody.
    ''' </summary>
    Private competencyDT As DataTable

    ''' <summary>
    ''' Scales the layout's background to a Pw by Pw bitmap and paints white over it with alpha 255
    ''' minus backImgWash, so a larger wash keeps the picture stronger: a wash of 200 gives alpha
    ''' 55, a light veil, while a wash of 0 gives opaque white. Exceptions from the bitmap work
    ''' reach the caller, which reports them and carries on.
    ''' </summary>
    Private Function WashImage(RP As RCStructure) As Image
        Dim ni As New Bitmap(RP.BackgroundImage, RP.Pw, RP.Pw)
        Dim g As Graphics = Graphics.FromImage(ni)
        Dim brushWhite As New SolidBrush(Color.FromArgb(255 - RP.backImgWash, 255, 255, 255))
        g.FillRectangle(brushWhite, New Rectangle(0, 0, RP.Pw, RP.Pw))
        ' The brush and the Graphics are released before returning; the bitmap itself belongs to
        ' the caller.
        brushWhite.Dispose()
        g.Dispose()
        Return ni
    End Function
    ''' <summary>
    ''' Loads, into competencyDT, every subject offered to the class and series in the current
    ''' academic year, joined with its competencies and this student's marks for the current term;
    ''' the previous student's rows are replaced. The LEFT JOIN keeps subjects that have no
    ''' competency (their description is null). The constant column h starts at 0 and RenderBody
    ''' writes measured cell heights into it.
    ''' </summary>
    Sub CompetencyData(cls As Integer, ser As Integer, snum As String, r As RCStructure)
        Dim competencyQuery As String = "SELECT subjects_id, corder, description, c_mk, 0 AS h FROM subject_offers LEFT JOIN (competency INNER JOIN result_competency ON (subj=c_subj AND ay=c_ay AND term=c_term AND c_order=corder AND ay={3} AND term={2} AND c_snum='{4}')) ON (subjects_id=subj AND classes_id=cls AND series_id=ser) WHERE classes_id={0} AND series_id={1} AND ay_id={3} ORDER BY subjects_id, corder"
        ' Fills the placeholders in order: {0} class, {1} series, {2} CurrentTerm, {3}
        ' CurrentAcadYear, {4} the student number with each single quote doubled so it stays
        ' inside its SQL string literal.
        competencyQuery = String.Format(competencyQuery, cls, ser, CurrentTerm, CurrentAcadYear, Replace(snum, "'", "''"))
        competencyDT = getdatatable(competencyQuery, "", True, 0)
    End Sub

    ''' <summary>
    ''' Entry point. It prepares all shared state first and only then starts output, because each
    ''' target has ReportCard attached as its PrintPage handler and that handler reads this state.
    ''' With ImList given, pages go through ImgPrintDocument; otherwise BatchPdf writes a PDF file
    ''' per call and every other case shows a print dialog. Exceptions in the output block are shown
    ''' in a message box and not rethrown.
    ''' </summary>
    Public Sub PrintReport(studs As List(Of StudentRC), Rp As RCStructure, Optional ImList As List(Of Image) = Nothing)
        Dim num_Cycles As Integer = 1
        ' The cycle count comes from the class of the first student only; an empty list or a
        ' failed lookup leaves it at 1.
        If studs.Count > 0 Then
            Try
                num_Cycles = Dlookup("cycle", "classes", "id=" & studs(0).cls, False)
            Catch ex As Exception

            End Try
        End If
        ' Built before any page is drawn because GradeBox shapes read gradeDatatable while
        ' rendering.
        gradeDatatable = getGradingTable(num_Cycles)


        SeqDT = getdatatable("SELECT id FROM exam", "", True, 0)
        TermDT = getdatatable("SELECT id FROM term", "", True, 0)

        SetColData()
        ReadProfile()
        ' Starting from student 0 makes a new call independent of where an earlier run stopped.
        CurrentStudent = 0
        Report = Rp
        Drawings = Rp.Drawings
        Students = studs
        Dim t As String
        ' An empty string keeps the default colour; any other value is parsed as an HTML colour
        ' such as "#008000".
        t = Passedcolorstring("")
        If t <> "" Then
            Pcolor = ColorTranslator.FromHtml(t)
        End If
        t = Failedcolorstring("")
        If t <> "" Then
            Fcolor = ColorTranslator.FromHtml(t)
        End If
        ' A new OnlineReport is created for every call, so elements recorded by an earlier run are
        ' not mixed into this one.
        jsonFile = New OnlineReport(generate_html)

        ' With dynamic exams the number of terms is the number of distinct e_term values and the
        ' number of sequences is the number of exam rows.
        If DynamicExams Then
            Dim dt As DataTable
            dt = getdatatable("SELECT DISTINCT e_term FROM exam", "", True, 0)
            NumTerm = dt.Rows.Count
            dt = getdatatable("SELECT id FROM exam", "", True, 0)
            NumSeq = dt.Rows.Count
        End If
        ' A failure while dimming the background is reported but does not stop printing.
        Try
            backImage = WashImage(Report)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error dimming background")
        End Try

        Dim ppd As New PrintPreviewDialog
        Dim strPrinterName As String

        ' Created here because the image path below also reads its PrinterSettings, even though
        ' the dialog is only shown on the print-dialog path.
        Dim printDialog1 As New PrintDialog
        printDialog1.UseEXDialog = True

        Try
            Dim classname As String = ""
            If studs.Count > 0 Then
                classname = studs(0).ClassName
            End If
            ' Job name and PDF file name. For class "Form 1" in term 2 it reads "Form 1__Report
            ' Card__Term_2__" followed by the academic_year text of the current year.
            Dim DocName As String = classname & "__Report Card__Term_" & CurrentTerm & "__" & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            If ImList Is Nothing Then
                If BatchPdf Then
                    Dim FolderPath = Directory
                    ' The result is Directory\Term n, for example Directory\Term 2 when
                    ' CurrentTerm is 2.
                    FolderPath = System.IO.Path.Combine(Directory, "Term " & CurrentTerm)
                    If Not System.IO.Directory.Exists(FolderPath) Then
                        System.IO.Directory.CreateDirectory(FolderPath)
                    End If
                    ' Without the Windows PDF printer the pages go to a PDF through pdfPrintDocument.
                    If Not PrinterInstalled(New PrinterSettings, "Microsoft Print to PDF") Then
                        Dim pdf As New pdfPrintDocument
                        AddHandler pdf.PrintPage, AddressOf ReportCard
                        pdf.PrinterSettings.PrintFileName = System.IO.Path.Combine(FolderPath, DocName & ".pdf")
                        ' Return keeps the PDF-printer block below from running as well.
                        pdf.print()
                        Return
                    End If

                    ' Second PDF route: PrintToFile together with PrintFileName sends the pages to
                    ' the named file inside the term folder; the paper comes from SetA4Paper and
                    ' the orientation from the layout.
                    Dim stmp As New Drawing.Printing.PrintDocument
                    stmp.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                    SetA4Paper(stmp)
                    stmp.PrinterSettings.PrintToFile = True
                    stmp.PrinterSettings.PrintFileName = System.IO.Path.Combine(FolderPath, DocName & ".pdf")
                    stmp.DefaultPageSettings.Landscape = Rp.Landscape

                    AddHandler stmp.PrintPage, AddressOf ReportCard

                    stmp.Print()
                Else
                    ' Cancelling the dialog prints nothing and leaves no error.
                    If printDialog1.ShowDialog() = DialogResult.OK Then
                        Dim Document As New PrintDocument
                        ' A4 is set first as the fallback used when the printer has no paper whose
                        ' name matches Rp.Paper.
                        Document.DefaultPageSettings.PaperSize = (New PaperSize("A4", 830, 1150))
                        Document.DefaultPageSettings.Landscape = Rp.Landscape
                        AddHandler Document.PrintPage, AddressOf ReportCard
                        Document.DocumentName = DocName
                        ' The printer settings chosen in the dialog replace the defaults, and
                        ' orientation is set again right after from the public Landscape field.
                        Document.PrinterSettings = printDialog1.PrinterSettings
                        Document.DefaultPageSettings.Landscape = Landscape
                        ' Looks for the printer's paper whose PaperName equals the layout's Paper;
                        ' the first match wins, and with no match the A4 fallback stays.
                        For i = 0 To Document.DefaultPageSettings.PrinterSettings.PaperSizes.Count - 1
                            If Document.DefaultPageSettings.PrinterSettings.PaperSizes(i).PaperName = Rp.Paper Then
                                Document.DefaultPageSettings.PaperSize = Document.DefaultPageSettings.PrinterSettings.PaperSizes(i)
                                Exit For
                            End If
                        Next
                        ' Preview renders through the same PrintPage handler as a direct print;
                        ' the reset at the end of ReportCard lets the preview render again from
                        ' the first student.
                        If preview Then
                            ppd.Document = Document
                            ppd.Icon = myicon
                            ppd.WindowState = FormWindowState.Maximized
                            ppd.ShowInTaskbar = False
                            ppd.ShowDialog()
                        Else
                            Document.Print()
                        End If

                    End If
                End If
            Else
                ' Image path: the same handler draws the pages, and the list of images is handed
                ' to ImgPrintDocument.print.
                Dim ImDoc As New ImgPrintDocument

                ImDoc.DefaultPageSettings.PaperSize = (New PaperSize("A4", 830, 1150))

                ImDoc.DefaultPageSettings.Landscape = Rp.Landscape
                AddHandler ImDoc.PrintPage, AddressOf ReportCard
                ImDoc.DocumentName = DocName
                ' The dialog is not shown on this path, so its default printer settings are the
                ' ones used.
                ImDoc.PrinterSettings = printDialog1.PrinterSettings
                ImDoc.DefaultPageSettings.Landscape = Landscape
                For i = 0 To ImDoc.DefaultPageSettings.PrinterSettings.PaperSizes.Count - 1
                    If ImDoc.DefaultPageSettings.PrinterSettings.PaperSizes(i).PaperName = Rp.Paper Then
                        ImDoc.DefaultPageSettings.PaperSize = ImDoc.DefaultPageSettings.PrinterSettings.PaperSizes(i)
                        Exit For
                    End If
                Next
                ImDoc.print(ImList)
            End If
        Catch ex As Exception
            ' The message includes the stack trace; the method returns normally afterwards.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Information, "Report Card print error")
        End Try

    End Sub

    ''' <summary>
    ''' PrintPage handler: each call draws one sheet holding Rrows by Rcols cells of Pw by Ph, one
    ''' student card per cell. It sets HasMorePages while students remain or, in competency mode,
    ''' while the current student's table still has rows; returning without setting it ends the
    ''' document. Progress is kept in fields, not in the event arguments, so calls must arrive in
    ''' page order.
    ''' </summary>
    Public Sub ReportCard(sender As Object, e As Drawing.Printing.PrintPageEventArgs)

        page += 1
        ' The online copy takes the sheet size from each page's bounds.
        jsonFile.setPaper(e.PageBounds.Width, e.PageBounds.Height)

        Dim g As Drawing.Graphics = e.Graphics()

        ' The page is cleared to white before anything else so later washes and white border
        ' strokes blend against white.
        g.Clear(Color.White)

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' On the first page only, the background is centred at its natural size inside the padded
        ' page and handed to jsonFile with its wash; drawing on paper happens per cell further
        ' down. Example: a page 800 wide with 50 padding each side and a 400 wide image gives x =
        ' 50 + (700 - 400) / 2 = 200.
        If Report.backImg IsNot Nothing Then
            Dim r As Rectangle
            With e.PageBounds
                r = New Rectangle(.Left + Report.backImgPadding.Left, .Top + Report.backImgPadding.Top, .Width - Report.backImgPadding.Left - Report.backImgPadding.Right, .Height - Report.backImgPadding.Top - Report.backImgPadding.Bottom)
            End With
            Dim nh, nw As Decimal
            nh = 1
            r = New Rectangle(r.X + (r.Width - Report.backImg.Width * nh) / 2, r.Y + (r.Height - Report.backImg.Height * nh) / 2, Report.backImg.Width * nh, Report.backImg.Height * nh)
            Dim NewImg As Image
            If page = 1 Then
                NewImg = New Bitmap(Report.backImg, r.Width, r.Height)
                jsonFile.setBackground(r, NewImg, Report.backImgWash)
            End If
        End If

        ' Bottom y of the table as returned by RenderBody, used to decide page breaks and where
        ' bottom shapes go.
        Dim b As Integer = 0
        ' Gray dash-dot-dot pen for the lines that separate cells on the sheet.
        Dim gpen As New Pen(Brushes.Gray, 2)
        gpen.DashStyle = Drawing.Drawing2D.DashStyle.DashDotDot

        For Row = 1 To Report.Rrows
            ' StudentPage goes up once per cell and is reset to 1 below when a new student starts,
            ' so it only grows past 1 when the same student carries over to another page.
            StudentPage += 1
            ' Out of students: leaving here keeps HasMorePages at its default False, which ends
            ' the document.
            If CurrentStudent >= Students.Count Then Return

            ' First cell for this student: clear the subtotal record, restart the page and row
            ' counters and, in competency mode, load this student's competencies before anything
            ' reads them.
            If StudentNumber <> Students(CurrentStudent).ID Then
                PrintedSection.Clear()
                StudentPage = 1
                rowNumber = 0
                StudentNumber = Students(CurrentStudent).ID
                If competencyBased Then
                    CompetencyData(Students(CurrentStudent).cls, Students(CurrentStudent).ser, StudentNumber, Report)
                End If

            End If
            Students(CurrentStudent).SortSubjectsByType()
            ' Every cell opens a new page in the online copy, keyed by student ID.
            jsonFile.AddPage(Students(CurrentStudent).ID)
            If Row > 1 Then
                ' Separators are drawn in sheet coordinates before the cell transform is applied,
                ' so they land on the cell borders.
                g.DrawLine(gpen, 0, ((Row - 1) * Report.Ph), Report.Pwidth, ((Row - 1) * Report.Ph))
            End If
            For column = 1 To Report.Rcols

                If column > 1 Then
                    g.DrawLine(gpen, ((column - 1) * Report.Pw), 0, (column - 1) * Report.Pw, Report.PHeight)
                End If
                ' Moves the origin to the cell's corner so everything below draws in cell
                ' coordinates; with Pw 400, the cell in column 2 starts at x 400.
                g.TranslateTransform((column - 1) * Report.Pw, (Row - 1) * Report.Ph)
                ' ColData must hold this student before shapes and expressions are evaluated.
                RefreshData(CurrentStudent)
                Dim Img As Image = Report.backImg

                ' When backImgLogo is set, the logo replaces the layout's background picture.
                If Report.backImgLogo Then Img = logo

                If Img IsNot Nothing Then
                    With Report
                        Dim r As Rectangle
                        With New Rectangle(0, 0, .Pw, .Ph)
                            r = New Rectangle(.Left + Report.backImgPadding.Left, .Top + Report.backImgPadding.Top, .Width - Report.backImgPadding.Left - Report.backImgPadding.Right, .Height - Report.backImgPadding.Top - Report.backImgPadding.Bottom)
                        End With
                        Dim nh As Decimal, nw As Decimal
                        nh = 1
                        ' Scale to fit: nh is the smaller of the width and height ratios, so the
                        ' whole image fits inside the padded cell and is centred. Example: a 600
                        ' by 800 area and a 300 by 200 image give ratios 2 and 4, so nh is 2, the
                        ' image becomes 600 by 400 and sits 200 below the area top.
                        If r.Width / Img.Width > (r.Height / Img.Height) Then
                            nh = r.Height / Img.Height
                        Else
                            nh = r.Width / Img.Width
                        End If
                        r = New Rectangle(r.X + (r.Width - Img.Width * nh) / 2, r.Y + (r.Height - Img.Height * nh) / 2, Img.Width * nh, Img.Height * nh)
                        ' A copy is drawn and disposed right away; the source image is left
                        ' untouched.
                        Using imgCopy As New Bitmap(Img)
                            g.DrawImage(imgCopy, r)
                        End Using
                        ' Same veil as WashImage: a wash of 200 lays white at alpha 55 over the
                        ' picture.
                        Dim brushWhite As New SolidBrush(Color.FromArgb(255 - Report.backImgWash, 255, 255, 255))
                        g.FillRectangle(brushWhite, r)
                    End With
                End If
                ' On a student's first page in competency mode only the top group of shapes is
                ' drawn here; the bottom group waits until the table's end is known.
                If competencyBased And StudentPage = 1 Then
                    RenderControls(g, 1)
                End If

                With Report
                    Dim rec = New Rectangle(.PaperMargins.Left, .PaperMargins.Top, .Pw - .PaperMargins.Left - .PaperMargins.Right, .Ph - .PaperMargins.Top - .PaperMargins.Bottom)
                    ' With plim equal to 0 a "DEMO" watermark is centred inside the margin box.
                    If plim = 0 Then
                        Dim wmtext As String = "DEMO"
                        g.DrawString(wmtext, WMFont, WMBrush, .PaperMargins.Left + CInt(rec.Width - g.MeasureString(wmtext, WMFont).Width) / 2, .PaperMargins.Top + (rec.Height - WMFont.GetHeight(g)) / 2)
                    End If

                    ' Inset pen so the border grows inward. For compound styles a white stroke is
                    ' drawn over it to split it: with BorderWidth 10, DoubleLine lays a 3.33 wide
                    ' white stroke at offset 5, ThickThin a 2 wide stroke at offset 3, ThinThick
                    ' the same stroke at offset 7, and TrippleLine both.
                    If .BorderWidth > 0 Then
                        Dim gp As Pen = New Pen(.BorderColor, .BorderWidth)
                        gp.Alignment = Drawing2D.PenAlignment.Inset
                        gp.DashStyle = .BorderStyle
                        g.DrawRectangle(gp, InflateRectangle(rec, .BorderWidth))
                        Select Case .CompoundStyle
                            Case RCStructure.Border_CompoundStyle.DoubleLine
                                g.DrawRectangle(New Pen(Brushes.White, .BorderWidth / 3), InflateRectangle(rec, .BorderWidth / 2))
                            Case RCStructure.Border_CompoundStyle.ThickThin
                                g.DrawRectangle(New Pen(Brushes.White, .BorderWidth / 5), InflateRectangle(rec, 3 * .BorderWidth / 10))
                            Case RCStructure.Border_CompoundStyle.ThinThick
                                g.DrawRectangle(New Pen(Brushes.White, .BorderWidth / 5), InflateRectangle(rec, 7 * .BorderWidth / 10))
                            Case RCStructure.Border_CompoundStyle.TrippleLine
                                g.DrawRectangle(New Pen(Brushes.White, .BorderWidth / 5), InflateRectangle(rec, 3 * .BorderWidth / 10))
                                g.DrawRectangle(New Pen(Brushes.White, .BorderWidth / 5), InflateRectangle(rec, 7 * .BorderWidth / 10))
                        End Select
                    End If
                    ' The border is recorded in the online copy even when its width is 0.
                    jsonFile.setBorder(rec, .BorderWidth, .BorderColor)
                    If competencyBased Then
                        ' Continuation pages start the table at the top margin with no header
                        ' area; once a continuation page has no rows left, b is just the top
                        ' margin so the bottom shapes move up to the top.
                        b = Report.PaperMargins.Top + Report.HeaderHeight
                        If StudentPage > 1 Then
                            If rowNumber <= Students(CurrentStudent).Data.Rows.Count - 1 Then
                                b = RenderBody(g, .PaperMargins.Top, .BodyHeight, .PaperMargins.Left, .Pw - .PaperMargins.Left - .PaperMargins.Right)
                            Else
                                b = Report.PaperMargins.Top
                            End If
                        Else
                            b = RenderBody(g, .PaperMargins.Top + .HeaderHeight, .BodyHeight, .PaperMargins.Left, .Pw - .PaperMargins.Left - .PaperMargins.Right)
                        End If
                        ' Page break while rows remain or the table ends within 20 of the body
                        ' limit. With top margin 20, header 150 and body 600 the limit is 770, so
                        ' b of 755 breaks. Returning here keeps CurrentStudent unchanged, so the
                        ' next call resumes this student at StudentPage 2 and at rowNumber.
                        If (rowNumber < Students(CurrentStudent).Data.Rows.Count) Or (b > (.PaperMargins.Top + .HeaderHeight + .BodyHeight - 20)) Then
                            If Not forceOnePage Then
                                e.HasMorePages = True
                                Return
                            End If
                        End If
                    Else
                        ' Outside competency mode the table always starts under the header and the
                        ' card never spans pages.
                        b = RenderBody(g, .PaperMargins.Top + .HeaderHeight, .BodyHeight, .PaperMargins.Left, .Pw - .PaperMargins.Left - .PaperMargins.Right)
                    End If

                    rec.Height = .HeaderHeight
                    rec.Height = .BodyHeight
                    rec.Y = .PaperMargins.Top + .HeaderHeight
                    rec.Height = .FooterHeight
                    rec.Y = .PaperMargins.Top + .HeaderHeight + .BodyHeight
                End With
                ' The bottom shapes are pulled up by the gap between the body limit and the real
                ' table end: with a limit of 770 and b of 520 they move 250 up so they sit right
                ' under the table.
                If competencyBased Then


                    If Not forceOnePage Then
                        g.TranslateTransform(0, 0 - (Report.PaperMargins.Top + Report.HeaderHeight + Report.BodyHeight - b))
                        RenderControls(g, 2)
                        StudentPage = 1
                    Else
                        ' With forceOnePage all shapes keep their design positions.
                        RenderControls(g, 0)
                    End If
                Else
                    RenderControls(g, 0)
                End If

                ' Transforms accumulate, so the cell's translation is cleared before the next cell
                ' applies its own.
                g.ResetTransform()
                ' The card is finished: move to the next student, bump the global BatchPrintCount
                ' and clear per-student state.
                CurrentStudent += 1
                BatchPrintCount += 1
                rowNumber = 0
                StudentPage = 0
                PrintedSection.Clear()
                ' Last student done: counters go back to 0 and the handler leaves with
                ' HasMorePages False, ending the document.
                If CurrentStudent >= Students.Count Then
                    CurrentStudent = 0
                    rowNumber = 0
                    StudentPage = 0
                    Return
                End If
            Next
        Next

        ' A full sheet was drawn; another page follows only if students remain, otherwise every
        ' counter is reset so a new rendering starts clean.
        If CurrentStudent < Students.Count Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            CurrentStudent = 0
            rowNumber = 0
            StudentPage = 0
            StudentNumber = ""
            sec = 0
            PrintedSection.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Draws the layout's shapes for the current card and records each in jsonFile. mode 0 draws
    ''' all shapes, mode 1 only those with rec.Y up to 500, mode 2 only those below 500. Data-bound
    ''' shapes read ColData, so RefreshData must have run for the current student first.
    ''' </summary>
    Private Sub RenderControls(g As Graphics, Optional mode As Integer = 0)
        Dim str As String
        For ctrls = 0 To Drawings.Count - 1
            ' Empty entries in Drawings are skipped.
            If Drawings(ctrls) IsNot Nothing Then
                If mode = 1 Then
                    If Drawings(ctrls).rec.Y > 500 Then
                        Continue For
                    End If
                ElseIf mode = 2 Then
                    If Drawings(ctrls).rec.Y <= 500 Then
                        Continue For
                    End If
                End If
                Dim r As Rectangle
                With Drawings(ctrls)
                    r = .rec
                    Dim gpen As Pen
                    ' One pen per shape from its border colour, width and dash style, shared by
                    ' all its outlines.
                    gpen = New Pen(New SolidBrush(.Border_color), .Border_Width)
                    gpen.DashStyle = .LineDashStyle
                    With Drawings(ctrls)
                        str = String.Format("border: {0} {1}px {2};", "solid", .Border_Width, ColorTranslator.ToHtml(.Border_color))
                    End With
                    Select Case Drawings(ctrls).ShapeType
                        Case 0
                            ' ShapeType 0: a line from the top-left to the bottom-right corner of
                            ' rec.
                            g.DrawLine(gpen, r.Location, New Point(r.X + r.Width, r.Y + r.Height))
                            jsonFile.AddLine(gpen, r.Location, New Point(r.X + r.Width, r.Y + r.Height))
                        Case 1
                            ' ShapeType 1: a filled rectangle with per-corner radii, outlined only
                            ' when Border_Width is above 0.
                            Dim p As Drawing2D.GraphicsPath = GetRoundedRectPath(.rec, .Border_Radius.Left, .Border_Radius.Top, .Border_Radius.Right, .Border_Radius.Bottom)
                            g.FillPath(New SolidBrush(.Background_color), p)
                            If .Border_Width > 0 Then
                                g.DrawPath(gpen, p)
                            End If
                            jsonFile.AddRectangle(r, .Border_Radius, gpen, .Background_color)
                        Case 2
                            ' ShapeType 2: an ellipse inscribed in rec.
                            g.FillEllipse(New SolidBrush(.Background_color), .rec)
                            If .Border_Width > 0 Then
                                g.DrawEllipse(gpen, .rec)
                            End If
                            jsonFile.AddEllipse(.rec, gpen, .Background_color)
                        Case 3
                            Dim p As Drawing2D.GraphicsPath
                            ' ShapeType 3: fixed text drawn inside rec minus TxtPadding, after the
                            ' case transform.
                            p = GetRoundedRectPath(.rec, .Border_Radius.Left, .Border_Radius.Top, .Border_Radius.Right, .Border_Radius.Bottom)

                            g.FillPath(New SolidBrush(.Background_color), p)
                            Dim newr As Rectangle = FindTextRec(.rec, .TxtPadding)
                            Dim TxtStr As String = ""

                            TxtStr = .txt

                            Select Case .TxtCaseMode
                                Case Shape.TxtTransform.UpperCase
                                    TxtStr = TxtStr.ToUpper
                                Case Shape.TxtTransform.LowerCase
                                    TxtStr = TxtStr.ToLower
                            End Select
                            Dim drawnfont As Font = .TxtFont
                            ' With fitext the font is chosen by FitText, which also draws the
                            ' text.
                            If .fitext Then
                                drawnfont = FitText(g, TxtStr, .TxtFont, New SolidBrush(.TxtColor), newr, CA2SF(.TxtAlign))
                            Else
                                g.DrawString(TxtStr, .TxtFont, New SolidBrush(.TxtColor), newr, CA2SF(.TxtAlign))
                            End If
                            If .Border_Width > 0 Then
                                g.DrawPath(gpen, p)
                            End If
                            jsonFile.AddText(r, .Border_Radius, gpen, .Background_color, TxtStr, .TxtFont, .TxtColor, .TxtAlign)
                        Case 4
                            ' ShapeType 4: a fixed picture clipped to the rounded corners.
                            Dim p As Drawing2D.GraphicsPath = GetRoundedRectPath(.rec, .Border_Radius.Left, .Border_Radius.Top, .Border_Radius.Right, .Border_Radius.Bottom)
                            g.FillPath(New SolidBrush(.Background_color), p)
                            If .Img IsNot Nothing Then
                                g.DrawImage(RoundImageConers(.Img, .rec, .Border_Radius), .rec)
                            End If
                            If .Border_Width > 0 Then
                                g.DrawPath(gpen, p)
                            End If
                            jsonFile.AddImage(r, .Border_Radius, gpen, .Background_color, .Img, False)
                        Case 5
                            ' ShapeType 5: text from an expression evaluated against ColData, then
                            ' formatted, coloured and case-transformed before drawing.
                            Dim p As Drawing2D.GraphicsPath
                            p = GetRoundedRectPath(.rec, .Border_Radius.Left, .Border_Radius.Top, .Border_Radius.Right, .Border_Radius.Bottom)

                            g.FillPath(New SolidBrush(.Background_color), p)
                            Dim Steck As String = "Eval Expression"
                            Dim txt As String = ""
                            Dim txtColor As Color = .TxtColor
                            Dim fnt As Font = .TxtFont
                            Try
                                Dim newr As Rectangle = FindTextRec(.rec, .TxtPadding)
                                Dim eb As New Eval.Evaluator
                                eb.DT = ColData
                                Dim ans As Object = Nothing
                                ' An empty datfield leaves the shape as background and border
                                ' only, with blank text in the online copy.
                                If .datfield <> "" Then

                                    Try
                                        ' ColData holds one row per card, so EvalRow at row 0 is
                                        ' used whenever that row exists; otherwise the expression
                                        ' is evaluated on the empty table.
                                        If eb.DT.Rows.Count > 0 Then
                                            ans = eb.EvalRow(.datfield, 0)
                                        Else
                                            ans = eb.Eval(.datfield)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    Steck = "Data format"
                                    ' Formatting applies only to non-empty values: DatFormat
                                    ' "0.00" turns 12.5 into "12.50"; a failure shows "Format
                                    ' Error" instead.
                                    If .DatFormat.Length > 0 Then
                                        Try
                                            If (ans IsNot Nothing) AndAlso (ans IsNot DBNull.Value) AndAlso (ans.ToString <> "") Then
                                                ans = Format(ans, .DatFormat)
                                            End If
                                        Catch ex As Exception
                                            ans = "Format Error"
                                        End Try
                                    End If

                                    If (ans Is Nothing) Or (ans Is DBNull.Value) Then
                                    Else
                                        txt = ans.ToString
                                    End If

                                    Steck = "Conditional Formating"
                                    ' Conditional colour starts as the fail colour and becomes the
                                    ' pass colour only when Ref evaluates to a number at or above
                                    ' _pm; non-numeric results stay red.
                                    If .condform Then
                                        txtColor = Fcolor
                                        Dim txtResult As String = ""
                                        Try
                                            Dim ansRef As Object = Nothing
                                            ansRef = eb.Eval(.Ref)
                                            If (ansRef IsNot Nothing) AndAlso (ansRef IsNot DBNull.Value) Then txtResult = ansRef.ToString
                                        Catch ex As Exception
                                            ' This rethrown error ends in the outer handler: the
                                            ' text is not drawn, but the border and the online
                                            ' entry below still follow.
                                            Throw New Exception("Error Evaluating ref. expression: " & .Ref & vbCrLf & ex.Message)
                                        End Try
                                        Dim num As Decimal
                                        If Decimal.TryParse(txtResult, num) Then
                                            If num >= _pm Then txtColor = Pcolor
                                        End If
                                    End If
                                    Steck = "Text Case"
                                    txt = txt.ToString
                                    Select Case .TxtCaseMode
                                        Case Shape.TxtTransform.UpperCase
                                            txt = txt.ToUpper
                                        Case Shape.TxtTransform.LowerCase
                                            txt = txt.ToLower
                                    End Select
                                    Steck = "Draw Text"
                                    If .fitext Then
                                        fnt = FitText(g, txt, .TxtFont, New SolidBrush(txtColor), newr, CA2SF(.TxtAlign))
                                    Else
                                        g.DrawString(txt, .TxtFont, New SolidBrush(txtColor), newr, CA2SF(.TxtAlign))
                                    End If
                                End If
                            Catch ex As Exception

                            End Try

                            If .Border_Width > 0 Then
                                g.DrawPath(gpen, p)
                            End If
                            ' The last argument marks this text as data-bound in the online copy,
                            ' and fnt is the fitted font when fitext is set.
                            jsonFile.AddText(r, .Border_Radius, gpen, .Background_color, txt, fnt, txtColor, .TxtAlign, True)
                        Case 6
                            ' ShapeType 6: an image built from the datfield value, either a
                            ' barcode, a QR code or a base64 picture.
                            Dim p As Drawing2D.GraphicsPath
                            p = GetRoundedRectPath(.rec, .Border_Radius.Left, .Border_Radius.Top, .Border_Radius.Right, .Border_Radius.Bottom)

                            g.FillPath(New SolidBrush(.Background_color), p)
                            Try

                                Dim txt As String = ""

                                Dim eb As New Eval.Evaluator
                                eb.DT = ColData

                                Dim ans As Object = Nothing
                                If eb.DT.Rows.Count > 0 Then
                                    ans = eb.EvalRow(.datfield, 0)
                                Else
                                    ans = eb.Eval(.datfield)
                                End If
                                If ans IsNot Nothing Then
                                    txt = ans.ToString
                                End If
                                Dim imgx As Image = Nothing
                                Select Case .RenderAs
                                    Case Shape.ImageMode.Barcode_Code39
                                        Dim code39 As New Barcodes.Code39
                                        ' Values of 100 characters or more produce no image.
                                        If txt.Length < 100 Then imgx = code39.Generate(txt)
                                    Case Shape.ImageMode.Barcode_Code128
                                        Dim code128 As New Barcodes.Code128
                                        If txt.Length < 100 Then imgx = code128.Generate(txt)
                                    Case Shape.ImageMode.Barcode_EAN13
                                        Dim ean13 As New Barcodes.EAN13
                                        If txt.Length < 100 Then imgx = ean13.Generate(txt)
                                    Case Shape.ImageMode.QR_Code
                                        If txt.Length < 100 Then
                                            Dim qrc As New QRCoder.QRCodeGenerator
                                            ' QR codes use error-correction level H and 20 pixels
                                            ' per module; white is made transparent so the shape
                                            ' background shows through, and the bitmap is also
                                            ' kept in ImgX.
                                            Dim qrcData As QRCoder.QRCodeData = qrc.CreateQrCode(txt, QRCoder.QRCodeGenerator.ECCLevel.H, False, False, QRCoder.QRCodeGenerator.EciMode.Default, -1)
                                            Dim qrCode As New QRCoder.QRCode(qrcData)
                                            Dim qrBmp = New Bitmap(qrCode.GetGraphic(20))
                                            qrBmp.MakeTransparent(Color.White)
                                            .ImgX = qrBmp
                                            imgx = qrBmp
                                        End If

                                    Case Else
                                        ' Any other RenderAs treats the value as base64 image
                                        ' data.
                                        imgx = Base64ToImage(txt)
                                End Select
                                If imgx IsNot Nothing Then
                                    g.DrawImage(RoundImageConers(imgx, .rec, .Border_Radius), .rec)
                                End If

                                ' The last AddImage argument is False for the fixed fields logo,
                                ' nat_flag, principal_sign and stamp and True for every other
                                ' field.
                                Dim useAirSign As Boolean = True
                                Select Case .datfield.ToLower
                                    Case "logo", "nat_flag", "principal_sign", "stamp"
                                        useAirSign = False
                                End Select

                                If .Border_Width > 0 Then
                                    g.DrawPath(gpen, p)
                                End If
                                jsonFile.AddImage(.rec, .Border_Radius, gpen, .Background_color, imgx, useAirSign)
                            Catch ex As Exception
                            End Try
                        Case 7
                            ' ShapeType 7: a GradeBox table with one header row and one row per
                            ' grading entry.
                            Dim p As Drawing2D.GraphicsPath = GetRoundedRectPath(.rec, .Border_Radius.Left, .Border_Radius.Top, .Border_Radius.Right, .Border_Radius.Bottom)
                            g.FillPath(New SolidBrush(.Background_color), p)


                            jsonFile.AddRectangle(.rec, .Border_Radius, gpen, .Background_color)
                            Dim GridBox As GradeBox = CType(Drawings(ctrls), GradeBox)

                            Dim rowHeight As Integer = GridBox.rec.Height

                            ' Row heights: the box is split into Rows.Count + 1 parts and the
                            ' header row takes what rounding leaves. Height 100 with 6 grades
                            ' gives rows of CInt(100 / 7) = 14 and a header of 100 - 84 = 16.
                            rowHeight = CInt(GridBox.rec.Height / (gradeDatatable.Rows.Count + 1))
                            Dim firstColHeight As Integer = GridBox.rec.Height - rowHeight * (gradeDatatable.Rows.Count)

                            Dim columnsize As New List(Of Integer)
                            Dim sumColWidths As Integer = 0
                            For g1 = 0 To GridBox.Columns.Count - 1
                                sumColWidths += GridBox.Columns(g1).ColumnWidth
                            Next
                            ' Column widths are scaled so their sum matches the box width; a zero
                            ' sum gives a multiplier of 0.
                            Dim widthMultiple As Decimal = 0
                            If sumColWidths > 0 Then
                                widthMultiple = GridBox.rec.Width / sumColWidths
                            End If
                            Dim BaseX As Integer = GridBox.rec.X
                            Dim BaseY As Integer = GridBox.rec.Y
                            Dim colwidth As Integer = rowHeight
                            Try

                                Dim ColHeight As Integer = 0
                                ' rowNum 0 is the header; rows 1 to Count map to gradeDatatable
                                ' row rowNum - 1.
                                For rowNum = 0 To gradeDatatable.Rows.Count
                                    sumColWidths = 0
                                    If rowNum = 0 Then
                                        rowHeight = firstColHeight
                                    Else
                                        rowHeight = colwidth
                                    End If

                                    Dim loopwidth As Integer
                                    For ColNum = 0 To GridBox.Columns.Count - 1
                                        loopwidth = GridBox.Columns(ColNum).ColumnWidth * widthMultiple
                                        ' The last column takes whatever width is left, so
                                        ' rounding never leaves a gap: widths 1, 2, 1 in a 200
                                        ' wide box give 50, 100 and 200 - 150 = 50.
                                        If ColNum = (GridBox.Columns.Count - 1) Then
                                            loopwidth = GridBox.rec.Width - sumColWidths
                                        Else
                                            sumColWidths += loopwidth
                                        End If

                                        Dim drawbox As Boolean = True
                                        ' Corner cells of the header row, and of the row whose
                                        ' index equals DBmodule.GTable's row count, get no cell
                                        ' box.
                                        If (rowNum = 0 Or rowNum = DBmodule.GTable.Rows.Count) AndAlso (ColNum = 0 Or ColNum = GridBox.Columns.Count - 1) Then drawbox = False
                                        Dim newr As New Rectangle(BaseX, BaseY, loopwidth, rowHeight)
                                        If rowNum = 0 Then
                                            With GridBox.Columns(ColNum).HeaderCellPadding
                                                newr = New Rectangle(BaseX + .Left, BaseY + .Top, loopwidth - .Left - .Right, rowHeight - .Top - .Bottom)
                                            End With
                                            g.DrawString(GridBox.Columns(ColNum).HeaderText, GridBox.Columns(ColNum).ColumnHeaderFont, New SolidBrush(GridBox.Columns(ColNum).HeaderForeColor), newr, CA2SF(GridBox.Columns(ColNum).HeaderTextAlign))
                                            jsonFile.AddText(newr, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent,
                                                             GridBox.Columns(ColNum).HeaderText,
                                                             GridBox.Columns(ColNum).ColumnHeaderFont,
                                                             GridBox.Columns(ColNum).HeaderForeColor,
                                                             GridBox.Columns(ColNum).HeaderTextAlign)
                                        Else
                                            With GridBox.Columns(ColNum).RowCellPadding
                                                newr = New Rectangle(BaseX + .Left, BaseY + .Top, loopwidth - .Left - .Right, rowHeight - .Top - .Bottom)
                                            End With
                                            ' Only columns with a RowDatafield get text in data
                                            ' rows.
                                            If GridBox.Columns(ColNum).RowDatafield <> "" Then
                                                Dim eb As New Eval.Evaluator
                                                eb.DT = gradeDatatable
                                                Dim obj As Object = Nothing
                                                If eb.DT IsNot Nothing Then
                                                    If eb.DT.Rows.Count > 0 Then obj = eb.EvalRow(GridBox.Columns(ColNum).RowDatafield, rowNum - 1)
                                                Else
                                                    obj = eb.Eval(GridBox.Columns(ColNum).RowDatafield)
                                                End If
                                                Dim txt As String = ""
                                                If obj IsNot Nothing Then txt = obj.ToString

                                                Dim drawnfont As Font = GridBox.Columns(ColNum).RowFont
                                                ' This fitext is the GradeBox shape's flag, applied
                                                ' to every data cell.
                                                If .fitext Then
                                                    drawnfont = FitText(g, txt, GridBox.Columns(ColNum).RowFont, New SolidBrush(GridBox.Columns(ColNum).RowForeColor), newr, CA2SF(GridBox.Columns(ColNum).RowTextAlign))
                                                Else
                                                    g.DrawString(txt, GridBox.Columns(ColNum).RowFont, New SolidBrush(GridBox.Columns(ColNum).RowForeColor), newr, CA2SF(GridBox.Columns(ColNum).RowTextAlign))
                                                End If
                                                jsonFile.AddText(newr, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent,
                                                                 txt, drawnfont, GridBox.Columns(ColNum).RowForeColor, GridBox.Columns(ColNum).RowTextAlign, True)
                                            End If

                                        End If

                                        ' Cell boxes use the shape's pen and are skipped when the
                                        ' border width is 0 or drawbox is False.
                                        If .Border_Width > 0 And drawbox Then
                                            g.DrawRectangle(gpen, New Rectangle(BaseX, BaseY, loopwidth, rowHeight))
                                            jsonFile.AddRectangle(New Rectangle(BaseX, BaseY, loopwidth, rowHeight), New Windows.Forms.Padding(0), gpen, Color.Transparent, 0)
                                        End If
                                        BaseX += loopwidth
                                    Next
                                    BaseX = GridBox.rec.X
                                    BaseY += rowHeight
                                Next

                            Catch ex As Exception

                            End Try

                            If .Border_Width > 0 Then
                                g.DrawPath(gpen, p)
                            End If
                    End Select
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Used only for forceOnePage with a competency column: finds a font size at which every
    ''' subject's competency descriptions, wrapped to width w, fit in height h. Returns one string
    ''' per row of DT, "total-h1-h2-…", with the subject's total height followed by each
    ''' competency's height; RenderBody splits these back on "-". The chosen size goes back through
    ''' fs.
    ''' </summary>
    Public Function MeasureHeights(g As Graphics, DT As DataTable, w As Integer, h As Integer, fnt As Font, ByRef fs As Integer) As List(Of String)
        Dim rowheight As Integer = 18
        fs = fnt.Size
        Dim smallestFount As Integer = 3
        Dim TotalHeight As Integer = 0
        Dim num As Integer = 0
        Dim heightStr As New List(Of String)

        Dim cw As Integer
        Dim drawnfont As Font
        Dim dt2 As DataTable
        Dim dv As DataView
        Dim hstr As String
        Dim h1 As Integer
        Dim Heights As List(Of Integer)
        Dim TotalHStr2, hstr2, Hstr3 As Integer

        Dim subjDesc As String
        ' Each pass after the first lowers the size by 1; the loop ends once the total fits in h
        ' or the size reaches 3, so a very long text can still overflow.
        Do
            If num > 0 Then
                fs -= 1
            End If
            drawnfont = New Font(fnt.FontFamily, fs)
            cw = 0
            TotalHeight = 0
            heightStr.Clear()
            For rowIdx = 0 To DT.Rows.Count - 1
                hstr = ""
                dv = New DataView(competencyDT)
                dv.RowFilter = "subjects_id=" & DT.Rows(rowIdx)("subjectid")
                dt2 = dv.ToTable
                h1 = 0
                ' A subject with no competency rows takes the minimum height of 18.
                If dt2.Rows.Count = 0 Then
                    h1 = rowheight
                    hstr = h1
                Else
                    Heights = New List(Of Integer)
                    hstr2 = 0
                    For r = 0 To dt2.Rows.Count - 1
                        subjDesc = dt2.Rows(r)("description").ToString
                        subjDesc = subjDesc.Trim
                        If subjDesc = "" Then
                            ' A blank description is measured as "hj" so it still gets the height
                            ' of one full line.
                            subjDesc = "hj"
                        End If
                        Hstr3 = g.MeasureString(subjDesc, drawnfont, w).Height
                        Heights.Add(Hstr3)
                        hstr2 += Hstr3
                    Next
                    TotalHStr2 = hstr2
                    ' Subjects shorter than 18 are stretched to 18 and the stretch is shared below
                    ' in proportion.
                    If hstr2 < rowheight Then
                        hstr2 = rowheight
                    End If
                    ' Each part gets the floor of its share and the last part gets the remainder,
                    ' so the parts add up exactly. Heights 10 and 5 (sum 15, stretched to 18)
                    ' become 12 and 6, stored as "18-12-6".
                    For x = 0 To Heights.Count - 1
                        If x = Heights.Count - 1 Then
                            Heights(x) = hstr2 - h1
                        Else
                            Heights(x) = Math.Floor(hstr2 * Heights(x) / TotalHStr2)
                        End If
                        h1 += Heights(x)
                    Next
                    hstr = h1
                    For y = 0 To Heights.Count - 1
                        hstr = hstr & "-" & Heights(y)
                    Next
                End If
                TotalHeight += h1
                heightStr.Add(hstr)
            Next
            num += 1
        Loop While (TotalHeight > h) And (fs > smallestFount)

        ' More than 10 units of slack are spread by scaling every number: h 600 and total 500 give
        ' a factor of 1.2, so "40-20-20" becomes "48-24-24".
        If (h - TotalHeight) > 10 Then
            Dim mulFactor As Decimal = h / TotalHeight
            For k = 0 To heightStr.Count - 1
                Dim strx As String = heightStr.Item(k)
                Dim s() As String = strx.Split("-")
                For n = 0 To s.Length - 1
                    s(n) = Math.Floor(s(n) * mulFactor)
                Next
                heightStr.Item(k) = String.Join("-", s)
            Next
        End If
        Return heightStr
    End Function

    '////////////////
    Private Function RenderBody(g As Graphics, y As Integer, h As Integer, left As Integer, w As Integer) As Integer
        ' RenderBody draws the column header row and the current student's Data rows from
        ' rowNumber, plus group labels and total rows, and returns the y just below the last thing
        ' drawn. In competency mode it can stop before a row that would overflow the page, leaving
        ' rowNumber on that row. The h / 15 starting height only matters when Data is empty.
        Dim rowheight As Integer = h / 15
        Dim rec As Rectangle
        Dim curY As Integer = y
        Dim b As Integer = 0
        Dim heightStr As List(Of String)
        Dim drawnfont As Font
        Dim fs As Integer
        Dim txtHeight As Integer
        Dim GDT As DataTable
        Dim gpen As Pen
        Dim xx As Integer
        With Report.ReportBody
            rec = New Rectangle(left, y, w, .HeaderHeight)
            gpen = New Pen(New SolidBrush(.GridLineColor), .GridLineWidth)
            gpen.DashStyle = .GridLineDashStyle
            ' Grid lines of width 0 are drawn dotted.
            If .GridLineWidth = 0 Then gpen.DashStyle = Drawing2D.DashStyle.Dot

            ' b is the width of the subject-group band: a column at the left, or a band above each
            ' section when the group text is on top.
            If .ShowSubjectType Then b = .GroupWidth
            g.FillRectangle(New SolidBrush(.BackColor), rec)
            If ((b > 0) And (.GroupTextPosition = ReportDetail.HeaderPosition.Left)) Then
                DrawRectangle(g, gpen, New Rectangle(left, y, b, .HeaderHeight))
            End If
            jsonFile.AddRectangle(rec, New Windows.Forms.Padding(0), gpen, .BackColor)
            ' With the group column at the left, CalculateWidths shares only the width beside it
            ' among the columns.
            If .GroupTextPosition = ReportDetail.HeaderPosition.Left Then
                .CalculateWidths(w - b)
            Else
                .CalculateWidths(w)
            End If
            xx = left + b
            If .GroupTextPosition = ReportDetail.HeaderPosition.Top Then xx = left
            fs = 0
            drawnfont = New Font("Arial", 10)
            txtHeight = 0
            For column As Integer = 0 To .Columns.Count - 1
                If Not .Columns(column).Visible Then Continue For
                rec = New Rectangle(xx, curY, .Columns(column).dw, .HeaderHeight)
                DrawRectangle(g, gpen, rec)
                jsonFile.AddRectangle(rec, New Windows.Forms.Padding(0), gpen, Color.Transparent)
                If .DualCaption Then
                    Dim rec1 As New Rectangle(xx, curY, .Columns(column).dw, CInt(.HeaderHeight / 2 - .LineSpacing))
                    Dim rec2 As New Rectangle(xx, CInt(curY + .HeaderHeight / 2 + .LineSpacing), .Columns(column).dw, CInt(.HeaderHeight / 2 - .LineSpacing))
                    rec1 = FindTextRec(rec1, .Caption1Padding)
                    rec2 = FindTextRec(rec2, .Caption2Padding)
                    g.DrawString(.Columns(column).Caption1, .Caption1Font, New SolidBrush(.Caption1Color), rec1, CA2SF(.Caption1TextAlign))
                    jsonFile.AddText(rec1, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, .Columns(column).Caption1, .Caption1Font, .Caption1Color, .Caption1TextAlign)
                    g.DrawString(.Columns(column).Caption2, .Caption2Font, New SolidBrush(.Caption2Color), rec2, CA2SF(.Caption2TextAlign))
                    jsonFile.AddText(rec2, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, .Columns(column).Caption2, .Caption2Font, .Caption2Color, .Caption2TextAlign)
                Else
                    rec = FindTextRec(rec, .Caption1Padding)

                    g.DrawString(.Columns(column).Caption1, .Caption1Font, New SolidBrush(.Caption1Color), rec, CA2SF(.Caption1TextAlign))
                    jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, .Columns(column).Caption1, .Caption1Font, .Caption1Color, .Caption1TextAlign)
                End If
                xx += .Columns(column).dw

                ' A competency column's width and font are kept; fs above 0 later turns on
                ' MeasureHeights in forceOnePage mode.
                If .Columns(column).DataField1 = "competency" Then
                    fs = .Columns(column).dw
                    drawnfont = .Columns(column).Text1Font
                End If
            Next

        End With

        curY += Report.ReportBody.HeaderHeight

        Dim subjDesc As String
        With Students(CurrentStudent)
            Dim DT As DataTable = .Data
            heightStr = New List(Of String)
            If .Data.Rows.Count > 0 Then

                Dim extraRows As Integer = 0
                Dim SubTotRows As Integer = 0
                Dim SubTotalRowsMargin As Integer = 10
                ' Total rows take a share of the height: one for the grand total and one per
                ' section for subtotals, plus a 10-unit gap between sections.
                If Report.ReportBody.ShowGrandTotal Then extraRows += 1
                If Report.ReportBody.ShowSubTotals Then
                    extraRows += .NumberOfSections()
                    SubTotRows = SubTotalRowsMargin * (.NumberOfSections - 1)
                End If
                ' The leftover after integer division is handed out one unit per row from the top.
                ' With h 600, header 40, 3 sections (gap 20), 20 rows and 4 total rows: 540 / 24
                ' gives 22 with 12 left, so the first 12 rows are 23 high.
                Dim extra As Integer = ((h - Report.ReportBody.HeaderHeight - SubTotRows) Mod (.Data.Rows.Count + extraRows))
                rowheight = Math.Floor((h - Report.ReportBody.HeaderHeight - SubTotRows) / (.Data.Rows.Count + extraRows))
                Dim SubjGroupTopHeader As Integer = 0

                ' With the group text on top, each section's band of height b is also taken out
                ' before dividing.
                If Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Top Then
                    SubjGroupTopHeader = b * .NumberOfSections()
                    rowheight = Math.Floor((h - Report.ReportBody.HeaderHeight - SubTotRows - SubjGroupTopHeader) / (.Data.Rows.Count + extraRows))
                    extra = ((h - Report.ReportBody.HeaderHeight - SubTotRows - SubjGroupTopHeader) Mod (.Data.Rows.Count + extraRows))
                End If

                Dim altRow As Boolean = False

                If fs > 0 Then
                    ' Target height for MeasureHeights: the body less header, section gaps and
                    ' bands, less one row and plus 15.
                    Dim bodyheight As Integer = h - Report.ReportBody.HeaderHeight - SubTotRows - SubjGroupTopHeader - rowheight + 15
                    Dim dontDraw As Rectangle
                    If forceOnePage Then
                        dontDraw = New Rectangle(100, curY, 20, bodyheight)
                        heightStr = MeasureHeights(g, .Data, fs, bodyheight, drawnfont, txtHeight)
                    End If
                End If
                Dim sectionTile(1) As String
                Dim OtherSectionTitle As String = ""
                Dim OtherSectionTitleSuffix As String = ""
                Dim SectionWidth As Integer = 0
                Dim sectionHeight As Integer = 0
                ' sectionHeight is the negated GroupLineSpacing, used to size the two halves of a
                ' dual group caption: with b 40 and spacing 4 each half is 16 high and the second
                ' starts at 24.
                sectionHeight = -Report.ReportBody.GroupLineSpacing
                .Data.DefaultView.Sort = "Type_id ASC"

                ' Starting at rowNumber lets a continuation page skip the rows already drawn.
                For Row As Integer = rowNumber To .Data.Rows.Count - 1
                    altRow = False

                    ' A section starts at row 0 or where Type_id differs from the last drawn row,
                    ' so rows of one type need to be adjacent in Data. At a boundary after row 0
                    ' the previous section's titles are taken; lng "en" puts the English title
                    ' first and French second, any other value reverses them.
                    If (Report.ReportBody.ShowSubTotals Or b > 0) AndAlso (Row = 0 Or sec <> .Data.Rows(Row)("Type_id")) Then
                        If Row > 0 Then
                            altRow = True
                            If lng = "en" Then
                                OtherSectionTitle = .Data.Rows(Row - 1)("Type_en").ToString
                                OtherSectionTitleSuffix = .Data.Rows(Row - 1)("Type_fr").ToString
                            Else
                                OtherSectionTitle = .Data.Rows(Row - 1)("Type_fr").ToString
                                OtherSectionTitleSuffix = .Data.Rows(Row - 1)("Type_en").ToString
                            End If
                        Else
                            sec = .Data.Rows(Row).Item("Type_id")
                        End If
                        If lng = "en" Then
                            sectionTile(0) = .Data.Rows(Row)("Type_en").ToString
                            sectionTile(1) = .Data.Rows(Row)("Type_fr").ToString
                        Else
                            sectionTile(0) = .Data.Rows(Row)("Type_fr").ToString
                            sectionTile(1) = .Data.Rows(Row)("Type_en").ToString
                        End If

                    End If
                    ' The finished section's label is drawn in a band rotated -90 degrees about
                    ' (left, curY), so the band rises from curY by SectionWidth and covers exactly
                    ' the rows of that section.
                    If (b > 0) And (altRow) And (Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Left) Then
                        g.TranslateTransform(left, curY)
                        g.RotateTransform(-90)
                        rec = New Rectangle(0, 0, SectionWidth, b)
                        g.FillRectangle(New SolidBrush(Report.ReportBody.GroupBackColor), rec)
                        DrawRectangle(g, gpen, rec)
                        jsonFile.AddRectangle(rec, New Windows.Forms.Padding(0), gpen, Report.ReportBody.GroupBackColor, -90, left, curY)
                        Dim drawnfont1 As Font
                        If Report.ReportBody.ShowDualCaption Then
                            rec = New Rectangle(0, 0, SectionWidth, CInt(b / 2 + sectionHeight))
                            drawnfont1 = Report.ReportBody.GroupFont
                            If Report.ReportBody.ShrinkToFit Then
                                drawnfont1 = FitText(g, OtherSectionTitle, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(OtherSectionTitle, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                            ' The online copy gets the same -90 rotation and pivot so it can
                            ' reproduce the rotated text.
                            jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, OtherSectionTitle, drawnfont1, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign, False, -90, left, curY)
                            rec = New Rectangle(0, CInt(b / 2 - sectionHeight), SectionWidth, CInt(b / 2 + sectionHeight))
                            ' The second caption uses the opposite italic style of the group font.
                            If Report.ReportBody.GroupFont.Italic Then
                                drawnfont1 = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size)
                            Else
                                drawnfont1 = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size, FontStyle.Italic)
                            End If
                            If Report.ReportBody.ShrinkToFit Then
                                drawnfont1 = FitText(g, OtherSectionTitleSuffix, drawnfont1, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(OtherSectionTitleSuffix, drawnfont1, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                            Dim shift As Integer = CInt(b / 2 - sectionHeight)
                            rec = New Rectangle(shift, 0, SectionWidth, CInt(b / 2 + sectionHeight))
                            jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, OtherSectionTitleSuffix, drawnfont1, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign, False, -90, left, curY)
                        Else
                            Dim drawnfont2 As Font = Report.ReportBody.GroupFont
                            If Report.ReportBody.ShrinkToFit Then
                                drawnfont2 = FitText(g, OtherSectionTitle, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(OtherSectionTitle, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                            jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, OtherSectionTitle, drawnfont2, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign, False, -90, left, curY)
                        End If
                        g.RotateTransform(90)
                        g.TranslateTransform(-left, -curY)
                        SectionWidth = 0
                    End If
                    ' On the last row the titles are refreshed from the row before it for the
                    ' label drawn after the loop.
                    If (Row = .Data.Rows.Count - 1) AndAlso (Row > 0) Then

                        If lng = "en" Then
                            OtherSectionTitle = .Data.Rows(Row - 1)("Type_en")
                            OtherSectionTitleSuffix = .Data.Rows(Row - 1)("Type_fr")
                        Else
                            OtherSectionTitle = .Data.Rows(Row - 1)("Type_fr")
                            OtherSectionTitleSuffix = .Data.Rows(Row - 1)("Type_en")
                        End If
                    End If

                    ' sec still holds the finished section's Type_id here, so its subtotal is
                    ' drawn once and recorded in PrintedSection; the row plus a 10-unit gap is
                    ' consumed.
                    If (Report.ReportBody.ShowSubTotals) And (altRow) And Not PrintedSection.Contains(sec) Then
                        SubTotal(g, Report.ReportBody, left, curY, .Data, gpen, rowheight, True, sec)
                        PrintedSection.Add(sec)
                        curY += (rowheight + SubTotalRowsMargin)
                        SectionWidth = 0
                    End If
                    xx = left + b


                    ' This row takes one unit of the leftover while any remains.
                    Dim MaxRow As Integer = rowheight
                    If extra > 0 Then
                        MaxRow += 1
                        extra -= 1
                    End If

                    If (Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Top) Then xx = left
                    Dim eb As New Eval.Evaluator
                    eb.DT = .Data
                    ' Top-positioned group band spanning the full width at a section start; curY
                    ' moves down by b afterwards.
                    If (b > 0) And (Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Top) And ((Row = 0) OrElse (altRow)) Then
                        rec = New Rectangle(xx, curY, w, b)
                        g.FillRectangle(New SolidBrush(Report.ReportBody.GroupBackColor), rec)

                        DrawRectangle(g, gpen, rec)
                        jsonFile.AddRectangle(rec, New Windows.Forms.Padding(0), gpen, Report.ReportBody.GroupBackColor)
                        With Report.ReportBody.GroupTextPadding
                            Dim HH As Integer = b - .Top - .Bottom
                            rec = New Rectangle(xx + .Left, curY + .Top, w - .Left - .Right, HH)
                            If Report.ReportBody.ShowDualCaption Then
                                rec = New Rectangle(xx + .Left, curY + .Top, w - .Left - .Right, CInt(HH / 2 + sectionHeight))

                                Dim fnt1 As Font = Report.ReportBody.GroupFont
                                If Report.ReportBody.ShrinkToFit Then

                                    fnt1 = FitText(g, sectionTile(0), Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                                Else
                                    g.DrawString(sectionTile(0), Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                                End If
                                jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, sectionTile(0), fnt1, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign)

                                rec = New Rectangle(xx + .Left, CInt(curY + .Top + HH / 2 - sectionHeight), w - .Left - .Right, CInt(HH / 2 + sectionHeight))
                                If Report.ReportBody.GroupFont.Italic Then
                                    fnt1 = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size)
                                Else
                                    fnt1 = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size, FontStyle.Italic)
                                End If
                                If Report.ReportBody.ShrinkToFit Then
                                    fnt1 = FitText(g, sectionTile(1), fnt1, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                                Else
                                    g.DrawString(sectionTile(1), fnt1, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                                End If

                                jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, sectionTile(1), fnt1, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign)
                            Else
                                Dim fnt1 As Font = Report.ReportBody.GroupFont
                                If Report.ReportBody.ShrinkToFit Then
                                    fnt1 = FitText(g, sectionTile(0), Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                                Else
                                    g.DrawString(sectionTile(0), Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                                End If
                                jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, sectionTile(0), fnt1, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign)
                            End If


                            curY += b
                        End With
                    End If
                    Dim tempx As Integer = xx
                    Dim tableRowHeights As New List(Of Integer)
                    For column As Integer = 0 To Report.ReportBody.Columns.Count - 1
                        If Report.ReportBody.Columns(column).Visible Then
                            ' Competency columns draw one stacked cell per competency of the row's
                            ' subject and need competencyDT loaded.
                            If (Report.ReportBody.Columns(column).DataField1 = "competency" Or Report.ReportBody.Columns(column).DataField1 = "competency_mark") AndAlso competencyDT IsNot Nothing AndAlso competencyDT.Rows.Count > 0 Then

                                Dim dv3 As New DataView(competencyDT)
                                Dim subjectid As String = eb.EvalRow("subjectid", Row)
                                dv3.RowFilter = "subjects_id=" & subjectid
                                Dim dt3 As DataTable = dv3.ToTable

                                If Report.ReportBody.Columns(column).DataField1 = "competency" Then
                                    ' With forceOnePage the heights come from MeasureHeights: the
                                    ' first number is the row height and the rest are cell
                                    ' heights, the last cell taking what is left.
                                    If forceOnePage Then
                                        Dim heightparams As String = heightStr(Row)
                                        Dim h3() As String = heightparams.Split("-")
                                        MaxRow = h3(0)
                                        Dim sumheight As Integer = 0
                                        For rows = 0 To dt3.Rows.Count - 1
                                            If rows = dt3.Rows.Count - 1 Then
                                                tableRowHeights.Add(MaxRow - sumheight)
                                            Else
                                                tableRowHeights.Add(h3(rows + 1))
                                                sumheight += h3(rows + 1)
                                            End If
                                        Next
                                    Else
                                        ' Each description is measured at the column width minus 4
                                        ' plus 4 of padding; a single competency is stretched to
                                        ' at least the row height.
                                        For Row2 = 0 To dt3.Rows.Count - 1
                                            subjDesc = dt3.Rows(Row2)("description").ToString
                                            If subjDesc = "" Then subjDesc = "fj"
                                            If dt3.Rows.Count > 0 Then
                                                Dim hstr2 As Integer = g.MeasureString(subjDesc, Report.ReportBody.Columns(column).Text1Font, Report.ReportBody.Columns(column).dw - 4).Height + 4
                                                If dt3.Rows.Count = 1 Then
                                                    If hstr2 < MaxRow Then
                                                        dt3.Rows(Row2)("h") = MaxRow
                                                    Else
                                                        dt3.Rows(Row2)("h") = hstr2
                                                    End If
                                                Else
                                                    dt3.Rows(Row2)("h") = hstr2
                                                End If


                                            Else
                                                dt3.Rows(Row2)("h") = rowheight
                                            End If
                                            tableRowHeights.Add(dt3.Rows(Row2)("h"))
                                        Next
                                        Dim tmpY As Integer = curY
                                        ' If the stacked cells fall short of the row height, the
                                        ' last cell is stretched to close the gap.
                                        For row3 = 0 To dt3.Rows.Count - 1
                                            If (row3 = dt3.Rows.Count - 1) AndAlso (tmpY - curY + tableRowHeights(row3) < MaxRow) Then
                                                tableRowHeights(row3) = MaxRow - (tmpY - curY)
                                            End If
                                            tmpY += tableRowHeights(row3)
                                        Next
                                        ' If this row would end below the page's footer area, the
                                        ' row is not drawn: rowNumber points at it and the
                                        ' function returns, which makes ReportCard start a new
                                        ' page for the same student.
                                        Dim EmptyPageSpace As Integer = Report.PaperMargins.Top + Report.HeaderHeight + Report.BodyHeight + Report.FooterHeight
                                        If tmpY > EmptyPageSpace Then
                                            rowNumber = Row
                                            If Not forceOnePage Then
                                                Return curY
                                            End If

                                        End If
                                    End If
                                End If

                                ' Cells stack downward from curY; competency_mark columns reuse
                                ' the heights listed by the competency column, so that column has
                                ' to come first in column order.
                                For Row2 = 0 To dt3.Rows.Count - 1
                                    Dim y2 As Integer = curY
                                    For x = 0 To Row2 - 1
                                        y2 += tableRowHeights(x)
                                    Next
                                    Dim rec1 As New Rectangle(xx, y2, Report.ReportBody.Columns(column).dw, tableRowHeights(Row2))
                                    Dim fld As String = "description"
                                    ' The mark column shows c_mk; the competency column shows
                                    ' description.
                                    If Report.ReportBody.Columns(column).DataField1 = "competency_mark" Then
                                        fld = "c_mk"
                                    End If
                                    Dim txt1 = dt3.Rows(Row2)(fld).ToString
                                    Dim _fcolor1 As Color = Report.ReportBody.Columns(column).Font1Color
                                    If Report.ReportBody.Columns(column).CondFormat1 Then
                                        _fcolor1 = Fcolor
                                        Dim mk As Decimal
                                        If Decimal.TryParse(txt1, mk) Then
                                            If mk >= _pm Then
                                                _fcolor1 = Pcolor
                                            End If
                                        End If

                                    End If
                                    ' In forceOnePage mode competency text uses the size found by
                                    ' MeasureHeights.
                                    If Report.ReportBody.Columns(column).DataField1 = "competency" And forceOnePage Then
                                        g.DrawString(txt1, New Font(drawnfont.FontFamily, txtHeight), New SolidBrush(_fcolor1), New Rectangle(rec1.X + 2, rec1.Y, rec1.Width - 4, rec1.Height), CA2SF(Report.ReportBody.Columns(column).TextAlign1))
                                    Else

                                        g.DrawString(txt1, Report.ReportBody.Columns(column).Text1Font, New SolidBrush(_fcolor1), New Rectangle(rec1.X + 2, rec1.Y, rec1.Width - 4, rec1.Height), CA2SF(Report.ReportBody.Columns(column).TextAlign1))
                                    End If

                                    g.DrawRectangle(New Pen(Color.Black), rec1)
                                Next

                                ' The row grows to the total height of its competency cells.
                                If Not forceOnePage Then
                                    If tableRowHeights.Count = 0 Then
                                        MaxRow = rowheight
                                    Else
                                        MaxRow = 0
                                        For z = 0 To tableRowHeights.Count - 1
                                            MaxRow += tableRowHeights(z)
                                        Next
                                        If MaxRow < rowheight Then
                                            If forceOnePage Then
                                                MaxRow = rowheight
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            xx += Report.ReportBody.Columns(column).dw
                        End If
                    Next
                    xx = tempx

                    ' Every visible column gets a box as tall as the row, then its text.
                    For column As Integer = 0 To Report.ReportBody.Columns.Count - 1
                        If (Report.ReportBody.Columns(column).Visible) Then
                            rec = New Rectangle(xx, curY, Report.ReportBody.Columns(column).dw, MaxRow)
                            DrawRectangle(g, gpen, rec)
                            jsonFile.AddRectangle(rec, New Windows.Forms.Padding(0), gpen, Color.Transparent)
                            Try

                                Dim txt1 As String = ""
                                Dim txt2 As String = ""
                                Dim conditionTxt1 As String = ""
                                Dim conditionTxt2 As String = ""
                                Dim ans As Object = Nothing
                                ' All four expressions share one Try, so the first failing
                                ' expression leaves it and the ones after it empty.
                                Try


                                    ans = eb.EvalRow(Report.ReportBody.Columns(column).DataField1, Row)
                                    If ans IsNot Nothing Then txt1 = ans.ToString
                                    ans = eb.EvalRow(Report.ReportBody.Columns(column).CondRef1, Row)
                                    If ans IsNot Nothing Then conditionTxt1 = ans.ToString


                                    ans = eb.EvalRow(Report.ReportBody.Columns(column).DataField2, Row)
                                    If ans IsNot Nothing Then txt2 = ans.ToString
                                    ans = eb.EvalRow(Report.ReportBody.Columns(column).CondRef2, Row)
                                    If ans IsNot Nothing Then conditionTxt2 = ans.ToString
                                Catch ex As Exception

                                End Try

                                Dim font1Color As Color = Report.ReportBody.Columns(column).Font1Color
                                Dim font2Color As Color = Report.ReportBody.Columns(column).Font2Color


                                ' The colour follows CondRef1, not the displayed value: numeric
                                ' and at or above _pm gives the pass colour, otherwise the fail
                                ' colour.
                                If Report.ReportBody.Columns(column).CondFormat1 Then
                                    font1Color = Fcolor
                                    Dim mark As Decimal
                                    If Decimal.TryParse(conditionTxt1, mark) Then
                                        If mark >= _pm Then
                                            font1Color = Pcolor
                                        End If
                                    End If
                                End If

                                If Report.ReportBody.Columns(column).CondFormat2 Then
                                    font2Color = Fcolor
                                    Dim mark As Decimal
                                    If Decimal.TryParse(conditionTxt2, mark) Then
                                        If mark >= _pm Then
                                            font2Color = Pcolor
                                        End If
                                    End If
                                End If

                                Select Case Report.ReportBody.Columns(column).TextTransform1
                                    Case Shape.TxtTransform.UpperCase
                                        txt1 = txt1.ToUpper
                                    Case Shape.TxtTransform.LowerCase
                                        txt1 = txt1.ToLower
                                End Select
                                Select Case Report.ReportBody.Columns(column).TextTransform2
                                    Case Shape.TxtTransform.UpperCase
                                        txt2 = txt2.ToUpper
                                    Case Shape.TxtTransform.LowerCase
                                        txt2 = txt2.ToLower
                                End Select
                                Dim rec1, rec2 As Rectangle
                                Dim fntx As Font
                                ' Dual captions split the row into two halves separated by
                                ' LineSpacing.
                                If Report.ReportBody.Columns(column).DualCaption Then
                                    rec1 = New Rectangle(xx, curY, Report.ReportBody.Columns(column).dw, CInt(MaxRow / 2 - Report.ReportBody.Columns(column).LineSpacing))
                                    rec2 = New Rectangle(xx, CInt(curY + MaxRow / 2 + Report.ReportBody.Columns(column).LineSpacing), Report.ReportBody.Columns(column).dw, CInt(MaxRow / 2 - Report.ReportBody.Columns(column).LineSpacing))
                                    rec1 = FindTextRec(rec1, Report.ReportBody.Columns(column).Padding1)
                                    rec2 = FindTextRec(rec2, Report.ReportBody.Columns(column).Padding2)
                                    fntx = Report.ReportBody.Columns(column).Text1Font
                                    If Report.ReportBody.Columns(column).AutoFitText1 Then
                                        fntx = FitText(g, txt1, Report.ReportBody.Columns(column).Text1Font, New SolidBrush(font1Color), rec1, CA2SF(Report.ReportBody.Columns(column).TextAlign1))
                                    Else
                                        g.DrawString(txt1, Report.ReportBody.Columns(column).Text1Font, New SolidBrush(font1Color), rec1, CA2SF(Report.ReportBody.Columns(column).TextAlign1))
                                    End If
                                    jsonFile.AddText(rec1, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, txt1, fntx, font1Color, Report.ReportBody.Columns(column).TextAlign1)
                                    fntx = Report.ReportBody.Columns(column).Text2Font
                                    If Report.ReportBody.Columns(column).AutoFitText2 Then
                                        fntx = FitText(g, txt2, Report.ReportBody.Columns(column).Text2Font, New SolidBrush(font2Color), rec2, CA2SF(Report.ReportBody.Columns(column).TextAlign2))
                                    Else
                                        g.DrawString(txt2, Report.ReportBody.Columns(column).Text2Font, New SolidBrush(font2Color), rec2, CA2SF(Report.ReportBody.Columns(column).TextAlign2))
                                    End If
                                    jsonFile.AddText(rec2, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, txt2, fntx, font2Color, Report.ReportBody.Columns(column).TextAlign2)
                                Else
                                    rec = FindTextRec(rec, Report.ReportBody.Columns(column).Padding1)
                                    fntx = Report.ReportBody.Columns(column).Text1Font
                                    If Report.ReportBody.Columns(column).AutoFitText1 Then
                                        fntx = FitText(g, txt1, Report.ReportBody.Columns(column).Text1Font, New SolidBrush(font1Color), rec, CA2SF(Report.ReportBody.Columns(column).TextAlign1))
                                    Else
                                        g.DrawString(txt1, Report.ReportBody.Columns(column).Text1Font, New SolidBrush(font1Color), rec, CA2SF(Report.ReportBody.Columns(column).TextAlign1))
                                    End If
                                    jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, txt1, fntx, font1Color, Report.ReportBody.Columns(column).TextAlign1)
                                End If
                            Catch ex As Exception

                            End Try
                            xx += Report.ReportBody.Columns(column).dw
                        End If
                    Next
                    ' After each row: move down, grow the current section's label span, remember
                    ' the row's Type_id and set the resume point to the next row.
                    curY += MaxRow
                    SectionWidth += MaxRow
                    sec = .Data.Rows(Row).Item("Type_id")
                    rowNumber = Row + 1

                Next

                ' Closing label for the final section, followed by a box around the group column
                ' from the table top to the current y.
                If (b > 0) And (Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Left) Then
                    g.TranslateTransform(left, curY)
                    g.RotateTransform(-90)
                    rec = New Rectangle(0, 0, SectionWidth, b)
                    g.FillRectangle(New SolidBrush(Report.ReportBody.GroupBackColor), rec)
                    DrawRectangle(g, gpen, rec)
                    jsonFile.AddRectangle(rec, New Windows.Forms.Padding(0), gpen, Report.ReportBody.GroupBackColor, -90, left, curY)
                    Dim drawnfont1 As Font
                    If Report.ReportBody.ShowDualCaption Then
                        rec = New Rectangle(0, 0, SectionWidth, CInt(b / 2 + sectionHeight))
                        drawnfont1 = Report.ReportBody.GroupFont
                        If Report.ReportBody.ShrinkToFit Then
                            drawnfont1 = FitText(g, OtherSectionTitle, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                        Else
                            g.DrawString(OtherSectionTitle, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                        End If
                        jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, OtherSectionTitle, drawnfont1, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign, False, -90, left, curY)
                        rec = New Rectangle(0, CInt(b / 2 - sectionHeight), SectionWidth, CInt(b / 2 + sectionHeight))
                        If Report.ReportBody.GroupFont.Italic Then
                            drawnfont1 = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size)
                        Else
                            drawnfont1 = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size, FontStyle.Italic)
                        End If
                        If Report.ReportBody.ShrinkToFit Then
                            drawnfont1 = FitText(g, OtherSectionTitleSuffix, drawnfont1, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                        Else
                            g.DrawString(OtherSectionTitleSuffix, drawnfont1, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                        End If
                        Dim shift As Integer = CInt(b / 2 - sectionHeight)
                        rec = New Rectangle(shift, 0, SectionWidth, CInt(b / 2 + sectionHeight))
                        jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, OtherSectionTitleSuffix, drawnfont1, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign, False, -90, left, curY)
                    Else
                        Dim drawnfont2 As Font = Report.ReportBody.GroupFont
                        If Report.ReportBody.ShrinkToFit Then
                            drawnfont2 = FitText(g, OtherSectionTitle, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                        Else
                            g.DrawString(OtherSectionTitle, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rec, CA2SF(Report.ReportBody.GroupTextAlign))
                        End If
                        jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, OtherSectionTitle, drawnfont2, Report.ReportBody.GroupFontColor, Report.ReportBody.GroupTextAlign, False, -90, left, curY)
                    End If
                    rec = New Rectangle(0, 0, CInt(curY - y), b)
                    DrawRectangle(g, gpen, rec)
                    g.RotateTransform(90)
                    g.TranslateTransform(-left, -curY)
                    SectionWidth = 0

                End If
                ' Subtotal for the last section drawn, then the grand total over all of Data.
                If Report.ReportBody.ShowSubTotals Then
                    xx = left + b

                    SubTotal(g, Report.ReportBody, left, curY, .Data, gpen, rowheight, True, sec)
                    curY += rowheight
                End If
                If Report.ReportBody.ShowGrandTotal Then
                    SubTotal(g, Report.ReportBody, left, curY, .Data, gpen, rowheight, False, sec)
                    xx = left + b
                    rec = New Rectangle(xx, curY, 200, rowheight)
                    curY += rowheight
                End If
            End If
        End With
        ' sec is cleared when the call ends.
        sec = 0
        Return curY
    End Function
    ''' <summary>
    ''' Draws one total row at ry for the columns with EnableTotal: subtotals over the rows of Data
    ''' whose Type_id equals subjTypeID, or the grand total over all of Data. A total may span
    ''' ColumnSpan columns; its width is the sum of their visible widths.
    ''' </summary>
    Private Sub SubTotal(g As Graphics, rb As ReportDetail, left As Integer, ry As Integer, D As DataTable, gpen As Pen, hh As Integer, Subtotal As Boolean, subjTypeID As Integer)
        Dim cols As String = ""
        For c = 0 To D.Columns.Count - 1
            cols &= ", " & D.Columns(c).ColumnName
        Next
        With rb
            Dim SubjGroupHeight As Integer = .GroupWidth
            If .ShowSubjectType Then

            Else
                SubjGroupHeight = 0

            End If
            ' Starts after the group column when it sits at the left.
            Dim xx As Integer = left + SubjGroupHeight
            If rb.GroupTextPosition = ReportDetail.HeaderPosition.Top Then xx = left
            Dim rec As Rectangle
            Dim sum1 As Integer = 0
            For column As Integer = 0 To .Columns.Count - 1
                ' A span that would run past the last column disables that column's total.
                If (.Columns(column).EnableTotal) And (((column + .Columns(column).ColumnSpan) <= .Columns.Count) And ((column + .Columns(column).ColumnSpan >= 0))) Then

                    rec = New Rectangle(xx, ry, 0, hh)
                    For S = 0 To .Columns(column).ColumnSpan - 1
                        If .Columns(column + S).Visible Then
                            rec.Width += .Columns(column + S).dw
                        End If
                    Next

                    Dim txt1 As String = ""
                    Dim txt2 As String = ""
                    Try
                        ' Subtotals evaluate on a filtered copy of Data, so aggregate expressions
                        ' only see the section's rows.
                        If Subtotal Then
                            If .Columns(column).SubTotal1Field <> "" Then
                                Dim dv As New DataView(D)
                                dv.RowFilter = "Type_id=" & subjTypeID
                                Dim eb As New Eval.Evaluator
                                eb.DT = dv.ToTable
                                Dim ans As Object
                                ans = eb.Eval(.Columns(column).SubTotal1Field)
                                If ans IsNot Nothing Then txt1 = ans.ToString
                            End If
                        Else
                            If .Columns(column).Total1Field <> "" Then
                                Dim eb As New Eval.Evaluator
                                eb.DT = D
                                Dim ans = eb.Eval(.Columns(column).Total1Field)
                                If ans IsNot Nothing Then txt1 = ans.ToString

                            End If
                        End If
                    Catch ex As Exception
                        ' On failure the first text shows the exception message and the second
                        ' text shows "<Error>".
                        txt1 = ex.Message
                    End Try

                    Try
                        If Subtotal Then
                            If .Columns(column).SubTotal2Field <> "" Then
                                Try
                                    Dim dv As New DataView(D)
                                    dv.RowFilter = "Type_id=" & subjTypeID
                                    Dim eb As New Eval.Evaluator
                                    eb.DT = dv.ToTable
                                    Dim ans As Object
                                    ans = eb.Eval(.Columns(column).SubTotal2Field)
                                    If ans IsNot Nothing Then txt2 = ans.ToString
                                Catch ex As Exception
                                    txt2 = "<Error>"
                                End Try
                            End If
                        Else
                            If .Columns(column).Total2Field <> "" Then
                                Try
                                    Dim eb As New Eval.Evaluator
                                    eb.DT = D
                                    Dim ans = eb.Eval(.Columns(column).Total2Field)
                                    If ans IsNot Nothing Then txt2 = ans.ToString
                                Catch ex As Exception
                                    txt2 = "<Error>"
                                End Try
                            End If
                        End If
                    Catch ex As Exception
                        txt2 = ex.Message
                    End Try


                    ' sum1 holds the right edge of the last box, so a cell covered by an earlier
                    ' spanning box gets none: a span of widths 50 and 60 starting at x 100 boxes
                    ' up to 210, and the next column at x 150 is skipped.
                    If (.Columns(column).EnableBorder) And (rec.Width > 0) And (rec.X >= sum1) Then
                        DrawRectangle(g, gpen, rec)
                        jsonFile.AddRectangle(rec, New Windows.Forms.Padding(0), gpen, .GroupBackColor, 0)
                        sum1 = rec.Right
                    End If

                    If rec.Width > 0 Then
                        Dim _fcolor1 As Color = .Columns(column).Font1Color
                        Dim _fcolor2 As Color = .Columns(column).Font2Color

                        ' Colour rule as for body cells: the condition expression, evaluated on
                        ' the same rows as the total, must give a number at or above _pm for the
                        ' pass colour.
                        If .Columns(column).Total1CondFormat Then
                            _fcolor1 = Fcolor
                            Try
                                Dim eb As New Eval.Evaluator
                                If Subtotal Then
                                    Dim dv As New DataView(D)
                                    dv.RowFilter = "Type_id=" & subjTypeID
                                    eb.DT = dv.ToTable
                                Else
                                    eb.DT = D
                                End If
                                Dim ans As Object = eb.Eval(.Columns(column).Total1CondRef)
                                If (ans IsNot Nothing) Then
                                    Dim mk As Decimal
                                    If Decimal.TryParse(ans.ToString, mk) Then
                                        If mk >= _pm Then _fcolor1 = Pcolor
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        If .Columns(column).Total2CondFormat Then
                            _fcolor2 = Fcolor
                            Try
                                Dim eb As New Eval.Evaluator
                                If Subtotal Then
                                    Dim dv As New DataView(D)
                                    dv.RowFilter = "Type_id=" & subjTypeID
                                    eb.DT = dv.ToTable
                                Else
                                    eb.DT = D
                                End If
                                Dim ans As Object = eb.Eval(.Columns(column).Total2CondRef)
                                If (ans IsNot Nothing) Then
                                    Dim mk As Decimal
                                    If Decimal.TryParse(ans.ToString, mk) Then
                                        If mk >= _pm Then _fcolor2 = Pcolor
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        ' Dual totals split the row into two halves separated by LineSpacing.
                        If .Columns(column).EnableDualTotal Then
                            Dim rec1 As New Rectangle(xx, ry, rec.Width, CInt(hh / 2 - .Columns(column).LineSpacing))
                            Dim rec2 As New Rectangle(xx, CInt(ry + hh / 2 + .Columns(column).LineSpacing), rec.Width, CInt(hh / 2 - .Columns(column).LineSpacing))
                            rec1 = FindTextRec(rec1, .Columns(column).Total1Padding)
                            rec2 = FindTextRec(rec2, .Columns(column).Total2Padding)
                            Dim fnt As Font = .Columns(column).Total1Font

                            If .Columns(column).AutoFitText1 Then
                                fnt = FitText(g, txt1, .Columns(column).Total1Font, New SolidBrush(_fcolor1), rec1, CA2SF(.Columns(column).Total1Align))
                            Else
                                g.DrawString(txt1, .Columns(column).Total1Font, New SolidBrush(_fcolor1), rec1, CA2SF(.Columns(column).Total1Align))
                            End If
                            jsonFile.AddText(rec1, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, txt1, fnt, _fcolor1, .Columns(column).Total1Align, True)
                            fnt = .Columns(column).Total2Font
                            If .Columns(column).AutoFitText2 Then
                                fnt = FitText(g, txt2, .Columns(column).Total2Font, New SolidBrush(_fcolor2), rec2, CA2SF(.Columns(column).Total2Align))
                            Else
                                g.DrawString(txt2, .Columns(column).Total2Font, New SolidBrush(_fcolor2), rec2, CA2SF(.Columns(column).Total2Align))
                            End If
                            jsonFile.AddText(rec2, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, txt2, fnt, _fcolor2, .Columns(column).Total2Align, True)
                        Else
                            rec = FindTextRec(rec, .Columns(column).Total1Padding)
                            Dim fnt As Font = .Columns(column).Total1Font
                            If .Columns(column).AutoFitText1 Then
                                fnt = FitText(g, txt1, .Columns(column).Total1Font, New SolidBrush(_fcolor1), rec, CA2SF(.Columns(column).Total1Align))
                            Else
                                g.DrawString(txt1, .Columns(column).Total1Font, New SolidBrush(_fcolor1), rec, CA2SF(.Columns(column).Total1Align))
                            End If
                            jsonFile.AddText(rec, New Windows.Forms.Padding(0), New Pen(Color.Transparent, 0), Color.Transparent, txt1, fnt, _fcolor1, .Columns(column).Total1Align, True)
                        End If
                    End If
                End If
                ' xx moves by every visible column whether or not it has a total, so each total
                ' starts at its own column's x.
                If .Columns(column).Visible Then xx += .Columns(column).dw
            Next
        End With

    End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Copies the student at index curID into ColData row 0, which shape expressions read.
    ''' GetStudentData fills the row first and the listed columns are then set from the StudentRC
    ''' fields. Any failure shows a message box and drawing continues with whatever the row holds.
    ''' </summary>
    Public Sub RefreshData(curID As Integer)
        Try

            GetStudentData(ColData.Rows(0), Students(curID))
            ColData.Rows(0)("regnum") = Students(curID).ID
            ColData.Rows(0)("unique_id") = Students(curID).UID
            ColData.Rows(0)("studentname") = Students(curID).Sname



            ColData.Rows(0)("gender_en") = Students(curID).gender_en
            ColData.Rows(0)("gender_fr") = Students(curID).gender_fr
            ColData.Rows(0)("dob") = Students(curID).DOB
            ColData.Rows(0)("pob") = Students(curID).POB
            ColData.Rows(0)("repeater") = Students(curID).Repeater
            ColData.Rows(0)("classname") = Students(curID).ClassName
            ColData.Rows(0)("enrolment") = Students(curID).Enrolment
            ColData.Rows(0)("class") = Students(curID).[class]
            ColData.Rows(0)("level") = Students(curID).level
            ColData.Rows(0)("classmaster") = Students(curID).ClassMaster
            ColData.Rows(0)("specialty") = Students(curID).Specialty
            ColData.Rows(0)("specialtyname") = Students(curID).SpecialtyName
            ColData.Rows(0)("sectionname") = Students(curID).Sectionname


            ColData.Rows(0)("stream") = Students(curID).Stream
            ColData.Rows(0)("photo") = Students(curID).Photo
            ColData.Rows(0)("fees") = Students(curID).Fees
            ColData.Rows(0)("fee_paid") = Students(curID).Fee_Paid
            ColData.Rows(0)("fee_balance") = Students(curID).Fee_Balance

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error biding student Data")
        End Try
    End Sub
    ''' <summary>
    ''' Set on the first Dispose call.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the disposed flag is recorded; no resources are released here.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Tells the garbage collector that no finalizer needs to run for this instance.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
