' Prints two paged tables with System.Drawing.Printing: a fee payment history and a fee paid list
' that can be grouped by class with subtotals. A third class's header-loading and disposal helpers
' are also here. Each report's entry method sets column widths and labels, loads the school header
' text, asks the user for a printer, and then either previews or prints. The shared handler
' Receipt is raised once per page and draws one page per call. It stores the next row index in ci
' and sets HasMorePages until the rows and totals are done, then resets its state so a second run,
' such as printing from the preview, starts again at row 0. A column width of -1 takes whatever
' page width is left, and a width of 0 blanks that column's text.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Partial Public Class Printting

    Partial Public Class FeeReceipt
        Implements IDisposable
#Region "Print Fee Receipt "
#End Region

        ''' <summary>
        ''' Fills the four header slots from SchData, upper-casing slots 0 and 1. The school name in
        ''' slot 2 is then replaced by a Schoolnames entry: index 0 (long) or 2 (short) when lng is
        ''' "en", and 1 or 3 for any other language.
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
#Region " IDisposable Support "
        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' Unhooks Receipt from PrintPage only on the first call; later calls just leave
            ' disposedValue True, and the disposing flag is not consulted.
            If Not Me.disposedValue Then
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

    ''' <summary>
    ''' Callers fill fDS, the filter caption P_of, the date range p_from/p_to and the total,
    ''' payments and grants strings before calling PrintHistory.
    ''' </summary>
    Public Class FeeHistory
        Implements IDisposable
        ''' <summary>
        ''' True shows a maximised PrintPreviewDialog; False sends the pages straight to the chosen
        ''' printer.
        ''' </summary>
        Public preview As Boolean = True
        Public longname As Boolean = True
#Region "Print Fee field "
        Private printDocument1 As New PrintDocument
        Private front As Boolean = True
        Private sql As String = ""
