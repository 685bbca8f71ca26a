' Prints school financial reports through System.Drawing.Printing. IncomeState draws a paged
' income and expenditure statement for an academic year. Income_Expense draws a paged table from
' the caller-filled fDS DataTable and sums it into a TOTAL line. Each public print method attaches
' its page handler to a PrintDocument, shows the printer dialog, then either previews or prints.
' The handlers run once per page and keep their position in fields (curIncome, curExp and page, or
' ci and total); the last page resets these fields, and Dispose detaches the handler.
Partial Public Class Printting

    Partial Public Class IncomeState
        Implements IDisposable

        ''' <summary>
        ''' Expects a fresh instance: the d, value and id columns and the PrintPage handler are
        ''' added on every call, and DataTable rejects a column name that already exists.
        ''' </summary>
        Public Sub PrintStatement()
            printDialog1.UseEXDialog = True
            A_cc.Alignment = StringAlignment.Center
            A_cc.LineAlignment = StringAlignment.Center
            A_lc.LineAlignment = StringAlignment.Center
            A_lc.Alignment = StringAlignment.Near
            A_rc.LineAlignment = StringAlignment.Center
            A_rc.Alignment = StringAlignment.Far
            AcadYear = CurrentAcadYear
            ' Columns are used by index: 0 is the label, 1 the amount as text and 2 the budget
            ' head id, as filled by LoadIncome and LoadExpenditure.
            _dt.Columns.Add("d")
            _dt.Columns.Add("value")
            _dt.Columns.Add("id")
            ' PaperSize units are hundredths of an inch, so 830 x 1150 is about 8.3 x 11.5 in,
            ' close to A4; Statement centres its watermark on these same two numbers.
            printDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A4", 830, 1150)
            AddHandler printDocument1.PrintPage, AddressOf Statement
            printDocument1.DocumentName = "Income State" + Classname(cls, ser, strm)
            Try
                If printDialog1.ShowDialog = DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
                    ' PrintableArea is read only after the chosen printer's settings are assigned,
                    ' so PR carries that printer's margins; Statement positions every element
                    ' relative to PR.
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    If preview = True Then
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
                MsgBox(ex.Message, 64, "Class list print error")
            End Try
        End Sub
        ''' <summary>
        ''' Draws one page per call: header and title, then income rows from curIncome and expense
        ''' rows from curExp, reloading both lists from the database on each page. When a row lands
        ''' near the bottom, it stores the next index and sets HasMorePages; the final page draws
        ''' the totals and net balance.
        ''' </summary>
        Public Sub Statement(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = e.PageBounds ' Mono's printable area is 0 x 0: each page held only the header
            Dim lust As Integer
            Dim ln As New Pen(Brushes.Black, 1)
            Dim x, w, y, yw, mgn As Integer
            Dim ms As String
            Dim R As Rectangle
            Dim Lh As Integer
            mgn = PR.X + 20
            y = PR.Y + 50
            lust = 0
            ms = "DEMO"
            ' The DEMO watermark is drawn only when plim is 0, centred on the 830 x 1150 page,
            ' with x = (830 - text width) / 2.
            If plim = 0 Then
                x = Convert.ToInt32(830 - g.MeasureString(ms, WMFont).Width) / 2
                yw = (1150 - WMFont.GetHeight(g)) / 2
                g.DrawString(ms, WMFont, WMBrush, x, yw)
            End If
            If lng = "en" Then
                ms = Schoolnames(0)
            Else
                ms = Schoolnames(1)
            End If
            If (cfontB = True) Then
                MyLabel = bfont
            End If
            If (cfontT = True) Then
                MyLabel2 = tfont
            End If
            w = 200
            Lh = 3
            page += 1
            ' The page number sits in a 100 x 100 box whose corner is 150 and 100 units in from
            ' PR's width and height, and it counts up through the page field.
            R = New Rectangle(PR.Width - 150, PR.Height - 100, 100, 100)
            g.DrawString("Page " & page, MyLabel2, Brushes.Black, R, A_cc)

            R = New Rectangle(PR.X, y, PR.Width, Lh + MyLabel2.GetHeight(g))
            ' Header draws the shared page heading; its return value plus 3 becomes the y where
            ' the title starts.
            y = Header(g, False) + 3

            ' AcadYear was set from CurrentAcadYear in PrintStatement, so the title names the same
            ' year whose figures LoadIncome and LoadExpenditure query.
            ms = "INCOME STATEMENT FOR ACADEMIC YEAR " & Dlookup("academic_year", "acadyears", "id=" & AcadYear, False)
            R = New Rectangle(PR.X, y, PR.Width, Lh + MyLabel2.GetHeight(g))
            g.DrawString(ms, MyLabel2, Brushes.Black, R, A_cc)
            y += (Lh + MyLabel2.GetHeight(g))

            Dim fonts As Font = New Font("arial", 11)
            Dim c As Boolean

            ' LoadIncome clears and refills _dt and recomputes Total_Income on every page, so the
            ' income total is still known on the last page even when the income rows were printed
            ' earlier.
            LoadIncome()

            c = False
            ' Resumes at curIncome; once all income rows were printed on earlier pages, the loop
            ' is skipped, c stays False and the income subtotal is not drawn again.
            For lust = curIncome To _dt.Rows.Count - 1

                c = True
                ' The INCOME heading appears only with row 0, that is, on the page where the list
                ' begins.
                If lust = 0 Then
                    R = New Rectangle(PR.X + 50, y, 450, 20)
                    g.DrawString("INCOME", MyLabel2, Brushes.Black, R, A_lc)
                    y += 20
                End If
                R = New Rectangle(PR.X + 100, y, PR.Width - w - 200, 20)
                g.DrawString(_dt.Rows(lust)(0).ToString, fonts, Brushes.Black, R, A_lc)

                R = New Rectangle(PR.X + PR.Width - w - 100, y, w, 20)
                g.DrawString(Money(Val(_dt.Rows(lust)(1).ToString)), fonts, Brushes.Black, R, A_rc)
                ' curIncome is stored before the space check so the next page starts with the
                ' following row.
                curIncome = lust + 1
                ' Breaks when fewer than 150 units remain below this row and more income rows
                ' follow: with PR.Height 1100, a row at y = 960 gives 1110 > 1100. If this is the
                ' last income row, there is no break and the expense section continues on the same
                ' page.
                If y + 150 > PR.Height AndAlso lust < _dt.Rows.Count - 1 Then
                    e.HasMorePages = True
                    ' The font and pen are created per page, so each exit path disposes them.
                    fonts.Dispose() : ln.Dispose()
                    Exit Sub
                End If
                y += 22
            Next
            If c Then
                R = New Rectangle(PR.X + PR.Width - w - 100, y - 2, w, 1)
                g.DrawRectangle(ln, R)
                R = New Rectangle(PR.X + PR.Width - w - 100, y, w, 20)
                g.DrawString(Money(Total_Income), fonts, Brushes.Black, R, A_rc)
                y += 30
            End If

            ' Reuses _dt: the income rows are cleared and replaced by expense rows, so curExp
            ' indexes this new list.
            LoadExpenditure()

            For lust = curExp To _dt.Rows.Count - 1
                If lust = 0 Then
                    R = New Rectangle(PR.X + 50, y, 450, 20)
                    g.DrawString("EXPENSE", MyLabel2, Brushes.Black, R, A_lc)
                    y += 20
                End If
                R = New Rectangle(PR.X + 100, y, PR.Width - w - 200, 20)
                g.DrawString(_dt.Rows(lust)(0).ToString, fonts, Brushes.Black, R, A_lc)

                R = New Rectangle(PR.X + PR.Width - w - 100, y, w, 20)
                g.DrawString(Money(Val(_dt.Rows(lust)(1).ToString)), fonts, Brushes.Black, R, A_rc)
                y += 22
                curExp = lust + 1
                ' Unlike the income check, this one also breaks after the last expense row, so the
                ' totals can land alone on the next page; there, both loops are skipped because
                ' curIncome and curExp equal the row counts.
                If y + 150 > PR.Height Then
                    e.HasMorePages = True
                    fonts.Dispose() : ln.Dispose()
                    Exit Sub
                End If
            Next

            ' Rule and expense total; Total_Expenditure was rebuilt by LoadExpenditure on this
            ' page.
            R = New Rectangle(PR.X + PR.Width - w - 100, y - 2, w, 1)
            g.DrawRectangle(ln, R)
            R = New Rectangle(PR.X + PR.Width - w - 100, y, w, 20)
            g.DrawString(Money(Total_Expenditure), fonts, Brushes.Black, R, A_rc)

            y += 44
            R = New Rectangle(PR.X + PR.Width - w - 100, y - 2, w, 1)
            g.DrawRectangle(ln, R)
            R = New Rectangle(PR.X + PR.Width - w - 100, y, w, 20)
            ' Net balance is Total_Income - Total_Expenditure; for example 500000 income and
            ' 320000 expense prints 180000.
            g.DrawString(Money(Total_Income - Total_Expenditure), fonts, Brushes.Black, R, A_rc)


            R = New Rectangle(PR.X + 50, y, 450, 20)
            g.DrawString("NET BALANCE", MyLabel2, Brushes.Black, R, A_lc)
            ' A 3-unit-high box under the net figure draws the closing double rule.
            R = New Rectangle(PR.X + PR.Width - w - 100, y + 22, w, 3)
            g.DrawRectangle(ln, R)

            ' Resetting the cursors and page counter lets the same instance print or preview again
            ' from page 1.
            curIncome = 0
            curExp = 0
            page = 0
            e.HasMorePages = False
            fonts.Dispose() : ln.Dispose()
        End Sub
        ''' <summary>
        ''' Fills _dt with the income lines in print order: balance brought forward, debt recovery
        ''' when cummulativeFees is set, tuition fee, then one line per budget head whose income
        ''' flag is 1. The table is cleared first, so i always equals the index of the row just
        ''' added, and Total_Income sums column 1 of each row.
        ''' </summary>
        Private Sub LoadIncome()
            Dim i As Integer

            i = 0

            _dt.Rows.Clear()
            Total_Income = 0

            _dt.Rows.Add()
            _dt.Rows(i)(0) = "Balance Brought Forward"

            ' Amounts are stored as text in _dt; the += on Total_Income relies on VB converting
            ' that text back to a number.
            _dt.Rows(i)(1) = Dlookup("bbf", "acadyears", "id=" + CurrentAcadYear.ToString, False).ToString


            Total_Income += _dt.Rows(i)(1)

            i += 1
            ' Debt recovery sums the current year's payments whose fid is 0.
            If cummulativeFees Then
                _dt.Rows.Add()
                _dt.Rows(i)(0) = "Debt Recovery"
                _dt.Rows(i)(1) = DSum("payment", "amt", "fid = 0 AND yr=" + CurrentAcadYear.ToString, False).ToString
                Total_Income += _dt.Rows(i)(1)
                i += 1
            End If
            _dt.Rows.Add()
            _dt.Rows(i)(0) = "Tuition Fee"
            ' Tuition joins payment to fee_items on i_id = fid, keeps items with school_acc = 1
            ' and leaves out payments whose comt is 'scholarship'; LoadExpenditure lists those as
            ' its first expense line instead.
            _dt.Rows(i)(1) = DSum("payment, fee_items", "amt", "i_id=fid AND school_acc=1 AND yr=" + CurrentAcadYear.ToString + " AND comt<>'scholarship'", False).ToString

            Total_Income += _dt.Rows(i)(1)

            i += 1

            Using dbc As New TalneVel
                Try
                    ' LoadIncome takes heads with income = 1 and LoadExpenditure takes income <>
                    ' 1, so this flag splits budget heads between the two sections.
                    dbc.SQL = "SELECT id, description, income FROM budgethead WHERE income = 1 order by income desc;"

                    dbc.InitializeCommand()
                    dbc.OpenConnection()

                    dbc.DataReader = dbc.Command.ExecuteReader
                    If dbc.DataReader.HasRows Then
                        While dbc.DataReader.Read
                            _dt.Rows.Add()
                            ' The label is "id  description", and column 2 keeps the bare id.
                            _dt.Rows(i)(0) = dbc.DataReader(0).ToString + "  " + dbc.DataReader(1).ToString
                            ' Each head's amount is the sum of in_exp.amount for that head and the
                            ' current year; one DSum query runs per head while the reader is still
                            ' open.
                            _dt.Rows(i)(1) = DSum("in_exp", "amount", "budgethead_id=" + dbc.DataReader(0).ToString + " AND acadyears_id=" + CurrentAcadYear.ToString, False).ToString
                            Total_Income += xVal(_dt.Rows(i)(1))
                            _dt.Rows(i)(2) = dbc.DataReader(0).ToString
                            i += 1
                        End While
                    End If
                    dbc.DataReader.Close()
                    dbc.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Load income error")
                End Try
            End Using
        End Sub
        ''' <summary>
        ''' Same pattern as LoadIncome for the expense side: a Scholarships line first, then every
        ''' budget head whose income flag is not 1, with Total_Expenditure as the sum of column 1.
        ''' </summary>
        Private Sub LoadExpenditure()
            Dim i As Integer

            i = 0

            _dt.Rows.Clear()
            Total_Expenditure = 0

            _dt.Rows.Add()
            _dt.Rows(i)(0) = "Scholarships"
            _dt.Rows(i)(1) = DSum("payment", "amt", "yr=" + CurrentAcadYear.ToString + " AND comt='scholarship'", False).ToString
            ' The Scholarships row gets -3 in the id column, as its amount comes from payment
            ' rather than from a budget head.
            _dt.Rows(i)(2) = -3
            Total_Expenditure += _dt.Rows(i)(1)

            i += 1

            Using dbc As New TalneVel
                Try
                    dbc.SQL = "SELECT id, description, income FROM budgethead WHERE income <> 1 ORDER BY income desc;"

                    dbc.InitializeCommand()
                    dbc.OpenConnection()

                    dbc.DataReader = dbc.Command.ExecuteReader
                    If dbc.DataReader.HasRows Then
                        While dbc.DataReader.Read
                            _dt.Rows.Add()
                            _dt.Rows(i)(0) = dbc.DataReader(0).ToString + "  " + dbc.DataReader(1).ToString
                            _dt.Rows(i)(1) = DSum("in_exp", "amount", "budgethead_id=" + dbc.DataReader(0).ToString + " AND acadyears_id=" + CurrentAcadYear.ToString, False).ToString
                            Total_Expenditure += _dt.Rows(i)(1)
                            _dt.Rows(i)(2) = dbc.DataReader(0).ToString
                            i += 1
                        End While
                    End If
                    dbc.DataReader.Close()
                    dbc.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Load Expenditure error")
                End Try
            End Using
        End Sub

#Region "IDis..."

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                ' Detaches Statement from PrintPage; the disposedValue flag makes later Dispose
                ' calls skip this.
                RemoveHandler printDocument1.PrintPage, AddressOf Statement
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
    ''' <summary>
    ''' Prints fDS as a table under a school-name and academic-year heading, with optional subject
    ''' (P_of) and date lines, and ends with a TOTAL of column 2. PrintSheet sets the column layout
    ''' and attaches Receipt, which draws one page per call and resumes at row ci.
    ''' </summary>
    Public Class Income_Expense
        Implements IDisposable

        ''' <summary>
        ''' When True, a maximised preview window is shown instead of sending the job straight to
        ''' the printer.
        ''' </summary>
        Public preview As Boolean = True
        Public longname As Boolean = True


        Private printDocument1 As New Drawing.Printing.PrintDocument
        Private front As Boolean = True
        Private sql As String = ""
        Private hdata(3) As String

        ''' <summary>
        ''' Filled by the caller; columns 0 to maxcol are printed, and column 2 must hold amount
        ''' text that unformat can convert.
        ''' </summary>
        Public fDS As New DataTable
        ''' <summary>
        ''' Index of the first fDS row for the next page; a non-zero value also marks a continuation
        ''' page, which adds the [cont...] marker to the heading.
        ''' </summary>
        Private ci As Integer = 0

        Private PR As RectangleF
        ''' <summary>
        ''' Widths by column position: -1 takes whatever width the fixed columns leave, 0 blanks the
        ''' column's text, and a positive value is a fixed width.
        ''' </summary>
        Private cw(9) As Integer
        ''' <summary>
        ''' Last column index drawn; fDS columns beyond it are not printed.
        ''' </summary>
        Private maxcol As Integer = 0

        ''' <summary>
        ''' Receipt reads P_of.Length and p_from.Length, so both must be set to a string, an empty
        ''' one to omit the line.
        ''' </summary>
        Public P_of As String
        Public p_from As String
        Public p_to As String
        Private sf_center As New StringFormat
        Private sf_left As New StringFormat
        Private sf_right As New StringFormat
        ''' <summary>
        ''' Running sum across all pages, reset only after the TOTAL line is drawn.
        ''' </summary>
        Private total As Long = 0
        Private label(9) As String

        ''' <summary>
        ''' With the default type, the table has S/N, a flexible Description, Amount, Date/time and
        ''' a zero-width Receiver column; any other type keeps cw, label and maxcol as they were.
        ''' </summary>
        Public Sub PrintSheet(Optional type As String = "")
            If type = "" Then
                cw(0) = 50 : cw(1) = -1 : cw(2) = 150 : cw(3) = 120 : cw(4) = 0 : cw(5) = 0
                label(0) = "S/N" : label(1) = "Description" : label(2) = "Amount" : label(3) = "Date/time"
                label(4) = "Receiver" : label(5) = ""
                maxcol = 4
            End If
            LoadHdata()
            Dim printPreviewDialog1 As New PrintPreviewDialog
            Dim printDialog1 As New PrintDialog
            printDialog1.UseEXDialog = True

            AddHandler printDocument1.PrintPage, AddressOf Receipt

            printDocument1.DocumentName = "Fee History"
            Try
                If printDialog1.ShowDialog = DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
                    ' Portrait is set after the dialog, so a landscape choice made there does not
                    ' apply.
                    printDocument1.DefaultPageSettings.Landscape = False

                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    If preview = True Then
                        printPreviewDialog1.Document = printDocument1
                        printPreviewDialog1.WindowState = FormWindowState.Maximized
                        printPreviewDialog1.ShowInTaskbar = False
                        printPreviewDialog1.ShowDialog()
                    Else
                        printDocument1.Print()
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, 64, "Receipt print error")
            End Try

        End Sub
        ''' <summary>
        ''' Draws one page: centred background logo, heading lines, column captions, then fDS rows
        ''' from ci until the page fills, and finally the total rule and TOTAL line once all rows
        ''' are out.
        ''' </summary>
        Public Sub Receipt(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

            Dim g As Graphics = e.Graphics

            Dim ImgHt, y, h, pl, col, mgn As Integer
            Dim str, ms As String
            Dim shadeRow As Boolean = True
            Dim pg As Rectangle
            Dim R As Rectangle
            Dim pfc As Drawing.Text.PrivateFontCollection
            Dim arfont, arfontcont, TNR As Font
            Dim fd As SolidBrush
            Dim ln As New Pen(Brushes.Black, 1)

            mgn = 20

            ' pg is PR inset by 20 on every side; all layout below is measured inside it.
            pg = New Rectangle(PR.X + mgn, PR.Y + mgn, PR.Width - 2 * mgn, PR.Height - 2 * mgn)

            arfont = New Font("Arial Rounded MT Bold", 23)
            TNR = New Font("arial", 12)
            arfontcont = New Font("Arial Rounded MT Bold", 13)

            Dim x, rx2, rw, lust As Integer

            rx2 = pg.X
            sf_center.Alignment = StringAlignment.Center
            sf_center.LineAlignment = StringAlignment.Center
            sf_left.Alignment = StringAlignment.Near
            sf_left.LineAlignment = StringAlignment.Center
            sf_right.Alignment = StringAlignment.Far
            sf_right.LineAlignment = StringAlignment.Center

            pfc = New Drawing.Text.PrivateFontCollection
            ' The rounded font is replaced by plain Arial 12, which every heading and table cell
            ' on the page uses.
            arfontcont.Dispose()
            arfontcont = New Font("Arial", 12)

            ' The logo is scaled to 3/4 of pg's width with its proportions kept, then centred:
            ' pg.Width 760 gives pl = 570, and a 300 x 200 logo gets ImgHt = 570 / 300 * 200 = 380
            ' and x = 95.
            pl = 3 * pg.Width / 4
            ImgHt = (pl / back_logo.Width) * back_logo.Height

            y = (pg.Height - ImgHt) / 2
            x = (pg.Width - pl) / 2

            g.DrawImage(back_logo, pg.X + x, pg.Y + y, pl, ImgHt)


            ' col becomes the width left for the -1 column: with the default widths 50 + 150 + 120
            ' and pg.Width 760, col = 760 - 320 = 440.
            For lust = 0 To maxcol
                If cw(lust) > 0 Then col += cw(lust)
            Next
            col = pg.Width - col

            h = arfontcont.GetHeight(g)

            y = pg.Y
            ms = hdata(2)
            ' The school name, in English or the other language according to lng, is the first
            ' heading line.
            If lng = "en" Then
                ms = Schoolnames(0)
            Else
                ms = Schoolnames(1)
            End If


            y = y + 3
            R = New Rectangle(pg.X, y, pg.Width, h)
            g.DrawString(ms, arfontcont, Brushes.Black, R, sf_center)

            y = y + 3 + h

            ms = "ACADEMIC YEAR " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            h = arfontcont.GetHeight(g)
            R = New Rectangle(pg.X, y, pg.Width, h)
            g.DrawString(ms, arfontcont, Brushes.Black, R, sf_center)
            If Me.P_of.Length > 0 Then
                y = y + 3 + h
                ms = P_of
                ' The marker is added to the subject only on continuation pages, and only when
                ' there is no date line to carry it.
                If (ci > 0) And (p_from.Length = 0) Then ms += "      [cont.........]"
                R = New Rectangle(rx2, y, pg.Width, h)
                g.DrawString(ms, arfontcont, Brushes.Black, R, sf_center)
            End If
            If Me.p_from.Length > 0 Then
                ' Both dates give a From/To line, and p_from alone gives a single Date line.
                If ((p_from <> "") And (p_to <> "")) Then
                    y = y + 3 + h
                    ms = "From: " + p_from + "           To: " + p_to
                ElseIf p_from <> "" Then
                    y = y + 3 + h
                    ms = "Date: " + p_from
                End If
                If (ci > 0) And (P_of.Length = 0) And ms <> "" Then ms += "           [cont.......]"
                R = New Rectangle(rx2, y, pg.Width, h)
                g.DrawString(ms, arfontcont, Brushes.Black, R, sf_center)

            End If

            y = y + 3 + h

            rx2 = pg.X

            ' Two blue rules one line height apart frame the column captions.
            R = New Rectangle(rx2, y, pg.Width, 1)
            g.DrawRectangle(Pens.Blue, R)

            R = New Rectangle(rx2, y + h, pg.Width, 1)
            g.DrawRectangle(Pens.Blue, R)

            ' Captions use the same width rules as the data cells, so each heading lines up over
            ' its values.
            For lust = 0 To fDS.Columns.Count - 1

                If lust <= maxcol Then
                    If cw(lust) = -1 Then
                        rw = col
                    Else

                        rw = cw(lust)
                    End If
                    R = New Rectangle(rx2, y, rw, h)
                    ms = label(lust)
                    g.DrawString(ms, arfontcont, Brushes.Black, R, sf_center)
                End If
                rx2 = rx2 + rw


            Next


            y = y + h
            shadeRow = False
            ' Black at alpha 50 gives a light grey for the shaded rows.
            fd = New SolidBrush(Color.FromArgb(50, 0, 0, 0))
            For lust = ci To fDS.Rows.Count - 1



                rx2 = pg.X
                ' shadeRow starts False, so shading alternates starting with the second row of each
                ' page.
                If shadeRow = True Then
                    R = New Rectangle(rx2, y, pg.Width, h)
                    g.FillRectangle(fd, R)
                    shadeRow = False
                Else
                    shadeRow = True
                End If
                ' Column 2 is added to total as each row is drawn; since ci moves past printed
                ' rows, a row is counted only once across pages.
                str = fDS.Rows(lust)(2)
                total += unformat(str)

                For x = 0 To fDS.Columns.Count - 1


                    If x <= maxcol Then

                        If cw(x) = -1 Then
                            rw = col
                        Else

                            rw = cw(x)
                        End If
                        R = New Rectangle(rx2, y, rw, h)

                        str = fDS.Rows(lust)(x)
                        ' A zero-width column prints nothing; columns after 1 are right-aligned,
                        ' while S/N and Description are left-aligned.
                        If rw = 0 Then str = ""
                        If x > 1 Then
                            g.DrawString(str, arfontcont, Brushes.Black, R, sf_right)
                        Else
                            g.DrawString(str, arfontcont, Brushes.Black, R, sf_left)
                        End If

                        rx2 = rx2 + rw

                    End If

                Next
                y = y + h
                ' Once y passes pg.Height, the page ends and the next page resumes at the row
                ' after this one.
                If y > pg.Height Then

                    e.HasMorePages = True

                    ci = lust + 1
                    arfont.Dispose() : TNR.Dispose() : arfontcont.Dispose() : fd.Dispose() : pfc.Dispose() : ln.Dispose()
                    Exit Sub

                End If

            Next

            ' The rule and TOTAL line need about 3 line heights. Without that room, the total
            ' moves to a new page; after the loop lust equals fDS.Rows.Count, so ci points past
            ' the last row and that page draws only the heading, the captions and the total.
            If y > pg.Height - 3 * h Then

                e.HasMorePages = True

                ci = lust + 1
                arfont.Dispose() : TNR.Dispose() : arfontcont.Dispose() : fd.Dispose() : pfc.Dispose() : ln.Dispose()
                Exit Sub

            End If
            h = h + 5
            R = New Rectangle(pg.X, y, pg.Width, 1)
            g.DrawRectangle(ln, R)
            y += 5

            R = New Rectangle(pg.X, y, pg.Width, h)

            ' The total is formatted by Money and labelled in XAF.
            str = "TOTAL        " + Money(total) + " XAF "
            g.DrawString(str, arfontcont, Brushes.Black, R, sf_right)

            e.HasMorePages = False
            ' ci and total are reset so the next print starts at the first row with a zero sum.
            ci = 0
            total = 0
            arfont.Dispose() : TNR.Dispose() : arfontcont.Dispose() : fd.Dispose() : pfc.Dispose() : ln.Dispose()
        End Sub
        ''' <summary>
        ''' Copies school details from SchData into hdata, upper-casing entries 4 and 2.
        ''' </summary>
        Private Sub LoadHdata()

            hdata(0) = UCase(SchData(4))
            hdata(1) = UCase(SchData(2))
            hdata(2) = SchData(1)
            hdata(3) = SchData(5)

        End Sub

#Region "IDis..."
        Private disposedValue As Boolean = False

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                ' Removes the Receipt handler attached in PrintSheet; disposedValue makes repeated
                ' Dispose calls do nothing.
                RemoveHandler printDocument1.PrintPage, AddressOf Receipt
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

    Partial Public Class Annual_Budget
        Implements IDisposable

        Public preview As Boolean = True
        Public longname As Boolean = True
        Public AnnBudget As Boolean = True

        ''' <summary>
        ''' Each instance owns its PrintDocument and a set of layout fields matching Income_Expense,
        ''' but total here is Decimal rather than Long.
        ''' </summary>
        Private printDocument1 As New Drawing.Printing.PrintDocument
        Private front As Boolean = True
        Private sql As String = ""
        Private hdata(3) As String

        Public fDS As New DataTable
        Private ci As Integer = 0

        Private PR As RectangleF
        Private cw(9) As Integer
        Private maxcol As Integer = 0

        Public P_of As String
        Public p_from As String
        Public p_to As String
        Private sf_center As New StringFormat
        Private sf_left As New StringFormat
        Private sf_right As New StringFormat
        Private total As Decimal = 0
        Private label(9) As String
        Public cnt As Integer = 0
        Public ta As String = "", ae As String = "", pe As String = "", ar As String = ""

        Private disposedValue As Boolean = False

    End Class
End Class
