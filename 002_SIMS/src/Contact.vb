Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Management
Imports MySqlBackup
Public Partial Class Contact

    Public tid As String =""
    Private x, y As Integer
    Private rowID As Integer = -1
    Dim ConTypes As New DataTable()
    Private mb As MySql.Data.MySqlClient.MySqlBackup
    'Control over intial loading needed to run queries which are beyond the modules scope. 
    Sub ContactLoad(sender As Object, e As EventArgs)
        BackColor = DBmodule.clor
     DBmodule.FormStyle(Me, "")
   x=0
        y=0
        contextMenuStrip1.Visible = FALSE
        CheckTable() 'check that our db is up to date
        
        ' Must run before PopulateTable, which resolves type names from this table.
        DBmodule.LoadDatatable(ConTypes, "contact_types", "", "", "*") 'get the contact types
        PopulateTable()
        
    End Sub
    
    Sub PopulateTable() 'here we get the contact list
        Using mysqlConn As New TalneVel
            ' i matches each new row's index only because the grid was cleared just before.
            Dim i As Long
            dataGridview1.Rows.Clear() 'lets clear out the existing ones for a total refresh..
        Try 'if the Db does not exist the this next command will fail and the Catch module will ne executed..
     
            mysqlConn.SQL ="SELECT * From contacts where staff_tnum = '"&MySqlHelper.EscapeString(If(tid, ""))&"';" ' you want to use sql statement
            mysqlConn.InitializeCommand()
            mysqlConn.OpenConnection() ' join to the DB
            mysqlConn.DataReader=mysqlConn.Command.ExecuteReader 'execute it!
            If mysqlConn.DataReader.HasRows Then 'check if some data is received
      
                Do While mysqlConn.DataReader.Read()    'then read it line by line!
                    dataGridview1.Rows.Add()   
                    dataGridview1.Rows(i).Cells(0).Value=mysqlConn.DataReader("id").ToString()
                    dataGridview1.Rows(i).Cells(1).Value=mysqlConn.DataReader("contact_types_type_id").ToString()
                    ' TypeName looks the id up in ConTypes, so ConTypes must be loaded before
                    ' PopulateTable runs. An id with no matching type shows an empty name.
                    dataGridview1.Rows(i).Cells(2).Value= TypeName(mysqlConn.DataReader("contact_types_type_id"))
                    dataGridview1.Rows(i).Cells(3).Value=mysqlConn.DataReader("address").ToString()
  
                    i=i+1
                Loop
            End If    
            mysqlConn.DataReader.Close
            mysqlConn.CloseConnection()

        Catch ex As Exception ' incase of an error:
            MessageBox.Show(ex.Message, "Error Loading contact List")
        End Try   
        End using
        ' One blank entry row is always appended, even after a load error.
        AddRow()
    End sub
    
    Sub AddRow()
        DataGridView1.Rows.Add()  
        dataGridView1.Rows(DataGridView1.Rows.Count-1).Cells(0).Value= ""
        dataGridView1.Rows(DataGridView1.Rows.Count-1).Cells(1).Value=""
        dataGridView1.Rows(DataGridView1.Rows.Count-1).Cells(2).Value=""
        dataGridView1.Rows(DataGridView1.Rows.Count-1).Cells(3).Value=""
    
    End Sub
    
    Sub checktoAdd()
        Dim add as boolean = TRUE
        For each r As DataGridViewRow in DataGridView1.Rows
            ' A new blank row is added only when every row has a type and no address is exactly 4
            ' characters long.
            if r.Cells(1).Value.ToString.Length=0 Or r.Cells(3).Value.ToString.Length=4 Then
                add = False
                
            End if
            
        Next
        if add Then
           AddRow()
            
        End if
    End sub
    
