Imports MySql.Data.MySqlClient

Public Class Fee_Item_Edit
    ''' <summary>
    ''' The caller sets sid (student number), fsid (fee setup id) and fiid (fee item id) before
    ''' showing the form; together with the current year they pick out one fees row, and OK turns
    ''' True only after that row is saved.
    ''' </summary>
    Public sid As String = ""
    Public fsid As Integer = 0
    Public fiid As Integer = 0
    Public OK As Boolean = False

    Public Sub Fee_Item_EditLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' Fills the boxes from the matching fees row of the current year; when no row matches,
        ' both boxes keep their designer text.
        Dim dt As DataTable = getdatatable("SELECT description, amount FROM fees WHERE registration_students_snum='" & sid.Replace("'", "''") & "' AND registration_acadyears_id=" & CurrentAcadYear & " AND fee_setup_id=" & fsid & " AND fee_items_i_id=" & fiid, "", True, 0)
        If dt.Rows.Count > 0 Then
            textBox1.Text = dt.Rows(0)("description").ToString
            textBox2.Text = Money(xVal(dt.Rows(0)("amount")))
        End If
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Using db As New TalneVel
            Try
                db.InitializeTransaction()
                ' Three statements run in one transaction, and their order matters: the item is
                ' updated first, then the registration fees for the year are rebuilt as the sum of
                ' that year's items, then the balance is computed as the registration fees over
                ' all years minus all payments. For example, items of 300 and 200 give 500; with
                ' another year at 400 and payments of 600, the balance is 300.
                db.Command.CommandText = "UPDATE fees SET description=@d, amount=@a WHERE registration_students_snum=@sid AND registration_acadyears_id=@ay AND fee_setup_id=@fs AND fee_items_i_id=@fi;" &
                    " UPDATE registration SET fees=(SELECT COALESCE(SUM(amount), 0) FROM fees WHERE registration_students_snum=@sid AND registration_acadyears_id=@ay) WHERE students_snum=@sid AND acadyears_id=@ay;" &
                    " UPDATE students SET bal=((SELECT COALESCE(SUM(fees), 0) FROM registration WHERE students_snum=@sid)-(SELECT COALESCE(SUM(amt), 0) FROM payment WHERE students_snum=@sid)) WHERE snum=@sid;"
                db.AddParameter("@d", MySqlDbType.VarChar, 100, textBox1.Text.Trim)
                db.AddParameter("@a", MySqlDbType.Decimal, 15, xVal(textBox2.Text))
                db.AddParameter("@sid", MySqlDbType.VarChar, 25, sid)
                db.AddParameter("@ay", MySqlDbType.Int32, 11, CurrentAcadYear)
                db.AddParameter("@fs", MySqlDbType.Int32, 11, fsid)
                db.AddParameter("@fi", MySqlDbType.Int32, 11, fiid)
                db.Command.ExecuteNonQuery()
                db.CommitTransaction()
                OK = True
            Catch ex As Exception
                ' The rollback leaves the item and both totals unchanged; the form stays open and
                ' OK stays False.
                db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Fee Charge Save Error")
                Exit Sub
            End Try
        End Using
        Me.Close()
    End Sub

    Public Sub TextBox2KeyPress(sender As Object, e As KeyPressEventArgs)
        number(sender, e)
    End Sub
End Class
