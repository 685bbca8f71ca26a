Imports SIMS.LN

Public Partial Class Database_Users
	
    ''' <summary>
    ''' Holds the arguments of the last cell the mouse entered; the context-menu and double-click
    ''' handlers use its RowIndex to pick the row, and it is Nothing until a cell has been entered.
    ''' </summary>
    Private cc As System.Windows.Forms.DataGridViewCellEventArgs = Nothing

    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub
    Public Sub Button3Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	Public Sub Database_UsersLoad(sender As Object, e As EventArgs)
		Me.BackColor = DBmodule.clor
		DBmodule.FormStyle(Me,"")
		label1.Text = "Current database: " & DBmodule.db
		LoadList
	End Sub
	
	''' <summary>
	''' Clears the grid and refills it from mysql.user, skipping accounts with a blank name or named
	''' "pma"; the two check columns start as False.
	''' </summary>
	Public Sub LoadList()
		Using con As TalneVel = New TalneVel()
			dataGridView1.Rows.Clear
			Try
				con.SQL = "Select User, Host from mysql.user ORDER BY User;"
				con.InitializeCommand
				con.OpenConnection
				
				con.DataReader = con.Command.ExecuteReader()
				' Counts only rows actually added, so skipped accounts do not shift the grid index
				' used below.
				Dim i as Integer = 0
				
				If con.DataReader.HasRows Then
					While con.DataReader.Read
						Dim user as String = con.DataReader("User").ToString 
						If user = "" Then
							Continue While
						Else If user = "pma" Then 
							Continue While	
						End If
						dataGridView1.Rows.Add
						dataGridView1.Rows(i).Cells(0).Value = con.DataReader("User").ToString 
						dataGridView1.Rows(i).Cells(1).Value = con.DataReader("Host").ToString 
						dataGridView1.Rows(i).Cells(2).Value = false
						dataGridView1.Rows(i).Cells(3).Value = false
						dataGridView1.Rows(i).ContextMenuStrip = ContextMenuStrip1
						i += 1
					End While
				End If
				con.DataReader.Close()
				con.CloseConnection()
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Error Loading Item list")
			End Try
		End Using
	End Sub
	''' <summary>
	''' Opens the add-user dialog; the list is reloaded only when the dialog reports OK.
	''' </summary>
	Public Sub Button1Click(sender As Object, e As EventArgs)
		Dim form As Database_user = New Database_user()
		form.ShowDialog(Me)
		If form.OK Then
			LoadList()
		End If
		form.Dispose
	End Sub
	Public Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	Public Sub AddDatabaseUserToolStripMenuItemClick(sender As Object, e As EventArgs)
		' Reuses the add button handler, which ignores its arguments.
		Button1Click(Nothing,Nothing)
	End Sub
	Public Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
		cc = e
		dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	
	''' <summary>
	''' Drops the account named by the user and host cells of the last entered row, then flushes
	''' privileges in the same transaction; on failure it rolls back, shows the error and leaves the
	''' list unchanged.
	''' </summary>
	Public Sub DeleteUserToolStripMenuItemClick(sender As Object, e As EventArgs)
		If MsgBox("Are you sure you want to drop the selected user?",vbYesNo) = vbYes Then
			Dim ok As Boolean = false
			Using con As TalneVel = new TalneVel
				Try
					Dim index As Integer = cc.RowIndex
					con.InitializeTransaction
					' Example: user bob with host % yields DROP USER 'bob'@'%'; quotes and
					' backslashes in either part are doubled first.
					con.Command.CommandText = "DROP USER '" & Replace(Replace(CStr(dataGridView1.Rows(index).Cells(0).Value), "\", "\\"), "'", "''") & "'@'" & Replace(Replace(CStr(dataGridView1.Rows(index).Cells(1).Value), "\", "\\"), "'", "''") & "';"
					con.Command.ExecuteNonQuery
					con.ExecuteTransaction("FLUSH PRIVILEGES")	
					con.CommitTransaction
					ok = true
				Catch ex as Exception
					con.RollbackTransaction
					MessageBox.Show(ex.Message, "Error deleting data") 
				End Try
			End Using
			' ok turns True only after the commit, so a failed drop never reloads the list.
			If ok Then
				MsgBox("User deleted",vbOkOnly)
				LoadList
			End If	
		End If	
	End Sub
	Public Sub EditUserToolStripMenuItemClick(sender As Object, e As EventArgs)
		' Nothing to edit before a cell has been entered or when the last entered cell was a
		' header (RowIndex -1).
		If cc Is Nothing OrElse cc.RowIndex < 0 Then Exit Sub
		' The root account is refused before the dialog opens.
		If dataGridView1.Rows(cc.RowIndex).Cells(0).Value = "root" Then
			MsgBox("You are not allowed to edit this user",vbOkOnly)
			Exit Sub	
		End If
		Dim form As Database_user = New Database_user()
		' Puts the dialog in edit mode with the row's user and host preloaded.
		form.edit = true
		form.username = dataGridView1.Rows(cc.RowIndex).Cells(0).Value 
		form.userhost = dataGridView1.Rows(cc.RowIndex).Cells(1).Value 
		form.ShowDialog(Me)
		If form.OK Then
			LoadList()
		End If
		form.Dispose
	End Sub	
	
	''' <summary>
	''' Edits the row of the last entered cell, which is the row under the pointer.
	''' </summary>
	Public Sub DataGridView1CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		EditUserToolStripMenuItemClick(Nothing,Nothing)
	End Sub
End Class
