' Lists the rows of the term table in a grid and lets the user add, edit or delete them through a
' dialog and a row context menu. LoadTerms clears the grid and refills it from a data reader. It
' runs on form load, after a dialog sets OK, and after a delete succeeds. The edit and delete
' items act on the last hovered cell, which is kept in cc.
Imports System.Windows.Forms

Public Partial Class Terms
	''' <summary>
	''' Stays Nothing until the mouse first enters a cell; a RowIndex of -1 means a header cell.
	''' </summary>
	Private cc As DataGridViewCellEventArgs = Nothing
	Public Sub New()
        ' The InitializeComponent() call is required for Windows Forms designer support.
		InitializeComponent()
    End Sub
    Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	Sub TermsLoad(sender As Object, e As EventArgs)
		LoadTerms()
	End Sub
	Sub LoadTerms()
		Using BS As New TalneVel
        	dataGridView1.Rows.Clear
        	Try
        	BS.SQL = "Select * from  term;"
        	BS.InitializeCommand
        	BS.OpenConnection
        	BS.DataReader = BS.Command.ExecuteReader
        	' i tracks the index of the row just added, because the grid was cleared and Rows.Add
        	' appends one empty row at the end.
        	Dim i As Integer = 0
			If BS.DataReader.HasRows Then
				While BS.DataReader.Read
        	dataGridView1.Rows.Add
        	dataGridView1.Rows.Item(i).Cells(0).Value = BS.DataReader("id")
        	dataGridView1.Rows.Item(i).Cells(1).Value = (BS.DataReader("termname")).ToString
        	dataGridView1.Rows.Item(i).Cells(2).Value = BS.DataReader("weight")
    		dataGridView1.Rows.Item(i).Height = 30
    		' Each data row carries the menu so the hover handler can hand it to the grid.
    		dataGridView1.Rows(i).ContextMenuStrip = contextMenuStrip1
    		i += 1
				End While
			End If
        	BS.DataReader.Close
        	BS.CloseConnection
        	Catch ex As Exception
        		MessageBox.Show(ex.Message ,  "Error Loading Term list" )
		End Try
        End Using	
	End Sub
	Sub Button1Click(sender As Object, e As EventArgs)
        Dim V as New Add_Term
        V.ShowDialog(Me)
        If  V.OK then
        LoadTerms()
        End if
        V.Dispose
	End Sub
	Sub AddTermToolStripMenuItemClick(sender As Object, e As EventArgs)
		 ' Reuses the Add button's handler, which ignores its arguments.
		 Button1Click(Nothing,Nothing)
	End Sub
	
	Sub EditTermToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim V as New Add_Term
        ' Passes the id in column 0 of the last hovered row to the dialog.
        V.ID = CInt(dataGridView1.Rows(cc.RowIndex).Cells(0).value)
        V.ShowDialog(Me)
        If  V.OK then
        LoadTerms()
        End if
        V.Dispose
	End Sub
	
	Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
		If cc Is Nothing OrElse cc.RowIndex < 0 Then Exit Sub
		If MsgBox("Are you sure you want to delete the Term?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			' The grid reloads only when AcadRun returns True.
			If AcadRun("DELETE FROM term WHERE id=@1", dataGridView1.Rows(cc.RowIndex).Cells(0).Value) Then LoadTerms()
		End If
	End Sub
	
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
        ' Remembered so the edit and delete items know which row they act on.
        cc = e 	
        dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	
End Class
