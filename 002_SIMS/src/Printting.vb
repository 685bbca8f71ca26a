' Prints school documents to an A4-sized page of 830 by 1150 hundredths of an inch. ResultSheets
' prints one subject's marks and term average for a class. ClassLists2 prints a class list with
' empty mark boxes. Each printer reads rows from MySQL into a table and shows a print dialog, then
' previews or prints. Its PrintPage handler draws one page per call and resumes from instance
' fields that hold the next row and the page number, then resets them after the last row so the
' same document can be rendered again. A "DEMO" watermark is drawn whenever plim is 0.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports OfficeOpenXml
Imports System.Drawing.Text

Partial Public Class Printting
    Public sid As String
    Private MyLabel As New Font("arial", 15)
    Private MyData As New Font("Courier New", 10)


    Public AcadYear As Integer
    Public term As Integer
    Public cls As Integer
    Public ser As Integer
    Public sec As Integer
    Public subj As Integer
    Private cols As Integer
    Private lines As Integer
    Private AbX As Integer
    Private AbY As Integer
    Private stud As Long = 0 'Current student
    Private CurStud(7) As String ' Strings loaded from students table queries

    Private mksTable As New DataTable




    ''' <summary>
    ''' Callers set cls, ser, strm and subj, and optionally preview and longname, before calling
    ''' PrintResultSheet. The term shown and the mark columns chosen come from CurrentTerm, not from
    ''' the term field.
    ''' </summary>
    Public Class ResultSheets
        Implements IDisposable
        ''' <summary>
        ''' True sends the rendered pages to a maximized preview window; False prints straight to
        ''' the printer chosen in the dialog.
        ''' </summary>
        Public preview As Boolean = True
        Private MyLabel As New Font("arial", 13)
        Private MyData As New Font("Courier New", 12)
        Private printDocument1 As New PrintDocument
        Dim printPreviewDialog1 As New PrintPreviewDialog
        Private printDialog1 As New PrintDialog()
        Public AcadYear As Integer
        Public term As Integer
        Public cls As Integer
        Public ser As Integer
        Public strm As Integer
        Public subj As Integer

        ''' <summary>
        ''' ResultSheet reads this table partly by position (0 academic_year, 1 coef, 8
        ''' subject_title), so the column order of the SELECT in ReadData must be kept.
        ''' </summary>
        Private DT As DataTable
        ''' <summary>
        ''' Index of the next DT row to draw. It survives between PrintPage calls, so each page
        ''' starts where the last one stopped.
        ''' </summary>
        Private currentRow As Long = 0
        ''' <summary>
        ''' Total page count shown in the footer. It is only correct after one full rendering pass
        ''' has finished.
        ''' </summary>
        Private Pages As Integer
        Private CurrentPage As Integer
        Public longname As Boolean = False

        ''' <summary>
        ''' On OK in the dialog, the document is rendered once through a PreviewPrintController to
        ''' learn the page count. The original controller is then restored, and the document is
        ''' previewed or printed with a correct "Page x of y".
        ''' </summary>
        Public Sub PrintResultSheet()
            printDialog1.UseEXDialog = True
            DT = New System.Data.DataTable
            ' The year set by the caller is replaced by the current academic year.
            AcadYear = CurrentAcadYear

            ReadData()

            ' With no rows nothing is printed and no message is shown here.
            If DT.Rows.Count = 0 Then Exit Sub

            Dim c As Long = DT.Rows.Count
            If c > 39 Then
                Do While c > 39
                    c = c - 39
                Loop
            End If

            CurrentPage = 1
            Pages = 1
            Dim p As New System.Drawing.Text.PrivateFontCollection
            Try
            Catch ex As Exception
                MyData = New Font("Arial", 9)
            End Try

            MyData = New Font("Arial", 9)
            Dim printpreviewdialog1 = New PrintPreviewDialog
            ' This local shadows the field of the same name. The handler added below and removed
            ' at the end belongs to this local document.
            Dim printDocument1 As New PrintDocument

            ' PaperSize is given in hundredths of an inch. ResultSheet's fixed layout numbers (830
            ' wide, footer near 1100, watermark centred on 1150) assume this size.
            printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)
            AddHandler printDocument1.PrintPage, AddressOf ResultSheet

            Try
                If printDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings

                    printDocument1.DefaultPageSettings.Landscape = False
                    ' A first pass without output counts the pages for the footer total.
                    Dim outputController As PrintController = printDocument1.PrintController
                    ' At the end of this pass ResultSheet sets Pages from the last page number and
                    ' resets currentRow and CurrentPage. For example, if the rows need 3 pages,
                    ' the real pass then shows "Page 1 of 3".
                    printDocument1.PrintController = New PreviewPrintController
                    printDocument1.Print()
                    printDocument1.PrintController = outputController
                    If preview Then
                        printpreviewdialog1.Document = printDocument1
                        printpreviewdialog1.Icon = myicon
                        printpreviewdialog1.WindowState = FormWindowState.Maximized
                        printpreviewdialog1.ShowInTaskbar = False
                        printpreviewdialog1.ShowDialog()
                    Else
                        printDocument1.Print()
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, vbInformation, "Result sheet print error")
            End Try
            RemoveHandler printDocument1.PrintPage, AddressOf ResultSheet
            printpreviewdialog1.Dispose()
            printDocument1.Dispose()
        End Sub

        ''' <summary>
        ''' Draws rows from currentRow onward, where i counts rows on this page only. When i is 0
        ''' the school header, column titles and footer are drawn, so every page gets them. A row's
        ''' top is lstart + i * ColWidth.
        ''' </summary>
        Public Sub ResultSheet(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim i As Long = 0
            Dim rect As Rectangle
            ' Despite its name, this is the vertical step between data rows: the data font height
            ' plus 4.
            Dim ColWidth As Integer = MyData.GetHeight(g) + 4
            Dim sf As StringFormat
            ' Header lines sit at 50, 50 + lhight and 50 + 2 * lhight, with double rules at 3 *
            ' lhight. Rows start at lstart = 50 + 5 * lhight; with lhight 24 that is 170.
            Dim lhight As Integer = MyLabel.GetHeight(g) + 4
            Dim l As Integer
            Dim lstart As Long = 50 + lhight * 5
            Dim strWork As String = ""

            sf = New StringFormat

            ' Far alignment right-aligns marks inside their 75-wide cells so the digits line up.
            sf.Alignment = StringAlignment.Far
            strWork = "DEMO"
            'Draw watermark to the ont
            If plim = 0 Then
                Dim sigW As SizeF = g.MeasureString(strWork, WMFont)
                'Find width to centralise the watermark
                Dim fw As Integer = (830 - Convert.ToInt32(sigW.Width)) / 2
                'Find top-left corner Y co-ordinate to centralise the watermark
                Dim fh As Integer = (1150 - WMFont.GetHeight(g)) / 2

                g.DrawString(strWork, WMFont, WMBrush, fw, fh)
            End If

            'Draw table header and earlier----------------------------------------

            While currentRow < DT.Rows.Count
                Dim r As DataRow = DT.Rows(currentRow)
                ' Page-local rows 0, 2, 4 and so on get a grey band. It is drawn before the text
                ' so the text stays on top.
                If i Mod 2 = 0 Then
                    'Highlight even rows
                    rect = New Rectangle(20, lstart - 2 + i * ColWidth, 810, ColWidth)

                    g.FillRectangle(Brushes.LightGray, rect)
                End If

                If i = 0 Then 'First row, draw table header
                    ' lng "en" picks Schoolnames entry 0 (long) or 2 (short); any other language
                    ' picks 1 or 3.
                    If lng = "en" Then
                        If longname Then
                            strWork = Schoolnames(0)
                        Else
                            strWork = Schoolnames(2)
                        End If

                    Else
                        If longname Then
                            strWork = Schoolnames(1)
                        Else
                            strWork = Schoolnames(3)
                        End If
                    End If
                    g.DrawString(strWork, MyLabel, Brushes.Black, 50, 50)

                    ' Any CurrentTerm other than 2 or 3 is labelled "First Term".
                    Select Case CurrentTerm
                        Case 3
                            strWork = "Third Term"
                        Case 2
                            strWork = "Second Term"
                        Case Else
                            strWork = "First Term"
                    End Select
                    g.DrawString(strWork & "           " & DT.Rows(0).Item(0).ToString & "                            " & Classname(cls, ser, strm), MyLabel, Brushes.Black, 50, 50 + lhight)
                    ' The query filters on one subject, so the first row's title and coefficient
                    ' hold for the whole sheet.
                    g.DrawString("Subject: " & DT.Rows(0).Item(8).ToString & "     Coef: " & DT.Rows(0).Item(1).ToString, MyLabel, Brushes.Black, 50, 50 + 2 * lhight)
                    g.DrawLine(Pens.Black, 20, 50 + 3 * lhight, 830, 50 + 3 * lhight)
                    g.DrawLine(Pens.Black, 20, 53 + 3 * lhight, 830, 53 + 3 * lhight)

                    g.DrawString("No.", MyLabel, Brushes.Black, 60, lstart - ColWidth - 10)
                    g.DrawString("Reg No.", MyLabel, Brushes.Black, 100, lstart - ColWidth - 10)
                    g.DrawString("Name", MyLabel, Brushes.Black, 230, lstart - ColWidth - 10)
                    rect = New Rectangle(500, lstart - ColWidth - 10, 75, lhight)
                    ' Term t covers sequences 2t-1 and 2t. & binds looser than * and -, so in term
                    ' 2 this gives "Seq3" and the next header "Seq4"; the data cells use the same
                    ' expressions.
                    g.DrawString("Seq" & CurrentTerm * 2 - 1, MyLabel, Brushes.Black, rect, sf)
                    rect = New Rectangle(575, lstart - ColWidth - 10, 75, lhight)
                    g.DrawString("Seq" & CurrentTerm * 2, MyLabel, Brushes.Black, rect, sf)
                    ' When exam_p is above 0, an Exam column takes x 650 and the average moves to
                    ' 725. Otherwise the average sits at 650. The data cells below follow the same
                    ' choice.
                    If exam_p > 0 Then
                        rect = New Rectangle(650, lstart - ColWidth - 10, 75, lhight)
                        g.DrawString("Exam", MyLabel, Brushes.Black, rect, sf)
                        rect = New Rectangle(725, lstart - ColWidth - 10, 75, lhight)
                        g.DrawString("Avg.", MyLabel, Brushes.Black, rect, sf)
                    Else
                        rect = New Rectangle(650, lstart - ColWidth - 10, 75, lhight)
                        g.DrawString("Avg.", MyLabel, Brushes.Black, rect, sf)
                    End If


                    ' During the counting pass Pages may still be lower than the final total, but
                    ' that pass's output is discarded.
                    g.DrawLine(Pens.Black, 20, 1100 - lhight, 830, 1100 - lhight)
                    g.DrawString("Date printed: " & Format(Date.Today, "dd MMMM yyy"), MyLabel, Brushes.Black, 50, 1100 - lhight)
                    g.DrawString("Page " & CurrentPage & " of " & Pages, MyLabel, Brushes.Black, 650, 1100 - lhight)

                End If
                ' The row number uses currentRow, so numbering continues across pages instead of
                ' restarting at 1.
                g.DrawString((currentRow + 1) & ".", MyData, Brushes.Black, 60, lstart + i * ColWidth)
                g.DrawString(r.Item("students_snum").ToString, MyData, Brushes.Black, 105, lstart + i * ColWidth)
                g.DrawString(r.Item("sname").ToString, MyData, Brushes.Black, 180, lstart + i * ColWidth)
                rect = New Rectangle(500, lstart + (i * ColWidth), 75, ColWidth)
                g.DrawString(r.Item("Seq" & CurrentTerm * 2 - 1).ToString, MyData, Brushes.Black, rect, sf)

                rect = New Rectangle(575, lstart + i * ColWidth, 75, ColWidth)
                g.DrawString(r.Item("Seq" & CurrentTerm * 2).ToString, MyData, Brushes.Black, rect, sf)
                If exam_p > 0 Then
                    rect = New Rectangle(650, lstart + i * ColWidth, 75, ColWidth)
                    ' The exam column follows the term, e.g. exam3 in term 3. tav is the term
                    ' average computed in the query by TermAvgSQL.
                    g.DrawString(r.Item("exam" & CurrentTerm).ToString, MyData, Brushes.Black, rect, sf)
                    rect = New Rectangle(725, lstart + i * ColWidth, 75, ColWidth)
                    g.DrawString(r.Item("tav").ToString, MyData, Brushes.Black, rect, sf)
                Else
                    rect = New Rectangle(650, lstart + i * ColWidth, 75, ColWidth)
                    g.DrawString(r.Item("tav").ToString, MyData, Brushes.Black, rect, sf)
                End If

                r = Nothing
                i = i + 1
                currentRow = currentRow + 1
                ' If the next row would cross 1100 - 2 * lhight, above the footer, and rows
                ' remain, another page is requested. The next call resumes at currentRow with i
                ' back at 0. The row check keeps a page that ends exactly on the last row from
                ' adding an empty page.
                If (lstart + (i * ColWidth)) > 1100 - 2 * lhight And currentRow < DT.Rows.Count Then
                    CurrentPage += 1
                    e.HasMorePages = True
                    ' Pages rises with CurrentPage during the counting pass, so it is never below
                    ' the page being drawn.
                    If CurrentPage > Pages Then
                        Pages = CurrentPage

                        Exit Sub
                    Else
                        Exit Sub
                    End If

                End If
            End While
            ' currentRow and CurrentPage are reset so the same document can be rendered again, as
            ' when printing from the preview.
            e.HasMorePages = False
            currentRow = 0
            ' This is how the counting pass in PrintResultSheet gets the total page count.
            Pages = CurrentPage
            CurrentPage = 1

        End Sub
        ''' <summary>
        ''' Joins streams, series, classes, students, subjects and acadyears onto the derived table
        ''' from Results, aliased X. It keeps only the chosen year, stream, series, class and
        ''' subject, sorted by upper-cased name. Filter values go in as Int16 parameters, while the
        ''' Results and TermAvgSQL text is concatenated into the statement. Exceptions are shown and
        ''' not rethrown.
        ''' </summary>
        Private Sub ReadData()
            Using ResT As New TalneVel
                Try
                    ResT.SQL = "SELECT academic_year, coef, seq1, seq2, seq3, seq4, seq5, seq6, subject_title, cls, ser, strm, ay, name, series_name, classname, students_snum, sname, exam1, exam2, exam3, " &
                        TermAvgSQL(CurrentTerm) & " as tav FROM streams INNER JOIN (series INNER JOIN (classes INNER JOIN (students INNER JOIN (subjects" &
                        " INNER JOIN (acadyears INNER JOIN (" & Results(AcadYear, "", cls, ser, strm, 0) & ") X ON acadyears.id = ay) ON subjects.id = subj) " &
                        "ON students.snum = students_snum) ON classes.id = cls) ON series.id = ser) ON streams.id = strm WHERE ay = @yearID AND strm = @strm" &
                        " AND ser = @ser AND cls = @cls AND subj = @subj ORDER BY ucase(sname) ASC;"

                    ResT.InitializeCommand()
                    ResT.AddParameter("@YearID", MySqlDbType.Int16, 20, AcadYear)
                    ResT.AddParameter("@cls", MySqlDbType.Int16, 20, cls) ' new parameter
                    ResT.AddParameter("@ser", MySqlDbType.Int16, 20, ser) ' new parameter
                    ResT.AddParameter("@strm", MySqlDbType.Int16, 20, strm) ' new parameter
                    ResT.AddParameter("@subj", MySqlDbType.Int16, 20, subj)

                    ' Clearing first keeps rows from piling up if ReadData runs on a table that is
                    ' already filled.
                    DT.Rows.Clear()
                    ResT.FillDataTable(DT, False)

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Read data Error")
                End Try

            End Using


        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' disposedValue makes the detach run once, however often Dispose is called.
            If Not Me.disposedValue Then
                RemoveHandler printDocument1.PrintPage, AddressOf ResultSheet
            End If
            Me.disposedValue = True
        End Sub

        ' Visual Basic added this code to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region


    End Class
    ''' <summary>
    ''' Prints a registration list for one class, series and stream in the current year: reg number,
    ''' name, sex and repeater flag, then a row of empty 50-wide boxes. Rows are kept in the shared
    ''' MKS table by column index 0 to 3.
    ''' </summary>
    Public Class ClassLists2
        Implements IDisposable
        Private MyLabel As New Font("arial", 13)
        Private MyData As New Font("Courier New", 12)
        Public AcadYear As Integer
        Public cls As Integer
        Public ser As Integer
        Public strm As Integer
        Public preview As Boolean = True
        Private ClsTxt As String
        Private Yeartxt As String
        Private _width As Integer
        Private _length As Integer
        Private pm As Integer
        ''' <summary>
        ''' curSt is the next loop index to draw on the following page. pg is the page number
        ''' printed at the bottom.
        ''' </summary>
        Private curSt As Integer = 0
        Private pg As Integer = 1 ' current page
        ''' <summary>
        ''' Printable area of the chosen printer. ClassList sizes the box grid and the bottom limit
        ''' from it.
        ''' </summary>
        Private PR As RectangleF
        Public longname As Boolean = True
        Private printDocument1 As New Printing.PrintDocument
        Private printPreviewDialog1 As New PrintPreviewDialog
        Private printDialog1 As New PrintDialog()

        Public Sub PrintClassList()
            printDialog1.UseEXDialog = True
            AcadYear = CurrentAcadYear
            ' MKS is rebuilt with four columns on each call, matching the cell indexes written by
            ' ReadClassData.
            MKS.Rows.Clear()
            MKS.Columns.Clear()
            For i As Integer = 0 To 3
                MKS.Columns.Add(i)
            Next


            ReadClassData()
            FindClass()
            ' An empty list ends here, after ReadClassData has already shown "No data".
            If MKS.Rows.Count = 0 Then Exit Sub

            Dim p As New System.Drawing.Text.PrivateFontCollection
            Try

            Catch ex As Exception
                MyData = New Font("Arial", 11)
            End Try

            MyData = New Font("Arial", 11)

            printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)
            ' The handler is attached to the field document, and Dispose detaches it.
            AddHandler printDocument1.PrintPage, AddressOf ClassList
            printDocument1.DocumentName = "Class List _ " & Classname(cls, ser, strm)

            Try
                If printDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
                    ' Read after PrinterSettings is assigned, so it reflects the printer chosen in
                    ' the dialog.
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    If preview Then
                        printPreviewDialog1.Document = printDocument1
                        printPreviewDialog1.Icon = myicon
                        printPreviewDialog1.WindowState = FormWindowState.Maximized
                        printPreviewDialog1.ShowInTaskbar = False
                        printPreviewDialog1.ShowDialog()
                    Else
                        printDocument1.Print()

                    End If

                End If
            Catch ex As Exception
                MsgBox(ex.Message, vbInformation, "Class list print error")
            End Try

        End Sub

        ''' <summary>
        ''' Draws the school name, a centred title and a class and year line. It then draws rows
        ''' from curSt, where loop index 0 is the column-header row and index k is MKS row k - 1, so
        ''' looping to Rows.Count covers the header and every row. Later pages start at curSt, which
        ''' is above 0, and so carry no column-header row.
        ''' </summary>
        Public Sub ClassList(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim lblFont As New Font("arial", 12)
            Dim c As Integer = 20 'column start
            Dim l As Integer = 25
            Dim i As Integer = 0
            Dim strWork As String = ""
            Dim RectSt As Integer
            Dim ColNum As Integer

            strWork = "DEMO"

            If plim = 0 Then
                Dim x As Integer = (Convert.ToInt32(830 - g.MeasureString(strWork, WMFont).Width) / 2)
                Dim y As Integer = (1150 - WMFont.GetHeight(g)) / 2
                g.DrawString(strWork, WMFont, WMBrush, x, y)
            End If

            If lng = "en" Then
                If longname Then
                    strWork = Schoolnames(0)
                Else
                    strWork = Schoolnames(2)
                End If

            Else
                If longname Then
                    strWork = Schoolnames(1)
                Else
                    strWork = Schoolnames(3)
                End If
            End If
            g.DrawString(strWork, MyLabel, Brushes.Black, c, l)
            ' Each header line moves l down by the label font height.
            l = l + MyLabel.GetHeight(g)

            strWork = "CLASS LIST"

            ' For centralisation
            Dim winc As Integer = System.Convert.ToInt32(g.MeasureString(strWork, MyLabel).Width)

            ' The title is offset by half of what is left of 850. For example, winc 120 gives x =
            ' 20 + 365 = 385.
            g.DrawString(strWork, New Font("arial", 12, FontStyle.Bold), Brushes.Black, c + (850 - winc) / 2, l)
            l = l + MyLabel.GetHeight(g)

            ' The year text is looked up again on every page, from acadyears by AcadYear.
            Yeartxt = Dlookup("academic_year", "acadyears", "id=" & AcadYear, False)
            g.DrawString("CLASS: " & ClsTxt & "                      ACADEMIC YEAR: " & Yeartxt, MyLabel, Brushes.Black, c, l)

            l = l + MyLabel.GetHeight(g)

            pm = 10
            ' The usable width and length are the printable area minus pm on each side, swapped in
            ' landscape. For example, an 810 by 1130 area with pm 10 gives 790 by 1110.
            If printDocument1.DefaultPageSettings.Landscape = False Then
                _width = PR.Width - (pm * 2)
                _length = PR.Height - (pm * 2)

            Else
                _width = PR.Height - (pm * 2)
                _length = PR.Width - (pm * 2)
            End If
            RectSt = curSt

            For i = RectSt To MKS.Rows.Count
                If i = 0 Then
                    g.DrawString("Reg. Num", MyData, Brushes.Black, c, l)
                    g.DrawString("        Name", MyData, Brushes.Black, c + 100, l)
                    g.DrawString(" Sex", MyData, Brushes.Black, c + 400, l)
                    g.DrawString(" R", MyData, Brushes.Black, c + 445, l)

                Else
                    g.DrawString(MKS.Rows(i - 1)(0), MyData, Brushes.Black, c, l)
                    g.DrawString(MKS.Rows(i - 1)(1), MyData, Brushes.Black, c + 100, l)
                    g.DrawString("  " & MKS.Rows(i - 1)(2), MyData, Brushes.Black, c + 400, l)
                    g.DrawString(MKS.Rows(i - 1)(3), MyData, Brushes.Black, c + 445, l)
                End If
                Dim d As Integer = c
                ' Fixed cells are 100 for the reg number, 300 for the name, 45 for sex and 50 for
                ' the repeater flag, all one label line high, so the row ends at c + 495.
                g.DrawRectangle(Pens.Black, c, l, 100, MyLabel.GetHeight(g))
                g.DrawRectangle(Pens.Black, c + 100, l, 300, MyLabel.GetHeight(g))
                g.DrawRectangle(Pens.Black, c + 400, l, 45, MyLabel.GetHeight(g))

                g.DrawRectangle(Pens.Black, c + 445, l, 50, MyLabel.GetHeight(g))

                ColNum = 0
                ' Boxes are added while the next box's right edge stays under _width. With c 20
                ' and _width 790, ColNum 0 to 4 pass (565 up to 765) and 5 fails at 815, giving
                ' five boxes.
                While c + 495 + (50 * (ColNum + 1)) < _width
                    g.DrawRectangle(Pens.Black, c + 495 + (50 * ColNum), l, 50, MyLabel.GetHeight(g))
                    ColNum += 1
                End While

                l = l + MyLabel.GetHeight(g)
                ' Breaks once l passes _length - 80 and rows remain. curSt = i + 1 makes the next
                ' page begin with the following row. The row check keeps a page from breaking
                ' after the last row.
                If l > _length - 80 And i < MKS.Rows.Count Then
                    curSt = i + 1
                    g.DrawString("                        Page " & pg, MyData, Brushes.Black, c, _length - 40)
                    pg = pg + 1
                    e.HasMorePages = True
                    Return

                End If

            Next

            e.HasMorePages = False
            g.DrawString("                        Page " & pg, MyData, Brushes.Black, c, _length - 40)
            ' Resetting pg and curSt lets printing from the preview render again from page 1.
            pg = 1 'Reset page
            curSt = 0 'Reset start

        End Sub


        ''' <summary>
        ''' If clx has no rows, it is filled through LoadRegClx with a throwaway ComboBox. The row
        ''' whose columns 2, 3 and 4 equal cls, ser and strm supplies column 0 as ClsTxt. The last
        ''' match wins, and rows whose comparison throws are skipped. With no match, ClsTxt keeps
        ''' its earlier value.
        ''' </summary>
        Private Sub FindClass()
            If clx.Rows.Count = 0 Then
                Dim cmb As New ComboBox
                LoadRegClx(cmb, 0)
            End If
            For i As Long = 0 To clx.Rows.Count - 1
                Try
                    If clx.Rows(i).Item(2) = cls And
                    clx.Rows(i).Item(3) = ser And clx.Rows(i).Item(4) = strm Then
                        ClsTxt = clx.Rows(i).Item(0)
                    End If
                Catch ex As Exception

                End Try
            Next

        End Sub
        ''' <summary>
        ''' Reads the students registered for the year, class, series and stream, joining gender and
        ''' students, sorted by upper-cased name. Names are cut to 28 characters to fit the 300-wide
        ''' name cell. The repeater value goes through Conv2bool and prints as YES or NO.
        ''' </summary>
        Private Sub ReadClassData()
            Using SS As New TalneVel()

                Try
                    SS.SQL = "SELECT snum, repeater, sname, gender_" & lng & ", gender_en FROM " &
                    "(gender INNER JOIN students ON gender.id = students.gender_id) INNER JOIN" &
                    " registration ON students.snum = registration.students_snum WHERE " &
                    "registration.acadyears_id = @YearID AND registration.class_series_classes_id = @Cls AND " &
                    "registration.class_series_series_id = @Ser AND " &
                    "registration.class_series_streams_id = @str ORDER BY ucase(students.sname) ASC;"

                    SS.InitializeCommand()
                    SS.AddParameter("@YearID", MySqlDbType.Int16, 20, AcadYear)
                    SS.AddParameter("@Cls", MySqlDbType.Int16, 20, cls)
                    SS.AddParameter("@Ser", MySqlDbType.Int16, 20, ser)
                    SS.AddParameter("@str", MySqlDbType.Int16, 20, strm)
                    SS.OpenConnection()
                    SS.DataReader = SS.Command.ExecuteReader
                    MKS.Rows.Clear()
                    If SS.DataReader.HasRows Then
                        Dim r As Long = 0
                        While SS.DataReader.Read
                            ' Rows.Add(r) creates the row with r in its first cell, and the next
                            ' lines then overwrite all four cells of row r.
                            MKS.Rows.Add(r)
                            MKS.Rows(r)(0) = SS.DataReader("snum").ToString
                            MKS.Rows(r)(1) = Left(SS.DataReader("sname").ToString, 28)
                            ' Only the exact English text "Male" prints M, whatever the application
                            ' language. Any other value prints F.
                            MKS.Rows(r)(2) = IIf(SS.DataReader("gender_en").ToString() = "Male", "M", "F")
                            MKS.Rows(r)(3) = IIf(Conv2bool(SS.DataReader("repeater").ToString), "YES", "NO")
                            r += 1
                        End While
                    Else
                        MsgBox("No data")
                    End If
                    SS.DataReader.Close()
                    SS.CloseConnection()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Read Class data")
                End Try
            End Using

        End Sub
#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                ' Disposes the shared MKS table as well as detaching the handler, guarded by
                ' disposedValue.
                MKS.Dispose()
                RemoveHandler printDocument1.PrintPage, AddressOf ClassList
            End If
            Me.disposedValue = True
        End Sub

        ' Visual Basic added this code to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class
    Partial Public Class SequenceReportCards
        Implements IDisposable

        ''' <summary>
        ''' Both are public, so callers can set the data font and watermark image before printing.
        ''' </summary>
        Public datafont As Font
        Public watermark As Image
        Private _width As Integer
        Private _length As Integer
        Private _m As Integer
        Private pm As Integer
        Private fs As Integer
        Private st As String
        Private sum1 As Double
        Private sum2 As Double
        Private sum As Double
        Private scoef1 As Double
        Private scoef2 As Double
        Private scoef As Double
        Private cf, sm, av As Double
        Private PR As RectangleF
        Private subjfont As Font

    End Class


End Class
