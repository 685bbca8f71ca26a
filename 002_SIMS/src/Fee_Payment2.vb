Imports MySql.Data.MySqlClient

Public Class Fee_Payment2
    Private sid As String
    Public ok As Boolean = False

    ''' <summary>
    ''' The student number arrives only through the constructor, and the load query, the saved
    ''' payment rows and the balance refresh all use it.
    ''' </summary>
    Public Sub New(ByVal sid As String)
        InitializeComponent()
        Me.sid = sid
    End Sub

    Public Sub Fee_Payment2Load(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = sid & " - " & Dlookup("sname", "students", "snum='" & sid.Replace("'", "''") & "'", False)
        ' A Cash entry with id 0 is added ahead of the banks, so a cash payment saves bank 0; the
        ' list then preselects Default_bank.
        Dim banks As DataTable = getdatatable("SELECT 0 AS id, '<Cash>' AS bank_name UNION SELECT id, bank_name FROM banks", "", True, 0)
        comboBox1.DataSource = banks
        comboBox1.DisplayMember = "bank_name"
        comboBox1.ValueMember = "id"
        comboBox1.SelectedValue = Default_bank
        LoadItems()
    End Sub

    ''' <summary>One PaymentItem per fee row of the year; grants when checkBox1 is ticked.</summary>
    Private Sub LoadItems()
        flowLayoutPanel1.Controls.Clear()
        ' One row per fee item of the student in the current year, with nulls turned into 0.
        ' Sorting by fee_setup_id DESC puts items without a setup id (coalesced to 0) last.
        Dim dt As DataTable = getdatatable("SELECT fee_items_i_id, COALESCE(fee_setup_id, 0) AS fee_setup_id, description, amount, COALESCE(amt_paid, 0) AS paid, COALESCE(fee_items_school_acc, 0) AS sacc, registration_acadyears_id FROM fees WHERE registration_students_snum='" & sid.Replace("'", "''") & "' AND registration_acadyears_id=" & CurrentAcadYear & " ORDER BY fee_setup_id DESC", "", True, 0)
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim pi As New PaymentItem
            With dt.Rows(i)
                pi.feeID = .Item("fee_items_i_id")
                pi.feeSetupID = .Item("fee_setup_id")
                pi.school_acc = CBool(.Item("sacc"))
                pi.ay = .Item("registration_acadyears_id")
                pi.yr = pi.ay
                ' The grant flag is copied from checkBox1 when the items are built, so ticking or
                ' clearing the box rebuilds every item through CheckBox1CheckedChanged.
                pi.schol = checkBox1.Checked
                pi.label1.Text = i + 1
                pi.label2.Text = .Item("description").ToString
                pi.label3.Text = Money(.Item("amount"))
                pi.label4.Text = Money(.Item("paid"))
                If pi.schol Then pi.button1.Text = "Accept Grant"
                ' An item only takes a new amount while something is still owed: an item of 500
                ' with 500 paid is disabled.
                pi.textBox1.Enabled = xVal(.Item("amount")) > xVal(.Item("paid"))
            End With
            ' Every time an item's textBox2 text changes, the total in label3 is rebuilt;
            ' Button2Click reads that label to decide whether anything can be saved.
            AddHandler pi.textBox2.TextChanged, AddressOf ItemChanged
            flowLayoutPanel1.Controls.Add(pi)
        Next
        ItemChanged(Nothing, Nothing)
    End Sub

    Private Sub ItemChanged(sender As Object, e As EventArgs)
        Dim t As Decimal = 0
        For Each pi As PaymentItem In flowLayoutPanel1.Controls
            t += pi.Payment
        Next
        label3.Text = Money(t)
    End Sub

    ''' <summary>Called by a PaymentItem on Enter: moves to the next item, then to Save.</summary>
    Public Sub NextItem(ByVal feeID As Integer)
        Dim items As Control.ControlCollection = flowLayoutPanel1.Controls
        For i As Integer = 0 To items.Count - 1
            ' Items are found by feeID in panel order. The first match wins, and an unknown feeID
            ' does nothing.
            If CType(items(i), PaymentItem).feeID = feeID Then
                If i < items.Count - 1 Then CType(items(i + 1), PaymentItem).textBox1.Focus() Else button2.Focus()
                Exit Sub
            End If
        Next
    End Sub

    Public Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs)
        LoadItems()
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>Writes one payment row per accepted item under a new receipt number, then refreshes
    ''' the paid totals and the balance. Returns the receipt number, 0 when nothing was saved.</summary>
    Public Function SavePayment() As Integer
        Dim recId As Integer = 0
        Using db As New TalneVel
            Try
                db.InitializeTransaction()
                ' The receipt number is the highest existing rec_id plus 1, read inside the
                ' transaction with FOR UPDATE so the rows stay locked until commit. An empty table
                ' gives 1, so 0 can safely mean "not saved".
                db.Command.CommandText = "SELECT COALESCE(MAX(rec_id), 0) + 1 FROM payment FOR UPDATE;"
                recId = CInt(db.Command.ExecuteScalar())
                ' These parameters are shared by every item row. Only the amount, years and fee id
                ' differ from row to row, and they are written into the SQL text.
                db.AddParameter("@s", MySqlDbType.VarChar, 25, sid)
                db.AddParameter("@d", MySqlDbType.DateTime, 20, Now)
                db.AddParameter("@rec", MySqlDbType.VarChar, 50, CurrUsername)
                db.AddParameter("@ref", MySqlDbType.VarChar, 50, textBox1.Text.Trim)
                db.AddParameter("@rid", MySqlDbType.Int32, 11, recId)
                ' Grant rows carry the comment "scholarship" in place of the typed comment.
                db.AddParameter("@comt", MySqlDbType.VarChar, 255, IIf(checkBox1.Checked, "scholarship", textBox2.Text.Trim))
                db.AddParameter("@bank", MySqlDbType.Int32, 11, comboBox1.SelectedValue)
                db.AddParameter("@sch", MySqlDbType.Bit, 1, checkBox1.Checked)
                For Each pi As PaymentItem In flowLayoutPanel1.Controls
                    ' Items whose payment is zero or less are skipped. All the written rows share
                    ' one receipt number.
                    If pi.Payment > 0 Then
                        db.ExecuteTransaction("INSERT INTO payment (students_snum, amt, date, rec, ref, rec_id, comt, yr, ay, fid, bank, scholarship) VALUES (@s, " &
                            Regionalize(pi.Payment.ToString) & ", @d, @rec, @ref, @rid, @comt, " & pi.yr & ", " & pi.ay & ", " & pi.feeID & ", @bank, @sch);")
                    End If
                Next
                db.CommitTransaction()
            Catch ex As Exception
                ' After a rollback no payment row exists; returning 0 stops Button2Click before
                ' printing.
                db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Fee payment")
                Return 0
            End Try
        End Using
        ' These refreshes run only after a commit and outside the transaction. The balance is the
        ' registration fees of all years minus all payments.
        regularizePaidFees(False, sid)
        Dim s As String = sid.Replace("'", "''")
        RunQuery("UPDATE students SET bal=((SELECT coalesce(SUM(fees), 0) FROM registration WHERE students_snum='" & s & "')-(SELECT COALESCE(SUM(amt), 0) FROM payment WHERE students_snum='" & s & "')) WHERE snum='" & s & "';", False, False)
        ok = True
        Return recId
    End Function

    Public Sub Button2Click(sender As Object, e As EventArgs)
        If xVal(label3.Text) <= 0 Then
            MsgBox("No amount has been accepted. Type an amount and click 'Accept Payment'.")
            Exit Sub
        End If
        Dim recId As Integer = SavePayment()
        If recId = 0 Then Exit Sub
        ' Grants are not receipted: the receipt lists payments only.
        If Not checkBox1.Checked Then
            ' Only real payments reach the print dialog, and the receipt is printed for recId only
            ' when print is chosen there. The form then closes whether or not anything was
            ' printed.
            Dim pr As New print_receipt
            pr.ShowDialog(Me)
            If pr.print Then
                Using d As New Printting.FeeReceipt
                    d.preview = pr.Preview
                    d.sid = sid
                    d.PrintReceipt(recId)
                End Using
            End If
            pr.Dispose()
        End If
        Me.Close()
    End Sub
End Class
