' Walks a user through bringing a local MySQL server back in stages shown on one form. Stage 1
' launches mysqld and polls for a connection. Stage 2 rebuilds the data folder from the backup
' folder, keeping the old ibdata1 and user databases. Stage 3 swaps the whole data folder for the
' backup copy. Stage 4 restores the database from backup files and recreates accounts.
' Button1Click starts the work for the current stage, worker threads report through the shared
' repairComplete, repairSuccess and remains fields, and Timer1Tick polls those fields, updates the
' countdown and calls gotoStage to move on.
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports System.IO

Public Class mysql_repair
	''' <summary>
	''' Launches mysqld hidden and does not wait for it. Success is judged later by the timer
	''' polling for a connection. A missing executable is reported the same way as any other start
	''' failure.
	''' </summary>
	Public Sub StartMysql()
		Try
			If File.Exists(appLoc) Then
				Dim starti As New ProcessStartInfo(appLoc)
				starti.WindowStyle = ProcessWindowStyle.Hidden
				Process.Start(starti)
			Else
				Throw New Exception("MySQL application not found")
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error starting mysql")
			Exit Sub
		End Try
	End Sub
	
	Private testing As Boolean = False
	''' <summary>
	''' The constructor rebuilds appLoc and dataLoc from this root, so their initial values below
	''' are always replaced.
	''' </summary>
	Private rootLoc As String = SaveSettings.GetSetting("mysql_root", "C:\xampp\mysql\")
	Private appLoc As String = "C:\xampp\mysql\bin\mysqld.exe"
	Private dataLoc As String = "C:\xampp\mysql\data"
	Public Sub New()
		Me.InitializeComponent()
		' Holding Ctrl while the form opens turns on testing mode and points every path at a copy
		' of the MySQL folder instead of the configured root.
		If My.Computer.Keyboard.CtrlKeyDown Then
			testing = True
			rootLoc = "C:\xampp\mysql - Copy\"
		End If
		appLoc = rootLoc & "bin\mysqld.exe"
		dataLoc = rootLoc & "data"
	End Sub
	''' <summary>
	''' stage matches the numbers used by gotoStage and Timer1Tick. remains counts down in stage 1
	''' and during startup after a repair, and counts up as elapsed time while a worker runs.
	''' persistence counts the ticks that found a working connection.
	''' </summary>
	Dim stage As Integer = 1
	Dim remains As Integer = 0
	Dim repairComplete As Boolean = False
	Dim repairSuccess As Boolean = False
	Dim persistence As Integer = 0
	
	''' <summary>
	''' Both buttons stay disabled until gotoStage runs again. Stage 1 allows 60 seconds, and stages
	''' 2 and 3 start an elapsed count at zero while their worker thread runs.
	''' </summary>
	Public Sub Button1Click(sender As Object, e As EventArgs)
		persistence = 0
		button1.Enabled = False
		button2.Enabled = False
		Me.label4.Text = ""
		Select Case stage
			Case 1
				label1.Text = "Starting MySQL database . . ."
				label3.Visible = True
				remains = 60
				StartMysql()
				timer1.Enabled = True
			Case 2
				label1.Text = "Attempting MySQL database repair . . ."
				label3.Visible = True
				remains = 0
				repairComplete = False
				repairSuccess = False
				timer1.Enabled = True
				Dim th As New Thread(AddressOf RepairDB)
				th.IsBackground = True
				th.Start()
			Case 3
				label1.Text = "Attempting MySQL database factory reset . . ."
				label3.Visible = True
				remains = 0
				repairComplete = False
				repairSuccess = False
				Dim th As New Thread(AddressOf ResetDB)
				th.IsBackground = True
				th.Start()
				timer1.Enabled = True
		End Select
	End Sub
	
	''' <summary>
	''' Moves the current data folder to the first free numbered name, then copies the backup folder
	''' in as the new data folder. For example, if data and data1 already exist, data becomes data2.
	''' repairComplete is set even on failure, so the timer can take its failure branch.
	''' </summary>
	Public Sub ResetDB()
		Try
			If Directory.Exists(dataLoc) Then
				Dim t = 1
				 Do While Directory.Exists(dataLoc & t)
					t = t + 1
				 Loop
				Directory.Move(dataLoc, dataLoc & t)
			End If
			DuplicateDirectory(rootLoc & "backup", dataLoc)
			repairSuccess = True
			' 300 is the value Timer1Tick waits for before it starts mysqld once.
			remains = 5 * 60
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error reseting mysql database")
		End Try
		repairComplete = True
		Thread.Sleep(1000)
	End Sub
	
	''' <summary>
	''' Copies the current data into tempData before moving it aside, because the old ibdata1 and
	''' user databases are taken from that copy later.
	''' </summary>
	Public Sub RepairDB()
		Try
			Dim tempLoc As String = rootLoc & "tempData"
			If Directory.Exists(dataLoc) Then
				DuplicateDirectory(dataLoc, tempLoc)
				Dim x = 1
				 Do While Directory.Exists(dataLoc & x)
				 	x = x + 1
				 Loop
				Directory.Move(dataLoc, dataLoc & x)
			End If
			Dim n = 1
			Dim newTarget As String = dataLoc & n
			Do While Directory.Exists(dataLoc & n)
				newTarget = dataLoc & n
				n = n + 1
			Loop
			' The new data folder is built from the backup's subfolders and from every backup file
			' except ibdata1.
			Dim sourceFolder As DirectoryInfo = New DirectoryInfo(rootLoc & "backup")
			For Each foldr As DirectoryInfo In sourceFolder.GetDirectories()
				Dim destinationDirectoryName As String = Path.Combine(dataLoc, foldr.Name)
				DuplicateDirectory(foldr.FullName, destinationDirectoryName)
			Next
			For Each fi As FileInfo In sourceFolder.GetFiles()
				If fi.Name <> "ibdata1" Then
					Dim destPath As String = Path.Combine(dataLoc, fi.Name)
					fi.CopyTo(destPath, True)
				End If
			Next
			
			Dim tempSource As DirectoryInfo = New DirectoryInfo(tempLoc)
			''Copy the newly generated binary files over 
			For Each fi As FileInfo In tempSource.GetFiles()
				If fi.Name = "ibdata1" Then
					Dim destPath As String = Path.Combine(dataLoc, fi.Name)
					fi.CopyTo(destPath, True)
				End If
			Next
			' Only user database folders are brought back from the old data. The system schemas
			' listed below keep their backup versions.
			For Each DumpDir As DirectoryInfo In tempSource.GetDirectories()
				Select Case DumpDir.Name.ToLower
					Case "phpmyadmin"
						'donothing
						Continue For
					Case "mysql"
						'donothing
						Continue For
					Case "performance_schema"
						'donothing
						Continue For
					Case "test"
						'donothing
						Continue For
					Case Else
						Dim destination As String = Path.Combine(dataLoc, DumpDir.Name)
						DuplicateDirectory(DumpDir.FullName, destination)
				End Select
			Next
			
			''Delete the temp folder
			Directory.Delete(tempLoc, True)
			repairSuccess = True
			remains = 5 * 60
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error repairing mysql database")
		End Try
		repairComplete = True
		Thread.Sleep(1000)
	End Sub
	
	''' <summary>
	''' Recursively copies one folder into another, merging with a target that already exists and
	''' overwriting files of the same name. A missing source throws, and the caller's Try reports
	''' it.
	''' </summary>
	Public Sub DuplicateDirectory(sourceDir As String, targetDir As String)
		If Not Directory.Exists(sourceDir) Then
			Throw New DirectoryNotFoundException("Source directory does not exist: " & sourceDir)
		End If
		If Not Directory.Exists(targetDir) Then
			Directory.CreateDirectory(targetDir)
		End If
		Dim sourceFolder As DirectoryInfo = New DirectoryInfo(sourceDir)
		For Each fi As FileInfo In sourceFolder.GetFiles()
			Dim destPath As String = Path.Combine(targetDir, fi.Name)
			fi.CopyTo(destPath, True)
		Next
		For Each DumpDir As DirectoryInfo In sourceFolder.GetDirectories()
			Dim destination As String = Path.Combine(targetDir, DumpDir.Name)
			DuplicateDirectory(DumpDir.FullName, destination)
		Next
	End Sub
	Public Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	
	''' <summary>
	''' If the server already answers, the form closes, unless Ctrl is held, which allows stage 1 to
	''' be tested.
	''' </summary>
	Public Sub Mysql_repairLoad(sender As Object, e As EventArgs)
		Me.label4.Text = ""
		If MySQLConnected() Then
			MsgBox("MySQL database is detected to be running already. Diagnosis will close.")
			If My.Computer.Keyboard.CtrlKeyDown Then
				gotoStage(1)
			Else
				Me.Close()
			End If
		Else
			gotoStage(1)
		End If
	End Sub
	
	''' <summary>
	''' Buttons are re-enabled for every stage except stage 4, where the restore runs without input.
	''' stage is set last, after the labels are updated.
	''' </summary>
	Sub gotoStage(v As Integer)
		button1.Enabled = True
		button2.Enabled = True
		Me.label2.Text = "Stage " & v
		Select Case v
			Case 1
				label1.Text = "MySQL Database is not running? Let us try to start it"
				button1.Text = "Attempt to run database"
			Case 2
				label1.Text = "MySQL Database is not starting? Database may be corrupt. Let us try to repair it"
				button1.Text = "Attempt to repair database"
			Case 3
				label1.Text = "MySQL Database repair has failed. Do you want to reset MySQL and restore the database to a previous state?"
				button1.Text = "Attempt to repair database"
			Case 4
				button1.Enabled = False
				button2.Enabled = False
				label1.Text = "MySQL Database factory reset was successful. Database is being restored to a previous state"
				button1.Text = "Attempt to restore database"
		End Select
		stage = v
	End Sub
	
	''' <summary>
	''' Works as a state machine keyed on stage. Values of remains are shown as minutes and seconds
	''' by getTime.
	''' </summary>
	Sub Timer1Tick(sender As Object, e As EventArgs)
		Select Case stage
			Case 1
				If remains > 0 Then
					getTime(remains)
				Else
					timer1.Enabled = False
					label3.Visible = False
					gotoStage(2)
				End If
				' In stage 1, success takes 12 connected ticks in a row: the check comes before
				' the increment, so persistence must reach 11. A failed check after any success
				' sets remains to 0, which sends the next tick to stage 2.
				remains -= 1
				If MySQLConnected() Then
					label4.Text = String.Format("MySQL started . . .  Testing persistence . . [{0}]", persistence)
					If persistence > 10 Then
						timer1.Enabled = False
						MsgBox("MySQL database started successfully")
						If testing Then
							' In testing mode, a success does not close the form. Setting remains
							' to 0 makes the next tick move on to stage 2 anyway.
							remains = 0
							timer1.Enabled = True
						Else
							Me.Close()
						End If
					End If
					persistence += 1
				Else
					If persistence > 0 Then
						label4.Text = ""
						MsgBox("MySQL database started but could not persist")
						remains = 0
					End If
				End If
			Case 2
				getTime(remains)
				If (repairComplete) Then
					If repairSuccess Then
						label1.Text = "Repair procedure complete." & vbNewLine & "Starting MySQL database . . ."
						' Started once, on the first tick after the repair; later ticks only poll.
						If remains = 5 * 60 Then StartMysql()
						If remains > 0 Then
							getTime(remains)
						Else
							label3.Visible = False
							MsgBox("MySQL database startup timed out. Repair may not have been successful." & vbNewLine & "Contact SIMS technical services")
							Me.Close()
						End If
						If MySQLConnected() Then
							label4.Text = String.Format("MySQL started . . .  Testing persistence . . [{0}]", persistence)
							If persistence > 10 Then
								timer1.Enabled = False
								MsgBox("MySQL database started successfully. Congratulation!")
								Me.Close()
							End If
							persistence += 1
						Else
							If persistence > 0 Then
								label4.Text = ""
								MsgBox("MySQL database started but could not persist")
								remains = 0
							End If
						End If
						remains -= 1
					Else
						'fail
						' Stopped first, or the ticks behind the message box show it again.
						timer1.Enabled = False
						MsgBox("Repair produre failed to complete. Contact SIMS technical services")
						gotoStage(3)
					End If
				Else
					' While the worker runs, remains counts up as elapsed time. Once the worker
					' finishes it sets remains to 300, which starts the startup countdown.
					remains += 1
				End If
			Case 3
				getTime(remains)
				If (repairComplete) Then
					If repairSuccess Then
						label1.Text = "Reset procedure complete." & vbNewLine & "Starting MySQL database . . ."
						If remains = 5 * 60 Then StartMysql()
						If remains > 0 Then
							getTime(remains)
						Else
							label3.Visible = False
							MsgBox("MySQL database startup timed out. Factory reset may not have been successful." & vbNewLine & "Contact SIMS technical services")
							Me.Close()
						End If
						' Checks the server alone, because after a reset the database does not
						' exist yet.
						If MySQLConnected(True) Then
							'start a thread to restore the database
							timer1.Enabled = False
							gotoStage(4)
							' The flags are cleared before the restore thread starts, so the next
							' tick does not see the reset's finished state and close at once.
							repairComplete = False
							repairSuccess = False
							remains = 0
							Dim th As New Thread(AddressOf restore)
							' A foreground thread keeps the process alive until the restore ends,
							' even if the form closes.
							th.IsBackground = False
							th.Start()
							timer1.Enabled = True
						End If
						remains -= 1
					Else
						timer1.Enabled = False
						MsgBox("Repair produre failed to complete. Contact SIMS technical services")
						gotoStage(3)
					End If
				Else
					remains += 1
				End If
			' Counts up elapsed time until restore sets repairComplete, then reports the result
			' and closes.
			Case 4
				getTime(remains)
				If repairComplete Then
					Me.timer1.Enabled = False
					If repairSuccess Then
						MsgBox("Database restore completed successfully. You can now continue using the aplication.")
					Else
						MsgBox("Database restore produre failed to complete successfully. Contact SIMS technical services")
					End If
					Me.Close()
				End If
				remains += 1
		End Select
	End Sub
	
	Public Sub restore()
		Try
			' The value of db is saved here, because db is cleared to create the database and then
			' set back before the import.
			Dim SAVEDAT As String = db
			' Backups come from the "bkl" setting, or from "SIMS Backup" under My Documents when
			' that folder does not exist. The files sit in a subfolder named after the saved
			' value.
			Dim bkpLoc As String = SaveSettings.GetSetting("bkl", "")
			If Not Directory.Exists(bkpLoc) Then
				bkpLoc = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "SIMS Backup")
			End If
			Dim AUTOLOC As String = bkpLoc & "\" & db & "\SIMS Auto backup.bkp"
			Dim PARLOC As String = bkpLoc & "\" & db & "\Hourly\SIMS Partial Backup.bkp"
			Dim ConnectionString As String = ""
			' The import connection string is captured while db still holds its saved value, with
			' a long command timeout appended.
			Using mainCon As New TalneVel
				ConnectionString = mainCon.ConnectionString() & "default command timeout=36000;"
			End Using
			' After a factory reset the database is not there yet: made over a connection to none.
			db = ""
			Using mainCon As New TalneVel
				Try
					mainCon.InitializeTransaction()
					' Doubling backticks keeps the name a single quoted identifier. Errors in this
					' batch are ignored, and the import goes ahead regardless.
					mainCon.ExecuteTransaction("CREATE DATABASE IF NOT EXISTS `" & SAVEDAT.Replace("`", "``") & "`")
					mainCon.ExecuteTransaction("SET GLOBAL max_allowed_packet = 5073741824")
					mainCon.CommitTransaction()
				Catch starterror As Exception
					
				End Try
			End Using
			db = SAVEDAT
			Dim backupit As New MySqlBackup(ConnectionString)
			' A missing backup file only shows a message; the restore counts as done when at least
			' one of the two files was imported.
			If File.Exists(AUTOLOC) Then
				backupit.Import(AUTOLOC)
			Else
				MsgBox("Main database backup not found")
			End If
			Thread.Sleep(1000)
			If File.Exists(PARLOC) Then
				backupit.Import(PARLOC)
			Else
				MsgBox("Hourly database backup not found")
			End If
			Thread.Sleep(1000)
			CreateUsers()
			repairSuccess = File.Exists(AUTOLOC) Or File.Exists(PARLOC)
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error restoring")
		End Try
		repairComplete = True
	End Sub
	
	''' <summary>
	''' Reads the application's user table and creates each MySQL account that does not exist yet,
	''' with full privileges, in one transaction.
	''' </summary>
	Public Sub CreateUsers()
		Dim dt As DataTable = getdatatable("SELECT Host, User FROM mysql.user WHERE (USER = 'root' OR USER = 'pma') = False", "", True, 0)
		Dim au As DataTable = dt
		dt = getdatatable("SELECT * FROM simsuser", "", True, 0)
		
		Using mainCon As New TalneVel
			Try
				mainCon.InitializeTransaction()
				For x As Integer = 0 To dt.Rows.Count - 1
					Dim host As String = dt.Rows(x).Item("uhost")
					Dim user As String = dt.Rows(x).Item("uname")
					Dim pass As String = dt.Rows(x).Item("upass").ToString
					' A blank stored password is replaced by a fixed default, because CREATE USER
					' is always given a password.
					If pass = "" Then
						pass = "1010@"
					End If
					' Backslashes are doubled before quotes so the added characters are not
					' escaped twice. For example, a'b becomes a''b inside the literal.
					Dim sqlHost As String = host.Replace("\", "\\").Replace("'", "''")
					Dim sqlUser As String = user.Replace("\", "\\").Replace("'", "''")
					Dim sqlPass As String = pass.Replace("\", "\\").Replace("'", "''")
					Dim exists As DataTable = getdatatable(String.Format("SELECT Host, User FROM mysql.user WHERE Host = '{0}' AND User = '{1}'", sqlHost, sqlUser), "", True, 0)
					' Only accounts that are missing are created and given privileges; an existing
					' account keeps its own. Any failure rolls back the whole batch.
					If exists.Rows.Count = 0 Then
						mainCon.ExecuteTransaction(String.Format("CREATE USER '{0}'@'{1}' IDENTIFIED BY '{2}';", sqlUser, sqlHost, sqlPass))
						mainCon.ExecuteTransaction(String.Format("GRANT ALL PRIVILEGES ON *.* TO '{0}'@'{1}' WITH GRANT OPTION;", sqlUser, sqlHost))
					End If
				Next
				mainCon.CommitTransaction()
			Catch ee As Exception
				mainCon.RollbackTransaction()
				MessageBox.Show(ee.Message & vbNewLine & ee.StackTrace, "Error Creating database users")
			End Try
		End Using
	End Sub
	
	''' <summary>
	''' Returns True only when the connection reaches the Open state. The connection is closed again
	''' at once, so each call is a fresh check.
	''' </summary>
	Public Function MySQLConnected(Optional noDatabase As Boolean = False) As Boolean
		Dim retval As Boolean = False
		' Any exception while opening counts as not connected. After a factory reset the school's
		' database is not there yet, so that stage asks for the server alone.
		Using mainCon As New TalneVel(If(noDatabase, "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";", ""))
			Try
				mainCon.OpenConnection()
				If mainCon.Connection.State = ConnectionState.Open Then
					mainCon.CloseConnection()
					retval = True
				End If
			Catch ex As Exception
			End Try
		End Using
		Return retval
	End Function
	
	''' <summary>
	''' Formats a count of seconds as m:ss by taking away 60 per minute. For example, 125 goes to 65
	''' and then 5, giving 2:05, and 300 gives 5:00. rems is passed by value, so the caller's
	''' counter is unchanged.
	''' </summary>
	Public Sub getTime(rems As Integer)
		Dim mins = 0
		Do While rems > 59
			rems -= 60
			mins += 1
		Loop
		Dim secs As String
		If rems > 9 Then
			secs = rems
		Else
			secs = "0" & rems
		End If
		label3.Text = String.Format("{0}:{1}", mins, secs)
	End Sub
	
	Sub Panel1Paint(sender As Object, e As PaintEventArgs)
		
	End Sub
	
	
End Class