#End Region
        Private hdata(3) As String
        Public fDS As New DataTable
        ''' <summary>
        ''' Index of the first fDS row to draw on the next page; 0 at the start of a run and reset
        ''' to 0 after the last page.
        ''' </summary>
        Public ci As Integer = 0
        ''' <summary>
        ''' Printable area of the chosen printer, captured in PrintHistory; every page's layout is
        ''' derived from it.
        ''' </summary>
        Private PR As RectangleF
        ''' <summary>
        ''' Column widths in page units by column index: -1 means take the width left over, 0 leaves
        ''' the column's text empty.
        ''' </summary>
        Private cw(9) As Integer
        ''' <summary>
        ''' Highest column index drawn; stays 0 until PrintHistory sets the layout.
        ''' </summary>
        Private maxcol As Integer = 0
        Public P_of, p_from, p_to As String
        Private sf_center, sf_left, sf_right As New StringFormat
        ''' <summary>
        ''' Printed verbatim on the last page; the numeric initialiser makes each start as the text
        ''' "0".
        ''' </summary>
        Public total As String = 0
        Public payments As String = 0
        Public grants As String = 0
#Region "Print Fee field "

        Private label(9) As String
        ''' <summary>
        ''' Only the default empty type sets the column layout. Any other value keeps whatever is
        ''' already in cw and label, which are all zero and empty on a fresh instance.
        ''' </summary>
        Public Sub PrintHistory(Optional ByVal type As String = "")
            If type = "" Then

                cw(0) = 50 'id
                cw(1) = 70 'Reg no
                cw(2) = -1  'name
                cw(3) = 130 'Amount
                cw(4) = 70 'type
                cw(5) = 100 'reference
                cw(6) = 120 'date/time
                cw(7) = 100 'receiver

                label(0) = "Rec. ID"
                label(1) = "Reg. No."
                label(2) = "Name"
                label(3) = "Amount"
                label(4) = "Type"
                label(5) = "Reference"
                label(6) = "Date/time"
                label(7) = "Receiver"
                maxcol = 8
            End If
            LoadHdata()
            Dim preV As New PrintPreviewDialog
            Dim PrintD As New PrintDialog
            PrintD.UseEXDialog = True
            ' Removing before adding keeps exactly one subscription when PrintHistory is called
            ' again on the same instance, so a page is never drawn twice.
            RemoveHandler printDocument1.PrintPage, AddressOf Receipt
            AddHandler printDocument1.PrintPage, AddressOf Receipt
            printDocument1.DocumentName = "Fee History"
            Try
                If PrintD.ShowDialog = Windows.Forms.DialogResult.OK Then
                    printDocument1.PrinterSettings = PrintD.PrinterSettings
                    printDocument1.DefaultPageSettings.Landscape = False
                    ' Read after the chosen printer's settings are applied, so the page margins
                    ' follow that printer.
                    PR = printDocument1.DefaultPageSettings.PrintableArea

                    ' The preview dialog raises the PrintPage events itself, and printing from
                    ' inside it raises them again, which is why Receipt resets ci on the last
                    ' page.
                    If preview Then
                        preV.Document = printDocument1
                        preV.WindowState = FormWindowState.Maximized
                        preV.ShowInTaskbar = False
                        preV.ShowDialog()
                    Else
                        printDocument1.Print()
                    End If

                End If
            Catch ex As Exception
                ' Print failures are reported to the user here and not passed on to the caller.
                MsgBox(ex.Message, MsgBoxStyle.Information, "Fee History print error")
            Finally
                ' Both dialogs are disposed on every path, including when the user cancels.
                preV.Dispose()
                PrintD.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Called once per page. It draws the heading, filter and date lines, the column titles and
        ''' then rows from ci onward until the page is full, and finishes with the totals line once
        ''' every row has been drawn.
        ''' </summary>
        Public Sub Receipt(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim pm As Integer = 20
            ' Working area is the printable area inset by 20 units on every side.
            Dim P As New Rectangle(PR.X + pm, PR.Y + pm, PR.Width - 2 * pm, PR.Height - 2 * pm)
            Dim f9, f, f8 As Font
            f9 = New Font("Arial Rounded MT Bold", 10)

            f = New Font("arial", 9)

            f8 = New Font("Arial", 8)
            Dim Pen As New Pen(Brushes.Black, 1)
            Dim g1 As SolidBrush
            Dim cbg As Boolean
            Dim cx As Integer = 0
            Dim cc, ct As String
            Dim aw, i, l, nw As Integer
            Dim rect As Rectangle
            Dim x0 As Integer = P.X
            sf_center.Alignment = StringAlignment.Center
            sf_center.LineAlignment = StringAlignment.Center

            sf_left.Alignment = StringAlignment.Near
            sf_left.LineAlignment = StringAlignment.Center

            sf_right.Alignment = StringAlignment.Far
            sf_right.LineAlignment = StringAlignment.Center
            Dim pfc As New Drawing.Text.PrivateFontCollection()
            Try

            Catch ex As Exception
                f8 = New Font("Arial", 8)
            End Try
            f8 = New Font("Arial", 8)

            Dim w0 As Integer
            w0 = ((3 * P.Width / 4))
            Dim hx As Integer = (w0 / back_logo.Width) * back_logo.Height

            Dim sp As Integer = (P.Height - hx) / 2
            Dim lp As Integer = (P.Width - w0) / 2

            ' Worked example: the fixed widths are 50+70+130+70+100+120+100 = 640, so with P.Width
            ' 760 the -1 name column gets 120. If the fixed widths exceed P.Width, cx becomes
            ' negative.
            For l = 0 To maxcol
                If cw(l) > 0 Then cx += cw(l)
            Next
            cx = P.Width - cx
            Dim x, y, w, h As Integer
            h = f8.GetHeight(g)
            Dim tmg = P.Y
            y = P.Y
            Dim txt As String = hdata(2)
            If lng = "en" Then txt = Schoolnames(0) Else txt = Schoolnames(1)
            y += 10
            rect = New Rectangle(P.X, y, P.Width, h)
            y += 3 + h

            ' Header draws the school heading; layout continues from the y it returns.
            y = Header(g, False)

            txt = "ACADEMIC YEAR " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)

            h = f8.GetHeight(g)

            rect = New Rectangle(P.X, y, P.Width, h)
            g.DrawString(txt, f8, Brushes.Black, rect, sf_center)
            ' The filter caption line appears only when P_of is set.
            If P_of <> "" Then
                y += 3 + h

                txt = P_of 'filter

                rect = New Rectangle(x0, y, P.Width, h)
                g.DrawString(txt, f8, Brushes.Black, rect, sf_center)
            End If
            ' Equal from/to dates, or a from date with no to date, print as a single "Date:" line;
            ' otherwise a From/To range is shown.
            If p_from.Length > 0 Then
                If p_to <> "" Then
                    y += 3 + h
                    If p_from = p_to Then
                        txt = "Date: " & p_from
                    Else
                        txt = "From: " & p_from & "           To: " & p_to
                    End If
                Else
                    If p_from <> "" Then
                        y += 3 + h
                        txt = "Date: " & p_from
                    End If

                End If
                ' The continuation marker is added on later pages only when no filter line took
                ' the caption's place.
                If ci > 0 And P_of = "" And txt <> "" Then txt &= "           [cont.......]"
                rect = New Rectangle(x0, y, P.Width, h)
                g.DrawString(txt, f8, Brushes.Black, rect, sf_center)
            End If

            y += 3 + h

            x0 = P.X
            ' Two thin blue rules bracket the column-title row; the second sits h+2 below the
            ' first.
            rect = New Rectangle(x0, y, P.Width, 1)
            g.DrawRectangle(New Pen(Brushes.Blue), rect)
            rect = New Rectangle(x0, y + h + 2, P.Width, 1)
            g.DrawRectangle(New Pen(Brushes.Blue), rect)
            y += 2
            For l = 0 To fDS.Columns.Count - 1
                If l <= maxcol Then
                    If cw(l) = -1 Then
                        w = cx
                    Else
                        w = cw(l)
                    End If
                    rect = New Rectangle(x0, y, w, h)
                    txt = label(l)
                    ' Amount (column 3) is right-aligned to line up with the figures below it;
                    ' every other title is left-aligned.
                    Select Case l
                        Case 0, 1, 2
                            g.DrawString(txt, f8, Brushes.Black, rect, sf_left)
                        Case 3
                            g.DrawString(txt, f8, Brushes.Black, rect, sf_right)
                        Case Else
                            g.DrawString(txt, f8, Brushes.Black, rect, sf_left)
                    End Select

                End If
                x0 += w
            Next
            y += h + 3
            cbg = False

            ' Translucent black (alpha 50) used to shade alternate rows.
            g1 = New SolidBrush(Color.FromArgb(50, 0, 0, 0))
            For i = ci To fDS.Rows.Count - 1
                x0 = P.X
                ' cbg starts False on each page, so the first row is unshaded and the 2nd, 4th and
                ' so on are shaded.
                If cbg Then
                    rect = New Rectangle(x0, y, P.Width, h)
                    g.FillRectangle(g1, rect)
                    cbg = False
                Else
                    cbg = True
                End If
                txt = fDS.Rows(i)(3)

                For l = 0 To fDS.Columns.Count - 1
                    If l <= maxcol Then
                        If cw(l) = -1 Then
                            w = cx
                        Else
                            w = cw(l)
                        End If
                        rect = New Rectangle(x0, y, w, h)
                        ' Each column up to maxcol is drawn from the row item with the same index.
                        txt = fDS.Rows(i)(l)
                        If w = 0 Then txt = ""
                        Select Case l
                            Case 3
                                ' Amounts are right-aligned with a 5-unit inset so the figures
                                ' stay clear of the next column.
                                rect.Width = rect.Width - 5
                                g.DrawString(txt, f8, Brushes.Black, rect, sf_right)
                            Case Else
                                g.DrawString(txt, f8, Brushes.Black, rect, sf_left)
                        End Select
                        x0 += w
                    End If
                Next
                y += h
                ' Breaks once a row pushes y past P.Height. ci = i + 1 so the next page resumes
                ' after that row; for example, if row 44 crosses the limit, the next page starts
                ' at row 45.
                If y > P.Height Then
                    e.HasMorePages = True
                    ci = i + 1
                    Return
                End If
            Next
            ' The totals need about three lines of space. At this point the For loop has left i
            ' equal to fDS.Rows.Count, so ci becomes Rows.Count + 1 and the next page's row loop
            ' runs no iterations, printing only the heading and totals.
            If y > P.Height - 3 * h Then
                e.HasMorePages = True
                ci = i + 1
                Return
            End If
            ' The totals row is drawn 5 units taller than a data row.
            h += 5
            rect = New Rectangle(P.X, y, P.Width, 1)
            g.DrawRectangle(Pen, rect)
            y += 5

            rect = New Rectangle(P.X, y, P.Width - 10, h)
            txt = String.Format("TOTAL: {0}                PAYMENTS: {1}                GRANTS: {2}", total, payments, grants)
            g.DrawString(txt, f8, Brushes.Black, rect, sf_right)

            ' The last page resets ci so the next run starts at row 0.
            e.HasMorePages = False
            ci = 0

        End Sub

        ''' <summary>
        ''' Unlike the other LoadHdata methods here, this one keeps SchData(1) as the school name
        ''' without consulting lng or longname.
        ''' </summary>
        Private Sub LoadHdata()
            hdata(0) = UCase(SchData(4))
            hdata(1) = UCase(SchData(2))
            hdata(2) = SchData(1)
            hdata(3) = SchData(5)
        End Sub

