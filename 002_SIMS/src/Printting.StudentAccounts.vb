Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Partial Public Class Printting
Partial Public Class StudentAccountDetail
        Implements IDisposable
    ''' <summary>
    ''' Prints a one-student statement of account for the current academic year. PrintList sets up
    ''' the column layout and header data and shows the dialogs. Receipt is then raised once per
    ''' page and reruns the fee query each time. This field is not read by the drawing code.
    ''' </summary>
    Public fDS As New DataTable
    Public longname As Boolean = True
    Public feeitem As String = ""
    Public SID As String = ""
    Public filter As String = ""
    ''' <summary>
    ''' Zero-based index of the first fee row drawn on the current page. Receipt sets it when a page
    ''' fills and resets it to 0 after the last page or on an error, so the next print job starts
    ''' from the first row.
    ''' </summary>
    Private ci As Integer = 0
    Public preview As Boolean = True
    Private printDocument1 As New PrintDocument
    Private front As Boolean = True
    Private sql As String = ""
    ''' <summary>
    ''' Header strings filled by LoadHdata: two upper-cased school data values, the chosen school
    ''' name and a further school data value.
    ''' </summary>
    Private hdata(3) As String
    ''' <summary>
    ''' Column widths in pixels by column index. A value of 0 gives an empty column, and -1 marks
    ''' the column that takes whatever page width the fixed columns leave.
    ''' </summary>
    Private cw(10) As Integer
    Private maxcol As Integer = 0
    Private sf_center As New StringFormat
    Private sf_left As New StringFormat
    Private sf_right As New StringFormat
    Private totalpaid As Decimal = 0
    Private totalfee As Decimal = 0
    ''' <summary>
    ''' Column header captions, indexed like cw; only entries 0 to maxcol are drawn.
    ''' </summary>
    Private label(10) As String
    Public Sub PrintList()
        ' Only columns 0 to 4 are used here (maxcol = 4), so the widths and labels at 5 to 10 have
        ' no effect on this report. Column 1, the description, is the auto-width column.
        cw(0) = 45 : cw(1) = -1 : cw(2) = 130 : cw(3) = 130 : cw(4) = 130
        cw(5) = 0 : cw(6) = 0 : cw(7) = 90 : cw(8) = 90 : cw(9) = 90 : cw(10) = 90

        label(0) = "S/N"
        label(1) = "DESCRIPTION"
        label(2) = "AMOUNT PAID"
        label(3) = "EXPENSES"
        label(4) = "BALANCE"
        label(5) = "" : label(6) = ""
        label(7) = "Amount" : label(8) = "Scholarship" : label(9) = "Paid" : label(10) = "Balance"
        maxcol = 4
        ' Must run before printing starts because it fills hdata from the shared school data.
        LoadHdata()

        Dim dlg As PrintDialog
        ' This local dialog has the same name as the preview field. Inside this method, plain
        ' preview means the dialog and Me.preview means the flag that chooses between preview and
        ' direct printing.
        Dim preview As New PrintPreviewDialog
        dlg = New PrintDialog
        dlg.UseEXDialog = True
        ' Receipt is raised for each page during both preview and direct printing; Dispose removes
        ' this handler again.
        AddHandler printDocument1.PrintPage, AddressOf Receipt
        printDocument1.DocumentName = "Payment List"
        Try
            If dlg.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = dlg.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = False
                ' PR is read by Receipt to build the drawing area, so it is captured only after
                ' the chosen printer's settings are applied.
                PR = printDocument1.DefaultPageSettings.PrintableArea
                If Me.preview Then
                    preview.Document = printDocument1
                    preview.WindowState = FormWindowState.Maximized
                    preview.ShowInTaskbar = False
                    preview.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Paid List Print error")
        Finally
            ' The Finally block disposes the preview dialog whether the user cancelled, printed or
            ' hit an error.
            preview.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Draws one page: a header, the student identity row, the column headers, then as many fee
    ''' rows as fit. Totals are drawn only on the last page. Paging works by rerunning the query on
    ''' every page and skipping rows already printed, using ci as the resume index.
    ''' </summary>
    Public Sub Receipt(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim rowh As Integer, offsetY As Integer
        Dim m As Integer = 20
        Dim totalcolwidth As Integer = 0, i As Integer, j As Integer, colwidth As Integer
        Dim f10 As Font, f12 As Font, ff As Font, pn As Pen
        ' R2 is the printable area inset by m = 20 on each side. For example, a PR of (10, 10,
        ' 807, 1049) gives R2 = (30, 30, 767, 1009).
        Dim targetRect As Rectangle, R2 As New Rectangle(PR.X + m, PR.Y + m, PR.Width - 2 * m, PR.Height - 2 * m)
        f12 = New Font("Arial Rounded MT Bold", 12)
        f10 = New Font("arial", 10, FontStyle.Bold)
        ff = New Font("Arial", 10)
        pn = New Pen(Brushes.Blue, 1)
        Dim n As Integer, X As Integer = m, sf As String
        ' The three StringFormats centre text vertically and differ only in horizontal alignment.
        ' They are reset on every page because the fields are shared with no other setup.
        sf_center.Alignment = StringAlignment.Center
        sf_center.LineAlignment = StringAlignment.Center ' Center.
        sf_left.Alignment = StringAlignment.Near
        sf_left.LineAlignment = StringAlignment.Center ' Center.
        sf_right.Alignment = StringAlignment.Far
        sf_right.LineAlignment = StringAlignment.Center ' Center.
        Dim fonts As New Drawing.Text.PrivateFontCollection
        Try
        Catch ex As Exception
            ff = New Font("Arial", 9)
        End Try
        ff = New Font("Arial", 9)

        'SIZE OF THE BACKGROUND LOGO
        Dim wH As Integer = Math.Round(0.75 * R2.Width)
        Dim hH As Integer = Math.Round(wH / back_logo.Width * back_logo.Height)
        Dim oY As Integer = (R2.Height - hH) / 2
        Dim oX As Integer = (R2.Width - wH) / 2


        'REDUCE WIDTH OF SECOND FIELD THAT IS AUTO
        For i = 0 To maxcol
            ' Only positive widths are summed, so hidden (0) and auto (-1) columns add nothing. On
            ' the first page 45 + 130 + 130 + 130 = 435, and with R2.Width 767 the description
            ' column gets 767 - 435 = 332.
            If cw(i) > 0 Then totalcolwidth += cw(i)
        Next
        totalcolwidth = R2.Width - totalcolwidth

        'ASSUMING THAT ALL COLUMNS WIDTH AND HEADERS ARE already set
        rowh = ff.GetHeight(g) + 4
        ' offsetY is an absolute y position and grows downward as each block is drawn.
        offsetY = R2.Y
        sf = hdata(2)
        If lng = "en" Then
            sf = Schoolnames(0)
        Else
            sf = Schoolnames(1)
        End If
        offsetY += 3
        targetRect = New Rectangle(R2.X, offsetY, R2.Width, rowh)
        ' The value returned by Header becomes the y position for the academic-year line below it.
        offsetY = Header(g, False)
        'RESOLVE THE CURRENT ACADEMYYEAR
        sf = "ACADEMIC YEAR " + Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)

        ' Row height is recalculated without the 4-pixel padding used for the header, so the body
        ' rows are tighter.
        rowh = ff.GetHeight(g)
        targetRect = New Rectangle(R2.X, offsetY, R2.Width, rowh)
        g.DrawString(sf, ff, Brushes.Black, targetRect, sf_center)
        offsetY += 3 + rowh

        sf = UCase("STUDENT'S STATEMENT OF ACCOUNT")
        targetRect = New Rectangle(m, offsetY, R2.Width, CInt(3 * rowh / 2))
        g.DrawString(sf, f12, Brushes.Black, targetRect, sf_center)
        g.DrawRectangle(pn, targetRect)
        'WRITE THE HEADER TITLE
        offsetY += 3 * rowh / 2
        ' The identity row has three fixed 100-pixel cells (label, number, "Name") and a name cell
        ' of R2.Width - 300. Together they span the full inner width.
        targetRect = New Rectangle(m, offsetY, 100, rowh)
        g.DrawString("Reg. Number", f10, Brushes.Black, targetRect, sf_left)
        g.DrawRectangle(pn, targetRect)
        targetRect = New Rectangle(m + targetRect.Width, offsetY, 100, rowh)
        g.DrawString(Me.SID, ff, Brushes.Black, targetRect, sf_left)
        g.DrawRectangle(pn, targetRect)
        targetRect = New Rectangle(targetRect.X + targetRect.Width, offsetY, 100, rowh)
        g.DrawString("Name", f10, Brushes.Black, targetRect, sf_left)
        g.DrawRectangle(pn, targetRect)
        targetRect = New Rectangle(targetRect.X + targetRect.Width, offsetY, R2.Width - 300, rowh)
        ' Single quotes in the student number are doubled so the value stays inside the SQL string
        ' literal.
        g.DrawString(Dlookup("sname", "students", "snum='" & Replace(Me.SID, "'", "''") & "'", False).ToString, ff, Brushes.Black, targetRect, sf_left)
        g.DrawRectangle(pn, targetRect)

        offsetY += rowh

        'WRITE COLUMN HEADERS
        offsetY += rowh
        ' Drawing the headers also writes the computed auto width back into cw(1). The row loop
        ' below reads cw(j) directly, so the headers must be drawn first. On later pages cw(1) is
        ' already positive and keeps its first-page width.
        For i = 0 To maxcol
            If i <= maxcol Then
                If cw(i) = -1 Then
                    colwidth = totalcolwidth
                    cw(i) = colwidth
                Else
                    colwidth = cw(i)
                End If

                targetRect = New Rectangle(X, offsetY, colwidth, rowh)
                g.DrawRectangle(New Pen(Brushes.Blue, 1), targetRect)
                sf = label(i)
                g.DrawString(sf, f10, Brushes.Black, targetRect, sf_center)
            End If
            X += colwidth
        Next
        offsetY += rowh
        'RESOLVE THE DATAFIELD VALUES
        Dim totalpaid As Decimal = 0
        ' These accumulators, together with the local totalpaid declared just above (which hides
        ' the field of the same name), sum paid, spent and balance over every row on every page.
        ' The final page's totals therefore cover all fees, not only the rows drawn on it.
        Dim totalsch As Decimal = 0
        Dim paidexpense As Decimal = 0

        'RUN ALL FEE CODES
        'SINCE THIS IS THE CURRENT AcadYear RUN BY STUDENTS
        Using fc As New TalneVel
            ' The query is run again on each page. Paging by row index relies on the ORDER BY
            ' amount giving the same row order every time.
            Try
                fc.SQL = "SELECT i_id, fee_items.description as des, amt_paid as p, spent as sp, fee_items.school_acc as sacc FROM fee_items, fees" & _
                " WHERE i_id=fee_items_i_id AND registration_acadyears_id = " & CurrentAcadYear & " AND registration_students_snum='" & Replace(SID, "'", "''") & "' order by amount desc;"
                fc.InitializeCommand()
                fc.OpenConnection()
                fc.DataReader = fc.Command.ExecuteReader
                n = 0
                If fc.DataReader.HasRows Then
                    X = m
                    Do While fc.DataReader.Read
                        Dim balt As Decimal = 0, paid As Decimal = 0, spent As Decimal = 0
                        paid = fc.DataReader.Item("p")
                        spent = fc.DataReader.Item("sp")
                        ' For fees flagged as a school account, the whole paid amount counts as
                        ' spent, so the balance is 0. Otherwise, for example, paid 50000 and spent
                        ' 20000 give a balance of 30000.
                        If (fc.DataReader.Item("sacc")) Then
                            spent = paid
                        End If
                        balt = paid - spent
                        ' A page break is set only once per page and only at or after the resume
                        ' row. It happens when the next row would start below R2.Height - 3 *
                        ' rowh, for example below 949 when R2.Height is 1009 and rowh is 20. The
                        ' current row then becomes the first row of the next page.
                        If n >= Me.ci AndAlso Not e.HasMorePages AndAlso offsetY > R2.Height - 3 * rowh Then
                            e.HasMorePages = True
                            Me.ci = n
                        End If
                        ' Rows before the resume point, and rows after a break has been set, are
                        ' not drawn. They still add to the totals and to n, so numbering and
                        ' totals stay continuous across pages.
                        If n < Me.ci OrElse e.HasMorePages Then
                            paidexpense += paid
                            totalsch += spent
                            totalpaid += balt
                            n += 1
                            Continue Do
                        End If
                        X = m
                        For j = 0 To maxcol
                            colwidth = cw(j)
                            targetRect = New Rectangle(X, offsetY, colwidth, rowh)
                            Select Case j
                                Case 0 'NUMBER COLUMN
                                    ' The serial number is one-based (n + 1) and is converted to
                                    ' text by the assignment to a String.
                                    sf = n + 1
                                    g.DrawString(sf, ff, Brushes.Black, targetRect, sf_center)
                                Case 1 'NAME OF THE FEE
                                    sf = fc.DataReader.Item("des").ToString
                                    g.DrawString(sf, ff, Brushes.Black, targetRect, sf_left)
                                Case 2 'PAID AMOUNT
                                    sf = Money(paid)
                                    g.DrawString(sf, ff, Brushes.Black, targetRect, sf_right)
                                Case 3 'EXPENSES
                                    sf = Money(spent)
                                    g.DrawString(sf, ff, Brushes.Black, targetRect, sf_right)
                                Case 4 'BALANCE 
                                    sf = Money(balt)
                                    g.DrawString(sf, ff, Brushes.Black, targetRect, sf_right)
                            End Select
                            g.DrawRectangle(New Pen(Brushes.Blue, 1), targetRect)
                            X += colwidth
                        Next
                        paidexpense += paid
                        totalsch += spent
                        totalpaid += balt
                        n += 1
                        offsetY += rowh
                    Loop
                End If
                fc.DataReader.Close()
                fc.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Load Detail Acc. List")
                ' Cancelling the page ends the print job. Resetting ci means a later print starts
                ' again from the first row.
                e.Cancel = True
                e.HasMorePages = False
                Me.ci = 0
                Exit Sub
            End Try
        End Using


        ' While more pages remain, the page ends here without totals; the totals line appears only
        ' on the final page.
        If e.HasMorePages Then
            Exit Sub
        End If

        X = m
        targetRect = New Rectangle(X, offsetY, R2.Width, CInt(3 * rowh / 2))

        ' The figure labelled total balance is the sum of paid minus spent over all rows.
        g.DrawString("TOTAL BALANCE  =  " + Money(totalpaid), f12, Brushes.Black, targetRect, sf_right)
        g.DrawRectangle(pn, targetRect)

        rowh = rowh + 5

        targetRect = New Rectangle(R2.X, offsetY, R2.Width, 1)
        offsetY += 5

        targetRect = New Rectangle(R2.X, offsetY, R2.Width, rowh)

        sf = "TOTAL FEE        " + Format(totalfee, "# ##0") + " XAF "


        '*************************************************************************************************
        e.HasMorePages = False
        ' Cleared after the last page so the next print, for example reprinting from the preview
        ' window, starts at row 0.
        Me.ci = 0
    End Sub
    ''' <summary>
    ''' Fills hdata from the shared school data. The name in hdata(2) is chosen by language and name
    ''' length: English long uses Schoolnames(0), English short (2), other language long (1), other
    ''' language short (3).
    ''' </summary>
    Private Sub LoadHdata()
        hdata(0) = UCase(SchData(4))
        hdata(1) = UCase(SchData(2))
        hdata(2) = SchData(1)
        If lng = "en" Then
            If Me.longname Then
                hdata(2) = Schoolnames(0)
            Else
                hdata(2) = Schoolnames(2)
            End If
        Else
            If Me.longname Then
                hdata(2) = Schoolnames(1)
            Else
                hdata(2) = Schoolnames(3)
            End If
        End If
        hdata(3) = SchData(5)
    End Sub

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The guard ensures the PrintPage handler is removed at most once, however many times
        ' Dispose is called.
        If Not Me.disposedValue Then
            RemoveHandler Me.printDocument1.PrintPage, AddressOf Receipt
        End If
        Me.disposedValue = True
    End Sub
#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
''' <summary>
''' Prints a page header, a background logo and up to 11 column headers sized from fDS's columns,
''' all on a single page. A caller must fill fDS before calling PrintList so its column count is
''' known.
''' </summary>
Public Class StudentExpenseLog
        Implements IDisposable
    Public fDS As New DataTable
    Public longname As Boolean = True
    Public feeitem As String = ""
    Public classStr As String = ""
    Public filter As String = ""
    Private ci As Integer = 0
    Public preview As Boolean = True
    Private printDocument1 As New PrintDocument
    Private front As Boolean = True
    Private sql As String = ""
    Private hdata(3) As String
    Private PR As RectangleF
    ''' <summary>
    ''' Widths in pixels per column: 0 hides a column, and -1 takes the space left after all
    ''' positive widths.
    ''' </summary>
    Private cw(10) As Integer
    Private maxcol As Integer = 0
    Private sf_center As New StringFormat
    Private sf_left As New StringFormat
    Private sf_right As New StringFormat
    Private totalpaid As Decimal = 0
    Private totalfee As Decimal = 0
    Private label(10) As String
    Public Sub PrintList()
        ' Column 2, the name, is the auto-width column. Columns 3 to 6 are zero-width, and columns
        ' 7 to 10 are 90 pixels each.
        cw(0) = 80 : cw(1) = 130 : cw(2) = -1 : cw(3) = 0 : cw(4) = 0 : cw(5) = 0 : cw(6) = 0 : cw(7) = 90 : cw(8) = 90 : cw(9) = 90 : cw(10) = 90
        label(0) = "Reg. No." : label(1) = "Class" : label(2) = "Name" : label(3) = "" : label(4) = ""
        label(5) = "" : label(6) = "" : label(7) = "Amount" : label(8) = "Scholarship" : label(9) = "Paid" : label(10) = "Balance"
        maxcol = 10
        LoadHdata()

        Dim dlg As PrintDialog
        Dim preview0 As New PrintPreviewDialog
        dlg = New PrintDialog
        dlg.UseEXDialog = True
        AddHandler printDocument1.PrintPage, AddressOf Receipt
        printDocument1.DocumentName = "Exspense Log"
        Try
            If dlg.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = dlg.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = False
                ' Receipt needs PR for its drawing area, so this method must run before any page
                ' is drawn.
                PR = printDocument1.DefaultPageSettings.PrintableArea
                If Me.preview Then
                    preview0.Document = printDocument1
                    preview0.WindowState = FormWindowState.Maximized
                    preview0.ShowInTaskbar = False
                    preview0.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Paid List Print error")
        End Try
    End Sub
    ''' <summary>
    ''' Draws the header block, the centred background logo and one row of column headers. It always
    ''' ends the document after this single page.
    ''' </summary>
    Public Sub Receipt(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim rowh As Integer, offsetY As Integer
        Dim m As Integer = 20
        Dim totalcolwidth As Integer = 0, i As Integer, j As Integer, colwidth As Integer
        Dim f10 As Font, f12 As Font, ff As Font, pn As Pen
        Dim targetRect As Rectangle, R2 As New Rectangle(PR.X + m, PR.Y + m, PR.Width - 2 * m, PR.Height - 2 * m)
        f12 = New Font("Arial Rounded MT Bold", 17)
        f10 = New Font("arial", 10)
        ff = New Font("Arial Rounded MT Bold", 11)
        pn = New Pen(Brushes.Black, 1)
        Dim n As Integer, X As Integer = m, sf As String
        sf_center.Alignment = StringAlignment.Center
        sf_center.LineAlignment = StringAlignment.Center ' Center.
        sf_left.Alignment = StringAlignment.Near
        sf_left.LineAlignment = StringAlignment.Center ' Center.
        sf_right.Alignment = StringAlignment.Far
        sf_right.LineAlignment = StringAlignment.Center ' Center.
        Dim fonts As New Drawing.Text.PrivateFontCollection
        Try
        Catch ex As Exception
            ff = New Font("Arial", 9)
        End Try
        ff = New Font("Arial", 9)

        'DRAW THE LOGO IN THE BACKGROUND
        Dim wH As Integer = Math.Round(0.75 * R2.Width)
        ' The logo is scaled to 75% of the inner width with its aspect ratio kept, then centred.
        ' For example, with R2 of 800 x 1000 and a 300 x 200 logo: wH = 600, hH = 400, oX = 100
        ' and oY = 300.
        Dim hH As Integer = Math.Round(wH / back_logo.Width * back_logo.Height)
        Dim oY As Integer = (R2.Height - hH) / 2
        Dim oX As Integer = (R2.Width - wH) / 2
        g.DrawImage(back_logo, R2.X + oX, R2.Y + oY, wH, hH)

        '-----------------------------------------------------------------------------
        'ASSIGN CLASS FILTER
        If Me.classStr <> "" Then cw(1) = 0 : label(1) = ""
        'REDUCE WIDTH OF SECOND FIELD THAT IS AUTO
        For i = 0 To maxcol
            ' When classStr is set, the preceding line hides the class column. For example, with
            ' no class filter the fixed widths sum to 80 + 130 + 4 * 90 = 570, so with R2.Width
            ' 787 the name column gets 217. With a class filter the sum is 440 and the name column
            ' gets 347.
            If cw(i) > 0 Then totalcolwidth += cw(i)
        Next
        totalcolwidth = R2.Width - totalcolwidth

        'ASSUMING THAT ALL COLUMNS WIDTH AND HEADERS ARE already set
        rowh = ff.GetHeight(g)
        ' offsetY is an absolute y position and grows downward as each block is drawn.
        offsetY = R2.Y
        sf = hdata(2)
        If lng = "en" Then
            sf = Schoolnames(0)
        Else
            sf = Schoolnames(1)
        End If
        offsetY += 3
        targetRect = New Rectangle(R2.X, offsetY, R2.Width, rowh)
        g.DrawString(sf, ff, Brushes.Black, targetRect, sf_center)
        offsetY += 3 + rowh
        'RESOLVE THE CURRENT ACADEMYYEAR
        sf = "ACADEMIC YEAR " + Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)

        rowh = ff.GetHeight(g)
        targetRect = New Rectangle(R2.X, offsetY, R2.Width, rowh)
        g.DrawString(sf, ff, Brushes.Black, targetRect, sf_center)
        offsetY += 3 + rowh
        sf = UCase("STUDENT'S STATEMENT OF ACCOUNT")
        targetRect = New Rectangle(X, offsetY, R2.Width, 2 * rowh)
        g.DrawString(sf, ff, Brushes.Black, targetRect, sf_center)
        g.DrawRectangle(pn, targetRect)
        offsetY += 3 + rowh

        '###########################################################################
        X = R2.X
        ' Two rectangles one pixel high act as horizontal rules, one at the top of the header row
        ' and one a row height below it.
        targetRect = New Rectangle(X, offsetY, R2.Width, 1)
        g.DrawRectangle(New Pen(Brushes.Blue, 1), targetRect)
        targetRect = New Rectangle(X, offsetY + rowh, R2.Width, 1)
        g.DrawRectangle(New Pen(Brushes.Blue, 1), targetRect)

        'WRITE COLUMN HEADERS
        For i = 0 To fDS.Columns.Count - 1
            ' Headers are drawn only for indices that both exist in fDS and are no higher than
            ' maxcol. If fDS has no columns, no headers appear. Unlike StudentAccountDetail, the
            ' auto width is not stored back into cw.
            If i <= maxcol Then
                If cw(i) = -1 Then
                    colwidth = totalcolwidth
                Else
                    colwidth = cw(i)
                End If
                targetRect = New Rectangle(X, offsetY, colwidth, rowh)
                sf = label(i)
                g.DrawString(sf, ff, Brushes.Black, targetRect, sf_center)
            End If
            X += colwidth
        Next

        ' The page is always the last one, and ci is reset for any later print.
        e.HasMorePages = False
        Me.ci = 0
    End Sub

    Private Sub LoadHdata()
        hdata(0) = UCase(SchData(4))
        hdata(1) = UCase(SchData(2))
        hdata(2) = SchData(1)
        If lng = "en" Then
            If Me.longname Then
                hdata(2) = Schoolnames(0)
            Else
                hdata(2) = Schoolnames(2)
            End If
        Else
            If Me.longname Then
                hdata(2) = Schoolnames(1)
            Else
                hdata(2) = Schoolnames(3)
            End If
        End If
        hdata(3) = SchData(5)
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Makes Dispose idempotent: the handler is detached on the first call only.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            RemoveHandler Me.printDocument1.PrintPage, AddressOf Receipt
        End If
        Me.disposedValue = True
    End Sub
