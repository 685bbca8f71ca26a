' Pop-up list of databases from DT, whose columns 0 to 3 hold the database name, its display text
' and flags for online access and read-only mode. Entering a cell stores its event arguments in
' pp, and the click handler and menu items act on pp's row rather than on their own arguments.
' Clicking a row makes it the current database, asking for that database's administrator login
' first when it differs; the menu toggles online_read_only in its profile table and has MainForm
' reload its list.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports Npgsql
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class Databases_List
	Public DT As DataTable
	Public Lab As Label
	Private pp As System.Windows.Forms.DataGridViewCellEventArgs = Nothing

	Public Sub New()
		InitializeComponent()
		' Closing on Deactivate makes the list behave as a drop-down that vanishes when focus goes
		' elsewhere.
		AddHandler Me.Deactivate, AddressOf parent_ListClick
	End Sub
	
	Public Sub Databases_ListLoad(ByVal sender As Object, ByVal e As System.EventArgs)
		For i As Integer = 0 To DT.Rows.Count - 1 
			dataGridView1.Rows.Add
			With dataGridView1.Rows(i)
				.ContextMenuStrip = contextMenuStrip1
				.Cells(1).ToolTipText = "(" & DT.Rows(i)(0) & ") " & DT.Rows(i)(1)
				.Cells(0).Value = DT.Rows(i)(0)
				.Cells(1).Value = DT.Rows(i)(1)
				.Cells(2).Value = DT.Rows(i)(2)
				.Cells(3).Value = DT.Rows(i)(3)
				.Height = 28
			End With
		Next
		' Each row takes 28 pixels plus 6 overall, e.g. 3 rows give 90; from 11 rows on the height
		' stays at 286, room for 10 rows.
		If DT.Rows.Count < 11 Then 
			Me.Height	= 6 + 28 * DT.Rows.Count
		Else
			Me.Height	= 286
		End If 
	End Sub
	
	Public Sub parent_ListClick(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.Close
	End Sub
	
	Public Sub Databases_ListClick(ByVal sender As Object, ByVal e As System.EventArgs)
	End Sub
	
	Public Sub DataGridView1CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) 
		If Control.MouseButtons = Windows.Forms.MouseButtons.Right Then Exit Sub  ' Mono raises CellClick for the right button too: it opens the row's menu, selects nothing
		Dim cdb as string
		With dataGridView1.Rows(pp.RowIndex)
			cdb	= .Cells(0).Value
			If db <> cdb Then 
				' Another database is entered only with an administrator login of that database.
				Dim au As New Database_authenticate
				au.DBname = cdb
				au.connStr = New TalneVel().ConnectionString()
				' The pop-up closes when it loses focus; not while its own dialog is up.
				RemoveHandler Me.Deactivate, AddressOf parent_ListClick
				au.ShowDialog()
				au.Dispose()
				' A cancelled or failed login leaves db and the label unchanged; otherwise the
				' current online session is closed before switching.
				If Not au.OK Then Exit Sub
				CloseOnline()
			End If
			db = cdb
			Lab.Text = .Cells(1).Value
			Me.Close
		End With
	End Sub
	
	Public Sub ContextMenuStrip1Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
		' With no cell entered yet there is no row to act on, so the menu is suppressed.
		If pp Is Nothing Then
			e.Cancel = True
			Exit Sub
		End If
		With dataGridView1.Rows(pp.RowIndex)
			' The item's text names the row's current mode and clicking switches to the other; a
			' database without online access gets a disabled item.
			If .Cells(2).Value = False Then 
				onlineAccessFullToolStripMenuItem.Enabled = False
				onlineAccessFullToolStripMenuItem.Text	= "Online Access"
			Else
				onlineAccessFullToolStripMenuItem.Enabled = True
				If .Cells(3).Value Then 
					onlineAccessFullToolStripMenuItem.Text	= "Online Access (Read-Only)"
				Else
					onlineAccessFullToolStripMenuItem.Text	= "Online Access (Full)"
				End If 
			End If 			
		End With
	End Sub
	
	Public Sub DataGridView1CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
		
	End Sub
	
	Public Sub SelectDatabaseToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
		DataGridView1CellClick (Nothing, Nothing)
	End Sub
	
	Public Sub OnlineAccessFullToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
		Try 
			Dim tdb As String = ""
			With dataGridView1.Rows(pp.RowIndex)
				tdb	= .Cells(0).Value
				Dim nv As String = "TRUE"
				' Inverts the read-only flag: a read-only row is sent FALSE, any other TRUE.
				If .Cells(3).Value = True Then 
					nv = "FALSE"
				End If	
				SetStatus(tdb,nv)
			End With	

		Catch ex As Exception
			MessageBox.Show (ex.Message)
		End Try
	End Sub
	
	Sub SetStatus(tdb as string, NV as string)
		' A database whose profile table lacks online_read_only is left untouched, and the user is
		' told to log in and upgrade instead.
		If Not OldDB(tdb) Then 
			Dim connstr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & tdb & ";"
			Dim success As Boolean = False
			Using SQLcon As New TalneVel(connstr)
				Try
					' The update of profile row 1 runs in its own transaction on a connection to
					' tdb built from the shared server credentials, and is rolled back on any
					' error.
					SQLcon.InitializeTransaction()
					SQLcon.ExecuteTransaction("UPDATE profile SET online_read_only = " & NV & " WHERE id = 1")
					SQLcon.CommitTransaction()
					success = True
				Catch ex As Exception
					SQLcon.RollbackTransaction()
					MessageBox.Show (ex.Message)
				End Try			
			End Using
				
			If success Then 
				' MainForm's Getdbs reloads the database list with the new flag; this pop-up
				' closes rather than refreshing its own rows.
				Dim MF As MainForm = Application.OpenForms("MainForm")
				MF.Getdbs
				Me.Close
			End If
		Else
			Me.Close
			MessageBox.Show("Database is old and need upgrade. Login to upgrade", "Error in DB version")
		End If
	End Sub
	
	Public Function OldDB(tdb as string) As Boolean
		Dim retval As Boolean = False
		Using TalneVel As New TalneVel 
			Try 
				' Old means the column is missing: the schema name is escaped for backslashes and
				' quotes, and the query returns a row only where profile.online_read_only exists.
				TalneVel.SQL = "SELECT * FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = '" & Replace(Replace(tdb, "\", "\\"), "'", "''") & "' AND TABLE_NAME = 'profile' AND COLUMN_NAME='online_read_only'"
				TalneVel.InitializeCommand
				TalneVel.OpenConnection
				TalneVel.DataReader=TalneVel.Command.executereader()
				If TalneVel.DataReader.HasRows then 
				Else
					retval = True
				End If
				TalneVel.DataReader.Close 
				TalneVel.CloseConnection
			Catch ex As Exception 
				' After an error the result stays False, so the database is treated as up to date.
				MessageBox.Show(ex.Message)
			End Try
		End Using
		Return retval
	End Function
	
	Public Sub UpdateStatus(connstr As String, cdb As String, sql As String)
		Dim success As Boolean = False
		MsgBox(sql)
		If success Then 
			Dim MF As MainForm = Application.OpenForms("MainForm")
			MF.Getdbs
			Me.Close
		End If		
	End Sub
	
	Public Sub DataGridView1CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
		' Every cell the pointer enters becomes the target of later clicks and menu commands and
		' its row is shown selected.
		pp	= e
		dataGridView1.Rows(pp.RowIndex).Selected = True 
		dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	
End Class
