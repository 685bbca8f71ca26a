' Lists the budget heads of one kind in a grid, income or expense as set by the constructor flag,
' and lets the user add, edit or delete them through In_Exp_Group dialogs. LoadGroups reads the
' budgethead rows whose income column matches the flag and refills the grid, and each successful
' change reruns it. The cell under the mouse is remembered in pp on hover, and the edit, delete
' and double-click paths act on that row rather than on the selection. OK turns True after any
' change that succeeded, so the opener can tell the data changed.
Public Partial Class In_Exp_Groups
	Public OK As Boolean = False
	Dim income As Boolean
	''' <summary>
	''' Holds the args of the last hovered cell, which is read by edit and delete to find their row.
	''' </summary>
	Dim pp As DataGridViewCellEventArgs
	Public Sub New(ByVal _income As Boolean)
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		income = _income
		If income = True Then
			Me.Text = "Income Budget Heads"
		Else
			Me.Text = "Expense Budget Heads"
		End If
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	
	Sub In_Exp_GroupsLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
		LoadGroups()
	End Sub
	
	Sub LoadGroups()
		' Clearing first keeps the counter a in step with the row indexes, so each Rows.Add puts
		' its row at index a.
		Me.dataGridView1.Rows.Clear()
		Using db as new TalneVel
		Try
			db.SQL = "SELECT id, description, income FROM budgethead WHERE income = "& income &";"
			db.InitializeCommand
			db.OpenConnection
			db.DataReader = db.Command.ExecuteReader
			Dim a as Integer = 0
			If db.DataReader.HasRows Then
				Do While db.DataReader.Read
					dataGridView1.Rows.Add()
					dataGridView1.Rows(a).Cells(0).Value = db.DataReader(0)
					dataGridView1.Rows(a).Cells(1).Value = db.DataReader(1).ToString()
					dataGridView1.Rows(a).ContextMenuStrip = contextMenuStrip1
					a += 1
				Loop
			End If
			db.DataReader.Close()
			db.CloseConnection
		Catch ex as Exception
			MessageBox.Show(ex.Message,"Load Data error")
		End Try
		End Using
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
	End Sub
	
	Sub AddNewItemToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim a As New In_Exp_Group(income)
		a.ShowDialog()
		' The list is reloaded only when the dialog reports a save.
		If a.OK then
			OK = true
			LoadGroups
		End If
		a.Dispose
	End Sub
	
	Sub Button3Click(sender As Object, e As EventArgs)
		' Nothing is passed because the handler ignores its arguments.
		AddNewItemToolStripMenuItemClick(Nothing,Nothing)
	End Sub
	
	Sub DataGridView1SelectionChanged(sender As Object, e As EventArgs)
		If dataGridView1.SelectedRows.Count > 0 Then
			editSelectedGroupToolStripMenuItem.Enabled = True
			deleteSelectedGroupToolStripMenuItem.Enabled = True
		Else
			editSelectedGroupToolStripMenuItem.Enabled = False
			deleteSelectedGroupToolStripMenuItem.Enabled = False
		End If
	End Sub
	
	Sub DataGridView1CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		' RowIndex is -1 when the last hovered cell was a header, and then nothing opens.
		If pp.RowIndex > -1 Then
			Dim a as New In_Exp_Group(income)
			a.Edit = True
			a.ID = 	dataGridView1.Rows(pp.RowIndex).Cells(0).Value
			a.textBox1.Text = 	dataGridView1.Rows(pp.RowIndex).Cells(1).Value
			a.ShowDialog()
			If a.OK then
				OK = true
				LoadGroups()
			End If
			a.Dispose
		End If
	End Sub
	
	Sub DeleteSelectedGroupToolStripMenuItemClick(sender As Object, e As EventArgs)
		If pp.RowIndex > -1 then
			If msgbox("Are you sure you want to delete '"& dataGridView1.Rows(pp.RowIndex).Cells(1).Value &"' Group?",MsgBoxStyle.YesNo,"Delete Group") = MsgBoxResult.Yes Then
				' The delete runs only when Dcount returns 0 for in_exp rows with this
				' budgethead_id. Otherwise the head is kept and the user is told it has entries.
				If Dcount("in_exp", "budgethead_id="& dataGridView1.Rows(pp.RowIndex).Cells(0).Value, "*", False, True)  = 0 Then
					If RunQuery("DELETE FROM budgethead WHERE id="& dataGridView1.Rows(pp.RowIndex).Cells(0).Value, False, False) Then
						OK = true
						LoadGroups()
						msgbox("Budgethead Deleted Successfully", MsgBoxStyle.OkOnly, Nothing)
					End If
				Else 
					msgbox("The Budgethead cannot be deleted because it contains entries.",MsgBoxStyle.Information,"Delete Failed")
				End If
			End If
		End If
	End Sub
	
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
		pp = e
		dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	
	Sub EditSelectedGroupToolStripMenuItemClick(sender As Object, e As EventArgs)
		' Passing Nothing works because the handler reads the row from pp, not from its own
		' arguments.
		DataGridView1CellMouseDoubleClick(Nothing,Nothing)
	End Sub
End Class
