''' <summary>
''' Shows and edits one student's fee charges for the current academic year, with the student given
''' by sid. LoadItems copies the fees rows into the grid. Column 4 holds the setup id, and rows
''' whose setup id is above zero are locked and greyed. Rows added through Add_fee have no column 4
''' value until saved. Saving replaces the student's rows whose setup id is below 1 with the grid's
''' rows, then updates the registration fees and the student balance in one transaction. The ok flag
''' tells the caller that data changed. pp holds the last hovered cell, which the context menu
''' actions read.
''' </summary>
Public Class View_Fee_Charge
    Public sid As String = ""
    Public ok As Boolean = False
    ''' <summary>
    ''' Set in DataGridView1CellMouseEnter; it stays Nothing until the mouse first enters a cell,
    ''' and the menu handlers take its RowIndex.
    ''' </summary>
    Dim pp As DataGridViewCellEventArgs = Nothing
    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Replace(CStr(value), "'", "''")
    End Function
    Public Sub Button1Click(sender As Object, e As EventArgs)
        Close()
    End Sub
    Public Sub View_Fee_ChargeLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me)
        label3.Text = Dlookup("sname", "students", "snum = '" & SqlText(sid) & "'")
        LoadItems()
    End Sub
    Public Sub Button2Click(sender As Object, e As EventArgs)
        add()
    End Sub
    Dim dt As New DataTable
    Private Sub LoadItems()
        ' COALESCE turns a null setup id into 0, so such rows count as student-specific (editable,
        ' deletable); the selected column order fixes the indexes 0 to 3 used below.
        LoadDatatable(dt, "fees", "registration_students_snum='" & SqlText(sid) & "' AND registration_acadyears_id=" & CurrentAcadYear, , "COALESCE(fee_setup_id, 0) as fs_id, fee_items_i_id, description, amount")
        datagridview1.Rows.Clear()
        For i As Integer = 0 To dt.Rows.Count - 1
            datagridview1.Rows.Add()
            With datagridview1.Rows(i)
                Try
                    .ContextMenuStrip = contextMenuStrip1
                    .Cells(0).Value = i + 1
                    .Cells(1).Value = dt.Rows(i)(2)
                    ' The "# ##0" pattern groups thousands with a space, e.g. 1500 shows as "1
                    ' 500"; calc and the save read it back through unformat.
                    .Cells(2).Value = Format(Val(dt.Rows(i)(3)), "# ##0")
                    .Cells(3).Value = dt.Rows(i)(1).ToString
                    .Cells(4).Value = dt.Rows(i)(0)
                    ' A positive setup id marks a globally set charge, so the whole row is made
                    ' read-only.
                    If dt.Rows(i)(0) > 0 Then
                        .Cells(2).ReadOnly = True
                        .ReadOnly = True
                        .DefaultCellStyle.BackColor = Color.Gray
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SIMS")
                End Try
            End With
        Next
        calc()
    End Sub
    Public Sub add()

        Dim a As New Add_fee()
        a.ShowDialog()
        If a.ok Then
            ok = True
            Dim flg As Boolean = False
            For i As Integer = 0 To datagridview1.Rows.Count - 1
                ' Duplicates are detected by item id in column 3, not by description.
                If datagridview1.Rows(i).Cells(3).Value = a.item(2) Then
                    flg = True
                    Exit For
                End If
            Next
            If Not flg Then
                Dim ii As Integer = datagridview1.Rows.Count
                datagridview1.Rows.Add()
                ' Placeholder only; calc renumbers every row right after.
                datagridview1.Rows(ii).Cells(0).Value = 0
                datagridview1.Rows(ii).Cells(1).Value = a.item(0)
                datagridview1.Rows(ii).Cells(2).Value = Format(xVal(a.item(1)), "# ##0")
                datagridview1.Rows(ii).Cells(3).Value = a.item(2)
                calc()
            Else
                MsgBox("This Items was already added. Add a different item.")
            End If
        End If
        a.Dispose()
    End Sub
    Public Sub calc()
        Try
            ' Int64 keeps the sum of many large amounts from overflowing.
            Dim calcAmt As Int64 = 0
            For i As Integer = 0 To datagridview1.Rows.Count - 1
                datagridview1.Rows(i).Cells(0).Value = i + 1
                calcAmt += unformat(datagridview1.Rows(i).Cells(2).Value)
            Next
            label2.Text = Format(calcAmt, "# ##0")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fee Charge Calculation Error")
        End Try
    End Sub
    Public Sub Button3Click(sender As Object, e As EventArgs)
        Dim success As Boolean = False
        Using [mybase] As New TalneVel
            Try
                [mybase].InitializeTransaction()
                ' Only the student's non-global rows are removed here; they are written back from
                ' the grid below, while global rows stay untouched.
                Dim sql As String = "DELETE FROM fees WHERE registration_students_snum='" & SqlText(sid) & _
                    "' AND registration_acadyears_id=" & CurrentAcadYear & " AND fee_setup_id < 1;"
                [mybase].ExecuteTransaction(sql)

                sql = "INSERT INTO fees (registration_acadyears_id, registration_students_snum, fee_setup_id, fee_items_i_id, description, amount) VALUES "
                Dim notFirst As Boolean = False
                Dim nsi As Integer = 0
                ' ic gives each inserted row its own setup id 0, -1, -2 and so on; three custom
                ' rows get 0, -1 and -2, so they stay below 1 and each setup id and item id pair
                ' differs.
                Dim ic As Integer = 0
                For i As Integer = 0 To datagridview1.Rows.Count - 1
                    With datagridview1.Rows(i)
                        ' Global rows are skipped; a newly added row has an empty column 4, which
                        ' compares as 0 and is therefore inserted.
                        If (.Cells(4).Value < 1) Then
                            If notFirst Then sql &= ","
                            notFirst = True
                            sql &= "("
                            sql &= CurrentAcadYear
                            sql &= ", '" & SqlText(sid) & "'"
                            sql &= ", " & ic
                            sql &= ", " & .Cells(3).Value
                            sql &= ", '" & SqlText(.Cells(1).Value) & "'"
                            sql &= ", " & unformat(.Cells(2).Value)
                            sql &= ")"
                            nsi += 1
                            ic -= 1
                        End If
                    End With
                Next
                ' With no custom rows, the statement would end at VALUES with no tuples, so it is
                ' not run.
                If nsi > 0 Then [mybase].ExecuteTransaction(sql)

                ' The displayed total includes both global and custom rows.
                sql = "UPDATE registration SET fees=" & unformat(label2.Text) & " WHERE acadyears_id=" & CurrentAcadYear & " And students_snum='" & SqlText(sid) & "';"
                [mybase].ExecuteTransaction(sql)

                ' Balance is the fees of all the student's registrations, across every year, minus
                ' all their payments.
                sql = "UPDATE students SET bal=((SELECT coalesce(SUM(fees), 0) FROM registration WHERE students_snum='" & SqlText(sid) & "')-(SELECT COALESCE(SUM(amt), 0) FROM payment WHERE students_snum='" & SqlText(sid) & "')) WHERE snum='" & SqlText(sid) & "';"
                [mybase].ExecuteTransaction(sql)

                [mybase].CommitTransaction()
                success = True

            Catch ex As Exception
                ' Rolling back also restores the deleted rows, so the database keeps matching what
                ' was loaded.
                [mybase].RollbackTransaction()
                MessageBox.Show(ex.Message, "Fee Charge Save Error")
            End Try
        End Using
        ' Checked after the Using block so the connection is released before the follow-up work
        ' and before the form closes.
        If success Then
            ' The rows were rewritten without amt_paid; the payments give it back.
            regularizePaidFees(False, sid)
            ok = True
            Close()
        End If
    End Sub
    Public Sub AddChargeToolStripMenuItemClick(sender As Object, e As EventArgs)
        add()
    End Sub
    Public Sub DeleteChargeToolStripMenuItemClick(sender As Object, e As EventArgs)
        Try
            Dim i As Integer = pp.RowIndex
            datagridview1.Rows(i).Selected = True
            ' Global charges are only listed here and cannot be removed from this form.
            If datagridview1.Rows(i).Cells(4).Value > 0 Then
                MsgBox("The charge cannot be delete because it is globally set.")
            Else
                Dim rs As String = Xinterface.Xinput("To Complete Item delete, type 'Ok' in the box below and click on Delete.", "Confirm delete")
                ' Only the exact, case-sensitive text "Ok" confirms the delete.
                If rs = "Ok" Then
                    Dim sqlq As String = "DELETE FROM fees WHERE registration_acadyears_id={0} AND registration_students_snum='{1}' AND fee_setup_id={2} AND fee_items_i_id={3}"
                    ' The row is found by its setup id and item id pair, which the save's negative
                    ' numbering keeps distinct for custom rows.
                    DBSQL(String.Format(sqlq, CurrentAcadYear, SqlText(sid), datagridview1.Rows(i).Cells(4).Value, datagridview1.Rows(i).Cells(3).Value))
                    ok = True
                    ' The grid is reloaded from the table first, so the totals below reflect the
                    ' row just deleted.
                    LoadItems()
                    ' The fees and the balance are brought in line with the rows left, as saving does.
                    Using db As New TalneVel
                        ' Here the fees are summed from the fees table rather than taken from
                        ' label2.
                        db.SQL = "UPDATE registration SET fees=(SELECT COALESCE(SUM(amount), 0) FROM fees WHERE registration_students_snum=@sid AND registration_acadyears_id=@ay) WHERE students_snum=@sid AND acadyears_id=@ay;" & _
                            " UPDATE students SET bal=((SELECT COALESCE(SUM(fees), 0) FROM registration WHERE students_snum=@sid)-(SELECT COALESCE(SUM(amt), 0) FROM payment WHERE students_snum=@sid)) WHERE snum=@sid;"
                        db.InitializeCommand()
                        db.AddParameter("@sid", MySql.Data.MySqlClient.MySqlDbType.VarChar, 25, sid)
                        db.AddParameter("@ay", MySql.Data.MySqlClient.MySqlDbType.Int32, 11, CurrentAcadYear)
                        db.OpenConnection()
                        db.Command.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fee Charge Delete Error")
        End Try
    End Sub
    Public Sub View_Fee_ChargeFormClosing(sender As Object, e As FormClosingEventArgs)
        ' Frees the table that LoadItems refills on each load.
        dt.Dispose()
    End Sub

    Public Sub DataGridView1CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
    End Sub

    Public Sub DataGridView1CellEnter(sender As Object, e As DataGridViewCellEventArgs)
    End Sub

    Public Sub EditFeeChargeToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim i As Integer = pp.RowIndex
        datagridview1.Rows(i).Selected = True

        Dim f As New Fee_Item_Edit
        f.sid = sid
        ' The editor receives the same setup id and item id pair that identifies the row in the
        ' fees table.
        f.fsid = datagridview1.Rows(i).Cells(4).Value
        f.fiid = datagridview1.Rows(i).Cells(3).Value
        f.ShowDialog(Me)
        If f.OK Then
            ok = True
            LoadItems()
        End If
        f.Dispose()
    End Sub

    Public Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
        ' Remembers the cell under the mouse so the right-click menu knows which row it acts on.
        pp = e
    End Sub
End Class
