' Lets the user design a report card page and shows it as it would print, with one student's
' sample data and the chosen zoom, inside pictureBox1. Loading reads a saved design, builds a
' single StudentRC and fills row 0 of ColData with its details and random sample numbers. Paint
' draws the page frame, the section guides, the subject table (RenderBody, SubTotal) and then the
' free shapes (RenderControls). Mouse, key and button handlers change the Drawings list and the
' page settings, and the property grid shows whatever is selected. Before each change they call
' Store, and the snapshots it collects feed the undo and redo stacks. Drawings must be written
' back into Report before Report is cloned, and read again from Report after a snapshot is
' restored.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports MySql.Data.MySqlClient
Imports QRCoder.QRCode

Public Class RCDesigner

    ''' <summary>
    ''' Selects the stored design: RCDesignerLoad loads it, and both the Save button and the prompt
    ''' shown on closing write it back.
    ''' </summary>
    Public ReportID As Integer = 1

    'Variables used in design
    Dim gradeDatatable As DataTable
    ''' <summary>
    ''' Scale from design units to screen pixels. Paint multiplies by it, and every mouse position
    ''' is divided by it before it is compared with a shape's rec.
    ''' </summary>
    Private Zoom As Single = 1.0F '1:100%, 1.4:140%
    ''' <summary>
    ''' Holds the paper size, margins and orientation between Page Setup runs. SetPaper(True) copies
    ''' its margins and orientation into Report.
    ''' </summary>
    Dim myPageSettings As New System.Drawing.Printing.PageSettings
    Dim Mgs As System.Drawing.Printing.Margins
    Dim PR As System.Drawing.Size
    ''' <summary>
    ''' The whole design: paper, sections, table body and shapes. Undo and redo replace this
    ''' reference with a cloned snapshot.
    ''' </summary>
    Dim Report As RCStructure
    ''' <summary>
    ''' ReportHeader and ReportFooter wrap Report so the property grid can show the header or footer
    ''' settings when the user clicks in that band.
    ''' </summary>
    Dim ReportHeader As ReptHeader
    Dim ReportFooter As ReptFooter
    ''' <summary>
    ''' Filled once at load with a single sample student. RenderBody reads only Students(0).
    ''' </summary>
    Dim Students As List(Of StudentRC)
    ''' <summary>
    ''' PrevPoint and CurPoint are in screen pixels. PrevPoint moves only by the whole design units
    ''' a drag has already applied.
    ''' </summary>
    Private PrevPoint As Point
    Private CurPoint As Point
    ''' <summary>
    ''' True between a left press and its release. While true, MouseMove drags shapes or the
    ''' selection band and gives no cursor feedback.
    ''' </summary>
    Private MsDown As Boolean = False
    ''' <summary>
    ''' Tag of the toolbar button or menu item waiting to be placed, in the form "ShapeN". The next
    ''' left press on the page places it, and then it is cleared.
    ''' </summary>
    Private WaitShape As String = ""
    ''' <summary>
    ''' Makes a Ctrl-drag duplicate the selection only once, on its first movement, instead of on
    ''' every mouse move.
    ''' </summary>
    Private Copied As Boolean = False
    ''' <summary>
    ''' The working shape list. It is the same list object as Report.Drawings until undo or redo
    ''' replaces Report, after which it is re-pointed to the new report's list.
    ''' </summary>
    Private Drawings As List(Of Shape)
    ''' <summary>
    ''' Indices into Drawings, not shape references. Reordering or deleting shapes must update these
    ''' indices, or they will point at the wrong shapes.
    ''' </summary>
    Private selectedShape As New List(Of Integer)
    ''' <summary>
    ''' Index of the shape last pressed. Resizing acts on this shape alone, even when several shapes
    ''' are selected.
    ''' </summary>
    Private HoverShape As Integer = 0
    ''' <summary>
    ''' Set once a drag has actually moved something. MouseUp uses it to tell a plain click from a
    ''' drag.
    ''' </summary>
    Private moved As Boolean = False
    ''' <summary>
    ''' Hit code from SetHandle for the current press: 0 for nothing, 1 to move, 2 to 9 for the
    ''' resize handles.
    ''' </summary>
    Private ActionType As Integer = 0
    ''' <summary>
    ''' When true, ProcessCmdKey leaves the arrow and Delete keys to the default handling instead of
    ''' nudging or deleting shapes.
    ''' </summary>
    Private pgFocused As Boolean = False
    ''' <summary>
    ''' Screen point where the selection band started. The band runs from here to CurPoint.
    ''' </summary>
    Private cmp As Point = Point.Empty
    ''' <summary>
    ''' True while a press that began on empty paper drags a selection band.
    ''' </summary>
    Private msel As Boolean = False
    ''' <summary>
    ''' Pass and fail colours for conditional formatting. A reference value at or above _pm draws in
    ''' Pcolor; anything else, including text that is not a number, draws in Fcolor.
    ''' </summary>
    Dim Pcolor As Color = Color.Green
    Dim Fcolor As Color = Color.Red

    ''' <summary>
    ''' Snapshots of Report taken before each change. The debounce timer and Redo push onto it, and
    ''' Undo pops from it.
    ''' </summary>
    Private UndoStack As New CustomStack(10)
    ''' <summary>
    ''' Cleared whenever a fresh change is pushed, because redo states belong to a history that is
    ''' no longer current.
    ''' </summary>
    Private RedoStack As New Stack(Of RCStructure)
    ''' <summary>
    ''' The snapshot that Store took at the start of the current burst of changes. The timer pushes
    ''' it once the burst has ended.
    ''' </summary>
    Private pending As RCStructure
    Private saving As Boolean = False
    ''' <summary>
    ''' Makes a single drag call Store only once. MouseUp resets it.
    ''' </summary>
    Private stored As Boolean = False
    ''' <summary>
    ''' Set when an undo snapshot is pushed and cleared after a save. While it is true, closing the
    ''' form asks whether to save.
    ''' </summary>
    Private changesMade As Boolean = False
    Dim ErrorMessage As String = ""
    ''' <summary>
    ''' Used only to read the printer's list of paper sizes, so that a named paper can be matched to
    ''' the printer's exact size.
    ''' </summary>
    Dim printDocument1 As New System.Drawing.Printing.PrintDocument
    Dim stackTimer As New System.Windows.Forms.Timer
    Dim bif As New buildinFunctions

    Public Sub New()
        InitializeComponent()
        ' stackTimer debounces undo snapshots. Store restarts a 1 s countdown, so a burst of
        ' nudges or edits becomes one snapshot, of the state before the first of them, pushed one
        ' second after the last of them.
        stackTimer.Interval = 1000
        AddHandler stackTimer.Tick, AddressOf Undo_timer_tick
    End Sub

    ''' <summary>
    ''' Called before a change is made. Only the first call of a burst clones Report; later calls
    ''' only push the deadline back.
    ''' </summary>
    Public Sub Store()
        ' Store is called before each edit; the first call of a burst keeps the state to return to.
        If Not stackTimer.Enabled Then Report.Drawings = Drawings : pending = Report.Clone()
        ' Stop followed by Start restarts the countdown. Nudges at 0 s, 0.4 s and 0.8 s give one
        ' push at 1.8 s, holding the state from before the first nudge.
        stackTimer.Stop()
        stackTimer.Interval = 1000
        stackTimer.Start()
        stackTimer.Enabled = True
    End Sub

    Sub Undo_timer_tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Disabled first so the next Store starts a new burst and takes a fresh snapshot.
        stackTimer.Enabled = False
        Try
            ' Drawings is the working list the designer edits. It is written back into Report;
            ' the snapshot pushed is the one Store took before the edits.
            Report.Drawings = Drawings
            ' The snapshot pushed is the one Store took before the changes, not the current state,
            ' so undo returns to how the design looked before the burst.
            Dim rstruc As RCStructure = pending
            ' Any pushed snapshot counts as an unsaved change for the prompt shown on closing.
            changesMade = True
            UndoStack.Push(rstruc)
            ' A new change after some undos drops the redo history.
            RedoStack.Clear()
            CheckRedoUndo()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' button12 is undo and button13 is redo (Ctrl+Z and Ctrl+Y in ProcessCmdKey call them). Each
    ''' is enabled only while its stack has entries.
    ''' </summary>
    Sub CheckRedoUndo()
        If UndoStack.Count() > 0 Then
            button12.Enabled = True
        Else
            button12.Enabled = False
        End If

        If RedoStack.Count > 0 Then
            button13.Enabled = True
        Else
            button13.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Does one of two jobs, chosen by label1's text as set by ShowProperty: a field picker for
    ''' bound shapes, or Page Setup otherwise.
    ''' </summary>
    Sub Button1Click(sender As Object, e As EventArgs)
        ' For "Bound Textbox" or "Bound Image", the chosen field expression is written to every
        ' selected shape, so a multi-selection gets the same binding.
        If label1.Text = "Bound Textbox" Or label1.Text = "Bound Image" Then
            Dim objX As New FieldListX
            If selectedShape.Count > 0 Then
                ' The dialog opens on the first selected shape's field, so with mixed bindings it
                ' shows only that one.
                objX.Field = Drawings(selectedShape(0)).datfield
            End If

            objX.ShowDialog()
            If objX.OK Then
                For i As Integer = 0 To selectedShape.Count - 1
                    Drawings(selectedShape(i)).datfield = objX.Field
                Next
                ShowProperty(True)
                pictureBox1.Invalidate()
            End If
            objX.Dispose()
            Return
        End If
        ' Otherwise the page setup dialog runs, seeded with Report's current margins and
        ' orientation so it opens on the design's values.
        Dim PSetup As New System.Windows.Forms.PageSetupDialog()
        myPageSettings.Margins = Report.PaperMargins
        myPageSettings.Landscape = Report.Landscape
        PSetup.PageSettings = myPageSettings
        If (PSetup.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            myPageSettings = PSetup.PageSettings
            Report.Paper = PSetup.PageSettings.PaperSize.PaperName
            ' Pw and Ph hold the page as it lies. In landscape the paper's width and height swap:
            ' A4 at 827 x 1169 hundredths of an inch becomes Pw 1169 and Ph 827.
            If PSetup.PageSettings.Landscape Then
                Report.Pw = PSetup.PageSettings.PaperSize.Height
                Report.Ph = PSetup.PageSettings.PaperSize.Width
            Else
                Report.Pw = PSetup.PageSettings.PaperSize.Width
                Report.Ph = PSetup.PageSettings.PaperSize.Height
            End If
            ' SetPaper(True) takes an undo snapshot and copies the margins, orientation and new
            ' size into the sheet layout.
            SetPaper(True)
        End If
    End Sub

    ''' <summary>
    ''' Builds the sample data the designer previews: grading rows for grade tables, one StudentRC,
    ''' and ColData row 0 for bound fields. It then loads the stored design and lays the page out.
    ''' </summary>
    Sub RCDesignerLoad(sender As Object, e As EventArgs)
        ' This grading table is what GradeBox shapes in RenderControls list, one table row for
        ' each grading row.
        gradeDatatable = getGradingTable(1)

        ' Row 0 of ColData is written below without a check, so ColData must have at least one row
        ' by this point.
        SetColData()
        ReadProfile()
        ' An empty string keeps the default green, and Failedcolorstring keeps the default red.
        ' Any other value is read as an HTML colour.
        Dim ctl As String = Passedcolorstring("")
        If ctl <> "" Then
            Pcolor = ColorTranslator.FromHtml(ctl)
        End If
        ctl = Failedcolorstring("")
        If ctl <> "" Then
            Fcolor = ColorTranslator.FromHtml(ctl)
        End If
        Students = New List(Of StudentRC)
        ' A single sample student. Its exam, term and council lookups are filled before
        ' GetStudentData reads ColData row 0 into it.
        Dim s As New StudentRC(True)
        s.SeqDT = getdatatable("SELECT id FROM exam", "", True, 0)
        s.TermDT = getdatatable("SELECT id FROM term", "", True, 0)
        Dim cc As DataTable = getdatatable("SELECT id, cc_name FROM class_council_item", "", True, 0)
        s.getDisciplinaryRecord(cc)
        GetStudentData(ColData.Rows(0), s)
        Students.Add(s)
        ' Copies the student's identity fields back into ColData so bound textboxes can show
        ' real-looking values through their expressions.
        ColData.Rows(0)("regnum") = Students(0).ID
        ColData.Rows(0)("unique_id") = Students(0).UID
        ColData.Rows(0)("studentname") = Students(0).Sname
        ColData.Rows(0)("gender_en") = Students(0).gender_en
        ColData.Rows(0)("gender_fr") = Students(0).gender_fr
        ColData.Rows(0)("dob") = Students(0).DOB
        ColData.Rows(0)("pob") = Students(0).POB
        ColData.Rows(0)("repeater") = Students(0).Repeater
        ColData.Rows(0)("classname") = Students(0).ClassName
        ColData.Rows(0)("enrolment") = Students(0).Enrolment
        ColData.Rows(0)("class") = Students(0).[Class]
        ColData.Rows(0)("level") = Students(0).level
        ColData.Rows(0)("classmaster") = Students(0).ClassMaster
        ColData.Rows(0)("specialty") = Students(0).Specialty
        ColData.Rows(0)("specialtyname") = Students(0).SpecialtyName
        ColData.Rows(0)("sectionname") = Students(0).Sectionname
        ColData.Rows(0)("stream") = Students(0).Stream
        ' The photo column holds the sample picture as Base64 PNG text. That is the form the
        ' Base64ToImage fallback in RenderControls decodes.
        ColData.Rows(0)("photo") = ImageToBase64(pictureBox2.Image, System.Drawing.Imaging.ImageFormat.Png)
        ' Fills each numeric-looking column with random sample values chosen by name. The tests
        ' run in order, so a column named "avg_rank" matches "avg" first and gets an average, not
        ' a rank.
        Dim r As New Random
        For i As Integer = 0 To ColData.Columns.Count - 1
            Dim cname As String = ColData.Columns(i).ColumnName
            Dim ctName As String = cname.ToLower()
            ' r.Next(0, 2000) / 100 gives averages from 0 to 19.99. Coefficients fall between 1.0
            ' and 79.9, and scores between 1.00 and 999.98.
            If ctName.Contains("avg") Then
                ColData.Rows(0)(cname) = r.Next(0, 2000) / 100
            ElseIf ctName.Contains("rank") Then
                ColData.Rows(0)(cname) = r.Next(0, 50)
            ElseIf ctName.Contains("remark_en") Then
                ColData.Rows(0)(cname) = "Average"
            ElseIf ctName.Contains("remark_fr") Then
                ColData.Rows(0)(cname) = "Moyenne"
            ElseIf ctName.Contains("coef") Then
                ColData.Rows(0)(cname) = r.Next(10, 800) / 10
            ElseIf ctName.Contains("score") Then
                ColData.Rows(0)(cname) = r.Next(100, 99999) / 100
            ElseIf ctName.Contains("sat") Or ctName.Contains("attempted") Or ctName.Contains("passed") Then
                ColData.Rows(0)(cname) = r.Next(0, 40)
            ElseIf ctName.Contains("number_of") Then
                ColData.Rows(0)(cname) = r.Next(0, 35)
            End If
        Next
        ' Defaults of six exams and three terms. With DynamicExams they are counted from the exam
        ' table instead: all exam rows, and distinct e_term values.
        Dim seqs As Integer = 6
        Dim terms As Integer = 3
        If DynamicExams Then
            seqs = getdatatable("SELECT id FROM exam", "", True, 0).Rows.Count
            terms = getdatatable("SELECT DISTINCT e_term FROM exam", "", True, 0).Rows.Count

        End If
        ' A fresh design is created first. A stored design is then read into it, and Drawings,
        ' ReportHeader and ReportFooter are all tied to this instance.
        Report = New RCStructure
        Drawings = Report.Drawings
        ReportHeader = New ReptHeader(Report)
        ReportFooter = New ReptFooter(Report)
        Dim msg As String = ""
        ' An empty result means no stored design. The default design stays in place and label3
        ' shows the message once SetPaper has run.
        Dim xs As String = LoadReportCardDesign(ReportID)
        If xs = "" Then
            msg = "Custom Report Design Not Found"
        Else
            Report.ReportFromString(xs, False)
        End If
        ' Starts from a custom size built from the design's paper name and dimensions, then swaps
        ' in the printer's own size when a paper name matches exactly (case-sensitive here).
        myPageSettings.PaperSize = New Drawing.Printing.PaperSize(Report.Paper, Report.PaperWidth, Report.PaperHeight)
        For i As Integer = 0 To printDocument1.PrinterSettings.PaperSizes.Count - 1
            If printDocument1.PrinterSettings.PaperSizes(i).PaperName = Report.Paper Then
                myPageSettings.PaperSize = printDocument1.PrinterSettings.PaperSizes(i)
                Exit For
            End If
        Next
        ' With False no undo snapshot is taken. It only re-derives the card size and sizes the
        ' drawing panel.
        SetPaper(False)
        If msg <> "" Then
            label3.Text = msg
        End If
    End Sub

    ''' <summary>
    ''' Builds page settings for a loaded design or, with no design, for A4. A printer paper whose
    ''' name matches, ignoring case, replaces the custom size.
    ''' </summary>
    Private Function newPageSettings(Optional rp As RCStructure = Nothing) As System.Drawing.Printing.PageSettings
        Dim psetting As New System.Drawing.Printing.PageSettings
        Try
            ' A4 is given as 827 x 1169 hundredths of an inch, which is 8.27 by 11.69 inches.
            If rp Is Nothing Then
                psetting.PaperSize = New Drawing.Printing.PaperSize("A4", 827, 1169)
                For i As Integer = 0 To printDocument1.PrinterSettings.PaperSizes.Count - 1
                    If printDocument1.PrinterSettings.PaperSizes(i).PaperName = "A4" Then
                        psetting.PaperSize = printDocument1.PrinterSettings.PaperSizes(i)
                        Exit For
                    End If
                Next
                Return psetting
            End If

            psetting.PaperSize = New Drawing.Printing.PaperSize(rp.Paper, rp.PaperWidth, rp.PaperHeight)
            For i As Integer = 0 To printDocument1.PrinterSettings.PaperSizes.Count - 1
                If printDocument1.PrinterSettings.PaperSizes(i).PaperName.ToLower() = rp.Paper.ToLower() Then
                    psetting.PaperSize = printDocument1.PrinterSettings.PaperSizes(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' On failure the user sees a message and gets back whatever settings were filled in up
            ' to that point.
            MessageBox.Show(ex.Message, "Error setting paper size")
        End Try
        Return psetting
    End Function

    ''' <summary>
    ''' Clearing pgFocused lets the arrow and Delete keys act on the selected shapes again.
    ''' </summary>
    Sub PictureBox1Click(sender As Object, e As EventArgs)
        pgFocused = False
    End Sub

    ''' <summary>
    ''' Paints the page in layers: grid, background image with wash, page border, section guides,
    ''' subject table, then shapes on top. Expression errors gathered during the paint are shown
    ''' once it ends.
    ''' </summary>
    Sub PictureBox1Paint(sender As Object, e As PaintEventArgs)
        ' Cleared on each paint, so the messages shown come from this paint only.
        ErrorMessage = ""
        label3.Visible = False
        Try
            Dim G As Graphics = e.Graphics
            G.Clear(Color.White)
            ' Gridlines are drawn before the scale transform, in screen pixels, spaced 10 * Zoom.
            ' At zoom 1.5 they are 15 pixels apart, which is 10 design units.
            If Report.ShowGridlines Then
                Dim r As Single
                For r = 0 To pictureBox1.Height - 1 Step 10 * Zoom
                    G.DrawLine(Pens.LightGray, 0, r, pictureBox1.Width, r)
                Next r
                Dim c As Single
                For c = 0 To pictureBox1.Width - 1 Step 10 * Zoom
                    G.DrawLine(Pens.LightGray, c, 0, c, pictureBox1.Height)
                Next c
            End If
            ' From here on all drawing is in design units, so shapes and the table scale together
            ' with the zoom.
            G.ScaleTransform(Zoom, Zoom)
            G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If Report.backImg IsNot Nothing Then
                Dim rec As New Rectangle(Report.backImgPadding.Left, Report.backImgPadding.Top,
                         pictureBox1.Width - Report.backImgPadding.Left - Report.backImgPadding.Right, pictureBox1.Height - Report.backImgPadding.Top - Report.backImgPadding.Bottom)

            End If
            Dim r1 As Rectangle
            ' r1 is the printable area inside the margins. The border and the dashed guide are
            ' both drawn around it.
            With Report
                r1 = New Rectangle(.PaperMargins.Left, .PaperMargins.Top, .PaperWidth - .PaperMargins.Left -
                                   .PaperMargins.Right, .PaperHeight - .PaperMargins.Top - .PaperMargins.Bottom)
                Dim backImage As Image = Report.backImg
                ' backImgLogo replaces the chosen background image with DBmodule.logo.
                If Report.backImgLogo Then
                    backImage = DBmodule.logo
                End If
                ' Fits the image inside the padded page while keeping its aspect ratio. With a 700
                ' x 1000 area and a 350 x 250 image, 2 is not greater than 4, so mg = 2: the image
                ' becomes 700 x 500 and is centred 250 units down.
                If backImage IsNot Nothing Then
                    Dim rec As New Rectangle(Report.backImgPadding.Left, Report.backImgPadding.Top,
                             .PaperWidth - Report.backImgPadding.Left - Report.backImgPadding.Right, .PaperHeight - Report.backImgPadding.Top - Report.backImgPadding.Bottom)
                    Dim mg As Decimal = 1
                    If (rec.Width / backImage.Width) > (rec.Height / backImage.Height) Then
                        mg = (rec.Height / backImage.Height)
                    Else
                        mg = (rec.Width / backImage.Width)
                    End If
                    rec = New Rectangle(rec.X + (rec.Width - backImage.Width * mg) / 2, rec.Y + (rec.Height - backImage.Height * mg) / 2, backImage.Width * mg, backImage.Height * mg)

                    ' The image is resampled to the fitted size before drawing.
                    Dim g2 As Image = New Bitmap(backImage, rec.Width, rec.Height)
                    G.DrawImage(g2, rec)
                    ' A white veil of alpha 255 - backImgWash lies over the image. A wash of 0
                    ' hides it completely, and 200 leaves a light 55-alpha veil.
                    Dim washBrush As New SolidBrush(Color.FromArgb(255 - Report.backImgWash, 255, 255, 255))
                    G.FillRectangle(washBrush, rec)
                End If

                ' The border is one wide pen. The compound styles then draw white strokes across
                ' it to split it into bands.
                If .BorderWidth > 0 Then
                    Dim w As Integer = .BorderWidth
                    Dim p As New Pen(.BorderColor, w)
                    ' Inset alignment keeps the stroke inside the rectangle handed to
                    ' DrawRectangle.
                    p.Alignment = Drawing2D.PenAlignment.Inset
                    p.DashStyle = .BorderStyle
                    G.DrawRectangle(p, InflateRectangle(r1, w))
                    ' With w = 15, DoubleLine draws a 5-wide white stroke at the w/2 offset. The
                    ' other styles draw 3-wide strokes at 3w/10 and 7w/10; TrippleLine draws at
                    ' both.
                    Select Case .CompoundStyle
                        Case RCStructure.Border_CompoundStyle.DoubleLine
                            G.DrawRectangle(New Pen(Brushes.White, w / 3), InflateRectangle(r1, w / 2))
                        Case RCStructure.Border_CompoundStyle.ThickThin
                            G.DrawRectangle(New Pen(Brushes.White, w / 5), InflateRectangle(r1, 3 * w / 10))
                        Case RCStructure.Border_CompoundStyle.ThinThick
                            G.DrawRectangle(New Pen(Brushes.White, w / 5), InflateRectangle(r1, 7 * w / 10))
                        Case RCStructure.Border_CompoundStyle.TrippleLine
                            G.DrawRectangle(New Pen(Brushes.White, w / 5), InflateRectangle(r1, 3 * w / 10))
                            G.DrawRectangle(New Pen(Brushes.White, w / 5), InflateRectangle(r1, 7 * w / 10))
                    End Select
                End If

                ' Dashed guides mark the margin box and the bottom edges of the header, body and
                ' footer. With a top margin of 40, a header of 200 and a body of 700, the lines
                ' fall at 240 and 940.
                Dim Relief As New Pen(Brushes.Gray, 1)
                Relief.DashStyle = Drawing2D.DashStyle.DashDot
                G.DrawRectangle(Relief, r1)
                G.DrawLine(Relief, New Point(.PaperMargins.Left, .PaperMargins.Top + .HeaderHeight), New Point(.PaperWidth - .PaperMargins.Right, .PaperMargins.Top + .HeaderHeight))
                G.DrawLine(Relief, New Point(.PaperMargins.Left, .PaperMargins.Top + .HeaderHeight + .BodyHeight), New Point(.PaperWidth - .PaperMargins.Right, .PaperMargins.Top + .HeaderHeight + .BodyHeight))
                G.DrawLine(Relief, New Point(.PaperMargins.Left, .PaperMargins.Top + .HeaderHeight + .BodyHeight + .FooterHeight), New Point(.PaperWidth - .PaperMargins.Right, .PaperMargins.Top + .HeaderHeight + .BodyHeight + .FooterHeight))
                ' The subject table fills the body band between the margins.
                RenderBody(G, .PaperMargins.Top + .HeaderHeight, .BodyHeight, .PaperMargins.Left, .PaperWidth - .PaperMargins.Right - .PaperMargins.Left)
                r1.Height = .HeaderHeight
                r1.Height = .BodyHeight
                r1.Y = .PaperMargins.Top + .HeaderHeight
                r1.Height = .FooterHeight
                r1.Y = .PaperMargins.Top + .HeaderHeight + .BodyHeight
            End With
            ' Shapes are drawn after the body, so they cover the table.
            RenderControls(G)
        Catch ex As Exception
            ' An exception here stops the rest of the paint. It is reported the same way as
            ' expression errors.
            ErrorMessage &= vbCrLf & ex.Message
        End Try
        ' Each message is stored with a leading CrLf, so the text is longer than 5 characters only
        ' when a real message follows. Substring(2) strips the first CrLf.
        If ErrorMessage.Length > 5 Then
            label3.Text = "Error in expression(s)"
            richTextBox1.Text = ErrorMessage.Substring(2)
            label3.Visible = True
        Else
            label3.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Draws each shape in list order, so later shapes cover earlier ones; the mouse hit test scans
    ''' from the end to match. It then draws handles for the selected shapes.
    ''' </summary>
    Private Sub RenderControls(g As Graphics)
        ' Bound textboxes evaluate against a copy of ColData rather than ColData itself.
        Dim colDataCopy As DataTable = ColData.Copy
        ' Nothing entries are skipped, so holes in the list do not stop the paint.
        For i As Integer = 0 To Drawings.Count - 1
            If Drawings(i) Is Nothing Then Continue For
            Dim r As Rectangle = Drawings(i).rec
            Dim p As New Pen(New SolidBrush(Drawings(i).Border_color), Drawings(i).Border_Width)
            p.DashStyle = Drawings(i).LineDashStyle
            ' Shape types: 0 line, 1 rounded box, 2 ellipse, 3 static text, 4 image, 5 bound text,
            ' 6 bound image or code, 7 grading table.
            Select Case Drawings(i).ShapeType
                Case 0
                    ' For a line, rec is a vector from its location to location plus size. Width
                    ' and height may be negative after a resize.
                    g.DrawLine(p, r.Location, New Point(r.X + r.Width, r.Y + r.Height))

                Case 1
                    Dim path As Drawing2D.GraphicsPath = GetRoundedRectPath(Drawings(i).rec,
                  Drawings(i).Border_Radius.Left, Drawings(i).Border_Radius.Top, Drawings(i).Border_Radius.Right, Drawings(i).Border_Radius.Bottom)
                    g.FillPath(New SolidBrush(Drawings(i).Background_color), path)
                    If Drawings(i).Border_Width > 0 Then
                        g.DrawPath(p, path)
                    End If

                Case 2
                    g.FillEllipse(New SolidBrush(Drawings(i).Background_color), r)
                    If Drawings(i).Border_Width > 0 Then
                        g.DrawEllipse(p, Drawings(i).rec)
                    End If

                Case 3
                    Dim path As Drawing2D.GraphicsPath = GetRoundedRectPath(Drawings(i).rec,
                                                               Drawings(i).Border_Radius.Left, Drawings(i).Border_Radius.Top, Drawings(i).Border_Radius.Right, Drawings(i).Border_Radius.Bottom)
                    g.FillPath(New SolidBrush(Drawings(i).Background_color), path)
                    If Drawings(i).Border_Width > 0 Then
                        g.DrawPath(p, path)
                    End If
                    ' Text is laid out inside the rectangle less its TxtPadding.
                    Dim strRec As Rectangle = FindTextRec(Drawings(i).rec, Drawings(i).TxtPadding)
                    ' StrX is rebuilt from txt on each paint, then put into upper or lower case if
                    ' TxtCaseMode asks for it.
                    Drawings(i).StrX = Drawings(i).txt
                    Select Case Drawings(i).TxtCaseMode
                        Case Shape.TxtTransform.UpperCase
                            Drawings(i).StrX = Drawings(i).StrX.ToUpper
                        Case Shape.TxtTransform.LowerCase
                            Drawings(i).StrX = Drawings(i).StrX.ToLower
                    End Select
                    ' fitext draws through FitText instead of plain DrawString.
                    If Drawings(i).fitext Then
                        FitText(g, Drawings(i).StrX, Drawings(i).TxtFont, New SolidBrush(Drawings(i).TxtColor), strRec, CA2SF(Drawings(i).TxtAlign))
                    Else
                        g.DrawString(Drawings(i).StrX, Drawings(i).TxtFont, New SolidBrush(Drawings(i).TxtColor), strRec, CA2SF(Drawings(i).TxtAlign))
                    End If

                Case 4 'image
                    Dim path As Drawing2D.GraphicsPath = GetRoundedRectPath(Drawings(i).rec,
                                               Drawings(i).Border_Radius.Left, Drawings(i).Border_Radius.Top, Drawings(i).Border_Radius.Right, Drawings(i).Border_Radius.Bottom)
                    g.FillPath(New SolidBrush(Drawings(i).Background_color), path)
                    ' The picture is clipped to the shape's corner radii before it is drawn. The
                    ' border is stroked afterwards so it stays on top.
                    If Drawings(i).Img IsNot Nothing Then
                        g.DrawImage(RoundImageConers(Drawings(i).Img, Drawings(i).rec, Drawings(i).Border_Radius), Drawings(i).rec)
                    End If

                    If Drawings(i).Border_Width > 0 Then
                        g.DrawPath(p, path)
                    End If
                    ' Shows the Remove picture menu item only while exactly one shape is selected
                    ' and that shape is this image.
                    If selectedShape.Count = 1 Then
                        If selectedShape(0) = i Then
                            removePictureToolStripMenuItem.Visible = True
                        Else
                            removePictureToolStripMenuItem.Visible = False
                        End If
                    Else
                        removePictureToolStripMenuItem.Visible = False
                    End If
                Case 5
                    Dim path As Drawing2D.GraphicsPath = GetRoundedRectPath(Drawings(i).rec,
                  Drawings(i).Border_Radius.Left, Drawings(i).Border_Radius.Top, Drawings(i).Border_Radius.Right, Drawings(i).Border_Radius.Bottom)
                    g.FillPath(New SolidBrush(Drawings(i).Background_color), path)
                    If Drawings(i).Border_Width > 0 Then
                        g.DrawPath(p, path)
                    End If
                    Dim strRec As Rectangle = FindTextRec(Drawings(i).rec, Drawings(i).TxtPadding)
                    ' Shapes with an empty datfield draw only their box. Otherwise the expression
                    ' is evaluated against ColData row 0, or without a row if the table is empty.
                    Dim fdData As Object = ""
                    If Drawings(i).datfield <> "" Then
                        Dim evaluator As New Eval.Evaluator
                        evaluator.DT = colDataCopy
                        Try
                            If evaluator.DT.Rows.Count > 0 Then
                                fdData = evaluator.EvalRow(Drawings(i).datfield, 0)
                            Else
                                fdData = evaluator.Eval(Drawings(i).datfield)
                            End If
                        Catch ex As Exception
                            fdData = "<Error>"
                            ErrorMessage &= vbCrLf & ex.Message
                        End Try
                        ' DatFormat runs through VB Format: a value of 12.5 with "0.00" gives
                        ' "12.50". Blank values are not formatted, and a format that throws shows
                        ' "Format Error".
                        If Drawings(i).DatFormat.Length > 0 Then
                            Try
                                If fdData IsNot Nothing AndAlso Trim(fdData.ToString()) <> "" Then
                                    Drawings(i).StrX = Format(fdData, Drawings(i).DatFormat)
                                End If
                            Catch ex As Exception
                                Drawings(i).StrX = "Format Error"
                            End Try
                        Else
                            If fdData Is Nothing Then
                                Drawings(i).StrX = ""
                            Else
                                Drawings(i).StrX = fdData.ToString()
                            End If
                        End If
                        Dim ctl As Color = Drawings(i).TxtColor
                        ' Conditional colour compares Ref, evaluated as text and parsed as a
                        ' Decimal, with _pm. With _pm 10, a Ref of 9.5 draws in Fcolor and 10
                        ' draws in Pcolor.
                        If Drawings(i).condform Then
                            ctl = Fcolor
                            Dim xstr As String = evaluator.EvalString(Drawings(i).Ref).ToString()
                            Dim ref As Decimal
                            If Decimal.TryParse(xstr, ref) Then
                                If ref >= _pm Then
                                    ctl = Pcolor
                                End If
                            End If

                        End If
                        ' Case changes come after formatting, so they also apply to formatted
                        ' dates and numbers.
                        Try
                            Select Case Drawings(i).TxtCaseMode
                                Case Shape.TxtTransform.UpperCase
                                    Drawings(i).StrX = Drawings(i).StrX.ToUpper
                                Case Shape.TxtTransform.LowerCase
                                    Drawings(i).StrX = Drawings(i).StrX.ToLower
                            End Select
                            If Drawings(i).fitext Then
                                FitText(g, Drawings(i).StrX, Drawings(i).TxtFont, New SolidBrush(ctl), strRec, CA2SF(Drawings(i).TxtAlign))
                            Else
                                g.DrawString(Drawings(i).StrX, Drawings(i).TxtFont, New SolidBrush(ctl), strRec, CA2SF(Drawings(i).TxtAlign))
                            End If
                        Catch ex As Exception
                            ErrorMessage &= vbCrLf & ex.Message
                        End Try

                    End If

                ' Bound image: the field's value is evaluated against ColData itself, then drawn
                ' as a barcode, a QR code or a Base64 picture, depending on RenderAs.
                Case 6
                    Dim path As Drawing2D.GraphicsPath = GetRoundedRectPath(Drawings(i).rec,
               Drawings(i).Border_Radius.Left, Drawings(i).Border_Radius.Top, Drawings(i).Border_Radius.Right, Drawings(i).Border_Radius.Bottom)
                    g.FillPath(New SolidBrush(Drawings(i).Background_color), path)
                    Try
                        Dim imgstring As String = ""
                        Try
                            Dim evaluator As New Eval.Evaluator
                            evaluator.DT = ColData
                            Dim fdData As Object = Nothing
                            If evaluator.DT IsNot Nothing Then
                                If evaluator.DT.Rows.Count > 0 Then
                                    fdData = evaluator.EvalRow(Drawings(i).datfield, 0)
                                End If
                            Else
                                fdData = evaluator.Eval(Drawings(i).datfield)
                            End If
                            If fdData IsNot Nothing Then
                                imgstring = fdData.ToString
                            End If
                        Catch ex As Exception
                            ErrorMessage &= vbCrLf & ex.Message
                        End Try
                        ' An empty value draws nothing inside the box, although its background and
                        ' border still appear.
                        If imgstring.Length > 0 Then
                            Select Case Drawings(i).RenderAs
                                Case Shape.ImageMode.Barcode_Code39
                                    Dim QR As New Barcodes.Code39
                                    ' Codes are generated only for values shorter than 100
                                    ' characters.
                                    If imgstring.Length < 100 Then
                                        Drawings(i).ImgX = QR.Generate(imgstring)
                                    End If
                                Case Shape.ImageMode.Barcode_Code128
                                    Dim QR As New Barcodes.Code128
                                    If imgstring.Length < 100 Then
                                        Drawings(i).ImgX = QR.Generate(imgstring)
                                    End If
                                Case Shape.ImageMode.Barcode_EAN13
                                    Dim QR As New Barcodes.EAN13
                                    If imgstring.Length < 100 Then
                                        Drawings(i).ImgX = QR.Generate(imgstring)
                                    End If
                                Case Shape.ImageMode.QR_Code
                                    If imgstring.Length < 100 Then
                                        Dim QR As New QRCoder.QRCodeGenerator()
                                        Dim qrData As QRCoder.QRCodeData = QR.CreateQrCode(imgstring, QRCoder.QRCodeGenerator.ECCLevel.H)
                                        Dim Base64QRCode As New QRCoder.QRCode(qrData)
                                        ' Error correction level H and 20 pixels per module. White
                                        ' is then made transparent so the shape's background shows
                                        ' through.
                                        Dim img As New Bitmap(Base64QRCode.GetGraphic(20))
                                        img.MakeTransparent(Color.White)
                                        Drawings(i).ImgX = img
                                    End If
                                ' Any other mode treats the value as Base64 image text, such as
                                ' the photo column filled at load.
                                Case Else
                                    Drawings(i).ImgX = Base64ToImage(imgstring)
                            End Select
                            If Drawings(i).ImgX IsNot Nothing Then
                                g.DrawImage(RoundImageConers(Drawings(i).ImgX, Drawings(i).rec, Drawings(i).Border_Radius), Drawings(i).rec)
                            End If
                        End If
                    Catch ex As Exception
                        ErrorMessage &= vbCrLf & ex.Message
                    End Try

                    If Drawings(i).Border_Width > 0 Then
                        g.DrawPath(p, path)
                    End If
                ' Grading table: a header row plus one row for each grading row, with columns
                ' scaled to the shape's width and cells filled from the grading table's
                ' expressions.
                Case 7
                    Dim path As Drawing2D.GraphicsPath = GetRoundedRectPath(Drawings(i).rec,
                    Drawings(i).Border_Radius.Left, Drawings(i).Border_Radius.Top, Drawings(i).Border_Radius.Right, Drawings(i).Border_Radius.Bottom)
                    g.FillPath(New SolidBrush(Drawings(i).Background_color), path)
                    Dim gs As GradeBox = CType(Drawings(i), GradeBox)
                    Dim rowh As Integer = gs.rec.Height
                    ' Rows get an equal share of the height, and the header takes what is left so
                    ' the total matches. Height 103 with 4 grades: 103 / 5 = 20.6 rounds to 21, so
                    ' the header gets 103 - 84 = 19.
                    rowh = gs.rec.Height / (gradeDatatable.Rows.Count() + 1)
                    Dim rowh1 As Integer = gs.rec.Height - (rowh * gradeDatatable.Rows.Count())
                    Dim ColWidth As New List(Of Integer)
                    Dim totalWidth As Integer = 0
                    ' multi scales the design column widths to the shape's width. Widths 50, 50,
                    ' 100 in a 300-wide shape become 75, 75 and, for the last, 300 - 150 = 150.
                    For j As Integer = 0 To gs.Columns.Count - 1
                        totalWidth += gs.Columns(j).ColumnWidth
                    Next
                    Dim multi As Decimal = 0
                    If totalWidth > 0 Then
                        multi = gs.rec.Width / totalWidth
                    End If
                    Dim x As Integer = gs.rec.X
                    Dim y As Integer = gs.rec.Y
                    Dim _rowh As Integer = rowh
                    Try
                        For j As Integer = 0 To gradeDatatable.Rows.Count()
                            totalWidth = 0
                            If j = 0 Then
                                rowh = rowh1
                            Else
                                rowh = _rowh
                            End If
                            For i2 As Integer = 0 To gs.Columns.Count - 1
                                Dim rowW As Integer = gs.Columns(i2).ColumnWidth * multi
                                ' The last column takes the remaining width, so rounding never
                                ' leaves a gap or overflow at the right edge.
                                If i2 = gs.Columns.Count - 1 Then
                                    rowW = gs.rec.Width - totalWidth
                                Else
                                    totalWidth += rowW
                                End If
                                Dim enborder As Boolean = True
                                ' Cells in the first and last column of the header row, and of the
                                ' row whose index equals DBmodule.GTable's row count, get no cell
                                ' rectangle. The outer path drawn at the end still frames them.
                                If j = 0 Or j = DBmodule.GTable.Rows.Count Then
                                    If i2 = 0 Or i2 = gs.Columns.Count - 1 Then enborder = False
                                End If
                                Dim rec As New Rectangle(x, y, rowW, rowh)
                                If j = 0 Then
                                    Dim pd As Padding = gs.Columns(i2).HeaderCellPadding
                                    rec = New Rectangle(x + pd.Left, y + pd.Top, rowW - pd.Left - pd.Right, rowh - pd.Top - pd.Bottom)
                                    g.DrawString(gs.Columns(i2).HeaderText, gs.Columns(i2).ColumnHeaderFont,
                                             New SolidBrush(gs.Columns(i2).HeaderForeColor), rec, CA2SF(gs.Columns(i2).HeaderTextAlign))
                                Else
                                    Dim pd As Padding = gs.Columns(i2).RowCellPadding
                                    rec = New Rectangle(x + pd.Left, y + pd.Top, rowW - pd.Left - pd.Right, rowh - pd.Top - pd.Bottom)
                                    If gs.Columns(i2).RowDatafield <> "" Then
                                        Dim evaluator As New Eval.Evaluator
                                        evaluator.DT = gradeDatatable
                                        Dim fval As Object = Nothing
                                        If evaluator.DT IsNot Nothing Then
                                            If evaluator.DT.Rows.Count > 0 Then
                                                ' Row j - 1, because j = 0 is the header.
                                                fval = evaluator.EvalRow(gs.Columns(i2).RowDatafield, j - 1)
                                            End If
                                        Else
                                            fval = evaluator.Eval(gs.Columns(i2).RowDatafield)
                                        End If

                                        Dim ss As String = ""
                                        If fval IsNot Nothing Then
                                            ss = fval.ToString
                                        End If

                                        If Drawings(i).fitext Then
                                            FitText(g, ss, gs.Columns(i2).RowFont, New SolidBrush(gs.Columns(i2).RowForeColor), rec, CA2SF(gs.Columns(i2).RowTextAlign))
                                        Else
                                            g.DrawString(ss, gs.Columns(i2).RowFont, New SolidBrush(gs.Columns(i2).RowForeColor), rec, CA2SF(gs.Columns(i2).RowTextAlign))
                                        End If
                                    End If

                                End If
                                If Drawings(i).Border_Width > 0 And enborder Then
                                    g.DrawRectangle(p, New Rectangle(x, y, rowW, rowh))
                                End If
                                x += rowW
                            Next
                            x = gs.rec.X
                            y += rowh
                        Next
                    Catch ex As Exception
                        ErrorMessage &= vbCrLf & ex.Message
                    End Try
                    If Drawings(i).Border_Width > 0 Then
                        g.DrawPath(p, path)
                    End If

            End Select
            ' Handles are drawn after a reset transform so they stay the same pixel size at every
            ' zoom. UpdateHandles(Zoom) builds them in screen space, where SetHandle hit-tests
            ' them.
            If selectedShape.Contains(i) Then

                g.ResetTransform()
                Drawings(i).UpdateHandles(Zoom)
                If Drawings(i).ShapeType <> 0 Then g.DrawRectangle(New Pen(Brushes.Gray, 1), New Rectangle(Zoom * r.X, Zoom * r.Y, Zoom * r.Width, Zoom * r.Height))
                ' Lines get only their handles; every other type also gets a grey box around its
                ' scaled rec.
                g.FillRectangles(Brushes.White, Drawings(i).Handle)
                g.DrawRectangles(New Pen(Brushes.Gray, 1), Drawings(i).Handle)
                ' Zoom scaling is restored for the next shape.
                g.ScaleTransform(Zoom, Zoom)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws the subject table in the body band. A caption row comes first, then one row for each
    ''' row of Students(0).Data, grouped by Type_id with optional group bands and subtotal rows, and
    ''' finally an optional grand total.
    ''' </summary>
    Private Sub RenderBody(g As Graphics, y As Integer, h As Integer, left As Integer, w As Integer)
        Dim n As Integer
        Dim rowh As Integer
        ' This starting row height is replaced below whenever the data has rows.
        rowh = h / 15
        'Cell Drawing Area
        Dim rct As Rectangle
        Dim cy As Integer = y
        ' n is the width of the group band: GroupWidth when ShowSubjectType is on, otherwise 0.
        ' With the band on the left, columns start n units in; with it on top, the band is a
        ' full-width row n high.
        n = 0 'Extra Width assigned for subtype group 
        With Report.ReportBody
            rct = New Rectangle(left, y, w, .HeaderHeight)
            Dim p As New Pen(New SolidBrush(.GridLineColor), .GridlineWidth)
            p.DashStyle = .GridLineDashStyle
            ' A gridline width of 0 still draws a dotted hairline.
            If .GridlineWidth = 0 Then p.DashStyle = Drawing2D.DashStyle.Dot
            If .ShowSubjectType Then n = .GroupWidth
            'Draw Column Caption
            g.FillRectangle(New SolidBrush(.BackColor), rct)
            If n > 0 And .GroupTextPosition = ReportDetail.HeaderPosition.Left Then
                DrawRectangle(g, p, New Rectangle(left, y, n, .HeaderHeight))
            End If
            If .GroupTextPosition = ReportDetail.HeaderPosition.Left Then
                ' CalculateWidths sets each column's dw. Columns share the width left after a left
                ' band, or the full width when the band is on top.
                .CalculateWidths(w - n)
            Else
                .CalculateWidths(w)
            End If
            Dim x As Integer = left + n
            If .GroupTextPosition = ReportDetail.HeaderPosition.Top Then x = left
            For i As Integer = 0 To .Columns.Count - 1
                If .Columns(i).Visible Then
                    rct = New Rectangle(x, cy, .Columns(i).dw, .HeaderHeight)
                    DrawRectangle(g, p, rct)
                    ' Dual captions split the header row into two halves, separated by LineSpacing
                    ' on each side of the middle.
                    If .DualCaption Then
                        Dim r1 As New Rectangle(x, cy, .Columns(i).dw, .HeaderHeight / 2 - .LineSpacing)
                        Dim r2 As New Rectangle(x, cy + .HeaderHeight / 2 + .LineSpacing, .Columns(i).dw, .HeaderHeight / 2 - .LineSpacing)
                        r1 = FindTextRec(r1, .Caption1Padding)
                        r2 = FindTextRec(r2, .Caption2Padding)
                        g.DrawString(.Columns(i).Caption1, .Caption1Font, New SolidBrush(.Caption1Color), r1, CA2SF(.Caption1TextAlign))
                        g.DrawString(.Columns(i).Caption2, .Caption2Font, New SolidBrush(.Caption2Color), r2, CA2SF(.Caption2TextAlign))
                    Else
                        rct = FindTextRec(rct, .Caption1Padding)
                        g.DrawString(.Columns(i).Caption1, .Caption1Font, New SolidBrush(.Caption1Color), rct, CA2SF(.Caption1TextAlign))
                    End If
                    x += .Columns(i).dw
                End If
            Next
            ' cy is the running top of the next row, in design units.
            cy += .HeaderHeight
            'Draw data rows
            Dim stud As StudentRC = Students(0)
            Dim D As DataTable = stud.Data
            ' With no rows, only the caption row is drawn.
            If D.Rows.Count > 0 Then
                ' Worked example: h 700, HeaderHeight 40, 20 rows, 3 groups, both totals on. Then
                ' rows = 4 and Stots = 10 * 2 = 20, so rowh = floor(640 / 24) = 26 and emptyrows =
                ' 640 mod 24 = 16.
                Dim rows As Integer = 0
                Dim Stots As Integer = 0
                Dim Deltarows As Integer = 10
                If Report.ReportBody.ShowGrandTotal Then rows += 1
                If Report.ReportBody.ShowSubTotals Then
                    rows += stud.NumberOfSections
                    Stots = Deltarows * (stud.NumberOfSections - 1)
                End If
                Dim emptyrows As Integer = (h - Report.ReportBody.HeaderHeight - Stots) Mod (stud.Data.Rows.Count + rows)
                ' With top bands, the bands' height (n for each group) also comes out of the space
                ' before rows are sized.
                If Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Top Then
                    Dim hh As Integer = n * stud.NumberOfSections
                    rowh = Math.Floor(CDec(h - Report.ReportBody.HeaderHeight - Stots - hh) / (stud.Data.Rows.Count + rows))
                    emptyrows = (h - Report.ReportBody.HeaderHeight - Stots - hh) Mod (stud.Data.Rows.Count + rows)
                Else
                    rowh = Math.Floor(CDec(h - Report.ReportBody.HeaderHeight - Stots) / (stud.Data.Rows.Count + rows))
                End If
                Dim prevType As Integer = 0
                Dim Subtype(1) As String
                Dim PrevSubtypeEN As String = ""
                Dim PrevSubtypeFR As String = ""
                Dim SectionHeight As Integer = 0
                Dim Sectionrows As Integer = 0
                ' Sectionrows moves the two halves of a dual group caption apart. With
                ' GroupLineSpacing 4, the first half is n/2 - 4 high and the second starts at n/2
                ' + 4.
                Sectionrows = -Report.ReportBody.GroupLineSpacing
                For row As Integer = 0 To stud.Data.Rows.Count - 1
                    Dim SubTotalChange As Boolean = False
                    ' A group starts at row 0 or when Type_id changes. prevType still holds the
                    ' previous row's type here, because it is only updated at the end of each row.
                    If (Report.ReportBody.ShowSubTotals Or n > 0) AndAlso (row = 0 Or prevType <> stud.Data.Rows(row)("Type_id")) Then
                        If row > 0 Then
                            SubTotalChange = True
                            ' With lng "en" the English name comes first and the French second;
                            ' otherwise the order is reversed.
                            If lng = "en" Then
                                PrevSubtypeEN = stud.Data.Rows(row - 1)("Type_en")
                                PrevSubtypeFR = stud.Data.Rows(row - 1)("Type_fr")
                            Else
                                PrevSubtypeEN = stud.Data.Rows(row - 1)("Type_fr")
                                PrevSubtypeFR = stud.Data.Rows(row - 1)("Type_en")
                            End If
                        Else
                            prevType = stud.Data.Rows(row)("Type_id")
                        End If
                        If lng = "en" Then
                            Subtype(0) = stud.Data.Rows(row)("Type_en")
                            Subtype(1) = stud.Data.Rows(row)("Type_fr")
                        Else
                            Subtype(0) = stud.Data.Rows(row)("Type_fr")
                            Subtype(1) = stud.Data.Rows(row)("Type_en")
                        End If
                    End If
                    ' A left band is drawn when its group ends, rotated -90 degrees about the
                    ' point (left, cy): local x then runs up the page for SectionHeight, and local
                    ' y runs right for n.
                    If n > 0 And SubTotalChange And Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Left Then
                        g.TranslateTransform(left, cy)
                        g.RotateTransform(-90)
                        rct = New Rectangle(0, 0, SectionHeight, n)
                        g.FillRectangle(New SolidBrush(Report.ReportBody.GroupBackColor), rct)
                        DrawRectangle(g, p, rct)
                        If Report.ReportBody.ShowDualCaption Then
                            rct = New Rectangle(0, 0, SectionHeight, n / 2 + Sectionrows)
                            If Report.ReportBody.ShrinkToFit Then
                                FitText(g, PrevSubtypeEN, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(PrevSubtypeEN, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                            rct = New Rectangle(0, n / 2 - Sectionrows, SectionHeight, n / 2 + Sectionrows)
                            Dim italicFont As Font
                            If Report.ReportBody.GroupFont.Italic Then
                                italicFont = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size)
                            Else
                                italicFont = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size, FontStyle.Italic)
                            End If
                            If Report.ReportBody.ShrinkToFit Then
                                FitText(g, PrevSubtypeFR, italicFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(PrevSubtypeFR, italicFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                        Else
                            If Report.ReportBody.ShrinkToFit Then
                                FitText(g, PrevSubtypeEN, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(PrevSubtypeEN, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                        End If
                        ' ResetTransform also removes the zoom scale, so the scale is applied
                        ' again.
                        g.ResetTransform()
                        g.ScaleTransform(Zoom, Zoom)
                        SectionHeight = 0
                    End If
                    ' On the last row, the names for the closing band after the loop are taken
                    ' from the row before it.
                    If row = stud.Data.Rows.Count - 1 AndAlso row > 0 Then
                        If lng = "en" Then
                            PrevSubtypeEN = stud.Data.Rows(row - 1)("Type_en")
                            PrevSubtypeFR = stud.Data.Rows(row - 1)("Type_fr")
                        Else
                            PrevSubtypeEN = stud.Data.Rows(row - 1)("Type_fr")
                            PrevSubtypeFR = stud.Data.Rows(row - 1)("Type_en")
                        End If
                    End If
                    ' The subtotal for the group that just ended is drawn before its successor's
                    ' first row, then a gap of Deltarows (10). SectionHeight is reset so the next
                    ' band does not include the subtotal.
                    If Report.ReportBody.ShowSubTotals And SubTotalChange Then SubTotal(g, Report.ReportBody, left, cy, D, p, rowh, True, prevType) : cy += rowh + Deltarows : SectionHeight = 0
                    If Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Left Then
                        x = left + n
                    Else
                        x = left
                    End If
                    ' The first emptyrows rows get one extra unit each, so the rows fill the space
                    ' exactly: 16 * 27 + 8 * 26 = 640 in the worked example.
                    Dim lastrowh As Integer = rowh
                    If emptyrows > 0 Then
                        lastrowh += 1
                        emptyrows -= 1
                    End If
                    Dim evaluator As New Eval.Evaluator
                    evaluator.DT = D
                    ' A top band is a full-width row n high, drawn above the first row of each
                    ' group, with its padded caption inside.
                    If n > 0 And Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Top And (row = 0 Or SubTotalChange) Then
                        rct = New Rectangle(x, cy, w, n)
                        g.FillRectangle(New SolidBrush(Report.ReportBody.GroupBackColor), rct)
                        DrawRectangle(g, p, rct)
                        Dim pd As Padding = Report.ReportBody.GroupTextPadding
                        Dim h1 As Integer = n - pd.Top - pd.Bottom
                        rct = New Rectangle(x + pd.Left, cy + pd.Top, w - pd.Left - pd.Right, h1)
                        If Report.ReportBody.ShowDualCaption Then
                            rct = New Rectangle(x + pd.Left, cy + pd.Top, w - pd.Left - pd.Right, h1 / 2 + Sectionrows)
                            If Report.ReportBody.ShrinkToFit Then
                                FitText(g, Subtype(0), Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(Subtype(0), Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                            rct = New Rectangle(x + pd.Left, cy + pd.Top + h1 / 2 - Sectionrows, w - pd.Left - pd.Right, h1 / 2 + Sectionrows)
                            Dim italicFont As Font
                            If Report.ReportBody.GroupFont.Italic Then
                                italicFont = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size)
                            Else
                                italicFont = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size, FontStyle.Italic)
                            End If
                            If Report.ReportBody.ShrinkToFit Then
                                FitText(g, Subtype(1), italicFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(Subtype(1), italicFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                        Else
                            If Report.ReportBody.ShrinkToFit Then
                                FitText(g, Subtype(0), Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            Else
                                g.DrawString(Subtype(0), Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                            End If
                        End If

                        cy += n
                    End If
                    ' Each visible column evaluates four expressions for this row: two texts and
                    ' two condition references. They share one Try, so a failure leaves the
                    ' remaining ones empty.
                    For i As Integer = 0 To Report.ReportBody.Columns.Count - 1
                        If Report.ReportBody.Columns(i).Visible Then
                            rct = New Rectangle(x, cy, Report.ReportBody.Columns(i).dw, lastrowh)
                            DrawRectangle(g, p, rct)
                            Dim Txt1 As String = ""
                            Dim Txt2 As String = ""
                            Dim cond1 As String = ""
                            Dim cond2 As String = ""
                            Dim fval As Object = Nothing
                            Try
                                fval = evaluator.EvalRow(Report.ReportBody.Columns(i).DataField1, row)

                                If (fval IsNot Nothing) Then Txt1 = fval.ToString()
                                fval = evaluator.EvalRow(Report.ReportBody.Columns(i).CondRef1, row)
                                If (fval IsNot Nothing) Then cond1 = fval.ToString()

                                fval = evaluator.EvalRow(Report.ReportBody.Columns(i).DataField2, row)
                                If (fval IsNot Nothing) Then Txt2 = fval.ToString()
                                fval = evaluator.EvalRow(Report.ReportBody.Columns(i).CondRef2, row)
                                If (fval IsNot Nothing) Then cond2 = fval.ToString()
                            Catch ex As Exception
                                ErrorMessage &= vbCrLf & ex.Message
                            End Try
                            Dim ctl1 As Color = Report.ReportBody.Columns(i).Font1Color
                            Dim ctl2 As Color = Report.ReportBody.Columns(i).Font2Color
                            ' Conditional colours work as in bound textboxes, using cond1 and
                            ' cond2 as the references.
                            If Report.ReportBody.Columns(i).CondFormat1 Then
                                ctl1 = Fcolor
                                Dim ref As Decimal
                                If Decimal.TryParse(cond1, ref) Then
                                    If ref >= _pm Then
                                        ctl1 = Pcolor
                                    End If
                                End If

                            End If
                            If Report.ReportBody.Columns(i).CondFormat2 Then
                                ctl2 = Fcolor
                                Dim ref As Decimal
                                If Decimal.TryParse(cond2, ref) Then
                                    If ref >= _pm Then
                                        ctl2 = Pcolor
                                    End If
                                End If
                            End If

                            Select Case Report.ReportBody.Columns(i).TextTransform1
                                Case Shape.TxtTransform.UpperCase
                                    Txt1 = Txt1.ToUpper
                                Case Shape.TxtTransform.LowerCase
                                    Txt1 = Txt1.ToLower
                            End Select
                            Select Case Report.ReportBody.Columns(i).TextTransform2
                                Case Shape.TxtTransform.UpperCase
                                    Txt2 = Txt2.ToUpper
                                Case Shape.TxtTransform.LowerCase
                                    Txt2 = Txt2.ToLower
                            End Select
                            ' With lastrowh 26 and LineSpacing 2, the first half is 11 high at cy
                            ' and the second is 11 high at cy + 15.
                            If Report.ReportBody.Columns(i).DualCaption Then
                                Dim r1 As New Rectangle(x, cy, Report.ReportBody.Columns(i).dw, lastrowh / 2 - Report.ReportBody.Columns(i).LineSpacing)
                                Dim r2 As New Rectangle(x, cy + lastrowh / 2 + Report.ReportBody.Columns(i).LineSpacing, Report.ReportBody.Columns(i).dw, lastrowh / 2 - Report.ReportBody.Columns(i).LineSpacing)
                                r1 = FindTextRec(r1, Report.ReportBody.Columns(i).Padding1)
                                r2 = FindTextRec(r2, Report.ReportBody.Columns(i).Padding2)
                                If Report.ReportBody.Columns(i).AutoFitText1 Then
                                    FitText(g, Txt1, Report.ReportBody.Columns(i).Text1Font, New SolidBrush(ctl1), r1, CA2SF(Report.ReportBody.Columns(i).TextAlign1))
                                Else
                                    g.DrawString(Txt1, Report.ReportBody.Columns(i).Text1Font, New SolidBrush(ctl1), r1, CA2SF(Report.ReportBody.Columns(i).TextAlign1))
                                End If
                                If Report.ReportBody.Columns(i).AutoFitText2 Then
                                    FitText(g, Txt2, Report.ReportBody.Columns(i).Text2Font, New SolidBrush(ctl2), r2, CA2SF(Report.ReportBody.Columns(i).TextAlign2))
                                Else
                                    g.DrawString(Txt2, Report.ReportBody.Columns(i).Text2Font, New SolidBrush(ctl2), r2, CA2SF(Report.ReportBody.Columns(i).TextAlign2))
                                End If
                            Else
                                rct = FindTextRec(rct, Report.ReportBody.Columns(i).Padding1)
                                If Report.ReportBody.Columns(i).AutoFitText1 Then
                                    FitText(g, Txt1, Report.ReportBody.Columns(i).Text1Font, New SolidBrush(ctl1), rct, CA2SF(Report.ReportBody.Columns(i).TextAlign1))
                                Else
                                    g.DrawString(Txt1, Report.ReportBody.Columns(i).Text1Font, New SolidBrush(ctl1), rct, CA2SF(Report.ReportBody.Columns(i).TextAlign1))
                                End If
                            End If
                            x += Report.ReportBody.Columns(i).dw
                        End If
                    Next
                    ' prevType is updated only here, after the row is drawn, so the group-change
                    ' test on the next row compares with this row.
                    prevType = stud.Data.Rows(row)("Type_id")
                    cy += lastrowh
                    SectionHeight += lastrowh
                Next
                ' The last group's left band is drawn after the loop, followed by a frame over the
                ' whole band strip from the body top y down to cy.
                If n > 0 And Report.ReportBody.GroupTextPosition = ReportDetail.HeaderPosition.Left Then
                    g.TranslateTransform(left, cy)
                    g.RotateTransform(-90)
                    rct = New Rectangle(0, 0, SectionHeight, n)
                    g.FillRectangle(New SolidBrush(Report.ReportBody.GroupBackColor), rct)
                    DrawRectangle(g, p, rct)
                    If Report.ReportBody.ShowDualCaption Then
                        rct = New Rectangle(0, 0, SectionHeight, n / 2 + Sectionrows)
                        If Report.ReportBody.ShrinkToFit Then
                            FitText(g, PrevSubtypeEN, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                        Else
                            g.DrawString(PrevSubtypeEN, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                        End If
                        rct = New Rectangle(0, n / 2 - Sectionrows, SectionHeight, n / 2 + Sectionrows)
                        Dim italicFont As Font
                        If Report.ReportBody.GroupFont.Italic Then
                            italicFont = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size)
                        Else
                            italicFont = New Font(Report.ReportBody.GroupFont.FontFamily, Report.ReportBody.GroupFont.Size, FontStyle.Italic)
                        End If
                        If Report.ReportBody.ShrinkToFit Then
                            FitText(g, PrevSubtypeFR, italicFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                        Else
                            g.DrawString(PrevSubtypeFR, italicFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                        End If
                    Else
                        If Report.ReportBody.ShrinkToFit Then
                            FitText(g, PrevSubtypeEN, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                        Else
                            g.DrawString(PrevSubtypeEN, Report.ReportBody.GroupFont, New SolidBrush(Report.ReportBody.GroupFontColor), rct, CA2SF(Report.ReportBody.GroupTextAlign))
                        End If
                    End If
                    rct = New Rectangle(0, 0, cy - y, n)
                    DrawRectangle(g, p, rct)
                    g.ResetTransform()
                    g.ScaleTransform(Zoom, Zoom)
                    SectionHeight = 0
                End If
                ' The last group's subtotal, then the grand total, which SubTotal evaluates over
                ' every row of D.
                If Report.ReportBody.ShowSubTotals Then
                    x = left + n
                    SubTotal(g, Report.ReportBody, left, cy, D, p, rowh, True, prevType)
                    cy += rowh
                End If
                If Report.ReportBody.ShowGrandTotal Then
                    SubTotal(g, Report.ReportBody, left, cy, D, p, rowh, False, prevType)
                    x = left + n
                    rct = New Rectangle(x, cy, 200, rowh)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Draws one total row across the columns. A column with EnableTotal gets a cell spanning
    ''' ColumnSpan columns; its text comes from expressions over the group's rows (filtered by
    ''' Type_id) for a subtotal, or over every row of D for the grand total.
    ''' </summary>
    Private Sub SubTotal(g As Graphics, rb As ReportDetail, left As Integer, ry As Integer, D As DataTable, gpen As Pen, hh As Integer, isSubTotal As Boolean, subjTypeID As Integer)
        With rb
            ' The band offset follows RenderBody: columns begin n in with a left band, and at left
            ' with a top band.
            Dim n As Integer = .GroupWidth
            If Not .ShowSubjectType Then n = 0
            Dim x As Integer = left + n
            If .GroupTextPosition = ReportDetail.HeaderPosition.Top Then
                x = left
            End If
            Dim px As Integer = 0
            For i As Integer = 0 To .Columns.Count - 1
                ' The span must end within the column list. Column 5 of 6 with ColumnSpan 2 gives
                ' 7, more than 6, so it draws nothing.
                If .Columns(i).EnableTotal And (i + .Columns(i).ColumnSpan) >= 0 And (i + .Columns(i).ColumnSpan) <= .Columns.Count Then
                    Dim rc As New Rectangle(x, ry, 0, hh)
                    ' The cell width is the sum of the visible spanned columns' dw: 100, 40 and 40
                    ' give 180.
                    For j As Integer = 0 To .Columns(i).ColumnSpan - 1
                        If .Columns(i + j).Visible Then rc.Width += .Columns(i + j).dw
                    Next
                    Dim txt1 As String = ""
                    Dim txt2 As String = ""
                    Try
                        If isSubTotal Then
                            If .Columns(i).SubTotal1Field <> "" Then
                                Dim dv As New DataView(D)
                                ' The subtotal evaluates against a table holding only this group's
                                ' rows, so an aggregate expression covers the group alone.
                                dv.RowFilter = "Type_id=" & subjTypeID
                                Try
                                    Dim evaluator As New Eval.Evaluator()
                                    evaluator.DT = dv.ToTable
                                    Dim ss As Object = evaluator.Eval(.Columns(i).SubTotal1Field)
                                    If ss IsNot Nothing Then
                                        txt1 = ss.ToString()
                                    End If
                                Catch ex As Exception
                                    txt1 = "<Error>" & ex.Message
                                    ErrorMessage &= vbCrLf & ex.Message
                                End Try
                            End If
                        Else
                            If .Columns(i).Total1Field <> "" Then
                                Try
                                    Dim evaluator As New Eval.Evaluator()
                                    evaluator.DT = D
                                    Dim ss As Object = evaluator.Eval(.Columns(i).Total1Field)
                                    If ss IsNot Nothing Then
                                        txt1 = ss.ToString()
                                    End If
                                Catch ex As Exception
                                    txt1 = "<Error>"
                                    ErrorMessage &= vbCrLf & ex.Message
                                End Try
                            End If

                        End If
                    Catch ex As Exception
                        txt1 = ex.Message
                        ErrorMessage &= vbCrLf & ex.Message
                    End Try
                    Try
                        If isSubTotal Then
                            If .Columns(i).SubTotal2Field <> "" Then
                                Dim dv As New DataView(D)
                                dv.RowFilter = "Type_id=" & subjTypeID
                                Dim evaluator As New Eval.Evaluator()
                                evaluator.DT = dv.ToTable
                                Dim ss As Object = evaluator.Eval(.Columns(i).SubTotal2Field)
                                If ss IsNot Nothing Then
                                    txt2 = ss.ToString()
                                End If
                            End If
                        Else
                            If .Columns(i).Total2Field <> "" Then
                                Dim evaluator As New Eval.Evaluator()
                                evaluator.DT = D
                                Dim ss As Object = evaluator.Eval(.Columns(i).Total2Field)
                                If ss IsNot Nothing Then
                                    txt2 = ss.ToString()
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        txt2 = "<Error>"
                        ErrorMessage &= vbCrLf & ex.Message
                    End Try
                    ' px is the right edge of the last bordered total cell. A cell that starts
                    ' left of it gets no border, so overlapping spans are not outlined twice.
                    If .Columns(i).EnableBorder And rc.Width > 0 And rc.X >= px Then
                        DrawRectangle(g, gpen, rc)
                        px = rc.Right
                    End If
                    If rc.Width > 0 Then
                        Dim ctl1 As Color = .Columns(i).Font1Color
                        Dim ctl2 As Color = .Columns(i).Font2Color
                        ' Condition references are evaluated against the same table as the totals:
                        ' filtered for a subtotal, all of D otherwise.
                        If .Columns(i).Total1CondFormat Then
                            ctl1 = Fcolor
                            Dim evaluator As New Eval.Evaluator()
                            If isSubTotal Then
                                Dim dv As New DataView(D)
                                dv.RowFilter = "Type_id=" & subjTypeID
                                evaluator.DT = dv.ToTable
                            Else
                                evaluator.DT = D
                            End If

                            Dim ss As Object = evaluator.Eval(.Columns(i).Total1CondRef)
                            Dim ref As Decimal
                            If ss IsNot Nothing Then
                                If Decimal.TryParse(ss.ToString(), ref) Then
                                    If ref >= _pm Then
                                        ctl1 = Pcolor
                                    End If
                                End If
                            End If

                        End If
                        If .Columns(i).Total2CondFormat Then
                            ctl2 = Fcolor
                            Dim evaluator As New Eval.Evaluator()
                            If isSubTotal Then
                                Dim dv As New DataView(D)
                                dv.RowFilter = "Type_id=" & subjTypeID
                                evaluator.DT = dv.ToTable
                            Else
                                evaluator.DT = D
                            End If
                            Dim ss As Object = evaluator.Eval(.Columns(i).Total2CondRef)
                            Dim ref As Decimal
                            If ss IsNot Nothing Then
                                If Decimal.TryParse(ss.ToString(), ref) Then
                                    If ref >= _pm Then
                                        ctl2 = Pcolor
                                    End If
                                End If
                            End If
                        End If
                        ' A dual total splits the cell height in two, in the same way as dual row
                        ' cells.
                        If .Columns(i).EnableDualTotal Then
                            Dim r1 As New Rectangle(x, ry, rc.Width, hh / 2 - .Columns(i).LineSpacing)
                            Dim r2 As New Rectangle(x, ry + hh / 2 + .Columns(i).LineSpacing, rc.Width, hh / 2 - .Columns(i).LineSpacing)
                            r1 = FindTextRec(r1, .Columns(i).Total1Padding)
                            r2 = FindTextRec(r2, .Columns(i).Total2Padding)
                            If .Columns(i).AutoFitText1 Then
                                FitText(g, txt1, .Columns(i).Total1Font, New SolidBrush(ctl1), r1, CA2SF(.Columns(i).Total1Align))
                            Else
                                g.DrawString(txt1, .Columns(i).Total1Font, New SolidBrush(ctl1), r1, CA2SF(.Columns(i).Total1Align))
                            End If
                            If .Columns(i).AutoFitText2 Then
                                FitText(g, txt2, .Columns(i).Total2Font, New SolidBrush(ctl2), r2, CA2SF(.Columns(i).Total2Align))
                            Else
                                g.DrawString(txt2, .Columns(i).Total2Font, New SolidBrush(ctl2), r2, CA2SF(.Columns(i).Total2Align))
                            End If
                        Else
                            Dim r1 As Rectangle = FindTextRec(rc, .Columns(i).Total1Padding)
                            If .Columns(i).AutoFitText1 Then
                                FitText(g, txt1, .Columns(i).Total1Font, New SolidBrush(ctl1), r1, CA2SF(.Columns(i).Total1Align))
                            Else
                                g.DrawString(txt1, .Columns(i).Total1Font, New SolidBrush(ctl1), r1, CA2SF(.Columns(i).Total1Align))
                            End If
                        End If
                    End If
                End If
                ' x moves by each visible column's own width, not by the span, so every column is
                ' checked at its own position.
                If .Columns(i).Visible Then
                    x += .Columns(i).dw
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Puts the selected shapes into the property grid, which shows the properties they share when
    ''' several are selected. label1 shows the name of a single selection, and Button1Click reads
    ''' it.
    ''' </summary>
    Private Sub ShowProperty(Optional refreshPage As Boolean = False)
        Try
            If refreshPage Then pictureBox1.Invalidate()
            ' label1 shows the shape's name only for a single selection. That name decides whether
            ' button1 offers the field list.
            If selectedShape.Count = 1 Then
                label1.Text = Drawings(selectedShape(0)).Nm
            Else
                label1.Text = ""
            End If
            If label1.Text = "Bound Textbox" Or label1.Text = "Bound Image" Then
                button1.Visible = True
                button1.Text = "Field List"
            Else
                button1.Visible = False
            End If
            Dim objs As New List(Of Shape)
            If selectedShape.Count > 0 Then
                For i As Integer = 0 To selectedShape.Count - 1
                    objs.Add(Drawings(selectedShape(i)))
                Next
            End If
            ' Any exception in here is ignored, so the grid may stay on its previous object.
            propertyGrid1.SelectedObjects = objs.ToArray
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows a single non-shape object, such as the report or a section wrapper. The object's nm
    ''' member is read late-bound.
    ''' </summary>
    Private Sub ShowProperty(ByVal obj As Object, Optional refreshPage As Boolean = False)
        Try
            If refreshPage Then pictureBox1.Invalidate()
            propertyGrid1.SelectedObject = obj
            label1.Text = obj.nm
            ' "Report Page Settings" switches button1 into Page Setup mode, and Button1Click then
            ' opens the page setup dialog.
            If label1.Text = "Report Page Settings" Then
                button1.Visible = True
                button1.Text = "Page Setup"
                Return
            End If
            If label1.Text = "Bound Textbox" Or label1.Text = "Bound Image" Then
                button1.Visible = True
                button1.Text = "Field List"
            Else
                button1.Visible = False
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Straight-line distance, rounded to an Integer: (0,0) to (3,4) gives 5.
    ''' </summary>
    Function Magnitude(p1 As Point, p2 As Point) As Integer
        Return Math.Sqrt((p2.Y - p1.Y) ^ 2 + (p2.X - p1.X) ^ 2)
    End Function

    ''' <summary>
    ''' Hit-tests CurPoint against a shape in screen space. 0 means a miss, 1 a move, and 2 to 9 a
    ''' handle: 2 top-left, 3 bottom-right, 4 top, 5 bottom, 6 top-right, 7 bottom-left, 8 right, 9
    ''' left.
    ''' </summary>
    Private Function SetHandle(R As Rectangle, handle() As Rectangle) As Integer
        Dim st As Integer = 0
        ' Later tests win. The body test comes last, so a point inside R returns 1 even on a
        ' handle; handles resize only where they stick out past the rectangle.
        If handle.Length > 4 Then
            If handle(0).Contains(CurPoint) Then st = 2
            If handle(4).Contains(CurPoint) Then st = 3
            If handle(1).Contains(CurPoint) Then st = 4
            If handle(5).Contains(CurPoint) Then st = 5
            If handle(2).Contains(CurPoint) Then st = 6
            If handle(6).Contains(CurPoint) Then st = 7
            If handle(3).Contains(CurPoint) Then st = 8
            If handle(7).Contains(CurPoint) Then st = 9
            If R.Contains(CurPoint) Then st = 1
        Else
            ' Shapes with four or fewer handles are treated as lines: handle 0 returns 2 (start),
            ' handle 1 returns 3 (end), and a point near the line returns 1.
            If handle(0).Contains(CurPoint) Then st = 2
            ' Near the line means within 5 pixels vertically of y = slope * x + c, between the two
            ' x ends. For R = (10,10,100,50), the slope is 0.5 and c = 5, so at x 60 the line is
            ' at y 35 and y 33 counts as a hit.
            Dim slope As Double = R.Height / R.Width
            Dim c As Double = R.Y - slope * R.X
            Dim yn As Double = slope * CurPoint.X + c
            If Math.Abs(CurPoint.Y - yn) < 5 AndAlso
                CurPoint.X > Math.Min(R.X, (R.X + R.Width)) AndAlso CurPoint.X < Math.Max(R.X, (R.X + R.Width)) Then
                st = 1
            End If
            If handle(1).Contains(CurPoint) Then st = 3
        End If
        Return st
    End Function

    ''' <summary>
    ''' Converts a rectangle from design units to screen pixels at zoom z.
    ''' </summary>
    Function MagRectangle(R As Rectangle, z As Single) As Rectangle
        Dim c As New Rectangle(R.X * z, R.Y * z, R.Width * z, R.Height * z)
        Return c
    End Function

    ''' <summary>
    ''' Builds a rectangle with positive size from any two corners. This is needed for the selection
    ''' band and for lines, whose size can be negative.
    ''' </summary>
    Function Rect(pt1 As Point, pt3 As Point) As Rectangle
        Dim R As New Rectangle(Math.Min(pt1.X, pt3.X), Math.Min(pt1.Y, pt3.Y), Math.Abs(pt3.X - pt1.X),
           Math.Abs(pt3.Y - pt1.Y))
        Return R
    End Function

    ''' <summary>
    ''' Lays the page out again from the report: Pwidth x PHeight is the sheet, Pw x Ph one of the
    ''' Rcols x Rrows cards on it. True after Page Setup: the paper chosen (now in Pw/Ph) and the
    ''' margins and orientation of myPageSettings become the sheet, as one undo step.
    ''' </summary>
    Public Sub SetPaper(refresh As Boolean)
        With Report
            If refresh Then
                ' Store comes before the change, so one undo restores the earlier paper.
                Store()
                .Landscape = myPageSettings.Landscape
                .PaperMargins = myPageSettings.Margins
                .Pwidth = .Pw
                .PHeight = .Ph
            End If
            ' Pwidth x PHeight is the sheet, and each card is a Rcols x Rrows share of it. A
            ' missing sheet size is rebuilt from the card size; Math.Max(1, ...) makes zero rows
            ' or columns count as one.
            If .Pwidth <= 0 Then .Pwidth = .Pw * Math.Max(1, .Rcols)
            If .PHeight <= 0 Then .PHeight = .Ph * Math.Max(1, .Rrows)
            ' Integer division: a 1654-wide sheet with 2 columns gives cards 827 wide.
            .Pw = .Pwidth \ Math.Max(1, .Rcols)
            .Ph = .PHeight \ Math.Max(1, .Rrows)
            .SetHeights()
            ' The drawing panel is the card at the current zoom plus 26 pixels: 13 on each side,
            ' the offset PictureBox1DoubleClick also uses.
            panel2.Size = New Size(CInt(.Pw * Zoom + 26), CInt(.Ph * Zoom + 26))
        End With
        ' Re-centres the page panel for its new width.
        Panel1Resize(Nothing, Nothing)
        propertyGrid1.Refresh()
        pictureBox1.Invalidate()
    End Sub

    ''' <summary>
    ''' Places the shape chosen on the toolbar (WaitShape "ShapeN"), or picks the shape under the
    ''' pointer (the topmost; handles of selected shapes first: SetHandle codes 2-9 resize, 1 moves).
    ''' Ctrl adds to or removes from the selection. A press on empty paper starts a selection band
    ''' and shows the properties of the page part under it (header, body, footer or page).
    ''' </summary>
    Public Sub PictureBox1MouseDown(sender As Object, e As MouseEventArgs)
        ' Every press resets the drag state. A press with any button but the left stops here, with
        ' the selection left as it was.
        pgFocused = False
        CurPoint = e.Location
        PrevPoint = e.Location
        moved = False
        msel = False
        ActionType = 0
        If e.Button <> MouseButtons.Left Then Return
        MsDown = True
        If WaitShape <> "" Then
            ' Val turns "Shape7" into 7. If NewShape returns Nothing for that number, nothing is
            ' placed.
            Dim s As Shape = NewShape(CInt(Val(WaitShape.Replace("Shape", ""))))
            WaitShape = ""
            If s Is Nothing Then Return
            Store()
            ' The shape is placed at the press point in design units: (300,150) at zoom 1.5
            ' becomes (200,100).
            s.rec.Location = New Point(CInt(e.X / Zoom), CInt(e.Y / Zoom))
            Drawings.Add(s)
            HoverShape = Drawings.Count - 1
            selectedShape.Clear()
            selectedShape.Add(HoverShape)
            ShowProperty(True)
            Return
        End If
        Dim hit As Integer = -1
        ' Scans from the top of the drawing order down, so the shape drawn last is picked first.
        For i As Integer = Drawings.Count - 1 To 0 Step -1
            If Drawings(i) Is Nothing Then Continue For
            Drawings(i).UpdateHandles(Zoom)
            Dim st As Integer = SetHandle(MagRectangle(Drawings(i).rec, Zoom), Drawings(i).Handle)
            ' Handles of unselected shapes do not count: a handle hit becomes 1 inside the
            ' rectangle and 0 outside. Lines keep their end handles, so a line's end can be
            ' grabbed even when it is not selected.
            If st > 1 AndAlso Not selectedShape.Contains(i) AndAlso Drawings(i).ShapeType <> 0 Then st = If(MagRectangle(Drawings(i).rec, Zoom).Contains(CurPoint), 1, 0)
            If st > 0 Then
                hit = i
                ActionType = st
                Exit For
            End If
        Next
        If hit < 0 Then
            ' A miss with Ctrl held keeps the current selection, so a band can add to it.
            If Control.ModifierKeys <> Keys.Control Then selectedShape.Clear()
            msel = True
            cmp = e.Location
            ' The part of the page under the press picks what the grid shows. With a top margin of
            ' 40 and a header of 200, y 150 is the header and y 300 is the body.
            Dim y As Integer = CInt(e.Y / Zoom)
            With Report
                If y < .PaperMargins.Top + .HeaderHeight Then
                    ShowProperty(ReportHeader)
                ElseIf y < .PaperMargins.Top + .HeaderHeight + .BodyHeight Then
                    ShowProperty(.ReportBody)
                ElseIf y < .PaperMargins.Top + .HeaderHeight + .BodyHeight + .FooterHeight Then
                    ShowProperty(ReportFooter)
                Else
                    ShowProperty(Report)
                End If
            End With
            pictureBox1.Invalidate()
            Return
        End If
        HoverShape = hit
        If Control.ModifierKeys = Keys.Control Then
            ' Ctrl toggles the shape in or out of the selection.
            If selectedShape.Contains(hit) Then selectedShape.Remove(hit) Else selectedShape.Add(hit)
        ElseIf Not selectedShape.Contains(hit) Then
            selectedShape.Clear()
            selectedShape.Add(hit)
        End If
        ShowProperty(True)
    End Sub

    ''' <summary>
    ''' Without a button: cursor feedback. With the button down: the selection band, or moving the
    ''' selected shapes (a copy of them when Ctrl is held), or resizing the shape by the handle
    ''' pressed. Moves are in design units (screen pixels / Zoom); one undo step per drag.
    ''' </summary>
    Public Sub PictureBox1MouseMove(sender As Object, e As MouseEventArgs)
        ' Hover only: the cursor shows what a press would do here, found with the same hit test as
        ' MouseDown.
        CurPoint = e.Location
        If Not MsDown Then
            Dim c As Cursor = If(WaitShape <> "", Cursors.Cross, Cursors.Default)
            For i As Integer = Drawings.Count - 1 To 0 Step -1
                If Drawings(i) Is Nothing Then Continue For
                Drawings(i).UpdateHandles(Zoom)
                Dim st As Integer = SetHandle(MagRectangle(Drawings(i).rec, Zoom), Drawings(i).Handle)
                ' Handles of unselected shapes give no resize cursor.
                If Not selectedShape.Contains(i) AndAlso st > 1 Then st = 0
                If st = 0 Then Continue For
                ' A line's end handles show a cross.
                If Drawings(i).ShapeType = 0 AndAlso st > 1 Then
                    c = Cursors.Cross
                Else
                    Select Case st
                        Case 1 : c = Cursors.SizeAll
                        Case 2, 3 : c = Cursors.SizeNWSE
                        Case 4, 5 : c = Cursors.SizeNS
                        Case 6, 7 : c = Cursors.SizeNESW
                        Case Else : c = Cursors.SizeWE
                    End Select
                End If
                Exit For
            Next
            pictureBox1.Cursor = c
            PrevPoint = CurPoint
            Return
        End If
        If msel Then
            ' The band is in screen pixels, and shapes are scaled to screen to compare. Without
            ' Ctrl the selection is rebuilt on every move, so shrinking the band drops shapes
            ' again.
            Dim band As Rectangle = Rect(cmp, CurPoint)
            If Control.ModifierKeys <> Keys.Control Then selectedShape.Clear()
            For i As Integer = 0 To Drawings.Count - 1
                ' Each rec is normalised first, because lines may have negative size.
                If Drawings(i) IsNot Nothing AndAlso Not selectedShape.Contains(i) AndAlso band.IntersectsWith(MagRectangle(Rect(Drawings(i).rec.Location, Drawings(i).rec.Location + Drawings(i).rec.Size), Zoom)) Then selectedShape.Add(i)
            Next
            pictureBox1.Invalidate()
            Return
        End If
        If ActionType = 0 OrElse selectedShape.Count = 0 Then Return
        ' Movement is converted into whole design units and truncated. At zoom 2, a 3-pixel move
        ' gives dx 1.
        Dim dx As Integer = CInt(Math.Truncate((CurPoint.X - PrevPoint.X) / Zoom))
        Dim dy As Integer = CInt(Math.Truncate((CurPoint.Y - PrevPoint.Y) / Zoom))
        If dx = 0 AndAlso dy = 0 Then Return
        ' PrevPoint advances only by the pixels those whole units account for: 2 of the 3 in the
        ' example, so the extra pixel counts toward the next move.
        PrevPoint = New Point(PrevPoint.X + CInt(dx * Zoom), PrevPoint.Y + CInt(dy * Zoom))
        ' One Store per drag, however many move events it has.
        If Not stored Then
            Store()
            stored = True
        End If
        moved = True
        If ActionType = 1 Then
            ' On the first Ctrl-drag movement the selected shapes are duplicated at the end of the
            ' list. The selection moves to the copies, and the originals stay where they were.
            If Control.ModifierKeys = Keys.Control AndAlso Not Copied Then
                For k As Integer = 0 To selectedShape.Count - 1
                    Drawings.Add(Drawings(selectedShape(k)).Copy())
                    selectedShape(k) = Drawings.Count - 1
                Next
                Copied = True
            End If
            For Each k As Integer In selectedShape
                Drawings(k).rec.Offset(dx, dy)
            Next
        Else
            ' Resizing changes only HoverShape, even when several shapes are selected.
            Dim r As Rectangle = Drawings(HoverShape).rec
            If Drawings(HoverShape).ShapeType = 0 Then
                ' For a line, handle 2 moves the start point with the end fixed, and handle 3
                ' moves the end. The size may go negative and is not checked.
                If ActionType = 2 Then r = New Rectangle(r.X + dx, r.Y + dy, r.Width - dx, r.Height - dy) Else r.Size = New Size(r.Width + dx, r.Height + dy)
            Else
                Select Case ActionType
                    Case 2 : r = New Rectangle(r.X + dx, r.Y + dy, r.Width - dx, r.Height - dy)
                    Case 3 : r.Size = New Size(r.Width + dx, r.Height + dy)
                    Case 4 : r = New Rectangle(r.X, r.Y + dy, r.Width, r.Height - dy)
                    Case 5 : r.Height += dy
                    Case 6 : r = New Rectangle(r.X, r.Y + dy, r.Width + dx, r.Height - dy)
                    Case 7 : r = New Rectangle(r.X + dx, r.Y, r.Width - dx, r.Height + dy)
                    Case 8 : r.Width += dx
                    Case 9 : r = New Rectangle(r.X + dx, r.Y, r.Width - dx, r.Height)
                End Select
                ' A resize that would make the shape narrower or shorter than 1 unit is ignored
                ' entirely.
                If r.Width < 1 OrElse r.Height < 1 Then Return
            End If
            Drawings(HoverShape).rec = r
            If Drawings(HoverShape).ShapeType <> 0 Then Drawings(HoverShape).AdjBR()
        End If
        pictureBox1.Invalidate()
    End Sub

    Public Sub PictureBox1MouseUp(sender As Object, e As MouseEventArgs)
        ' Ending the press also resets stored, so the next drag takes its own undo snapshot.
        MsDown = False
        stored = False
        ' Copied is reset only when Ctrl is not held at release.
        If Control.ModifierKeys <> Keys.Control Then
            Copied = False
            ' A click with no movement on a shape in a multi-selection leaves only that shape
            ' selected.
            If ActionType > 0 AndAlso moved = False Then
                selectedShape.Clear()
                selectedShape.Add(HoverShape)
            End If
        End If

        If selectedShape.Count > 0 Then
            ShowProperty(True)
        End If
        ' A pending shape tool is cancelled on release.
        WaitShape = ""
        pictureBox1.Cursor = Cursors.Default
        moved = False
    End Sub

    ''' <summary>
    ''' Saves the design as text under ReportID. timer1 then shows the saved status for a few ticks.
    ''' </summary>
    Public Sub Button2Click(sender As Object, e As EventArgs)
        saving = True
        ' saving is false again by the time timer1 ticks, so its first tick shows "Saved
        ' Successfully".
        timer1.Enabled = True
        label5.Text = "Saving . . ."
        SaveReportCardDesign(ReportID, Report.ReportToString())
        changesMade = False
        saving = False
    End Sub

    ''' <summary>
    ''' The clicked toolbar button's Tag becomes the shape number waiting to be placed.
    ''' </summary>
    Public Sub Button4Click(sender As Object, e As EventArgs)
        Dim btn As System.Windows.Forms.Button = sender
        WaitShape = btn.Tag
    End Sub
    ''' <summary>
    ''' Routes keys before the focused control sees them. Arrows and Delete act on the selected
    ''' shapes while the pointer is over the page panel; Ctrl+S, Ctrl+Z and Ctrl+Y act from
    ''' anywhere.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' For combined keys the Keys enum text reads like "S, Control", and the shortcut tests
        ' below compare with that text.
        Dim sx As String = CType(keyData, System.Enum).ToString()
        ' A pointer outside panel1 sets pgFocused, so the arrow keys keep their usual meaning
        ' there, for example in the property grid.
        If Not New Rectangle(0, 0, panel1.Width, panel1.Height).Contains(panel1.PointToClient(Cursor.Position)) Then
            pgFocused = True
        Else
            pgFocused = False
        End If
        If selectedShape.Count > 0 And pgFocused = False Then
            If keyData = Keys.Up Then
                If selectedShape.Count > 0 Then
                    ' Each nudge calls Store. The 1-second debounce turns a run of nudges into one
                    ' undo step.
                    Store()

                    For i As Integer = 0 To selectedShape.Count - 1
                        Dim d As Shape = Drawings(selectedShape(i))
                        d.rec.Y -= 1
                    Next
                    pictureBox1.Invalidate()
                    ShowProperty()
                End If
                Return True
            ElseIf keyData = Keys.Down Then
                If selectedShape.Count > 0 Then
                    Store()
                    For i As Integer = 0 To selectedShape.Count - 1
                        Dim d As Shape = Drawings(selectedShape(i))
                        d.rec.Y += 1
                    Next
                    pictureBox1.Invalidate()
                    ShowProperty()
                End If
                Return True
            ElseIf keyData = Keys.Left Then
                If selectedShape.Count > 0 Then
                    Store()
                    For i As Integer = 0 To selectedShape.Count - 1
                        Dim d As Shape = Drawings(selectedShape(i))
                        d.rec.X -= 1
                    Next
                    pictureBox1.Invalidate()
                    ShowProperty()
                End If
                Return True
            ElseIf keyData = Keys.Right Then
                If selectedShape.Count > 0 Then
                    Store()
                    For i As Integer = 0 To selectedShape.Count - 1
                        Dim d As Shape = Drawings(selectedShape(i))
                        d.rec.X += 1
                    Next
                    pictureBox1.Invalidate()
                    ShowProperty()
                End If
                Return True
            ElseIf keyData = Keys.Delete Then
                If selectedShape.Count > 0 Then
                    Store()
                    ' Deletes from the end so the indices still to be checked do not shift.
                    ' Removing each deleted index leaves the selection empty.
                    For i As Integer = Drawings.Count - 1 To 0 Step -1
                        If selectedShape.Contains(i) Then
                            Drawings.RemoveAt(i)
                            selectedShape.Remove(i)
                        End If
                    Next
                    pictureBox1.Invalidate()
                    ShowProperty()
                End If
                Return True
            End If
        End If

        ' Ctrl+S saves, Ctrl+Z undoes and Ctrl+Y redoes, each by calling its button handler
        ' directly.
        If sx = "S, Control" Then
            Button2Click(Nothing, Nothing)
            Return True
        End If
        If sx = "Z, Control" Then
            Button12Click(Nothing, Nothing)
            Return True
        End If
        If sx = "Y, Control" Then
            Button13Click(Nothing, Nothing)
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Centres the page panel in the outer panel, leaving 6 pixels: panel1 1000 wide with panel2
    ''' 800 gives x = (1000 - 6 - 800) / 2 = 97. A page wider than that is pinned at x 3.
    ''' </summary>
    Public Sub Panel1Resize(sender As Object, e As EventArgs)
        If panel1.Width - 6 > panel2.Width Then
            panel2.Location = New Point((panel1.Width - 6 - panel2.Width) / 2, panel2.Location.Y)
        Else
            panel2.Location = New Point(3, panel2.Location.Y)
        End If
    End Sub

    Public Sub PropertyGrid1Enter(sender As Object, e As EventArgs)
        pgFocused = True
    End Sub

    Public Sub PropertyGrid1Leave(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Imports a design file, clearing the current shapes and table columns before Report.Open
    ''' reads the file.
    ''' </summary>
    Public Sub Button3Click(sender As Object, e As EventArgs)
        label3.Text = "Loading . . ."
        Try
            Dim ofile As String = ""
            Dim ofd As New OpenFileDialog
            ofd.Filter = "MelreTra Reportcard Design|*.rcd"
            If ofd.ShowDialog() = DialogResult.OK Then
                ofile = ofd.FileName
                If IO.File.Exists(ofile) Then
                    Report.Drawings.Clear()
                    Report.ReportBody.Columns.Clear()
                    Report.Open(ofile, True)
                    ' Page settings are rebuilt from the paper named in the loaded design.
                    myPageSettings = newPageSettings(Report)
                    Report.Refresh2()
                    label3.Text = "Ready : " & Report.Drawings.Count & " items"
                End If
            End If
        Catch ex As Exception
            label3.Text = "Design not loaded: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Exports the current design to a file chosen by the user.
    ''' </summary>
    Public Sub Button11Click(sender As Object, e As EventArgs)
        Dim ofile As String = ""
        Dim ofd As New SaveFileDialog
        ofd.Filter = "MelreTra Reportcard Design|*.rcd"
        If ofd.ShowDialog() = DialogResult.OK Then
            ofile = ofd.FileName
            If ofile = "" Then
                MsgBox("File name was not supplied. Design was not exported.")
            Else
                Report.Save(ofile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a single static text shape (type 3) opens textBox1 over it for editing in
    ''' place.
    ''' </summary>
    Public Sub PictureBox1DoubleClick(sender As Object, e As EventArgs)
        If selectedShape.Count = 1 AndAlso Drawings(selectedShape(0)).ShapeType = 3 Then
            textBox1.Font = Drawings(selectedShape(0)).TxtFont
            ' The box sits at the shape's zoomed position, plus the 13-pixel page offset, minus 6.
            ' It is 12 pixels larger, so it overlaps the shape by 6 on each side.
            textBox1.Location = New Point(Drawings(selectedShape(0)).rec.X * Zoom + 13 - 6, Drawings(selectedShape(0)).rec.Y * Zoom + 13 - 6)
            textBox1.Size = New Size(Drawings(selectedShape(0)).rec.Width * Zoom + 12, Drawings(selectedShape(0)).rec.Height * Zoom + 12)
            textBox1.Text = Drawings(selectedShape(0)).txt
            textBox1.Visible = True
            textBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Only repaints. The typed text reaches the shape in TextBox1Leave.
    ''' </summary>
    Public Sub TextBox1TextChanged(sender As Object, e As EventArgs)
        ShowProperty(True)
    End Sub

    ''' <summary>
    ''' Maps the slider to a zoom. Up to 255 the zoom is ceil(v / 25) / 10, so 250 gives 1.0 and 125
    ''' gives 0.5. Above 255 it grows faster: 300 gives 1.2 + 1.6 = 2.8.
    ''' </summary>
    Public Sub TrackBar1ValueChanged(sender As Object, e As EventArgs)
        Dim v As Integer = trackBar1.Value
        If v > 255 Then
            Zoom = (Math.Ceiling(10 * v / 250) / 10) + Math.Round(((v - 250) * 8 / 250), 1)
        Else
            Zoom = Math.Ceiling((10 * v) / 250) / 10
        End If
        label2.Text = CInt(Zoom * 100) & "%"
        With Report
            panel2.Size = New Size(CInt(.Pw * Zoom + 26), CInt(.Ph * Zoom + 26))
        End With
        pictureBox1.Invalidate()
    End Sub

    Public Sub TextBox1Leave(sender As Object, e As EventArgs)
        ' The text is committed only if the same single text shape is still selected and its index
        ' is still valid.
        If selectedShape.Count = 1 AndAlso Drawings.Count > selectedShape(0) AndAlso Drawings(selectedShape(0)).ShapeType = 3 And textBox1.Visible Then
            Drawings(selectedShape(0)).txt = textBox1.Text
        End If
        textBox1.Visible = False
    End Sub

    Public Sub PropertyGrid1Click(sender As Object, e As EventArgs)
        label3.Text = "PG Clicked"
        pgFocused = True
    End Sub

    ''' <summary>
    ''' Moves the single selected shape in the drawing order. The sender's Tag picks the move: 1 one
    ''' step toward the top, 2 one step back, 3 to the top, 4 to the bottom.
    ''' </summary>
    Public Sub Button14Click(sender As Object, e As EventArgs)
        If selectedShape.Count = 1 Then
            Dim MoveTo As Integer = sender.tag
            Dim j As Integer = selectedShape(0)
            Select Case MoveTo
                ' Swapping with the next entry draws the shape one layer higher. The selection
                ' follows it to its new index.
                Case 1
                    If j < Drawings.Count - 1 Then
                        Store()
                        Dim tmp As Shape = Drawings(j + 1)
                        Drawings(j + 1) = Drawings(j)
                        Drawings(j) = tmp
                        selectedShape(0) = j + 1
                        pictureBox1.Invalidate()
                    End If
                Case 2
                    If j > 0 Then
                        Store()
                        Dim tmp As Shape = Drawings(j - 1)
                        Drawings(j - 1) = Drawings(j)
                        Drawings(j) = tmp
                        selectedShape(0) = j - 1
                        pictureBox1.Invalidate()
                    End If
                ' Shifts the shapes after it down by one and puts it last. From A, B, C, D with B
                ' selected, the order becomes A, C, D, B.
                Case 3
                    If j < Drawings.Count - 1 Then
                        Store()
                        Dim tmp As Shape = Drawings(j)
                        Dim c As Integer = Drawings.Count - 1
                        For i As Integer = j To c - 1
                            Drawings(i) = Drawings(i + 1)
                        Next
                        Drawings(c) = tmp
                        selectedShape(0) = c
                    End If
                ' Shifts the shapes before it up by one and puts it first, so it is drawn beneath
                ' all the others.
                Case 4
                    If j > 0 Then
                        Store()
                        Dim tmp As Shape = Drawings(j)
                        For i As Integer = j To 1 Step -1
                            Drawings(i) = Drawings(i - 1)
                        Next
                        Drawings(0) = tmp
                        selectedShape(0) = 0
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Undo: the current state is cloned onto the redo stack, and the latest snapshot replaces
    ''' Report.
    ''' </summary>
    Public Sub Button12Click(sender As Object, e As EventArgs)
        If UndoStack.Count() > 0 Then
            ' Drawings is written back first so the redo snapshot holds the shapes as they are
            ' now.
            Report.Drawings = Drawings
            Dim rstruc As RCStructure = Report.Clone()
            RedoStack.Push(rstruc)
            Report = CType(UndoStack.Pop(), RCStructure)
            ' Drawings must be re-pointed at the restored report's list, because edits and
            ' painting go through Drawings.
            Drawings = Report.Drawings
            pictureBox1.Invalidate()
        End If
        CheckRedoUndo()
    End Sub

    ''' <summary>
    ''' Redo mirrors undo: the current state goes onto the undo stack and the redo snapshot replaces
    ''' Report.
    ''' </summary>
    Public Sub Button13Click(sender As Object, e As EventArgs)
        If RedoStack.Count > 0 Then
            Report.Drawings = Drawings
            Dim rstruc As RCStructure = Report.Clone()
            UndoStack.Push(rstruc)
            Report = RedoStack.Pop()
            Drawings = Report.Drawings
            pictureBox1.Invalidate()
        End If
        CheckRedoUndo()
    End Sub
    ''' <summary>
    ''' Counts timer1 ticks after a save. After more than 5 ticks the status returns to "Ready" and
    ''' the timer stops.
    ''' </summary>
    Private stimer As Integer = 0
    Public Sub Timer1Tick(sender As Object, e As EventArgs)
        If saving Then
            stimer = 0
        Else
            label5.Text = "Saved Successfully . . ."
            If stimer > 5 And Not saving Then
                label5.Text = "Ready"
                stimer = 0
                timer1.Enabled = False
            End If
            stimer += 1
        End If
        ' Each tick also copies the errors from the last paint into label3.
        label3.Text = ErrorMessage
    End Sub

    Public Sub PictureBox1MouseLeave(sender As Object, e As EventArgs)
        pgFocused = False
    End Sub

    Public Sub PropertyGrid1MouseClick(sender As Object, e As MouseEventArgs)
        pgFocused = True
    End Sub

    Public Sub Panel1Click(sender As Object, e As EventArgs)
        ShowProperty(Report)
    End Sub

    Public Sub Panel2Click(sender As Object, e As EventArgs)
        ShowProperty(Report)
    End Sub

    Public Sub RemovePictureToolStripMenuItemClick(sender As Object, e As EventArgs)
    End Sub

    Public Sub BringForwardToolStripMenuItemClick(sender As Object, e As EventArgs)
    End Sub

    Public Sub Panel1Leave(sender As Object, e As EventArgs)
        pgFocused = True
    End Sub
    Dim closePrompt As Boolean = False
    ''' <summary>
    ''' If there are unsaved changes, asks whether to save: Yes saves, No closes without saving,
    ''' Cancel keeps the form open.
    ''' </summary>
    Public Sub RCDesignerFormClosing(sender As Object, e As FormClosingEventArgs)
        If changesMade Then
            ' closePrompt is true only while the question is open. A second close request arriving
            ' then is cancelled instead of asking again.
            If closePrompt = True Then
                e.Cancel = True
                Return
            End If
            closePrompt = True
            Select Case MsgBox("Do you want to save changes before closing?", MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    SaveReportCardDesign(ReportID, Report.ReportToString())
                    changesMade = False
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
        ' The helper window is disposed on every closing request that gets this far.
        bif.Dispose()
        closePrompt = False
    End Sub

    ''' <summary>
    ''' Opens the custom-object menu just below its button. Its items put their Tag into WaitShape,
    ''' the same way toolbar buttons do.
    ''' </summary>
    Public Sub Button18Click(sender As Object, e As EventArgs)
        CustomObjects.Show(button18, New Point(0, button18.Height))
    End Sub

    ''' <summary>
    ''' The menu item's Tag becomes the shape number waiting to be placed.
    ''' </summary>
    Public Sub GradingTableToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim btn As ToolStripMenuItem = sender
        WaitShape = btn.Tag
    End Sub

    ''' <summary>
    ''' Hovering over the status label shows the full error text, but only when a paint has stored
    ''' some.
    ''' </summary>
    Public Sub Label3MouseEnter(sender As Object, e As EventArgs)
        If richTextBox1.Text <> "" Then
            richTextBox1.Visible = True
        End If
    End Sub

    Public Sub RichTextBox1MouseEnter(sender As Object, e As EventArgs)
        Label3MouseEnter(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Hides the error details once the pointer is over neither the label nor the details box.
    ''' </summary>
    Public Sub Timer2Tick(sender As Object, e As EventArgs)
        If MouseIsOverControl(richTextBox1) Or MouseIsOverControl(label3) Then
        Else
            richTextBox1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the helper window modeless and owned by this form. If it is already visible, it is not
    ''' shown again.
    ''' </summary>
    Public Sub Button19Click(sender As Object, e As EventArgs)
        Try
            If Not bif.Visible Then
                bif.Show(Me)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