#End Region
#Region " IDisposable Support "
        Private disposedValue As Boolean = False        ' To detect redundant calls
        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' Same one-time unhooking as the receipt class: only the first call removes the
            ' handler.
            If Not Me.disposedValue Then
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

    Partial Public Class PaidList
        Implements IDisposable
        ''' <summary>
        ''' Rows are read by position: item 1 is the class, item 7 the fee amount and item 10 the
        ''' paid amount (see the column mapping in Receipt).
        ''' </summary>
        Public fDS As New DataTable
        Public longname As Boolean = True
        ''' <summary>
        ''' Turns on the per-class subtotal lines and the grand-total line.
        ''' </summary>
        Public withtotal As Boolean = False
        ''' <summary>
        ''' Fee item id as text; when it parses as a number, its description becomes the title.
        ''' </summary>
        Public feeitem As String = ""
        ''' <summary>
        ''' When set, the class column is hidden and the class name is added to the title; when
        ''' empty, SortDT runs on each page.
        ''' </summary>
        Public classStr As String = ""
        Public filter As String = ""
        ''' <summary>
        ''' page counts pages in the current run; pages keeps the final count of the last completed
        ''' run.
        ''' </summary>
        Private pages As Integer = 0
        Private page As Integer = 0
        Private ci As Integer = 0
        Public preview As Boolean = True
        Private printDocument1 As New PrintDocument
        Private front As Boolean = True
        Private sql As String = ""

