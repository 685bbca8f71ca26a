' Builds printed fee reports from database queries. PaidSummary lists fees paid per item,
' optionally within a date range. GeneralFeeSummary lists billed, paid and balance per item, plus
' a carried-forward line. Each printer class runs in the same order: PrintStatement sets the
' alignment formats and paper size, attaches Statement to the PrintPage event and shows the print
' dialog. It then captures the printable area into PR and either previews or prints. Statement
' draws the watermark, footer, header, title and table, and Dispose detaches the handler again.
Imports System.Drawing.Drawing2D
Imports QRCoder
Imports System.Drawing.Printing
Partial Public Class Printting

    Partial Public Class PaidList
        Implements IDisposable

        ''' <summary>
        ''' Reorders fDS in place to follow the codes in column 0 of clx, starting from clx's second
        ''' row. For each code it walks a snapshot of fDS and copies every row whose column 1
        ''' matches into the next slot x. Example: codes B, A over rows (A),(B),(A) give
        ''' (B),(A),(A). Positions from the final x onward keep their earlier contents.
        ''' </summary>
        Private Sub SortDT()
            ' sort fDS using  clx
            Dim f As DataTable = fDS.Copy
            Dim c As String = ""
            Dim x As Integer = 0
            For k = 1 To clx.Rows.Count - 1
                c = clx.Rows(k)(0)
                For j = 0 To f.Rows.Count - 1
                    If f.Rows(j)(1) = c Then
                        For i As Integer = 0 To f.Columns.Count - 1
                            fDS.Rows(x)(i) = f.Rows(j)(i)
                        Next
                        ' x counts the rows written so far, so each match lands directly after the
                        ' previous one in clx order.
                        x += 1
                    End If
                Next
            Next
        End Sub

