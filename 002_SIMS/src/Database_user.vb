Imports System.IO
Imports MySql.Data.MySqlClient

Partial Public Class Database_user
    ''' <summary>
    ''' Becomes True only after a save fully succeeds, so the caller can read it after the form
    ''' closes.
    ''' </summary>
    Public OK as Boolean = False
    ''' <summary>
    ''' Must be set, with username and userhost, before the form loads. When True, Load fills in
    ''' that account and Save replaces it instead of only creating a new one.
    ''' </summary>
    Public edit As Boolean = False
    Public username as String = ""
    Public userhost As String = ""

	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	''' <summary>
	''' Fills in the default account simsuser@%. In edit mode it shows the given account instead and
	''' lists that account's privileges from its mysql.user row.
	''' </summary>
	Public Sub Database_userLoad(sender As Object, e As EventArgs)
	    Me.textBox1.Text = "simsuser"
	    Me.textBox2.Text = "%"
	    If edit then
	        Me.textBox1.text = username
	        Me.textBox2.Text = userhost
	        Using db as TalneVel = new TalneVel
                   Try
                       db.SQL = "Select * from mysql.user WHERE User = '" & MySqlHelper.EscapeString(username) & "' AND Host = '" & MySqlHelper.EscapeString(userhost) & "';"
                       Dim dt as new DataTable
                       db.FillDataTable(dt, False)
	                If dt.Rows.Count > 0 Then
	                    Dim checked as Boolean = True
	                    Dim j as Integer = 0
	                    ' Only columns whose name contains "priv" become grid rows. For example,
	                    ' Grant_priv loses its last five characters to give Grant, then becomes
	                    ' GRANT, which is the name the save loop looks for.
	                    for i as Integer = 0 to dt.Columns.Count-1 Step 1
	                        If dt.Columns(i).ColumnName.Contains("priv") Then
	                            Dim pName as String = dt.Columns(i).ColumnName
	                            pName = pName.Substring(0,pName.Length - 5)
	                            pName = pName.Replace("repl","Replication")
	                            pName = pName.Replace("_"," ")
	                            pName = UCase(pName)
	                            ' GRANT names these two SHOW DATABASES and CREATE TEMPORARY TABLES.
	                            pName = pName.Replace("SHOW DB","SHOW DATABASES").Replace("CREATE TMP TABLE","CREATE TEMPORARY TABLES")
	                            Me.dataGridView2.Rows.Add()
	                            ' A grid row is ticked when the stored flag is "Y". Any other
	                            ' value leaves it unticked.
	                            Me.dataGridView2.Rows(j).Cells(0).Value = IIF(dt.Rows(0).Item(i) = "Y",True,False)
	                            Me.dataGridView2.Rows(j).Cells(1).Value = pName
	                            ' checked stays True only if every privilege column is "Y". That
	                            ' result sets the all-privileges box.
	                            If Me.dataGridView2.Rows(j).Cells(0).Value = false then checked = False
	                            j += 1
	                        End If
	                    Next
	                    Me.checkBox1.Checked = checked
	                End If
	            Catch ex as Exception
	                ' The grid may already hold some rows when an error is shown.
	                MessageBox.Show(ex.Message,"Error Loading Item list")
	            End Try
               End Using
	    End If
	End Sub
	
	''' <summary>
	''' Checks run in this order: user, host and password must be non-empty, then the confirmation
	''' must match the password exactly, including case. The first failed check shows a message and
	''' stops the save.
	''' </summary>
	Public Sub Button1Click(sender As Object, e As EventArgs)
	    If Me.textBox1.TextLength = 0 Then
	        MsgBox("User not specified")
	        Exit Sub
	    End If
	    If Me.textBox2.TextLength = 0 Then
	        MsgBox("Host not specified")
	        Exit Sub
	    End If
	    If Me.textBox3.TextLength = 0 Then
	        MsgBox("Password not specified")
	        Exit Sub
	    End If
	    If String.Compare(Me.textBox3.text, Me.textBox4.text, False) <> 0 then
	        MsgBox("Passwords do not match")
	        Exit Sub
	    End If
	
	    Dim newUsername As String = Me.textBox1.text
           Dim newUserhost As String = Me.textBox2.Text
           Dim password As String = Me.textBox3.Text
	
           Dim finished As Boolean = False
           ' User statements commit at once, so a renamed account is created before the old one is
           ' dropped, and simsuser is written last: a failed step leaves the old account and its row.
           Dim renamed As Boolean = edit AndAlso (newUsername <> username OrElse newUserhost <> userhost)
           Using db As TalneVel = New TalneVel
               Try
                   db.InitializeTransaction
                   Dim cmd as String = ""
                   If edit Then
                       cmd  = "DROP USER '" & MySqlHelper.EscapeString(username) & "'@'" & MySqlHelper.EscapeString(userhost) & "';"
                       ' When the name and host are unchanged, the old account is dropped first so
                       ' the CREATE of the same name can succeed.
                       If Not renamed Then db.ExecuteTransaction(cmd)
                   End If
                   ' Keeps the DROP statement so a renamed account can be dropped only after its
                   ' replacement has been created and granted.
                   Dim dropOld As String = cmd
	
                   cmd  = "CREATE USER '" & MySqlHelper.EscapeString(Me.textBox1.Text) & "'@'" & MySqlHelper.EscapeString(Me.textBox2.Text) & "' IDENTIFIED BY '" & MySqlHelper.EscapeString(Me.textBox3.Text) & "';"
                   db.Command.CommandText = cmd
                   db.Command.ExecuteNonQuery
	
                   cmd = ""
                   ' A ticked all-privileges box overrides the grid and grants everything with
                   ' grant option.
                   If Me.checkBox1.Checked Then
                       cmd  = "GRANT ALL PRIVILEGES ON *.* TO '" & MySqlHelper.EscapeString(Me.textBox1.Text) & "'@'" & MySqlHelper.EscapeString(Me.textBox2.Text) & "' WITH GRANT OPTION;"
                       db.ExecuteTransaction(cmd)
	            Else
                       Dim count as Integer = 0
                       Dim options as String = ""
	                ' Ticked rows are joined with commas. The GRANT row is not listed and instead
	                ' adds WITH GRANT OPTION. For example, ticking SELECT, INSERT and GRANT gives
	                ' "GRANT SELECT, INSERT ON *.* TO 'u'@'h' WITH GRANT OPTION;".
	                for  i as Integer = 0 to Me.dataGridView2.Rows.Count - 1 Step 1
	                    If Me.dataGridView2.Rows(i).Cells(0).Value = true then
	                        If Me.dataGridView2.Rows(i).Cells(1).Value = "GRANT" Then
	                            options = " WITH GRANT OPTION"
	                        Else
	                            If count > 0 Then
	                                cmd = cmd & ", "
	                            End If
	                            cmd = cmd & UCase(Me.dataGridView2.Rows(i).Cells(1).value)
	                            count += 1
		                    End If
		                End If
	                Next
	                ' If nothing is ticked, or only GRANT, no GRANT statement is sent and the new
	                ' account gets no privileges from this form.
	                If count > 0 Then
	                    cmd  = "GRANT " & cmd & " ON *.* TO '" & MySqlHelper.EscapeString(Me.textBox1.Text) & "'@'" & MySqlHelper.EscapeString(Me.textBox2.Text) & "'" & options & ";"
	                    db.ExecuteTransaction(cmd)
	                End If
	
	            End If
                   If renamed Then db.ExecuteTransaction(dropOld)
                   ' Records the account and password in simsuser. If the row clashes with an
                   ' existing key, only upass is updated.
                   db.ExecuteTransaction(String.Format("INSERT INTO simsuser(uhost, uname, upass) VALUES ('{0}', '{1}', '{2}') ON DUPLICATE KEY UPDATE upass = '{2}'", MySqlHelper.EscapeString(newUserhost), MySqlHelper.EscapeString(newUsername), MySqlHelper.EscapeString(password)))
                   ' Makes the server reload its grant tables before the commit.
                   db.ExecuteTransaction("FLUSH PRIVILEGES;")
	            db.CommitTransaction
                   finished = true
	        Catch ex As Exception
                   db.RollbackTransaction
	           MessageBox.Show(ex.Message,"Error Saving data")
	        End Try
           End Using
	    ' Runs only after the commit. It stores the login as "user;password", sets OK, offers the
	    ' settings export and then closes the form.
	    If finished Then
	        SaveSettings.SaveDBLogin(Me.textBox1.Text & ";" & Me.textBox3.Text)
	        OK = True
	        ExportSettings()
	        Me.Close
	    end if
	End Sub
	
	''' <summary>
	''' Builds a settings XML file with fixed defaults. It uses this machine's name as the server,
	''' the XML-escaped user name, the password passed through LicCrypt.Encrypt with a fixed key,
	''' and DBmodule.db as the database.
	''' </summary>
	Public Sub ExportSettings()
	
	    If MsgBox("Do you want to create the settings file?",MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
               Dim sfd As New SaveFileDialog
               sfd.Filter = "SIMS Settings (*.simsettings)|*.simsettings"
               sfd.FilterIndex = 1
               sfd.FileName = "sims"
               If sfd.ShowDialog(Me) = DialogResult.OK Then
	            Dim sb as new System.Text.StringBuilder
	            sb.AppendLine("<?xml version=""1.0"" standalone=""yes""?>")
				sb.AppendLine("<config>")
				sb.AppendLine("  <Settings>")
				sb.AppendLine("    <RememberMe>true</RememberMe>")
				sb.AppendLine("    <Um></Um>")
				sb.AppendLine("    <sch>1</sch>")
	            sb.AppendLine("    <server>" & Environment.MachineName & "</server>")
				sb.AppendLine("    <uid>" & System.Security.SecurityElement.Escape(Me.textBox1.Text) & "</uid>")
				sb.AppendLine("    <pwd>" & LicCrypt.Encrypt(Me.textBox3.text,"abcdefgh") & "</pwd>")
				sb.AppendLine("    <db>" & DBmodule.db & "</db>")
				sb.AppendLine("    <theme>1</theme>")
				sb.AppendLine("    <lang>en</lang>")
				sb.AppendLine("    <bkt>2:30 PM</bkt>")
				sb.AppendLine("    <bkl>C:\Users\</bkl>")
				sb.AppendLine("  </Settings>")
				sb.AppendLine("</config>")
				File.WriteAllText(sfd.FileName,sb.ToString())
				
			End If
               ' Disposed whether or not the user saved a file.
               sfd.Dispose()
	   End If
	End Sub
	
	''' <summary>
	''' Clicking any cell of a row flips that row's tick. Header clicks have RowIndex -1 and are
	''' ignored.
	''' </summary>
	Public Sub DataGridView2CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
	    If e.RowIndex < 0 Then Exit Sub
	    Me.dataGridView2.Rows(e.RowIndex).Cells(0).Value = Not Me.dataGridView2.Rows(e.RowIndex).Cells(0).Value
	End Sub
	
	''' <summary>
	''' Copies the box's new state to every row. Ticking single rows does not update the box itself.
	''' </summary>
	Public Sub CheckBox1MouseClick(sender As Object, e As MouseEventArgs)
	    for i as Integer = 0 to Me.dataGridView2.Rows.Count - 1 step 1
	        Me.dataGridView2.Rows( i ).Cells(0).Value = Me.checkBox1.Checked
	    next
	End Sub
	
	''' <summary>
	''' Closes without setting OK, so the caller sees that nothing was saved.
	''' </summary>
	Public Sub Button3Click(sender As Object, e As EventArgs)
	    Me.Close
	End Sub
End Class
