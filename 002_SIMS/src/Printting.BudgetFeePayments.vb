' Prints two reports through System.Drawing.Printing: an annual budget table and a fee payment
' summary split by section. In each class, PrintSheet prepares state, attaches Receipt to the
' class's PrintDocument PrintPage event, asks for a printer, and then previews or prints. Receipt
' is then called once per page and draws that page with GDI+. Paging state lives in fields between
' calls: Annual_Budget resumes from row ci, and FeePaymentReport prints one section per page by
' advancing curSec. Both reset that field after the last page, and Dispose detaches Receipt from
' the event.
Imports System.Drawing.Printing

Partial Public Class Printting
    Partial Public Class Annual_Budget
        Implements IDisposable

        '/////////////////////////////////////////////////////////////////////////
        '/////////////////////////////////////////////////////////////////////////

        Public Sub PrintSheet(Optional type As String = "")
            ' Column layout is set only when type is empty; any other value keeps whatever cw,
            ' label and maxcol already hold. A width of -1 marks the column that takes the
            ' leftover width in Receipt, and 0 hides a column. With AnnBudget on, the three
            ' execution columns are 0, so the fixed widths sum to 160 and a 760-wide table gives
            ' Budget Head 600. With it off, they sum to 465 and Budget Head gets 295.
            If type = "" Then
                cw(0) = 50
                cw(1) = -1
                cw(2) = 110
                If AnnBudget Then
                    cw(3) = 0
                    cw(4) = 0
                    cw(5) = 0
                Else
                    cw(3) = 110
                    cw(4) = 115
                    cw(5) = 80
                End If
                label(0) = "Code"
                label(1) = "Budget Head"
                label(2) = "Amount Budgeted"
                label(3) = "Amount Executed"
                label(4) = "Amount Remaining"
                label(5) = "% Executed"
                ' maxcol is the last column index Receipt draws; table columns past it are
                ' skipped.
                maxcol = 5

            End If
            LoadHdata()

            Dim PPV As New PrintPreviewDialog
            Dim PD As New PrintDialog
            PD.UseEXDialog = True
            ' Receipt is called once per page by the print system, so it must be attached before
            ' Print or the preview asks for pages.
            AddHandler printDocument1.PrintPage, AddressOf Receipt
            printDocument1.DocumentName = "Annual Budget"
            Try
                If PD.ShowDialog = DialogResult.OK Then
                    printDocument1.PrinterSettings = PD.PrinterSettings
                    ' The budget prints portrait, and PR is read only after the chosen printer's
                    ' settings are applied.
                    printDocument1.DefaultPageSettings.Landscape = False
                    PR = printDocument1.DefaultPageSettings.PrintableArea


                    ' With preview on, the preview dialog renders the pages through Receipt
                    ' itself; otherwise Print sends them straight to the printer.
                    If preview = True Then
                        PPV.Document = printDocument1
                        PPV.WindowState = FormWindowState.Maximized
                        PPV.ShowInTaskbar = False
                        PPV.ShowDialog()
                    Else
                        printDocument1.Print()
                    End If
                End If
            Catch ex As Exception
                ' An exception raised while the dialogs run or while pages are drawn is shown as a
                ' message instead of propagating.
                MsgBox(ex.Message, MsgBoxStyle.Information, Title:="Receipt print error")
            End Try


        End Sub
        Public Sub Receipt(sender As Object, e As Printing.PrintPageEventArgs)
            Dim graphics As System.Drawing.Graphics = e.Graphics
            If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = e.PageBounds ' Mono's printable area is 0 x 0: rows ran onto endless pages
            Dim hh, w As Integer
            Dim Rf, Rfs As Font
            Dim margin As Integer = 20
            ' PP is the drawing area: the printable area inset by 20 on every side.
            Dim PP As Rectangle = New Rectangle(CInt(PR.X + margin), CInt(PR.Y + margin),
        CInt(PR.Width - 2 * margin), CInt(PR.Height - 2 * margin))

            Dim TF As New Font("Arial Rounded MT Bold", 15)
            Rfs = New Font("arial", 10)
            Rf = New Font("arial", 10)
            Dim LGp As New Pen(Brushes.Black, 1.0F)

            Dim ws As Integer = 0
            Dim y, x As Integer
            Dim i, j, DL As Integer
            Dim label_x, label_y, label_w As Integer
            Dim empty As Boolean
            Dim sb As System.Drawing.SolidBrush

            x = PP.X
            ' The three shared StringFormat fields are set on each page for centre, left and right
            ' alignment, all centred vertically in their rectangle.
            sf_center.Alignment = StringAlignment.Center
            sf_center.LineAlignment = StringAlignment.Center
            sf_left.Alignment = StringAlignment.Near
            sf_left.LineAlignment = StringAlignment.Center
            sf_right.Alignment = StringAlignment.Far
            sf_right.LineAlignment = StringAlignment.Center
            Dim myFonts As New System.Drawing.Text.PrivateFontCollection
            Try
            Catch ex As Exception
                Rf = New Font("Arial", 9)
            End Try
            Rf = New Font("Arial", 9)

            label_w = CInt(3 * PP.Width / 4)
            DL = CInt((label_w / back_logo.Width) * back_logo.Height)
            label_y = CInt((PP.Height - DL) / 2)
            label_x = CInt((PP.Width - label_w) / 2)

            '//////////////////////////////////////////////////////////////
            ' total column width, if maxcol >1 then ws=sum(w0,....wmax)
            ' note: any-1 width column is undefined so that it takes available width 
            '
            For i = 0 To maxcol
                ' Only positive widths are summed, so the -1 column and hidden 0-width columns add
                ' nothing.
                If cw(i) > 0 Then ws += cw(i)

            Next
            ' ws becomes the width drawn for the column marked -1.
            ws = PP.Width - ws '   width for -1 colon

            '/////////////////////////////////////////////////////////////////////
            '          PRINT table

            hh = CInt(Rf.GetHeight(graphics))
            y = PP.Y


            Dim str As String = hdata(2)
            If DBmodule.lng = "en" Then
                str = DBmodule.Schoolnames(0)
            Else
                str = DBmodule.Schoolnames(1)
            End If

            y += 3
            Dim RT1 As New Rectangle(PP.X, y, PP.Width, hh)

            ' The footer is the current time in the default format, right-aligned under a thin
            ' blue rule.
            str = "Printed on: " & DateTime.Now.ToString

            ' The rule sits one text line plus 5 above PP.Height, and the footer text fills the
            ' band below it.
            RT1 = New Rectangle(PP.X, CInt(PP.Height - Rf.GetHeight(graphics) - 5), PP.Width, 1)
            graphics.DrawRectangle(New Pen(Brushes.Blue, 1), RT1)
            RT1 = New Rectangle(PP.X, CInt(PP.Height - Rf.GetHeight(graphics) - 5), PP.Width, CInt(Rf.GetHeight(graphics) + 5))
            graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_right)


            ' Header draws the page heading, and the y it returns is where the rest of this page
            ' continues.
            y = DBmodule.Header(graphics, False)
            str = "ACADEMIC YEAR " & DBmodule.Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            hh = CInt(Rf.GetHeight(graphics))
            RT1 = New Rectangle(PP.X, y, PP.Width, hh)
            graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_center)
            ' The report label and the From/To line each add one row. On later pages (ci above 0),
            ' a [cont] marker is appended to whichever of the two prints alone; when both are set,
            ' neither carries it.
            If P_of.Length > 0 Then
                y += (3 + hh)
                str = P_of
                If ci > 0 And p_from.Length = 0 Then str &= "      [cont.........]"
                RT1 = New Rectangle(x, y, PP.Width, hh)
                graphics.DrawString(UCase(str), Rf, Brushes.Black, RT1, sf_center)
            End If
            If p_from.Length > 0 Then
                y += (3 + hh)
                str = "From: " & p_from & "           To: " & p_to
                If ci > 0 And P_of.Length = 0 Then str &= "           [cont.......]"
                RT1 = New Rectangle(x, y, PP.Width, hh)
                graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_center)
            End If

            y += (3 + hh)
            x = PP.X
            ' Blue rules above and below the column-heading row.
            RT1 = New Rectangle(x, y, PP.Width, 1)
            graphics.DrawRectangle(New Pen(Brushes.Blue, 1), RT1)
            RT1 = New Rectangle(x, y + hh, PP.Width, 1) '     line at bottom
            graphics.DrawRectangle(New Pen(Brushes.Blue, 1), RT1)


            ' Headings are drawn only for columns up to maxcol; a zero-width column gets an empty
            ' label so it shows nothing.
            For j = 0 To fDS.Columns.Count - 1
                If j <= maxcol Then
                    If cw(j) = -1 Then
                        w = ws
                    Else
                        w = cw(j)

                    End If
                    RT1 = New Rectangle(x, y, w, hh)
                    If cw(j) = 0 Then
                        str = ""
                    Else
                        str = label(j)
                    End If
                    graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_center)
                End If
                x += w
            Next
            y += hh
            ' empty flips on every row, so the first row on each page is plain and every second
            ' row is shaded with the translucent black brush made next.
            empty = False
            sb = New SolidBrush(Color.FromArgb(50, 0, 0, 0))
            ' Rows start at ci, the first row not yet printed, so a continued page resumes where
            ' the previous one broke.
            For i = ci To fDS.Rows.Count - 1
                x = PP.X
                If empty Then
                    RT1 = New Rectangle(x, y, PP.Width, hh)
                    graphics.FillRectangle(sb, RT1)
                    empty = False
                Else
                    empty = True
                End If
                ' Rows are fetched as cnt - i, so the index falls as i rises and the table prints
                ' from index cnt downward. Column 2, the budgeted amount, is added into total for
                ' each printed row.
                str = fDS.Rows(cnt - i).Item(2).ToString
                total += DBmodule.unformat(str)
                For j = 0 To fDS.Columns.Count - 1

                    If j <= maxcol Then
                        If cw(j) = -1 Then
                            w = ws
                        Else
                            w = cw(j)

                        End If
                        RT1 = New Rectangle(x, y, w, hh)
                        str = fDS.Rows(cnt - i).Item(j).ToString

                        ' A zero-width column is left blank. Columns 0 and 1 are left-aligned, and
                        ' the amount columns after them are right-aligned.
                        If w = 0 Then str = ""
                        If j > 1 Then
                            graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_right)

                        Else
                            graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_left)
                        End If

                        x += w
                    End If
                Next
                y += hh
                ' The page breaks once another row would reach the footer, so the next page starts
                ' with the row after it.
                If y > PP.Height - (2 * hh) - 5 Then
                    e.HasMorePages = True
                    ci = i + 1
                    Exit Sub
                End If
            Next

            ' The totals need the rule plus one line, or four lines when AnnBudget is off, above the
            ' footer. If the last row left less room than that, the whole block moves to a new page.
            If y > PP.Height - If(AnnBudget, (3 * hh) + 5, (5 * hh) + 30) Then  ' spool to next page
                e.HasMorePages = True
                ' When the totals move to a new page, the loop has already ended with i equal to
                ' Rows.Count, so ci lands past the last row. With 30 rows, ci becomes 31, the next
                ' page's row loop runs zero times, and that page holds only the heading and the
                ' totals.
                ci = i + 1

                Exit Sub
            Else
                ' Total lines are 5 taller than table rows, and the first starts 5 below a black
                ' rule. ta, ae and ar are printed as they stand followed by XAF; pe is printed
                ' without a unit.
                hh = hh + 5

                RT1 = New Rectangle(PP.X, y, PP.Width, 1)
                graphics.DrawRectangle(LGp, RT1)
                y += 5
                RT1 = New Rectangle(PP.X, y, PP.Width, hh)
                str = "TOTAL AMOUNT BUDGETED        " & ta & " XAF "
                graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_right)
                ' Only the budgeted total prints for an annual budget. The executed, remaining and
                ' percentage lines need AnnBudget off, which matches the larger room checked
                ' above.
                If AnnBudget = False Then
                    y += hh
                    RT1 = New Rectangle(PP.X, y, PP.Width, hh)
                    str = "TOTAL AMOUNT EXECUTED        " & ae & " XAF "
                    graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_right)
                    y += hh
                    RT1 = New Rectangle(PP.X, y, PP.Width, hh)
                    str = "TOTAL AMOUNT REMAINING        " & ar & " XAF "
                    graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_right)
                    y += hh
                    RT1 = New Rectangle(PP.X, y, PP.Width, hh)
                    str = "PERCENTAGE EXECUTED           " & pe & "    "
                    graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_right)
                End If


            End If
            ' Reaching here means the rows and totals are done, so paging stops and ci goes back
            ' to 0 for the next print.
            e.HasMorePages = False
            ci = 0
        End Sub

        ''' <summary>
        ''' Fills hdata from SchData entries 4, 2, 1 and 5, upper-casing the first two.
        ''' </summary>
        Private Sub LoadHdata()
            hdata(0) = UCase(DBmodule.SchData(4))
            hdata(1) = UCase(DBmodule.SchData(2))
            hdata(2) = DBmodule.SchData(1)
            hdata(3) = DBmodule.SchData(5)


        End Sub


#Region "IDisposable Support"

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Dispose only detaches Receipt from PrintPage; disposedValue stops a second call from
            ' detaching again.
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

#Region "FeePaymentReport"
    ' //////////////////////////////////////////////////////////////Class WITH IDisposable//////////////////////////////////////////////////////////
    Public Class FeePaymentReport
        Implements IDisposable

        ''' <summary>
        ''' When True, PrintSheet opens a maximized preview instead of printing directly.
        ''' </summary>
        Public preview As Boolean = True
        Public longname As Boolean = True

        ''' <summary>
        ''' Each report object has its own PrintDocument; PrintSheet attaches Receipt to it and
        ''' Dispose detaches it.
        ''' </summary>
        Private printDocument1 As New PrintDocument
        Private front As Boolean = True
        Private sql As String = ""

        Private hdata(3) As String ' header text array
        Public fDS As New DataTable ' dataset
        Public hDS As New DataTable ' heading dataset
        ''' <summary>
        ''' Receipt reads this field only to decide whether the P_of line gets a [cont] marker,
        ''' which it adds when ci is above 0.
        ''' </summary>
        Private ci As Integer = 0 ' current row for print
        Private PR As RectangleF
        '/////////////////////////////////////////////////////////////////////////
        Dim cw(9) As Integer ' column width
        Dim maxcol As Integer = 0 ' this is max print column; entire doc may be wider
        '/////////////////////////////////////////////////////////////////////////
        Public P_of As String
        ''' <summary>
        ''' When p_from is not empty, Receipt limits payments to the range from the start of
        ''' p_from's day to the end of p_to's day.
        ''' </summary>
        Public p_from, p_to As String
        Private sf_center As New StringFormat
        Private sf_left As New StringFormat
        Private sf_right As New StringFormat
        Private total As Long = 0
        Private label(9) As String
        ''' <summary>
        ''' Index into sections of the section drawn on the current page. Receipt advances it after
        ''' each page and resets it to 0 after the last.
        ''' </summary>
        Private curSec As Integer = 0
        ''' <summary>
        ''' Section rows read by ReadSections; column 0 holds the id used in every section filter.
        ''' </summary>
        Dim sections As New DataTable
        Public Sub PrintSheet(Optional type As String = "")
            ' Sections are reloaded on each print, and each section becomes one page.
            ReadSections()
            LoadHdata()
            Dim PPV As New PrintPreviewDialog
            Dim PD As New PrintDialog
            PD.UseEXDialog = True
            AddHandler printDocument1.PrintPage, AddressOf Receipt

            printDocument1.DocumentName = "Fee Report Summary"
            Try
                If PD.ShowDialog = DialogResult.OK Then

                    printDocument1.PrinterSettings = PD.PrinterSettings
                    ' Landscape is set here, and Receipt lays the page out with the printable
                    ' area's width and height swapped to match.
                    printDocument1.DefaultPageSettings.Landscape = True
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    If preview = True Then
                        PPV.Document = printDocument1
                        PPV.WindowState = FormWindowState.Maximized
                        PPV.ShowInTaskbar = False
                        PPV.ShowDialog()
                    Else

                        printDocument1.Print()
                    End If

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, Title:="Fee summary print error")
            End Try


        End Sub
        Public Sub Receipt(sender As Object, e As Printing.PrintPageEventArgs)
            ' PR is re-read from each page's own settings, replacing the value PrintSheet stored.
            PR = e.PageSettings.PrintableArea
            Dim graphics As System.Drawing.Graphics = e.Graphics
            Dim hh, w As Integer
            Dim Rf, Rfs, Rfb, Rfn As Font
            Dim margin As Integer = 40
            Dim str As String

            ' Width comes from PR.Height and height from PR.Width, turning the printable area for
            ' landscape, before a 40 inset on each side.
            Dim PP As Rectangle = New Rectangle(CInt(PR.X + margin), CInt(PR.Y + margin),
        CInt(PR.Height - 2 * margin), CInt(PR.Width - 2 * margin))

            Rfs = New Font("Arial", 8)
            Rfn = New Font("Arial", 8)
            Rf = New Font("Arial", 7)
            Rfb = New Font("Arial", 8, FontStyle.Bold)
            Dim LGp As New Pen(Brushes.Black, 1.0F)

            Dim ps As Integer = 0

            Dim y, x As Integer
            Dim i, j, k, DL As Integer
            Dim label_x, label_y, label_w As Integer

            x = PP.X
            sf_center.Alignment = StringAlignment.Center
            sf_center.LineAlignment = StringAlignment.Center
            sf_left.Alignment = StringAlignment.Near
            sf_left.LineAlignment = StringAlignment.Center
            sf_right.Alignment = StringAlignment.Far
            sf_right.LineAlignment = StringAlignment.Center
            Dim myFonts As New System.Drawing.Text.PrivateFontCollection
            Try
            Catch ex As Exception
                Rf = New Font("Arial", 7)
            End Try
            Rf = New Font("Arial", 10, FontStyle.Bold)
            ' print logo then 

            label_w = CInt(3 * PP.Width / 4)
            ' The background logo is scaled to three quarters of PP's width, keeps its aspect
            ' ratio, and is centred. A 400 by 200 logo on a 1000-wide PP is drawn 750 by 375,
            ' starting 125 in from PP's left edge. It is drawn first, so all text lies on top of
            ' it.
            DL = CInt((label_w / back_logo.Width) * back_logo.Height)
            label_y = CInt((PP.Height - DL) / 2)
            label_x = CInt((PP.Width - label_w) / 2)
            graphics.DrawImage(back_logo, PP.X + label_x, PP.Y + label_y, label_w, DL)


            hh = CInt(Rf.GetHeight(graphics))
            y = PP.Y


            str = hdata(2)
            ' The school name comes from Schoolnames: index 0 when the language is en, 1
            ' otherwise. It is printed upper-case.
            If DBmodule.lng = "en" Then
                str = DBmodule.Schoolnames(0)
            Else
                str = DBmodule.Schoolnames(1)
            End If

            y += 3
            Dim RT1 As New Rectangle(PP.X, y, PP.Width, hh)
            graphics.DrawString(str.ToUpper, Rf, Brushes.Black, RT1, sf_center)
            y = CInt(y + (3 + Rf.GetHeight(graphics)))
            ' The section identifier line appears only when there is more than one section. It is
            ' looked up by the id of this page's section.
            If sections.Rows.Count > 1 Then
                Rf = New Font("Arial", 10)
                hh = CInt(Rf.GetHeight(graphics))
                str = DBmodule.Dlookup("identifier", "sections", "id=" & sections.Rows(curSec).Item(0), False)
                RT1 = New Rectangle(PP.X, y, PP.Width, hh)
                graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_center)
                y = CInt(y + (3 + Rf.GetHeight(graphics)))
            End If

            ' The rest of the page uses 7-point Arial, so hh is recomputed for it.
            Rf = New Font("Arial", 7)
            str = "ACADEMIC YEAR " & DBmodule.Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            hh = CInt(Rf.GetHeight(graphics))
            RT1 = New Rectangle(PP.X, y, PP.Width, hh)
            graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_center)
            If P_of.Length > 0 Then
                y += (3 + hh)
                str = P_of
                If ci > 0 Then str &= "      [cont.........]"
                RT1 = New Rectangle(x, y, PP.Width, hh)

                graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_center)
            End If

            y += (3 + hh)
            x = PP.X
            ' Blue rules 2 above and hh + 4 below the heading row that the table draws next.
            RT1 = New Rectangle(x, y - 2, PP.Width - PP.X, 1) '   line at top
            graphics.DrawRectangle(New Pen(Brushes.Blue, 1), RT1)
            RT1 = New Rectangle(x, y + hh + 4, PP.Width - PP.X, 1) '     line at bottom
            graphics.DrawRectangle(New Pen(Brushes.Blue, 1), RT1)


            '////////////////begin table

            Dim sql0, sql1 As String
            ' hDS gets the distinct fee ids (fid) of non-scholarship payments that join to a
            ' current-year registration in a class of this section. Each id becomes one amount
            ' column below.
            sql0 = "payment LEFT JOIN registration ON (payment.students_snum=registration.students_snum AND yr=" & CurrentAcadYear & " AND payment.scholarship = FALSE) INNER JOIN classes ON (classes.id=class_series_classes_id)"

            DBmodule.LoadDatatable(hDS, sql0, "1=1 AND sections_id=" & sections.Rows(curSec).Item(0), "", "DISTINCT fid")
            sql1 = ""
            For i = 0 To hDS.Rows.Count - 1

                sql1 &= ", SUM(if (fid=" & hDS.Rows(i).Item(0) & ", amt, 0)) as '" & hDS.Rows(i).Item(0) & "'"
            Next
            Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder()
            ' Builds a MySQL-style pivot with one row per class (cls) and, for each fee id N, a
            ' column cN that sums amt where fid is N. For example, fee ids 3 and 7 give columns c3
            ' and c7. The c prefix is stripped later to look the fee up.
            sb.Append("SELECT class_series_classes_id as cls")
            Dim sb0 As String
            For i = 0 To hDS.Rows.Count - 1
                sb.Append(", SUM(if (fid=")
                sb.Append(hDS.Rows(i).Item(0))
                sb.Append(", amt, 0)) as c")
                sb.Append(hDS.Rows(i).Item(0))
            Next
            ' sb0 keeps only the SELECT list, so the section-1 UNION can reuse the same columns.
            sb0 = sb.ToString
            ' The inner query totals each student's payments per fee; the {0} after payment is
            ' where the date filter goes.
            sb.Append(" FROM (SELECT COALESCE(SUM(amt),0) as amt, students_snum as fsnum, fid, yr FROM payment{0} GROUP BY fsnum, fid) X")
            ' The section id is formatted in here, so the {0} left in the payment subqueries
            ' is the only placeholder that reaches the final String.Format, which fills it with
            ' the date filter. Any literal brace added to this SQL would break that call.
            sb.Append(String.Format(" INNER JOIN (registration INNER JOIN classes ON (registration.class_series_classes_id = classes.id)) ON (registration.students_snum=fsnum AND yr=acadyears_id AND classes.sections_id={0})", sections.Rows(curSec).Item(0)))
            ' Only current-year registrations count, and the results are grouped per class.
            sb.Append(String.Format(" WHERE registration.acadyears_id={0} GROUP BY class_series_classes_id", CurrentAcadYear))
            ' For section 1 only, payments in the year by students not registered that year are
            ' added with class 0, by replacing the class column with 0. This part reads payment
            ' through a subquery with {0}, so it takes the same date filter.
            If sections.Rows(curSec).Item(0) = 1 Then
                ' Replace is given the integer 0, which becomes the text 0, so this branch selects
                ' 0 as cls.
                sb.Append(" UNION " & sb0.Replace("class_series_classes_id", 0) & " FROM (SELECT * FROM payment{0}) P WHERE yr = " & CurrentAcadYear & " AND students_snum NOT IN (SELECT students_snum FROM registration WHERE acadyears_id=" & CurrentAcadYear & ") GROUP BY fid")
            End If
            ' ORDER BY applies to the whole UNION, so a class-0 row comes before any positive
            ' class id.
            sb.Append(" ORDER BY cls")


            Dim wc As String = ""
            ' Without p_from, the filter is empty and every {0} vanishes, so all payments count.
            ' Otherwise backslashes and single quotes are doubled before the dates are quoted, and
            ' the range runs from 00:00:00 on p_from to 23:59:59 on p_to.
            If p_from <> "" Then
                wc = " WHERE `date` >= '" & Replace(Replace(p_from, "\", "\\"), "'", "''") & " 00:00:00' AND `date` <= '" & Replace(Replace(p_to, "\", "\\"), "'", "''") & " 23:59:59' "
            End If
            ' String.Format fills every {0}, including the one in the UNION branch.
            str = String.Format(sb.ToString, wc)
            fDS = DBmodule.getdatatable(str, "", True, 0)
            ' A Total column and an empty row are appended; the loop below fills the column with
            ' row sums and the row with column sums.
            fDS.Columns.Add("Total")
            fDS.Rows.Add() ' Add empty row as total
            Dim xtotal As Decimal = 0
            Dim ctotal As Decimal = 0

            ' Each data row sums its columns from 1 up to the one before Total into Total. For the
            ' last row, each column from 1, Total included, is summed over all the rows above it.
            ' Data rows come first, so their Total cells are filled before the grand total adds
            ' them; rows totalling 8000 and 2000 give 10000.
            For i = 0 To fDS.Rows.Count - 1
                xtotal = 0
                If i = fDS.Rows.Count - 1 Then ' total row
                    For j = 1 To fDS.Columns.Count - 1
                        xtotal = 0
                        For k = 0 To fDS.Rows.Count - 1
                            If k = fDS.Rows.Count - 1 Then
                                fDS.Rows(k).Item(j) = xtotal

                            Else
                                xtotal += DBmodule.xVal(fDS.Rows(k).Item(j).ToString)
                            End If
                        Next
                    Next

                Else

                    For j = 1 To fDS.Columns.Count - 1
                        If j = fDS.Columns.Count - 1 Then
                            fDS.Rows(i).Item(j) = xtotal
                        Else
                            xtotal += DBmodule.xVal(fDS.Rows(i).Item(j).ToString)
                        End If
                    Next
                End If
            Next
            x = PP.X
            w = 100
            ' Class takes 100, and the other columns share PP.Width less PP.X and 100 equally,
            ' rounded by CInt. PP.Width 1000 and PP.X 50 with five columns give (1000 - 50 - 100)
            ' / 4 = 212.5, which CInt rounds to 212.
            Dim w1 = 100, xs = x
            For j = 0 To fDS.Columns.Count - 1
                If j = 0 Then
                    w = w1
                Else
                    w = CInt((PP.Width - (1 * xs) - w1) / (fDS.Columns.Count - 1))
                End If
                RT1 = New Rectangle(x, y - 2, w, hh + 4) ' draw header line

                graphics.DrawRectangle(New Pen(Brushes.Blue, 1), RT1)
                ' Heading text is Class for column 0, TOTAL for the appended column, and Debt
                ' recovery for fee id 0 (c0). Any other column shows the fee_items description
                ' found by the id after the c.
                If j = 0 Then
                    str = "Class"
                ElseIf j = fDS.Columns.Count - 1 Then
                    str = "TOTAL" ' avoid last extra column
                ElseIf fDS.Columns(j).ColumnName = "c0" Then
                    str = "Debt recovery"
                Else
                    str = DBmodule.Dlookup("description", "fee_items", "i_id=" & fDS.Columns(j).ColumnName.Substring(1), False)
                End If

                graphics.DrawString(str, Rfb, Brushes.Black, RT1, sf_left)
                x += w
            Next
            y += (hh + 4)

            ' Every row, the total row included, is drawn as boxed cells 2 taller than hh. The
            ' total row and the Total column use the bold font. Rows are not split across pages:
            ' each section gets exactly one page.
            For i = 0 To fDS.Rows.Count - 1
                x = PP.X
                For j = 0 To fDS.Columns.Count - 1
                    If j = 0 Then
                        w = w1
                    Else
                        w = CInt((PP.Width - (1 * xs) - w1) / (fDS.Columns.Count - 1))
                    End If
                    RT1 = New Rectangle(x, y + 1, w, hh + 2) '  Draw standing grid
                    graphics.DrawRectangle(New Pen(Brushes.Blue, 1), RT1)
                    If j = 0 Then

                        If i = fDS.Rows.Count - 1 Then
                            str = "TOTAL"
                            graphics.DrawString(str, Rfb, Brushes.Black, RT1, sf_left)
                        Else
                            ' Column 0 holds the class id, shown through Classname; class 0 comes
                            ' from the UNION row.
                            str = DBmodule.Classname(fDS.Rows(i).Item(j))
                            graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_left)
                        End If
                    Else
                        If j = fDS.Columns.Count - 1 Then

                            str = DBmodule.Money(fDS.Rows(i).Item(j))
                            graphics.DrawString(str, Rfb, Brushes.Black, RT1, sf_right)
                        Else

                            If i = fDS.Rows.Count - 1 Then ' last row

                                str = DBmodule.Money(fDS.Rows(i).Item(j))

                                graphics.DrawString(str, Rfb, Brushes.Black, RT1, sf_right)
                            Else

                                str = DBmodule.Money(fDS.Rows(i).Item(j))

                                graphics.DrawString(str, Rf, Brushes.Black, RT1, sf_right)
                            End If
                        End If
                    End If
                    x += w
                Next
                y += hh + 2

            Next

            ' While sections remain, curSec moves on and another page is requested, whose heading
            ' shows that section. After the last section, curSec returns to 0 so a later print
            ' starts at the first one, and HasMorePages stays False.
            If curSec < sections.Rows.Count - 1 Then

                curSec += 1
                e.HasMorePages = True

            Else
                curSec = 0

            End If
        End Sub

        ''' <summary>
        ''' Loads the section rows into sections; PrintSheet calls this before each print.
        ''' </summary>
        Public Sub ReadSections()
            DBmodule.LoadDatatable(sections, "sections", "", "", "id")

        End Sub

        ''' <summary>
        ''' Same SchData mapping as the budget report. hdata(2) is only the starting value of the
        ''' school-name text in Receipt, which replaces it.
        ''' </summary>
        Private Sub LoadHdata()
            hdata(0) = UCase(DBmodule.SchData(4))
            hdata(1) = UCase(DBmodule.SchData(2))
            hdata(2) = DBmodule.SchData(1)
            hdata(3) = DBmodule.SchData(5)


        End Sub

#Region "IDisposable Support"
        ''' <summary>
        ''' Set by the first Dispose call so the handler is removed only once.
        ''' </summary>
        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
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
#End Region

    Partial Public Class StudentAccountDetail
        Implements IDisposable

        Private PR As RectangleF
        '/////////////////////////////////////////////////////////////////////////
        '/////////////////////////////////////////////////////////////////////////

        Private disposedValue As Boolean ' To detect redundant calls

    End Class
End Class