#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True) ' do not change this code ... Put cleanup code in Dispose(ByVal disposing As Boolean) above
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region
End Class
''' <summary>
''' Prints staff names with user names and passwords as bordered cards in a grid of rows x Columns
''' per page. LoadList fills DT, PrintList shows the dialogs, and Receipt lays out cards page by
''' page, resuming at CurID.
''' </summary>
Public Class UserPasswords
        Implements IDisposable
    Dim printDocument1 As New PrintDocument
    Dim printPreviewDialog1 As New PrintPreviewDialog
    Dim printDialog1 As New PrintDialog
    Public Preview As Boolean = False
    Dim DT As New DataTable
    ''' <summary>
    ''' Index of the next DT row to draw. It persists between PrintPage events so each page
    ''' continues where the previous one stopped.
    ''' </summary>
    Dim CurID As Integer = 0
    ''' <summary>
    ''' Grid size per page. Both must be positive because Receipt divides the page by them.
    ''' </summary>
    Public rows As Integer = 10
    Public Columns As Integer = 3
    Public Sub PrintList(ByVal slist As String)
        'FIRST OF ALL LOAD THE LIST FROM THE DATABASE
        LoadList(slist)

        ' DT is filled by LoadList before the dialog appears, so the same staff list is used for
        ' both preview and printing.
        Dim dlg As PrintDialog
        Dim preview0 As New PrintPreviewDialog
        dlg = New PrintDialog
        dlg.UseEXDialog = True
        AddHandler printDocument1.PrintPage, AddressOf Receipt
        printDocument1.DocumentName = "Credential List"
        Try
            If dlg.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = dlg.PrinterSettings
                ' Unlike the other printers, no printable area is captured here; Receipt sizes the
                ' grid from the page bounds instead.
                printDocument1.DefaultPageSettings.Landscape = False

                If Me.Preview Then
                    preview0.Document = printDocument1
                    preview0.WindowState = FormWindowState.Maximized
                    preview0.ShowInTaskbar = False
                    preview0.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Paid List Print error")
        End Try

    End Sub
    ''' <summary>
    ''' Draws cards row by row, left to right, until DT runs out or the grid is full. For example,
    ''' with page bounds 827 x 1169 and m = 15, the area is 797 x 1089 (50 pixels are kept free at
    ''' the bottom). With Columns 3 and rows 10, each card is 266 x 109, and card (i, j) sits at (15
    ''' + 266j, 15 + 109i).
    ''' </summary>
    Sub Receipt(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim i As Integer, j As Integer

        Dim pagebounds As Rectangle = e.PageBounds
        Dim m As Integer = 15, targetRect As Rectangle, targetRect0 As Rectangle
        targetRect = New Rectangle(m, m, pagebounds.Width - (2 * m), pagebounds.Height - (2 * m) - 50)
        '----------------------------------------------
        targetRect0 = New Rectangle(0, 0, Math.Round(targetRect.Width / Me.Columns), Math.Round(targetRect.Height / Me.rows))


        ' i is the grid row and j the grid column on this page; both restart at 0 on every page.
        i = 0
        j = 0
        Do While Me.CurID < DT.Rows.Count
            ' A full page is detected only when a card remains to be drawn. A final page that is
            ' exactly filled therefore does not request an empty extra page.
            If i > Me.rows - 1 Then
                e.HasMorePages = True
                Exit Sub
            End If

            'CREATE RECTANGLE
            Dim XX As Integer = m + targetRect0.Width * j
            ' targetRect0 is reused for each card; only its location changes, and its size stays
            ' the cell size computed above.
            Dim YY As Integer = m + targetRect0.Height * i
            targetRect0.Location = New Point(XX, YY)
            Using cardPen As New Pen(Brushes.Black, 2), f14 As New Font("arial", 14), f12 As New Font("arial", 12)
            g.DrawRectangle(cardPen, targetRect0)
            Dim R As DataRow = DT.Rows(CurID)
            ' DT column 1 is the staff name, drawn in the top third of the card. Columns 2 and 3
            ' hold the user name and password, drawn 110 pixels to the right of their captions.
            g.DrawString(R.Item(1), f14, Brushes.Black, New Rectangle(XX + 13, YY + 13, targetRect0.Width - 6, (targetRect0.Height - 6) / 3))

            ' Caption rows sit at about one third and one half of the card height, so they scale
            ' with the cell size.
            g.DrawString("Username:", f12, Brushes.Black, XX + 13, YY + (targetRect0.Height - 6) / 3)
            g.DrawString(R.Item(2), f14, Brushes.Black, XX + 13 + 110, YY + (targetRect0.Height - 6) / 3)
            g.DrawString("Password:", f12, Brushes.Black, XX + 13, YY + 10 + (targetRect0.Height - 6) / 2)
            g.DrawString(R.Item(3), f14, Brushes.Black, XX + 13 + 110, YY + 10 + (targetRect0.Height - 6) / 2)

            R = Nothing
            End Using
            'TRACE THE X,Y COORDINATES
            j += 1
            ' After the last column, drawing wraps to column 0 of the next grid row.
            If j > Me.Columns - 1 Then j = 0 : i += 1
            Me.CurID += 1
        Loop
        'RESET CURID
        Me.CurID = 0
    End Sub
    ''' <summary>
    ''' Reads tnum, tname, uname and upassword for the given staff numbers into DT, sorted by name.
    ''' The slist text is placed verbatim between the parentheses of IN, so the caller must pass an
    ''' already formatted, comma-separated list of SQL values.
    ''' </summary>
    Public Sub LoadList(ByVal slist As String)
        Using bas As New TalneVel
            Try
                bas.SQL = "SELECT tnum, tname, uname, upassword FROM staff WHERE tnum IN (" + slist + ") ORDER BY tname;"
                bas.FillDataTable(DT, False)
                bas.CloseConnection()
            Catch ex As Exception
                ' On a database error the message is shown and DT keeps whatever it held, so
                ' PrintList still goes on to the print dialog.
                MessageBox.Show(ex.Message, "Error Staff List")
            End Try
        End Using


    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Detaches Receipt from the PrintPage event on the first call only; later calls only set
        ' the flag again.
        If Not Me.disposedValue Then
            RemoveHandler Me.printDocument1.PrintPage, AddressOf Receipt
        End If
        Me.disposedValue = True
    End Sub
#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True) ' do not change this code ... Put cleanup code in Dispose(ByVal disposing As Boolean) above
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region
End Class
End Class
