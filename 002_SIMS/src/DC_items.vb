' Lists the rows of class_council_item in the grid, with the id in column 0 and the name in column
' 1, and opens a DC_Item_Add dialog to add or edit an item. The row that edit and delete act on
' comes from the last cell the mouse entered, since the hover handler records it in cc. After any
' successful change the grid is reloaded and OK is set.
Public Partial Class DC_items
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	Public Sub DC_itemsLoad(sender As Object, e As EventArgs)
		LoadItems()
	End Sub
	Public Sub LoadItems
		Using _SQL As New TalneVel
			' Clearing first lets a reload after add, edit or delete replace the rows instead of
			' appending to them.
			dataGridView1.Rows.Clear()
			Try
				_SQL.SQL = "Select * from class_council_item;"
				_SQL.InitializeCommand()
				_SQL.OpenConnection()
				_SQL.DataReader = _SQL.Command.ExecuteReader
				Dim RowIndex As Integer = 0
				
				If _SQL.DataReader.HasRows Then
					Do While _SQL.DataReader.Read
						dataGridView1.Rows.Add()
						dataGridView1.Rows(RowIndex).Cells(1).Value = _SQL.DataReader("cc_name").ToString
						dataGridView1.Rows(RowIndex).Cells(0).Value = _SQL.DataReader("id")
						dataGridView1.Rows(RowIndex).Height = 30
						dataGridView1.Rows(RowIndex).ContextMenuStrip = contextMenuStrip1
						RowIndex += 1
					Loop
				End If
				_SQL.DataReader.Close()
				_SQL.CloseConnection()
			Catch ex As Exception
				MessageBox.Show(ex.Message,"Error Loading Stream list")
			End Try
		End Using
	End Sub
	Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	Sub AddExamToolStripMenuItemClick(sender As Object, e As EventArgs)
		Button1Click(Nothing, Nothing)
	End Sub
	''' <summary>
	''' Becomes True after any successful add, edit or delete, so the code that opened this form can
	''' tell that data changed.
	''' </summary>
	Public OK As Boolean = False
	Sub Button1Click(sender As Object, e As EventArgs)
		Dim item As New DC_Item_Add
		item.ShowDialog(Me)
		If item.OK Then
			LoadItems
			Me.OK = true
		End If
		item.Dispose
	End Sub
	Sub EditExamToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim item As New DC_Item_Add
		item.ID = dataGridView1.Rows(cc.RowIndex).Cells(0).Value
		item.ShowDialog(Me)
		If item.OK Then
			LoadItems
			Me.OK = true
		End If
		item.Dispose
	End Sub
	''' <summary>
	''' Holds the last cell entered by the mouse, and its RowIndex picks the item for edit and
	''' delete.
	''' </summary>
	Private cc As DataGridViewCellEventArgs = Nothing
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
		cc = e
		dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	Sub DeleteExamToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim id As Integer = dataGridView1.Rows(cc.RowIndex).Cells(0).Value
		If MsgBox("Are you sure you want to delete this item? This action is not reversible." & vbNewLine & "Continue delete?",MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			Dim del As Boolean = False
			Using sql As New talnevel
				Try
					sql.InitializeTransaction
					' The records that refer to the item are removed before the item, in one
					' transaction, so a failure rolls both back.
					sql.ExecuteTransaction("DELETE FROM class_council_record WHERE ccr_item=" & id)
					sql.ExecuteTransaction("DELETE FROM class_council_item WHERE id=" & id)
					sql.CommitTransaction
					del = True
				Catch ex As Exception
					sql.RollbackTransaction
					MessageBox.Show(ex.Message, "Error deleting data")
				End Try
			End Using
			' Reloads only after a commit, never after a rollback.
			If del Then
				LoadItems
				OK = True
			End If
		End If
	End Sub
	Sub DataGridView1CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		' Header rows have index -1 and are ignored.
		If e.RowIndex < 0 Then Exit Sub
		EditExamToolStripMenuItemClick(Nothing, Nothing)
	End Sub
End Class