#Region "IDisposable Support"

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' disposedValue turns repeated Dispose calls into no-ops, so the handler is removed
            ' only once.
            If Not Me.disposedValue Then
                ' Detaching Receipt stops the print document from calling back into this instance
                ' through PrintPage.
                RemoveHandler printDocument1.PrintPage, AddressOf Receipt

            End If
            Me.disposedValue = True
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    Partial Public Class IncomeState
        Implements IDisposable
        ''' <summary>
        ''' The document, preview and dialog objects belong to the instance and are reused by every
        ''' print run it makes.
        ''' </summary>
        Private printDocument1 As PrintDocument = New PrintDocument
        Private printPreviewDialog1 As PrintPreviewDialog = New PrintPreviewDialog
        Private printDialog1 As PrintDialog = New PrintDialog
        Dim MyLabel As Font = New System.Drawing.Font("arial", 10)
        Dim MyLabel2 As Font = New System.Drawing.Font("arial", 11, FontStyle.Bold)
        Dim MyData As Font = New System.Drawing.Font("Courier New", 10)
        Public AcadYear As Integer
        Public cls As Integer
        Public ser As Integer
        Public strm As Integer
        Public preview As Boolean = True
        Private ClsTxt, Yeartxt As String
        Private _width As Integer
        Private _length As Integer
        Private pm As Integer = 15

        Private curSt As Integer = 0
        Private pg As Integer = 1

        Private PR As RectangleF

        'Alignments.
        Private A_cc As New StringFormat()
        Private A_lc As New StringFormat()
        Private A_rc As New StringFormat()
        Public longname As Boolean = True
        ''' <summary>
        ''' These arrays each hold twelve entries, indexes 0 through 11.
        ''' </summary>
        Dim cols(11) As Double
        Dim cw(11) As Integer
        Dim cl(11) As String
        Public status As Boolean = True
        Public dob As Boolean = True
        Public gender As Boolean = True
        Public cfontB As Boolean = False
        Public cfontT As Boolean = False
        Public bfont As Font
        Public tfont As Font

        ''' <summary>
        ''' Money totals are kept as Decimal, so sums of amounts do not pick up binary
        ''' floating-point rounding.
        ''' </summary>
        Private Total_Income As Decimal = 0
        Private Total_Expenditure As Decimal = 0
        Private Balance As Decimal = 0
        Private _dt As New DataTable
        Private curIncome As Integer = 0
        Private curExp As Integer = 0
        Private page As Integer = 0

        Private disposedValue As Boolean = False ' To detect redundant calls

    End Class

    ''' <summary>
    ''' Prints a single-page table of total payments per fee item for the current academic year,
    ''' optionally limited to a range of days.
    ''' </summary>
    Public Class PaidSummary
        Implements IDisposable

        Private printDocument1 As PrintDocument = New PrintDocument
        Private printPreviewDialog1 As PrintPreviewDialog = New PrintPreviewDialog
        Private printDialog1 As PrintDialog = New PrintDialog
        Dim MyLabel As Font = New System.Drawing.Font("arial", 10)
        Dim MyLabel2 As Font = New System.Drawing.Font("arial", 11, FontStyle.Bold)
        Dim MyData As Font = New System.Drawing.Font("Courier New", 10)
        Public AcadYear As Integer
        Public cls As Integer
        Public ser As Integer
        Public strm As Integer
        Public P_of As String ' paid official receipt
        ''' <summary>
        ''' p_from and p_to are day strings placed into the SQL filter and the title; an empty
        ''' p_from means no date filter, and p_to is then ignored.
        ''' </summary>
        Public p_from As String
        Public p_to As String
        Public preview As Boolean = True


        ''' <summary>
        ''' PR is set from the chosen printer's printable area only after the dialog returns OK, and
        ''' Statement positions the footer and header from it.
        ''' </summary>
        Private PR As RectangleF
        ''' <summary>
        ''' Incremented on each PrintPage call and not reset in this class, so a second print from
        ''' the same instance continues the numbering.
        ''' </summary>
        Private page As Integer = 0

        Public cfontB As Boolean = False
        Public cfontT As Boolean = False
        Public bfont As Font
        Public tfont As Font

        'Alignments.
        Private sf_center As New StringFormat()
        Private sf_left As New StringFormat()
        Private sf_right As New StringFormat()
        ''' <summary>
        ''' Fee items are loaded once when the instance is created; Statement filters this table in
        ''' memory to turn each payment's fid into a description.
        ''' </summary>
        Private itemDT As DataTable = getdatatable("SELECT * FROM fee_items", "", True, 0)


        ''' <summary>
        ''' The string formats must be configured before the first page is drawn. The PaperSize of
        ''' 830 by 1150 is in hundredths of an inch and matches the page size the watermark centring
        ''' assumes.
        ''' </summary>
        Public Sub PrintStatement()
            sf_center.Alignment = StringAlignment.Center
            sf_center.LineAlignment = StringAlignment.Center
            sf_left.Alignment = StringAlignment.Near
            sf_left.LineAlignment = StringAlignment.Center
            sf_right.Alignment = StringAlignment.Far
            sf_right.LineAlignment = StringAlignment.Center

            printDialog1.UseEXDialog = True

            AcadYear = CurrentAcadYear
            printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)
            ' Dispose removes this same handler, which ties the handler's lifetime to the
            ' instance.
            AddHandler printDocument1.PrintPage, AddressOf Statement
            printDocument1.DocumentName = "Income State" + Classname(cls, ser, strm)
            Try
                ' Cancelling the dialog ends the call without drawing anything; on OK the chosen
                ' printer settings are copied before PR is read from them.
                If printDialog1.ShowDialog = DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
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

                ' Any exception from the dialog, preview or printer is shown in a message box and
                ' not propagated to the caller.
                MsgBox(ex.Message, MsgBoxStyle.Information, "Class list print error")
            End Try
        End Sub

        ''' <summary>
        ''' Prepares text for a single-quoted SQL literal. Nothing becomes an empty string,
        ''' backslashes are dropped and each single quote is doubled, so it's becomes it''s.
        ''' </summary>
        Private Shared Function SqlText(value As String) As String
            Return If(value, "").Replace("\", "").Replace("'", "''")
        End Function

        ''' <summary>
        ''' Draws the whole report in one PrintPage call and leaves e.HasMorePages unset, so every
        ''' row goes on one page. The order is watermark, footer, header, title, one row per fee
        ''' item and then a total row, each section moving y down.
        ''' </summary>
        Public Sub Statement(sender As Object, e As PrintPageEventArgs)

            Dim g As Graphics = e.Graphics
            Dim x As Integer = PR.X + 20
            Dim y As Integer
            Dim pen As New Pen(Brushes.Black, 1)
            Dim rect As Rectangle
            Dim wid As Integer
            Dim ln As Integer


            Dim sx As String
            Dim xs As String
            Dim xx As Integer
            Dim xy As Integer


            y = PR.Y + 50

            xs = "DEMO"
            ' When plim is 0 a DEMO watermark is centred on the 830 by 1150 page. For example, a
            ' text width of 230 gives x = (830 - 230) / 2 = 300.
            If plim = 0 Then
                xx = Convert.ToInt32(830 - g.MeasureString(xs, WMFont).Width) / 2
                xy = (1150 - WMFont.GetHeight(g)) / 2
                g.DrawString(xs, WMFont, WMBrush, xx, xy)
            End If
            If lng = "en" Then
                xs = Schoolnames(0)
            Else
                xs = Schoolnames(1)
            End If
            ' The custom fonts overwrite the fields themselves, so the replacement stays in effect
            ' for later calls on this instance.
            If cfontB = True Then
                MyLabel = bfont
            End If
            If cfontT = True Then
                MyLabel2 = tfont
            End If
            wid = 200
            ln = 3
            ' draw Footer
            page += 1
            ' The footer band sits 100 plus one label height plus 3 above the bottom of the
            ' printable area and is inset 100 from each side. For example, PR.Height 1100 and a
            ' label height of 18 put its top at 979.
            rect = New Rectangle(100, PR.Height - 100 - MyLabel2.GetHeight(g) - 3, PR.Width - 200, MyLabel2.GetHeight(g) + 3)
            g.DrawString("Page " & page, MyLabel2, Brushes.Black, rect, sf_right)
            ' The page number is right-aligned and the print time left-aligned within the same
            ' band.
            g.DrawString(Format(DateTime.Now, "yyyy-dd-MM HH:mm"), MyLabel2, Brushes.Black, rect, sf_left)

            'Draw Header
            rect = New Rectangle(PR.X, y, PR.Width, ln + MyLabel2.GetHeight(g))
            ' Header draws the school heading and returns the next free y, and a 3-pixel gap is
            ' added below it.
            y = Header(g, False) + 3
            xs = ""
            ' The title names the date range only when a start date is given.
            If Not p_from = "" Then
                xs = String.Format("FEES PAID PER ITEM FOR ACADEMIC YEAR {0} FROM {1} TO {2}", Dlookup("academic_year", "acadyears", "id=" & AcadYear, False), p_from, p_to)
            Else
                xs = String.Format("FEES PAID PER ITEM FOR ACADEMIC YEAR {0}", Dlookup("academic_year", "acadyears", "id=" & AcadYear, False))
            End If

            rect = New Rectangle(PR.X, y, PR.Width, ln + MyLabel2.GetHeight(g))
            g.DrawString(xs, MyLabel2, Brushes.Black, rect, sf_center)
            y += ln + MyLabel2.GetHeight(g)
            Dim ft As New Font("arial", 11)
            Dim Total_paystate As Decimal = 0
            Dim lsql As String
            sx = ""
            If Not p_from = "" Then
                ' The filter covers whole days: from midnight of p_from through 23:59:59 of p_to,
                ' inclusive, with both values passed through SqlText.
                sx = " AND `date` >= '" & SqlText(p_from) & " 00:00:00' AND `date` <= '" & SqlText(p_to) & " 23:59:59' "
            End If

            ' Yields one row per fid with the summed amt for the current academic year, ordered by
            ' fid. CurrentAcadYear is also the value PrintStatement stored in AcadYear.
            lsql = String.Format("SELECT SUM(amt) as TP, fid FROM payment WHERE yr = {0}{1} GROUP BY fid ORDER BY fid", CurrentAcadYear, sx)
            Dim sx1 As String
            Dim ds As DataTable = getdatatable(lsql, "", True, 0)
            Dim i As Integer
            Dim itemdw As DataView
            Dim itemds As DataTable
            For i = 0 To ds.Rows.Count - 1
                ' The label defaults to the carried-forward text and keeps it when the total is
                ' not positive or when no fee item has i_id equal to fid.
                sx1 = "Carried forward balance"
                If ds.Rows(i)("TP") > 0 Then
                    itemdw = New DataView(itemDT)
                    itemdw.RowFilter = "i_id = " & ds.Rows(i)("fid")
                    itemds = itemdw.ToTable
                    If itemds.Rows.Count > 0 Then
                        sx1 = itemds.Rows(0)("description").ToString
                    End If
                End If
                ' Each row is two 50-high boxes: the description at x 100, width 400, and the
                ' amount at x 500, width 200, so the table spans x 100 to 700.
                rect = New Rectangle(100, y, 400, 50)
                g.DrawRectangle(New Pen(Color.Black, 1), rect)
                g.DrawString(" " + sx1, MyLabel2, Brushes.Black, rect, sf_left)
                rect = New Rectangle(500, y, 200, 50)
                g.DrawRectangle(New Pen(Color.Black, 1), rect)
                g.DrawString(Money(ds.Rows(i)("TP")) & " ", MyLabel2, Brushes.Black, rect, sf_right)
                ' The total adds every group, including those whose sum is zero or negative.
                Total_paystate += ds.Rows(i)("TP")
                y += rect.Height
            Next
            rect = New Rectangle(100, y, 400, 50)
            g.DrawRectangle(New Pen(Color.Black, 1), rect)
            g.DrawString(" TOTAL", MyLabel2, Brushes.Black, rect, sf_left)
            rect = New Rectangle(500, y, 200, 50)
            g.DrawRectangle(New Pen(Color.Black, 1), rect)
            g.DrawString(Money(Total_paystate) & " ", MyLabel2, Brushes.Black, rect, sf_right)
            y += rect.Height
        End Sub
        Private disposedValue As Boolean = False ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                RemoveHandler printDocument1.PrintPage, AddressOf Statement
            End If
            Me.disposedValue = True
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)

        End Sub

    End Class
    ''' <summary>
    ''' Prints a single-page summary for the current academic year. It shows billed, paid and
    ''' balance per fee item, preceded by a carried-forward line from the previous year.
    ''' </summary>
    Public Class GeneralFeeSummary
        Implements IDisposable

        Private printDocument1 As PrintDocument = New PrintDocument
        Private printPreviewDialog1 As PrintPreviewDialog = New PrintPreviewDialog
        Private printDialog1 As PrintDialog = New PrintDialog
        Dim MyLabel As Font = New System.Drawing.Font("arial", 10)
        Dim MyLabel2 As Font = New System.Drawing.Font("arial", 11, FontStyle.Bold)
        Dim MyData As Font = New System.Drawing.Font("Courier New", 10)
        Public AcadYear As Integer
        Public cls As Integer
        Public ser As Integer
        Public strm As Integer
        Public P_of As String ' paid official receipt
        Public p_from As String
        Public p_to As String
        Public preview As Boolean = True


        Private PR As RectangleF
        Private page As Integer = 0

        Public cfontB As Boolean = False
        Public cfontT As Boolean = False
        Public bfont As Font
        Public tfont As Font

        'Alignments.
        Private sf_center As New StringFormat()
        Private sf_left As New StringFormat()
        Private sf_right As New StringFormat()
        Private itemDT As DataTable = getdatatable("SELECT * FROM fee_items", "", True, 0)


        Public Sub PrintStatement()
            sf_center.Alignment = StringAlignment.Center
            sf_center.LineAlignment = StringAlignment.Center
            sf_left.Alignment = StringAlignment.Near
            sf_left.LineAlignment = StringAlignment.Center
            sf_right.Alignment = StringAlignment.Far
            sf_right.LineAlignment = StringAlignment.Center

            printDialog1.UseEXDialog = True

            AcadYear = CurrentAcadYear
            printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)
            AddHandler printDocument1.PrintPage, AddressOf Statement
            printDocument1.DocumentName = "Fee Situation Summary"
            Try
                If printDialog1.ShowDialog = DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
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

                MsgBox(ex.Message, MsgBoxStyle.Information, "Class list print error")
            End Try
        End Sub
        ''' <summary>
        ''' Draws the same watermark, footer and header as the paid summary, then a title stamped
        ''' with the current time. Below it comes a five-column table whose widths come from
        ''' relative weights, followed by a totals row.
        ''' </summary>
        Public Sub Statement(sender As Object, e As PrintPageEventArgs)

            Dim g As Graphics = e.Graphics

            Dim pen As New Pen(Brushes.Black, 1)
            Dim rect As Rectangle
            Dim wid As Integer
            Dim ln As Integer


            Dim sx As String
            Dim x As Integer = PR.X + 20
            Dim y As Integer = PR.Y + 50
            Dim xx As Integer
            Dim xy As Integer
            sx = "DEMO"
            If plim = 0 Then
                xx = Convert.ToInt32(830 - g.MeasureString(sx, WMFont).Width) / 2
                xy = (1150 - WMFont.GetHeight(g)) / 2
                g.DrawString(sx, WMFont, WMBrush, xx, xy)
            End If
            If lng = "en" Then
                sx = Schoolnames(0)
            Else
                sx = Schoolnames(1)
            End If
            If cfontB = True Then
                MyLabel = bfont
            End If
            If cfontT = True Then
                MyLabel2 = tfont
            End If
            wid = 200
            ln = 3
            ' draw Footer
            page += 1
            rect = New Rectangle(100, PR.Height - 100 - MyLabel2.GetHeight(g) - 3, PR.Width - 200, MyLabel2.GetHeight(g) + 3)
            g.DrawString("Page " & page, MyLabel2, Brushes.Black, rect, sf_right)
            g.DrawString(Format(DateTime.Now, "yyyy-dd-MM HH:mm"), MyLabel2, Brushes.Black, rect, sf_left)

            'Draw Header
            rect = New Rectangle(PR.X, y, PR.Width, ln + MyLabel2.GetHeight(g))
            y = Header(g, False) + 3

            sx = String.Format("GENERAL FEE SITUATION SUMMARY FOR {0} ON {1}", Dlookup("academic_year", "acadyears", "id=" & AcadYear, False), Format(DateTime.Now, "dd/MM/yyyy HH:mm"))
            rect = New Rectangle(PR.X, y, PR.Width, ln + MyLabel2.GetHeight(g))
            g.DrawString(sx, MyLabel2, Brushes.Black, rect, sf_center)
            y += ln + MyLabel2.GetHeight(g)
            Dim ft As New Font("arial", 11)

            ' The weights sum to 23, which keeps the ID column narrow and gives the description
            ' ten times its share.
            Dim w(4) As Integer
            w(0) = 1
            w(1) = 10
            w(2) = 4
            w(3) = 4
            w(4) = 4
            Dim h(4) As String
            h(0) = "ID"
            h(1) = "Description"
            h(2) = "Amount"
            h(3) = "Paid"
            h(4) = "Balance"

            Dim cw1(4) As Integer
            Dim tw As Integer = 0
            Dim col = 0

            For col = 0 To w.Length - 1
                tw += w(col)
            Next

            Dim r_scale As Single
            Dim rect_width As Integer
            Dim PBounds As Rectangle
            PBounds = e.PageBounds
            ' r_scale converts weight units to pixels and leaves 150 of the page width for
            ' margins. On an 830-wide page it is 680 / 23 ≈ 29.57, and rounding gives widths 30,
            ' 296, 118, 118 and 118. These total 680, so starting at x 75 the table ends at 755.
            r_scale = (PBounds.Width - 150) / tw

            For col = 0 To w.Length - 1
                cw1(col) = w(col) * r_scale
            Next
            x = 75
            y += 20
            ' Despite its name, rect_width is the height of every header, data and total row.
            rect_width = 40
            Dim pen1 As New Pen(Color.Black, 1)
            ' Draw headers 
            For col = 0 To w.Length - 1
                rect = New Rectangle(x, y, cw1(col), rect_width)

                g.DrawRectangle(pen1, rect)

                g.DrawString(h(col), New Font("Arial", 12, FontStyle.Bold), Brushes.Black, rect, sf_center)
                x += cw1(col)
            Next
            y += rect_width

            ' The data is queried inside the PrintPage handler, so each render, such as a preview
            ' followed by a print, runs the queries again.
            Dim ds As DataTable = ReadData()
            ' Draw data 
            Dim j As Integer, tot() As Decimal
            ' Only indexes 2 to 4 are used; they match the three money columns that get totalled.
            ReDim tot(4)
            For j = 2 To tot.Length - 1
                tot(j) = 0
            Next
            For row = 0 To ds.Rows.Count - 1

                x = 75
                For col = 0 To w.Length - 1

                    rect = New Rectangle(x, y, cw1(col), rect_width)
                    g.DrawRectangle(pen1, rect)
                    Dim sfs As StringFormat = sf_right
                    sx = "  " + ds.Rows(row)(col).ToString()
                    ' Column 0 shows the row's 1-based position rather than the stored id, and
                    ' column 1 is left-aligned text. The remaining columns are formatted as money,
                    ' right-aligned and added to tot.
                    If col = 0 Then
                        sx = row + 1
                        sfs = sf_center
                    ElseIf col = 1 Then
                        sfs = sf_left
                    Else
                        sx = Money(ds.Rows(row)(col)) + "  "
                        tot(col) += ds.Rows(row)(col)
                    End If
                    g.DrawString(sx, ft, Brushes.Black, rect, sfs)
                    x += cw1(col)

                Next
                y += rect_width

            Next
            x = 75
            ' The totals row merges the first two columns into one TOTAL cell, so the sums line up
            ' under the money columns.
            rect = New Rectangle(x, y, cw1(0) + cw1(1), rect_width)
            g.DrawRectangle(pen1, rect)
            g.DrawString("TOTAL", New Font("Arial", 11, FontStyle.Regular), Brushes.Black, rect, sf_center)
            x += cw1(0) + cw1(1)
            For j = 2 To w.Length - 1

                rect = New Rectangle(x, y, cw1(j), rect_width)
                g.DrawRectangle(pen1, rect)
                g.DrawString(Money(tot(j)), New Font("Arial", 11, FontStyle.Regular), Brushes.Black, rect, sf_right)
                x += cw1(j)
            Next
        End Sub
        ''' <summary>
        ''' Returns the table Statement prints, with columns id, item, amount, paid and balance. It
        ''' runs three queries: the previous year's outstanding fees, this year's payments with fid
        ''' 0, and this year's billed and paid sums per fee item.
        ''' </summary>
        Public Function ReadData() As DataTable
            Dim tbl, bf, sol, pt As DataTable

            ' The carried-forward amount is whatever remained unpaid on the previous year's fees;
            ' COALESCE makes the sum 0 rather than null when there are no rows.
            bf = getdatatable($"SELECT COALESCE(SUM(amount - COALESCE(amt_paid, 0)), 0) as bal FROM fees WHERE registration_acadyears_id={PreviousAcadYear}", "", True, 0)
            ' Payments with fid 0 in the current year are counted as paid against the
            ' carried-forward balance.
            pt = getdatatable($"SELECT COALESCE(SUM(amt), 0) as bal FROM payment WHERE yr={CurrentAcadYear} AND fid=0", "", True, 0)
            ' Only fee items with a positive id are grouped; the description comes from the fees
            ' rows themselves, not from the fee_items table.
            sol = getdatatable($"SELECT fee_items_i_id, description, SUM(amount) as total, SUM(COALESCE(amt_paid, 0)) as paid FROM fees WHERE fee_items_i_id>0 and registration_acadyears_id={CurrentAcadYear} GROUP BY fee_items_i_id", "", True, 0)
            tbl = New DataTable
            tbl.Columns.Add("id", GetType(Integer))
            tbl.Columns.Add("item")
            tbl.Columns.Add("amount", GetType(Decimal))
            tbl.Columns.Add("paid", GetType(Decimal))
            tbl.Columns.Add("balance", GetType(Decimal))
            ' The carried-forward row is always first. For example, an unpaid total of 5000 and
            ' payments of 1200 give a balance of 3800.
            tbl.Rows.Add(0, "Carried forward balance", bf.Rows(0)(0), pt.Rows(0)(0), bf.Rows(0)(0) - pt.Rows(0)(0))
            For i As Integer = 0 To sol.Rows.Count - 1
                With sol.Rows(i)
                    ' Each item's balance is billed minus paid; 900 billed with 600 paid gives
                    ' 300.
                    tbl.Rows.Add(.Item(0), .Item(1), .Item(2), .Item(3), .Item(2) - .Item(3))
                End With
            Next
            Return tbl
        End Function
        Private disposedValue As Boolean = False ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                RemoveHandler printDocument1.PrintPage, AddressOf Statement
            End If
            Me.disposedValue = True
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)

        End Sub

    End Class

End Class