Private Sub CheckTable() 'add queries as/when
 'check that all the tables queried in this class are present. if not upgrade them!
        Using mysqlConn As New TalneVel
        ' Any failure reading contact_types, not only a missing table, triggers the upgrade
        ' import.
        Try
            mysqlConn.SQL = "Select * FROM contact_types;"
            mysqlConn.InitializeCommand()
            mysqlConn.OpenConnection()
            mysqlConn.DataReader = mysqlConn.Command.ExecuteReader
            mysqlConn.DataReader.Close
            mysqlConn.CloseConnection()
        Catch ex As Exception ' incase of an error:
            Upgrade()
            'run upgrade scripts...
        End Try
        End Using
    End Sub
    
    Private Sub Upgrade() 'if any tables are missing or the structure is wrong a new backup is restored.
        Dim sqlConString As String = "server="& DBmodule.server &";uid="& DBmodule.uid &";pwd="& DBmodule.pwd &";database=" & DBmodule.db & ";"
        ' The script is looked up relative to the application's startup folder.
        Dim sqlFilePath As String = Application.StartupPath & "\db upgrade\contacts.sim"
        Try
            mb = New MySql.Data.MySqlClient.MySqlBackup(sqlConString)
            mb.Import(sqlFilePath)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Upgrading contact tables")
        End Try
    End Sub
    
    
    Sub Button1Click(sender As Object, e As EventArgs)
        Close()
    End Sub
    
    Sub DataGridView1NewRowNeeded(sender As Object, e As DataGridViewRowEventArgs)
    End Sub
    
    Sub DataGridView1RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs)
        Dim blank As Boolean=FALSE
        For i = 0 To dataGridView1.Rows.Count-1
            blank = dataGridView1.Rows(i).IsNewRow()
        Next
        
    End Sub
    
    Sub DataGridView1CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
    End Sub
    
    Sub DataGridView1MouseClick(sender As Object, e As MouseEventArgs)
      
    End Sub
    
    Sub DataGridView1MouseMove(sender As Object, e As MouseEventArgs)
        x = e.X
        y = e.Y
    End Sub
    
    Sub ContextMenuStrip1Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
    
     
    End Sub
    
    Sub MobileToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' Tag holds the type id as a string ("1" to "5", set on each menu item) and is converted
        ' to Int32 for the name lookup. rowID must already hold the row captured in
        ' DataGridView1CellMouseClick. While it is still -1, this indexing throws.
        dataGridView1.Rows(rowID).Cells(1).Value = sender.tag
        dataGridView1.Rows(rowID).Cells(2).Value= TypeName(sender.tag)
        
 'context menu item clicked
    End Sub
    
    Private Function TypeName(id as Int32) as string
        Dim t As String = ""
        For i = 0 To ConTypes.Rows.Count-1
            if ConTypes.Rows(i)(0) = id Then
                t = ConTypes.Rows(i)(1)
            End If
        Next
        return t
    End function

     Sub DataGridView1CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        ' Only the read-only "Contact type" column opens the type menu. The row is remembered here
        ' because the menu click handler has no cell context.
        If (e.Button = MouseButtons.Left AND dataGridView1.CurrentCell.ColumnIndex = 2) Then
            rowID = dataGridView1.CurrentCell.RowIndex
            contextMenuStrip1.Show(Cursor.Position)
        End If
          
    End Sub
    
    
    Sub Button2Click(sender As Object, e As EventArgs)
        
        Dim Q As String = ""
        Dim success As Boolean = TRUE
        Try
            
            For i = 0 To dataGridView1.Rows.Count-1
                Q = ""
                With dataGridView1.Rows(i)
                    ' Only addresses longer than 4 characters are saved. Shorter ones, including
                    ' the blank entry row, are skipped without a message.
                    If .Cells(3).value.ToString.length > 4 Then
                        If .Cells(1).value.ToString.length = 0 Then
                            ' An address with no type chosen is saved as type 1, the "Mobile"
                            ' item's Tag.
                            .Cells(1).value = 1
                   
                        End If
                        ' An empty id marks a row not yet in the database, so it is inserted.
                        ' Otherwise the existing record is updated by id.
                        If .Cells(0).value.ToString = "" then
                            Q = "INSERT INTO contacts (contact_types_type_id, staff_tnum, address) VALUES(" & .Cells(1).value & " , '" & MySqlHelper.EscapeString(If(tid, "")) & "', '" & MySqlHelper.EscapeString(.Cells(3).value.ToString) & "') "
                        Else
                            Q = "UPDATE contacts SET contact_types_type_id=" & .Cells(1).value & ", staff_tnum='" & MySqlHelper.EscapeString(If(tid, "")) & "', address= '" & MySqlHelper.EscapeString(.Cells(3).value.ToString) & "' WHERE id=" & .Cells(0).value & ";"
                        End if
                            
                    End If
                 End With
                 If Q <> "" Then
                    if not DBmodule.RunQuery(Q, False, False) Then
                     success = False
                    ElseIf dataGridView1.Rows(i).Cells(0).Value.ToString = "" Then
                     dataGridView1.Rows(i).Cells(0).Value = DMax("contacts", "id") ' the new row's id, so a second save updates it
                    End if
                end if
            Next
        Catch ex As Exception
            success = False
            MsgBox(ex.Message)
        End Try
     
        ' The form closes only if every query succeeded. Otherwise it stays open with the grid
        ' unchanged.
        If success Then
            DBmodule.XMessagebox("Data Saved Successfully.", 1, Nothing)
            Close()
        End If
    End Sub
    
    Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
        'Delete selected rows from dataview + remove from db
        
        For i = 0 To dataGridView1.Rows.Count-1
            If dataGridView1.Rows(i).Selected Then
                With dataGridView1.rows(i)
                    if .Cells(0).value = "" Then
                        dataGridView1.Rows.RemoveAt(i)
                    Else

                        If DBmodule.RunQuery("DELETE FROM contacts WHERE id = "& .Cells(0).value, False, False) Then
                            ' The grid row is removed only when the database delete reports
                            ' success.
                            DataGridView1.Rows.RemoveAt(i) 'lets remove the row instead of re-polling the db,
                        End if
                    End if
                End with
                ' Only the first selected row is handled. Stopping here also avoids indexing past
                ' the end after RemoveAt shrinks the collection.
                Exit Sub
            End If
        Next
       
    End Sub
    
    Sub DataGridView1KeyUp(sender As Object, e As KeyEventArgs)
 
    End Sub
    
    Sub DataGridView1CellClick(sender As Object, e As DataGridViewCellEventArgs)
       ' Delete stays disabled unless at least one row is selected.
       deleteToolStripMenuItem.Enabled = FALSE
        For i = 0  To dataGridView1.Rows.Count-1
            if dataGridView1.Rows(i).Selected Then
                deleteToolStripMenuItem.Enabled = True
            End If
            
        Next
    End Sub
    
    Sub DataGridView1KeyPress(sender As Object, e As KeyPressEventArgs)
        
    End Sub
    
    Sub DataGridView1CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        checktoAdd()
        'Check If needs to add another row.
    End Sub
    
 
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub
End Class
