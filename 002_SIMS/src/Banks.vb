' Shows the rows of the banks table in a grid, ticks the row whose id equals the shared
' Default_bank value, and lets the user add, edit or delete banks or choose the default payment
' bank. Every change ends with LoadBanks, which rebuilds the grid from the database, so the grid
' never shows stale rows. A bank cannot be deleted while Dcount counts payment rows that use it.
' The edit, delete and set-default menu items are enabled only while a row is selected. Setting a
' default writes it through DefaultBank and also updates Default_bank, so the next reload ticks
' the right row.
Public Partial Class Banks
    
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
    Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Sub BanksLoad(ByVal sender As Object, ByVal e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        LoadBanks()
    End Sub
    ''' <summary>
    ''' Clears the grid first so that repeated reloads do not stack duplicate rows. Column 0 holds
    ''' the id, 1 the name, 2 the account and 3 the default flag.
    ''' </summary>
    Private Sub LoadBanks()
        dataGridView1.Rows.Clear()
        Using db As New TalneVel
            Try
                db.SQL = "SELECT * FROM banks"
                db.InitializeCommand()
                db.OpenConnection()
                db.DataReader = db.Command.ExecuteReader
                Dim c As Long = 0
                If db.DataReader.HasRows Then
                    While db.DataReader.Read
                        dataGridView1.Rows.Add(c)
                        dataGridView1.Rows(c).Cells(0).Value = db.DataReader.Item("id")
                        dataGridView1.Rows(c).Cells(1).Value = db.DataReader.Item("bank_name").ToString
                        dataGridView1.Rows(c).Cells(2).Value = db.DataReader.Item("account").ToString
                        ' Only the matching row gets a True flag. Every other row keeps an empty
                        ' cell 3, which the edit dialog later reads as False.
                        If db.DataReader.Item("id") = Default_bank Then
                            dataGridView1.Rows(c).Cells(3).Value = True
                        End If
                        c += 1
                    End While
                End If
                db.DataReader.Close()
                db.CloseConnection()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using
    End Sub
    Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim NewBank As New New_Bank
        NewBank.ShowDialog()
        ' Reloads only when the dialog reports OK, so a cancelled dialog leaves the grid as it is.
        If NewBank.OK Then LoadBanks()
        NewBank.Dispose()
    End Sub
    Sub EditToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens one edit dialog for each selected row, in grid order, and fills it from that row's
        ' cells.
        For i As Integer = 0 To dataGridView1.Rows.Count - 1
            If dataGridView1.Rows(i).Selected Then
                Dim editForm As New New_Bank
                editForm.ID = dataGridView1.Rows(i).Cells(0).Value
                editForm.edit = True
                editForm.textBox1.Text = CType(dataGridView1.Rows(i).Cells(1).Value, String)
                editForm.textBox2.Text = CType(dataGridView1.Rows(i).Cells(2).Value, String)
                ' CType of an empty cell gives False, so non-default rows open with the box
                ' unchecked.
                editForm.checkBox1.Checked = CType(dataGridView1.Rows(i).Cells(3).Value, Boolean)
                editForm.ShowDialog()
                If editForm.OK Then LoadBanks()
                editForm.Dispose()
            End If
        Next
    End Sub
    Sub DeleteToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        For i As Integer = 0 To dataGridView1.Rows.Count - 1
            If dataGridView1.Rows(i).Selected Then
                ' Checks for payment rows tied to this bank id before asking for confirmation. A
                ' count above zero blocks the delete entirely.
                If Dcount("payment", "bank=" & CInt(dataGridView1.Rows(i).Cells(0).Value), "*", False, True) > 0 Then
                    MsgBox("Bank cannot be deleted bacause payments were made with it.")
                Else
                    If MsgBox("Are you sure you want to delete this bank?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.Yes Then
                        If RunQuery("DELETE FROM banks WHERE id=" & CInt(dataGridView1.Rows(i).Cells(0).Value), False, False) Then
                            XMessagebox("Bank deleted successfully.", 1, Nothing)
                            LoadBanks()
                            ' The reload has just rebuilt the grid, so the row indexes this loop
                            ' was walking are no longer valid.
                            Exit For
                        Else
                            MsgBox("Bank could not be deleted.")
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    Sub DataGridView1RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

    End Sub
    ''' <summary>
    ''' When several rows are selected, the menu text ends up naming the last selected row.
    ''' </summary>
    Sub DataGridView1SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cnt As Boolean = False
        For i As Integer = 0 To dataGridView1.Rows.Count - 1
            If dataGridView1.Rows(i).Selected Then
                cnt = True
                setSelectedAsDefaultPaymentMethodToolStripMenuItem.Text = "Set " & dataGridView1.Rows(i).Cells(1).Value & " as Default Payment Bank"
            End If
        Next
        If cnt = True Then
            editToolStripMenuItem.Enabled = True
            deleteToolStripMenuItem.Enabled = True
            setSelectedAsDefaultPaymentMethodToolStripMenuItem.Enabled = True
        Else
            editToolStripMenuItem.Enabled = False
            deleteToolStripMenuItem.Enabled = False
            setSelectedAsDefaultPaymentMethodToolStripMenuItem.Text = "Set Selected Bank as Default Payment Bank"
            setSelectedAsDefaultPaymentMethodToolStripMenuItem.Enabled = False
        End If
    End Sub
    Sub SetCashAsDefaultToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Passes 0 in place of a bank id for the cash choice. Default_bank is set before the
        ' reload so that LoadBanks ticks rows against the new value.
        DefaultBank(0)
        Default_bank = 0
        LoadBanks()
        XMessagebox("Default Bank changed successfully.", 1, Nothing)
    End Sub
    Sub SetSelectedAsDefaultPaymentMethodToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        For i As Integer = 0 To dataGridView1.Rows.Count - 1
            If dataGridView1.Rows(i).Selected Then
                Dim id As Integer = dataGridView1.Rows(i).Cells(0).Value
                DefaultBank(id)
                ' Keeps the shared value in step with what DefaultBank stored, because LoadBanks
                ' compares each row against Default_bank.
                Default_bank = id
                LoadBanks()
                XMessagebox("Default Bank changed successfully.", 1, Nothing)
            End If
        Next
    End Sub
End Class
