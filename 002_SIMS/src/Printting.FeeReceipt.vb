' Draws a printed fee receipt onto the page handed to a PrintPageEventArgs handler, either once
' or, on pages taller than 1000 units, twice in stacked halves split by a dashed cut line. Each
' copy is laid out top to bottom by a running y position (R12y): a watermark logo and border, a
' heading block, student details from a joined students/payment query, a per-fee table, a totals
' block anchored to the border's bottom, and a footer. The page rectangle PR, the fonts Lab and
' fd, and the three StringFormat fields are shared state set inside Receipt before any text is
' drawn. Amounts in the table come from payment sums split by rec_id relative to id.
Imports System.Drawing.Printing
Partial Public Class Printting

    Partial Public Class FeeReceipt
        Implements IDisposable

        Sub Receipt(sender As Object, e As PrintPageEventArgs)
            ' Page-edge margin in page units; it offsets the box, sizes the gap between the two
            ' copies and shrinks each border.
            Dim margin As Integer = 40
            Dim g As Graphics = e.Graphics
            Dim ft As New Font("Arial Rounded MT Bold", 14)
            Lab = New Font("arial", 8)
            Dim Pf As New Font("Arial Rounded MT Bold", 8)

            ' Rectangle is a structure, so PR holds a copy and moving or resizing it leaves
            ' e.PageBounds untouched.
            PR = e.PageBounds

            PR.Y = margin
            PR.X = margin

            ' Half of the page height left after four margins, e.g. a 1169-high page gives
            ' (1169-160)/2 = 504.5, stored as 504 after Integer rounding.
            Dim h As Integer = (PR.Height - 4 * margin) / 2
            ' Only tall pages are split into halves; on shorter pages PR keeps the full height and
            ' the duplicate flag is cleared, so one copy is drawn.
            If PR.Height > 1000 Then
                PR.Height = h
            Else
                withDuplicate = False
            End If
            Dim k As Integer = 0
            ' k is the last copy index: 0 prints one receipt, 1 prints the original and a
            ' duplicate below it.
            If withDuplicate Then k = 1

            For i = 0 To k

                If i = 1 Then
                    'draw line
                    PR.Y = PR.Height + 2 * margin
                    Dim pen0 = New Pen(Color.Black, 3)
                    pen0.DashStyle = Drawing2D.DashStyle.Dash
                    Dim y As Integer = PR.Y - margin
                    ' The line runs 200 units past PR.Width so it reaches the right paper edge
                    ' even though PR starts at the left margin.
                    g.DrawLine(pen0, New Point(0, y), New Point(PR.Width + 200, y))
                    pen0.Dispose()
                End If

                'add borders
                Dim R = New Rectangle(PR.X, PR.Y, PR.Width - 2 * margin, PR.Height - margin)
                ' R12y is the running top of the next text row; each block draws at it and then
                ' adds its own height plus a small gap.
                Dim R12y = R.Y
                Dim ht As Integer = 0
                Dim Pen1 = New Pen(Brushes.Black, 1)

                ' The three formats are shared fields, so they are reset on every copy before any
                ' DrawString call uses them.
                sf_center.Alignment = StringAlignment.Center
                sf_center.LineAlignment = StringAlignment.Center

                sf_left.Alignment = StringAlignment.Near
                sf_left.LineAlignment = StringAlignment.Center

                sf_right.Alignment = StringAlignment.Far
                sf_right.LineAlignment = StringAlignment.Center

                Dim PFC As New Drawing.Text.PrivateFontCollection
                Try

                Catch ef As Exception
                    fd = New Font("Arial", 9)
                End Try

                ' fd is the value font for data read from the database; Lab is used for the
                ' captions beside them.
                fd = New Font("Arial", 9, FontStyle.Regular)

                'add Background image picture
                Dim wd As Integer = 3 * R.Width / 4
                Dim ht_p As Integer = wd / back_logo.Width * back_logo.Height

                ' The logo is sized from the shorter side of PR, so on a half-page the height
                ' limits it; e.g. 827 by 504 gives wd = 3*504/4 = 378.
                Dim wreduce As Integer = PR.Width
                If PR.Width > PR.Height Then wreduce = PR.Height
                wd = 3 * wreduce / 4
                ' The floating-point division keeps the logo's aspect ratio: a 200 by 100 image
                ' drawn 378 wide becomes 189 high.
                ht_p = wd / back_logo.Width * back_logo.Height

                ' Centers the logo in the border, e.g. (464-189)/2 rounds to 138 down and
                ' (747-378)/2 rounds to 184 across.
                Dim y1 As Integer = (R.Height - ht_p) / 2
                Dim x_off As Integer = (R.Width - wd) / 2
                g.DrawImage(back_logo, R.X + x_off, R.Y + y1, wd, ht_p)


                Dim dt As New DataTable
                LoadDatatable(dt, "payment", "id=" & id, "", "*")
                ' The border is drawn after the logo so its lines sit on top of the watermark.
                g.DrawRectangle(Pen1, R)


                ' The Using block disposes the connection object even when the Try below catches
                ' an exception before CloseConnection runs.
                Using con As New TalneVel
                Try

                    With con
                        ' One row per payment joined to its student, filtered by student number
                        ' sid (quotes doubled) and rec_id equal to id; only the first row is read
                        ' below.
                        .SQL = "SELECT id, sname, snum, amt, date, rec, ref  FROM  students" &
                            " INNER JOIN payment ON students.snum = payment.students_snum" &
                            "  WHERE snum='" & sid.Replace("'", "''") & "' AND rec_id=" & id & ";"
                        .InitializeCommand()
                        .OpenConnection()
                        .DataReader = .Command.ExecuteReader
                        If .DataReader.HasRows Then

                            .DataReader.Read()

                            Dim str = "ACADEMIC YEAR " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                            Dim Fb = New Font("arial", 13)
                            ht = Fb.GetHeight(g)
                            ' Heading rows are centered across the full border width, each
                            ' advancing R12y by its font height plus 2.
                            R12y = R12y + 5
                            Dim X As New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Fb, Brushes.Black, X, sf_center)
                            R12y = R12y + (2 + ht)

                            str = hdata(2)
                            ht = Pf.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Pf, Brushes.Black, X, sf_center)
                            R12y = R12y + (2 + ht)

                            str = hdata(3)
                            ht = Lab.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)

                            str = "FEE PAYMENT RECEIPT"
                            Fb.Dispose()
                            Fb = MyFonts.myfont("fonts/data3.font", 15, FontStyle.Regular)
                            ht = Fb.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Fb, Brushes.Black, X, sf_center)
                            R12y = R12y + (2 + ht)

                            str = "[CREDIT VOUCHER]"
                            Fb.Dispose()
                            Fb = New Font("arial", 15)
                            ht = Fb.GetHeight(g)
                            Fb.Dispose()
                            X = New Rectangle(R.X, R12y, R.Width, ht)

                            str = "Receipt No.: "
                            ht = Lab.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_left)
                            ' The value starts exactly where the measured caption ends, so caption
                            ' and value read as one line in two fonts.
                            X = New Rectangle(R.X + g.MeasureString(str, Lab).Width, R12y, R.Width, ht)
                            ' The format pads the number to at least six digits, e.g. 42 prints as
                            ' 000042.
                            str = Format(id, "#####000000")
                            g.DrawString(str, fd, Brushes.Black, X, sf_left)

                            str = "Ref. No.: _______________________"
                            ht = Lab.GetHeight(g)
                            Dim str1 = .DataReader("ref").ToString()
                            ' Total width of caption plus value, used to center the pair, e.g.
                            ' widths 160 and 40 in a 747 box start at 40 + 273.5.
                            Dim W As Integer = g.MeasureString(str, Lab).Width + g.MeasureString(str1, fd).Width
                            X = New Rectangle(R.X + ((R.Width - W) / 2), R12y, R.Width, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_left)
                            X = New Rectangle(X.X + g.MeasureString(str, Lab).Width + 3, R12y, R.Width, ht)
                            g.DrawString(str1, fd, Brushes.Black, X, sf_left)

                            ' The date shares the receipt-number row, drawn right-aligned across
                            ' the full width so it lands at the border's right edge.
                            str = Format(.DataReader("date"), "dd MMM yyy  HH:mm")
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, fd, Brushes.Black, X, sf_right)

                            R12y = R12y + (2 + ht)

                            ' draw line
                            X = New Rectangle(R.X, R12y, R.Width, 1)
                            g.DrawRectangle(Pen1, X)

                            R12y = R12y + 3

                            str = "Name: "
                            ht = Lab.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_left)
                            X = New Rectangle(R.X + g.MeasureString(str, Lab).Width, R12y, R.Width, ht)
                            str = .DataReader("sname").ToString()
                            g.DrawString(str, fd, Brushes.Black, X, sf_left)

                            R12y = R12y + (1 + ht)

                            str = "Registration Number: "
                            ht = Lab.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_left)
                            X = New Rectangle(R.X + g.MeasureString(str, Lab).Width, R12y, R.Width, ht)
                            str = .DataReader("snum").ToString()
                            g.DrawString(str, fd, Brushes.Black, X, sf_left)

                            str = CurrentClass(.DataReader("snum").ToString(), 1)

                            ' The section is appended to the class only when the sections table
                            ' counts more than one row.
                            Dim cs_s As Boolean = Dcount("sections", "", "*", False, True) > 1
                            If cs_s Then str += " (" & GetStudentSection(sid) & ")"
                            ht = fd.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, fd, Brushes.Black, X, sf_right)

                            ' The caption box is narrowed by the value's width plus 3, so the
                            ' right-aligned caption ends just left of the right-aligned value.
                            X = New Rectangle(R.X, R12y, R.Width - g.MeasureString(str, fd).Width - 3, ht)
                            str = "Current Class:"
                            g.DrawString(str, Lab, Brushes.Black, X, sf_right)

                            R12y = R12y + (2 + ht)

                            ' draw line
                            X = New Rectangle(R.X, R12y, R.Width, 1)
                            g.DrawRectangle(Pen1, X)

                            ' draw list of fees paid here
                            Dim col_w As Integer = 100
                            Dim col_no As Integer = 30
                            Dim cols_wd(6) As Integer
                            Dim cols_hd(6) As String


                            cols_hd(0) = "No."
                            cols_hd(1) = "       PARTICULAR"
                            cols_hd(2) = "AMOUNT"
                            cols_hd(3) = "SCHOLARSHIP"
                            cols_hd(4) = "PREV. BAL."
                            cols_hd(5) = "PAYMENT"
                            cols_hd(6) = "BALANCE"

                            ' Column 1 starts at 30 and collects every other column's width, e.g.
                            ' 30 + 5*100 = 530, then becomes the remainder, 747 - 530 = 217, so
                            ' the seven columns fill R.Width exactly.
                            cols_wd(0) = col_no
                            cols_wd(1) = col_no

                            For k1 As Integer = 2 To 6
                                cols_wd(k1) = col_w
                                cols_wd(1) += col_w
                            Next
                            cols_wd(1) = R.Width - cols_wd(1)

                            Dim X1 = R.X
                            R12y = R12y + 4
                            ht = Lab.GetHeight(g)

                            Dim hdFont As New Font("arial", 8, FontStyle.Bold)
                            For kx = 0 To 6
                                X = New Rectangle(X1, R12y, cols_wd(kx), ht)
                                ' Money headers are right-aligned to sit over right-aligned
                                ' amounts; number and particular headers are centered.
                                If kx > 1 Then
                                    g.DrawString(cols_hd(kx), hdFont, Brushes.Black, X, sf_right)
                                Else
                                    g.DrawString(cols_hd(kx), hdFont, Brushes.Black, X, sf_center)
                                End If
                                X1 += cols_wd(kx)
                            Next
                            hdFont.Dispose()
                            R12y = R12y + (10 + ht)

                            ' draw line
                            X = New Rectangle(R.X, R12y - 7, R.Width, 1)
                            g.DrawRectangle(Pen1, X)

                            Dim dt1 As New DataTable
                            Dim strsql = ""

                            strsql = "SELECT fee_items_i_id, description, amount, registration_acadyears_id FROM fees WHERE registration_students_snum='{0}'"
                            strsql &= " AND registration_acadyears_id={1}"

                            ' The student number is taken from the payment row and has quotes
                            ' doubled before being placed in the SQL text.
                            strsql = String.Format(strsql, .DataReader("snum").ToString().Replace("'", "''"), CurrentAcadYear)

                            dt1 = getdatatable(strsql, "", True, 0)

                            Dim feeA(6) As Decimal
                            Dim rws As Integer
                            For k2 As Integer = 0 To 6
                                feeA(k2) = 0
                            Next
                            Dim pa As Decimal = 0 'total payment
                            ' rws is the last row index; with no fee rows it is -1 and the loop
                            ' body never runs, leaving every total at 0.
                            rws = dt1.Rows.Count - 1

                            For j As Integer = 0 To rws
                                ' Each fee row's own academic year filters the payment sums for
                                ' that fee.
                                Dim marcar As Integer = dt1.Rows(j).Item("registration_acadyears_id")
                                X1 = R.X
                                ' feeA holds column totals by column index: 2 amount, 3
                                ' scholarship, 4 previous balance, 5 this receipt's payment, 6
                                ' balance.
                                feeA(2) = feeA(2) + dt1.Rows(j).Item(2)

                                ' Non-scholarship payments for this fee up to and including rec_id
                                ' id; their sum over all fees, pa, is the TOTAL PAYMENT shown
                                ' later.
                                Dim prvtmpamt = DSum("payment", "amt", "comt<>'" & "scholarship" & "'" & " AND students_snum='" & .DataReader("snum").ToString().Replace("'", "''") & "' AND ay=" & marcar & " AND fid=" & dt1.Rows(j).Item(0) & " AND rec_id<=" & id & " GROUP BY fid", False)
                                pa = pa + prvtmpamt

                                'get all scholarship for the year
                                Dim tscho As Decimal = 0 ' total scholarship for year
                                ' Scholarship sums are not limited by rec_id, so every scholarship
                                ' for the fee and year is deducted whether recorded before or
                                ' after this receipt.
                                tscho = DSum("payment", "amt", "comt='scholarship'" & " AND students_snum='" & .DataReader("snum").ToString().Replace("'", "''") & "' AND ay=" & marcar & " AND fid=" & dt1.Rows(j).Item(0) & " GROUP BY fid", False)

                                feeA(3) = feeA(3) + tscho

                                ' cols_hd is reused for the row's cell text once the header row
                                ' has been drawn.
                                cols_hd(0) = j + 1
                                cols_hd(1) = dt1.Rows(j).Item(1)
                                cols_hd(2) = Money(dt1.Rows(j).Item(2)) & " XAF"
                                cols_hd(3) = Money(tscho) & " XAF"

                                Dim pvd As Decimal
                                ' Previous balance is amount less scholarship less payments with
                                ' rec_id below id; e.g. 50000 - 10000 - 15000 = 25000.
                                pvd = dt1.Rows(j).Item(2) - tscho - DSum("payment", "amt", "comt<>'" & "scholarship" & "'" & " AND students_snum='" & .DataReader("snum").ToString().Replace("'", "''") & "' AND ay=" & marcar & " AND fid=" & dt1.Rows(j).Item(0) & " AND rec_id<" & id & " GROUP BY fid", False)
                                feeA(4) = feeA(4) + pvd

                                cols_hd(4) = Money(pvd) & " XAF"

                                Dim tpaid As Decimal
                                ' Payment made on this receipt alone (rec_id equal to id);
                                ' continuing the example, 5000 leaves a balance of 25000 - 5000 =
                                ' 20000.
                                tpaid = DSum("payment", "amt", "comt<>'" & "scholarship" & "'" & " AND students_snum='" & .DataReader("snum").ToString().Replace("'", "''") & "' AND ay=" & marcar & " AND fid=" & dt1.Rows(j).Item(0) & " AND rec_id=" & id & " GROUP BY fid", False)
                                feeA(5) = feeA(5) + tpaid
                                cols_hd(5) = Money(tpaid) & " XAF"
                                feeA(6) = feeA(6) + (pvd - tpaid)
                                cols_hd(6) = Money(pvd - tpaid) & " XAF"
                                ' Cell alignment per column: number centered, particular left,
                                ' money columns right, matching the header layout.
                                For k1 As Integer = 0 To 6
                                    X = New Rectangle(X1, R12y, cols_wd(k1), ht)
                                    If k1 = 0 Then
                                        g.DrawString(cols_hd(k1), fd, Brushes.Black, X, sf_center)
                                    End If
                                    If k1 = 1 Then
                                        g.DrawString(cols_hd(k1), fd, Brushes.Black, X, sf_left)
                                    End If
                                    If k1 > 1 Then
                                        g.DrawString(cols_hd(k1), fd, Brushes.Black, X, sf_right)
                                    End If
                                    X1 += cols_wd(k1)
                                Next
                                R12y = R12y + (2 + ht)

                            Next

                            str = Num2Word.num2words(feeA(5)) & " XAF"
                            ' Height of the amount in words when wrapped to the border width, used
                            ' to place the totals block.
                            Dim hh As Integer = g.MeasureString(str, fd, New Size(R.Width, R.Height), sf_left).Height
                            ' The totals block is anchored to the border's bottom rather than to
                            ' the last table row, e.g. a bottom of 504 and hh of 14 puts it at 504
                            ' - 245 + 64 = 323.
                            R12y = R.Bottom - 245 + hh + 50

                            X = New Rectangle(R.X, R12y, R.Width, 1)
                            g.DrawRectangle(Pen1, X)

                            str = Format(feeA(5), "# ##0") & " XAF"
                            X = New Rectangle(R.X, R12y + 2, R.Width, ht)
                            g.DrawString(str, fd, Brushes.Black, X, sf_right)

                            ' Caption box narrowed by the amount's width so the caption ends where
                            ' the right-aligned amount begins.
                            X = New Rectangle(R.X, R12y + 2, R.Width - g.MeasureString(str, fd).Width, ht)
                            str = "RECEIPT TOTAL PAYMENT: "
                            g.DrawString(str, Lab, Brushes.Black, X, sf_right)

                            R12y = R12y + (10 + ht)


                            str = UCase(Num2Word.num2words(feeA(5)) & " XAF")
                            ' The box height is the wrapped height of the uppercase text, so long
                            ' amounts in words can take several centered lines.
                            X = New Rectangle(R.X, R12y, R.Width, g.MeasureString(str, fd, New Size(R.Width, R.Height), sf_left).Height)
                            g.DrawString(str, fd, Brushes.Black, X, sf_center)

                            R12y = R12y + 5

                            ' student total fees
                            Dim dt_fee As DataTable

                            dt_fee = getdatatable("SELECT coalesce(SUM(fees), 0) FROM registration WHERE students_snum='" & sid.Replace("'", "''") & "' AND acadyears_id <= " & CurrentAcadYear, "", True, 0)


                            R12y = R12y + X.Height
                            Dim oc As Decimal = FeeOwed(CType(.DataReader("snum"), String), CurrentAcadYear) 'oc Owed current year

                            ' Four summary boxes of R.Width \ 4, e.g. 747 \ 4 = 186; the last box
                            ' takes R.Width - 3*cw = 189 to absorb the remainder.
                            Dim cw As Integer = R.Width \ 4

                            str = "TOTAL FEES"
                            X = New Rectangle(R.X, R12y, cw, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_center)

                            g.DrawRectangle(Pen1, X)
                            str = Money(feeA(2)) & " XAF"
                            X = New Rectangle(R.X, R12y + ht, cw, ht)
                            g.DrawString(str, fd, Brushes.Black, X, sf_center)
                            g.DrawRectangle(Pen1, X)

                            str = "TOTAL SCHOLARSHIP"
                            X = New Rectangle(R.X + cw, R12y, cw, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_center)
                            g.DrawRectangle(Pen1, X)
                            str = Money(feeA(3)) & " XAF"
                            X = New Rectangle(R.X + cw, R12y + ht, cw, ht)
                            g.DrawString(str, fd, Brushes.Black, X, sf_center)
                            g.DrawRectangle(Pen1, X)


                            str = "TOTAL PAYMENT"
                            X = New Rectangle(R.X + 2 * cw, R12y, cw, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_center)
                            g.DrawRectangle(Pen1, X)
                            ' This box shows pa, cumulative payments up to this receipt, while the
                            ' receipt total above shows only this receipt's payment.
                            str = Money(pa) & " XAF"
                            X = New Rectangle(R.X + 2 * cw, R12y + ht, cw, ht)
                            g.DrawString(str, fd, Brushes.Black, X, sf_center)
                            g.DrawRectangle(Pen1, X)

                            str = "TOTAL BALANCE"
                            X = New Rectangle(R.X + 3 * cw, R12y, R.Width - 3 * cw, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_center)
                            g.DrawRectangle(Pen1, X)

                            ' Total balance is the sum of each fee's balance after this receipt,
                            ' feeA(6).
                            str = Money(feeA(6)) & " XAF"
                            X = New Rectangle(R.X + 3 * cw, R12y + ht, R.Width - 3 * cw, ht)
                            g.DrawString(str, fd, Brushes.Black, X, sf_center)
                            g.DrawRectangle(Pen1, X)

                            R12y = R12y + (2 * ht + 10)

                            str = "Mode of Payment: "
                            ht = Lab.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_left)
                            X = New Rectangle(R.X + g.MeasureString(str, Lab).Width, R12y, R.Width, ht)
                            ' The bank is looked up through the payment's bank id; an empty result
                            ' prints as CASH.
                            str = Dlookup("bank_name", "banks INNER JOIN payment ON banks.id = payment.bank", "payment.id=" & CInt(.DataReader("id")), False)
                            If str = "" Then str = "CASH"
                            g.DrawString(str, fd, Brushes.Black, X, sf_left)

                            R12y = R12y + (0 + ht)


                            str = "Comment: "
                            ht = Lab.GetHeight(g)
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_left)
                            X = New Rectangle(R.X + g.MeasureString(str, Lab).Width, R12y, R.Width - g.MeasureString(str, Lab).Width, ht)

                            R12y = R12y + (10 + ht)


                            Dim smalfont = New Font("arial", 7, FontStyle.Italic)

                            str = "Depositor's Name & Signature: "
                            ht = Lab.GetHeight(g)
                            ' Depositor text is inset 20 units from the left; the receiver box
                            ' below is shifted 20 left so its right-aligned text ends 20 inside
                            ' the border.
                            X = New Rectangle(R.X + 20, R12y, R.Width, ht)
                            g.DrawString(str, smalfont, Brushes.Black, X, sf_left)

                            str = "Receiver's Signature"
                            X = New Rectangle(R.X - 20, R12y, R.Width, ht)
                            g.DrawString(str, smalfont, Brushes.Black, X, sf_right)
                            smalfont.Dispose()

                            ' The footer is placed upward from the border bottom: line at Bottom -
                            ' 2ht - 2, text at +2, printed time at +ht, so the last line ends
                            ' exactly at R.Bottom.
                            R12y = R.Bottom - (2 * ht + 2)
                            ' draw line
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            X = New Rectangle(R.X, R12y, R.Width, 1)
                            g.DrawRectangle(Pen1, X)

                            R12y = R12y + 2
                            str = "FEES ONCE PAID ARE NOT REFUNDABLE"
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_center)

                            R12y = R12y + (0 + ht)

                            str = "Printed: " & Format(Now, "dd MMM yyy  HH:mm")
                            X = New Rectangle(R.X, R12y, R.Width, ht)
                            g.DrawString(str, Lab, Brushes.Black, X, sf_center)


                        End If

                        ' Reader and connection are closed inside the Try, so an exception skips
                        ' these and leaves cleanup to the Using block.
                        .DataReader.Close()
                        .CloseConnection()

                    End With
                Catch ex As Exception
                    ' Errors from the query or drawing are shown in a message box and the loop
                    ' continues with the next copy.
                    MessageBox.Show(ex.Message, "Load payment. List")

                End Try
                End Using
                ' Pen1 is created once per copy and disposed at the end of that pass.
                Pen1.Dispose()

            Next
            ' Fonts created once per call are disposed after both copies are drawn; Lab and fd
            ' stay in their fields.
            ft.Dispose()
            Pf.Dispose()

        End Sub

    End Class
End Class