#Region "Print List "
        Private hdata(3) As String
        Private PR As RectangleF
        Private cw(10) As Integer
        Private maxcol As Integer = 0
        Private sf_center, sf_left, sf_right As New StringFormat
        ''' <summary>
        ''' Running totals carried across pages. The class sums restart at each class change; the
        ''' run totals are cleared on the last page.
        ''' </summary>
        Private totalpaid, totalfee, classfee, classpaid As Decimal
#End Region
#Region " Private"
        Private label(10) As String
        ''' <summary>
        ''' Class of the group being accumulated; empty means no group has started.
        ''' </summary>
        Private cclass As String = ""
        Private disposedValue As Boolean = False        ' To detect redundant calls


        ''' <summary>
        ''' Columns 3 to 6 have width 0, so the visible columns are reg. no., class, the stretching
        ''' name column and four 90-wide figure columns.
        ''' </summary>
        Sub PrintList()
            cw(0) = 80
            cw(1) = 130
            cw(2) = -1   'Name
            cw(3) = 0
            cw(4) = 0
            cw(5) = 0
            cw(6) = 0
            cw(7) = 90  'Amount
            cw(8) = 90
            cw(9) = 90
            cw(10) = 90
            label(0) = "Reg. No."
            label(1) = "Class"
            label(2) = "Name"
            label(3) = ""
            label(4) = ""
            label(5) = ""
            label(6) = ""
            label(7) = "Amount"
            label(8) = "Scholarship"
            label(9) = "Paid"
            label(10) = "Balance"
            maxcol = 10
            LoadHdata()
            Dim preV As New PrintPreviewDialog
            Dim PrintD As New PrintDialog
            PrintD.UseEXDialog = True
            ' Remove-then-add keeps a single PrintPage subscription across repeated PrintList
            ' calls.
            RemoveHandler printDocument1.PrintPage, AddressOf Receipt
            AddHandler printDocument1.PrintPage, AddressOf Receipt
            printDocument1.DocumentName = "Payment List"
            Try
                If PrintD.ShowDialog = Windows.Forms.DialogResult.OK Then
                    printDocument1.PrinterSettings = PrintD.PrinterSettings
                    printDocument1.DefaultPageSettings.Landscape = False
                    PR = printDocument1.DefaultPageSettings.PrintableArea

                    If preview Then
                        preV.Document = printDocument1
                        preV.WindowState = FormWindowState.Maximized
                        preV.ShowInTaskbar = False
                        preV.ShowDialog()
                    Else
                        printDocument1.Print()
                    End If

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Paid List Print error")
            Finally
                preV.Dispose()
                PrintD.Dispose()
            End Try

        End Sub
        Public Sub Receipt(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            page += 1
            Dim pm As Integer = 30
            ' Working area is the printable area inset by 30 units on every side.
            Dim P As New Rectangle(PR.X + pm, PR.Y + pm, PR.Width - 2 * pm, PR.Height - 2 * pm)
            Dim f9, f, f8 As Font
            f9 = New Font("Arial Rounded MT Bold", 17)

            f = New Font("arial", 10)

            f8 = New Font("arial", 11)
            f9 = New Font("Arial Rounded MT Bold", 10)

            Dim Pen As New Pen(Brushes.Black, 1)
            Dim g1 As SolidBrush
            Dim cbg As Boolean
            Dim cx As Integer = 0
            Dim cc, ct As String
            Dim aw, i, l, nw As Integer
            Dim rect As Rectangle
            Dim x0 As Integer = pm
            sf_center.Alignment = StringAlignment.Center
            sf_center.LineAlignment = StringAlignment.Center

            sf_left.Alignment = StringAlignment.Near
            sf_left.LineAlignment = StringAlignment.Center

            sf_right.Alignment = StringAlignment.Far
            sf_right.LineAlignment = StringAlignment.Center
            Dim pfc As New Drawing.Text.PrivateFontCollection()
            Try

            Catch ex As Exception
                f8 = New Font("Arial", 9)
            End Try
            f8 = New Font("Arial", 9)
            Dim w0 As Integer
            w0 = ((3 * P.Width / 4))
            Dim hx As Integer = (w0 / back_logo.Width) * back_logo.Height

            Dim sp As Integer = (P.Height - hx) / 2
            Dim lp As Integer = (P.Width - w0) / 2
            ' Runs on every page: with classStr set, the class column's width and label are
            ' cleared so its space goes to the name column.
            If classStr = "" Then
                SortDT()
            Else
                cw(1) = 0   'Class
                label(1) = "" 'Class
            End If
            ' Worked example: 80+130+4×90 = 570 fixed, or 440 with the class column hidden; with
            ' P.Width 740 the name column gets 170 or 300.
            For l = 0 To maxcol
                If cw(l) > 0 Then cx += cw(l)
            Next
            cx = P.Width - cx
            Dim x, y, w, h As Integer
            h = f8.GetHeight(g)
            Dim tmg = P.Y
            y = P.Y
            Dim txt As String = hdata(2)
            If lng = "en" Then txt = Schoolnames(0) Else txt = Schoolnames(1)
            y += 3
            rect = New Rectangle(P.X, y, P.Width, h)
            y += 3 + h
            ' The school heading is drawn only on page 1; later pages start with the academic year
            ' line at P.Y + 6 + h.
            If page = 1 Then

                y = Header(g, False)
            End If

            txt = "ACADEMIC YEAR " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)

            h = f8.GetHeight(g)

            rect = New Rectangle(P.X, y, P.Width, h)
            g.DrawString(txt, f8, Brushes.Black, rect, sf_center)

            y += 3 + h

            Dim feename As String = ""
            Dim itemId As Long
            ' A description is looked up only when feeitem parses as a Long; an empty, non-numeric
            ' or unmatched id gives "Fee". For example, "12" looks up i_id=12.
            If Long.TryParse(feeitem, itemId) Then feename = Dlookup("description", "fee_items", "i_id=" & itemId, False)
            If feename = "" Then feename = "Fee"
            txt = UCase(feename & " Payment List") 'filter
            If classStr <> "" Then txt &= UCase(" for " & classStr)
            If filter <> "" Then txt &= UCase(filter)
            ' pages is only assigned when the last page is finished. It therefore holds the count
            ' from the previous completed run, which is 0 for the first run: that run shows no total.
            If ci > 0 Then
                ' For example, page 2 of a run that follows a completed 3-page run reads
                ' "[cont......... Page 2 of 3]".
                txt &= "      [cont......... Page " & page & If(pages > 0, " of " & pages, "") & "]"
            Else
                txt &= "      [ Page " & page & If(pages > 0, " of " & pages, "") & "]"
            End If
            rect = New Rectangle(x0, y, P.Width, h)
            g.DrawString(txt, f8, Brushes.Black, rect, sf_center)

            y += 3 + h

            x0 = P.X
            rect = New Rectangle(x0, y, P.Width, 1)
            g.DrawRectangle(New Pen(Brushes.Blue), rect)
            ' The rules bracket the title row at y and y+h, so the row below starts right on the
            ' second rule.
            rect = New Rectangle(x0, y + h, P.Width, 1)
            g.DrawRectangle(New Pen(Brushes.Blue), rect)
            For l = 0 To fDS.Columns.Count - 1
                If l <= maxcol Then
                    If cw(l) = -1 Then
                        w = cx
                    Else
                        w = cw(l)
                    End If
                    rect = New Rectangle(x0, y, w, h)
                    txt = label(l)
                    ' Every column after the name column holds a figure, so those titles are
                    ' right-aligned.
                    If l > 2 Then
                        g.DrawString(txt, f8, Brushes.Black, rect, sf_right)
                    Else
                        g.DrawString(txt, f8, Brushes.Black, rect, sf_left)
                    End If
                End If
                x0 += w
            Next
            y += h
            cbg = False

            g1 = New SolidBrush(Color.FromArgb(50, 0, 0, 0))
            For i = ci To fDS.Rows.Count - 1
                x0 = P.X
                ' A group break happens when the row's class differs from cclass. On the first row
                ' cclass is empty, so no subtotal is drawn and only the group starts. Otherwise
                ' the previous class's subtotal, with a 400-wide rule at the right, is drawn above
                ' the new class's first row.
                If cclass <> fDS.Rows(i).Item(1) And withtotal Then
                    If cclass <> "" Then
                        y += 2
                        rect = New Rectangle(x0 + P.Width - 400, y, 400, 1)
                        g.FillRectangle(Brushes.Black, rect)
                        rect = New Rectangle(x0, y + 1, P.Width, h)
                        g.DrawString(String.Format("CLASS: {0}   FEES: {1}   PAID: {2}   BALANCE: {3}", cclass, Money(classfee), Money(classpaid), Money(classfee - classpaid)), f9, Brushes.Black, rect, sf_right)
                        y += h + 2

                    End If
                    ' Resetting cbg makes each class group begin with an unshaded row.
                    cbg = False
                    classfee = 0 : classpaid = 0
                    cclass = CStr(fDS.Rows(i).Item(1))

                End If
                ' Class sums are built from items 7 and 10 through unformat even when withtotal is
                ' False.
                classfee += unformat(fDS.Rows(i).Item(7).ToString())
                classpaid += unformat(fDS.Rows(i).Item(10).ToString())
                x0 = P.X
                If cbg Then
                    rect = New Rectangle(x0, y, P.Width, h)
                    g.FillRectangle(g1, rect)
                    cbg = False
                Else
                    cbg = True
                End If

                ' Here txt only feeds the run total; the column loop below overwrites it.
                txt = fDS.Rows(i).Item(7).ToString()
                totalfee += unformat(txt)
                totalpaid += unformat(fDS.Rows(i).Item(10).ToString())

                For l = 0 To fDS.Columns.Count - 1
                    If l <= maxcol Then
                        If cw(l) = -1 Then
                            w = cx
                        Else
                            w = cw(l)
                        End If
                        rect = New Rectangle(x0, y, w, h)
                        ' Columns 8 to 10 read item l+1, so Scholarship, Paid and Balance come
                        ' from items 9, 10 and 11, and item 8 is never printed. The Paid column
                        ' therefore shows the same item 10 that is summed into the paid totals.
                        If l > 7 Then
                            txt = fDS.Rows(i).Item(l + 1)
                        Else
                            txt = fDS.Rows(i).Item(l)
                        End If

                        If w = 0 Then txt = ""

                        If l > 2 Then

                            g.DrawString(txt, f8, Brushes.Black, rect, sf_right)
                        Else


                            g.DrawString(txt, f8, Brushes.Black, rect, sf_left)

                        End If
                        x0 += w
                    End If
                Next

                y += h

                ' Same break rule as the history report: resume at the row after the one that
                ' crossed P.Height.
                If y > P.Height Then
                    e.HasMorePages = True
                    ci = i + 1
                    Return
                End If
            Next
            ' Reserves four lines for the final subtotal and the total. As in the history report,
            ' ci ends up past the last row, so the next page draws only the headings and the
            ' closing lines.
            If y > P.Height - 4 * h Then
                e.HasMorePages = True
                ci = i + 1
                Return
            End If
            x0 = P.X

            ' The last class never meets a class change, so its subtotal is drawn here.
            If withtotal AndAlso cclass <> "" Then
                y += 2
                rect = New Rectangle(x0 + P.Width - 400, y, 400, 1)
                g.FillRectangle(Brushes.Black, rect)
                rect = New Rectangle(x0, y + 1, P.Width, h)
                g.DrawString(String.Format("CLASS: {0}   FEES: {1}   PAID: {2}   BALANCE: {3}", cclass, Money(classfee), Money(classpaid), Money(classfee - classpaid)), f9, Brushes.Black, rect, sf_right)
                y += h + 2

            End If
            h += 5
            rect = New Rectangle(P.X, y, P.Width, 1)
            g.DrawRectangle(Pen, rect)
            y += 5
            rect = New Rectangle(P.X, y, P.Width, h)
            txt = "TOTAL FEE PAID     " & Money(totalpaid)

            ' The format uses only {1} to {3}, so cclass in slot {0} is not printed. For example,
            ' fees 5000 and paid 3200 give a balance of 1800, each formatted through Money.
            If withtotal Then g.DrawString(String.Format("TOTAL   FEES: {1}   PAID: {2}   BALANCE: {3}", cclass, Money(totalfee), Money(totalpaid), Money(totalfee - totalpaid)), f9, Brushes.Black, rect, sf_right)
            e.HasMorePages = False
            ci = 0
            ' Clears the run state for the next print; cclass = "" makes the next run's first row
            ' start a new group.
            classfee = 0 : cclass = "" : totalpaid = 0 : totalfee = 0
            ' Stores this run's page count so the next run's page markers can show "of N".
            pages = page
            page = 0
        End Sub


        ''' <summary>
        ''' Same header loading as the receipt class: slot 2 takes one of four Schoolnames entries
        ''' chosen by lng and longname.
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

#End Region

    End Class

End Class
