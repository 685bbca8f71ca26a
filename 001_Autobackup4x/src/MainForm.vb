Public Class MainForm
	
	Dim fs As System.Drawing.Size
	Dim bmode As Boolean = False
	
	Public Sub New()
		InitializeComponent()
		
		XModule.xslt(0) = "YOUR_PASSPHRASE"
		XModule.xslt(1) = "YOUR_SALT_VALUE"
		XModule.xslt(2) = "YOUR_INIT_VECTOR"
		
		fs = Me.Size
	End Sub
	
	Sub MainFormLoad(sender As Object, e As EventArgs)
		label5.Text = "Autobackup Version " + XModule.Ver
		Me.Text = "SIMS Autobackup Multi"
		
		Try
			' When parsing fails, TryParse sets BackupTime to Date.MinValue, which shows as 12:00
			' AM.
			Date.TryParse(SaveSettings.GetSetting("bkt",""),XModule.BackupTime)
			label3.Text = Format(XModule.BackupTime,"hh:mm tt")
		Catch ex As Exception
			
		End Try
		
		panel1.Location = New Point(59,15)
		panel1.Visible = False
		
		XModule.RunRoutine()
		
		'place bottom right
		Dim SR As System.Drawing.Size = Screen.PrimaryScreen.WorkingArea.Size
		' fs was taken in the constructor; a 1920x1040 working area with a 342x209 form gives
		' (1578, 831).
		' Under Mono the autoscale in InitializeComponent raises SizeChanged, whose Show runs this
		' Load before the constructor has taken fs.
		If fs.IsEmpty Then fs = Me.Size
		Me.Location = New Point(SR.Width - fs.Width, SR.Height - fs.Height)
		
		notifyIcon1.BalloonTipText = "SIMS Autobackup is running in the tray"
		notifyIcon1.BalloonTipTitle = "SIMS Autobackup Multi"
		notifyIcon1.ShowBalloonTip(30000)
		notifyIcon1.Icon = Me.Icon
	End Sub
	
	Sub MainFormSizeChanged(sender As Object, e As EventArgs)
		
		If Me.WindowState = FormWindowState.Minimized Then
			Me.Hide()
		Else
			Me.Show()
		End If
		
	End Sub
	
	Sub OpenToolStripMenuItemClick(sender As Object, e As EventArgs)
		Me.Show()
		Me.WindowState = FormWindowState.Normal
	End Sub
	
	Sub MainFormFormClosing(sender As Object, e As FormClosingEventArgs)
		
		' While AppOpen is true, a user close only minimizes the window, which hides it to the tray.
		If XModule.AppOpen AndAlso e.CloseReason = CloseReason.UserClosing Then
			Me.WindowState = FormWindowState.Minimized
			e.Cancel = True
		End If
		
	End Sub
	
	Sub Timer1Tick(sender As Object, e As EventArgs)
		
		label3.Text = Format(XModule.BackupTime,"hh:mm tt")
		notifyIcon1.Icon = Me.Icon
		
		'linklabel
		linkLabel1.Text = XModule.Dir
		
		' bmode remembers the previous running state, so each start and finish balloon appears
		' once per transition rather than on every tick. The finish balloon shows whenever running
		' turns false after being true.
		If XModule.running = True Then
			If bmode = False Then
				notifyIcon1.BalloonTipText = "Creating backup [" + XModule.backDB + "] . . . "
				notifyIcon1.BalloonTipTitle = "SIMS Autobackup [" + XModule.backDB + "]"
				notifyIcon1.ShowBalloonTip(30000)
				bmode = True
			End If
			panel1.Visible = True
			panel2.Visible = False
		Else
			If bmode = True Then
				notifyIcon1.BalloonTipText = "[" + XModule.backDB + "] Backup Created Successfully "
				notifyIcon1.BalloonTipTitle = "SIMS Autobackup [" + XModule.backDB + "]"
				notifyIcon1.ShowBalloonTip(30000)
				bmode = False
			End If
			panel1.Visible = False
			panel2.Visible = True
		End If
		
	End Sub
	
	Sub Timer2Tick(sender As Object, e As EventArgs)
		If Not System.IO.Directory.Exists( XModule.Dir ) Then
			notifyIcon1.BalloonTipText = "Bacup directory does not exist"
			notifyIcon1.BalloonTipTitle = "SIMS Autobackup Multi"
			notifyIcon1.ShowBalloonTip(30000)
		Else
			' The message is cleared after showing, so each error appears once. Every 5 s, within the
			' 10 s the worker waits after an error, so the next database's message does not replace it.
			' A missing folder warns at each tick and holds errors back.
			If XModule.ErrorMsg <> "" Then
				notifyIcon1.BalloonTipText = XModule.ErrorMsg
				notifyIcon1.BalloonTipTitle = "SIMS Autobackup Multi"
				notifyIcon1.ShowBalloonTip(10000)
				XModule.ErrorMsg = ""
			End If
		End If
	End Sub
	
	Sub ExitToolStripMenuItemClick(sender As Object, e As EventArgs)
		If MsgBox("Are you sure you want to exit the autobackup utility?", vbYesNo, "Exit SIMS Autobackup Application") = vbYes Then 
			' AppOpen must be cleared before Close, or MainFormFormClosing cancels the close and
			' only minimizes.
			XModule.AppOpen = false
			' Mono's NotifyIcon does not join the components container, so the form's Dispose
			' misses it and its finalizer can hang the exit.
			notifyIcon1.Dispose()
			Me.Close()
		End If			
	End Sub
	
	Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
		Try
			Process.Start(linkLabel1.Text)
		Catch ex As Exception
			MessageBox.Show(ex.Message,"Error opening directory")
		End Try
	End Sub
	
	Sub CreateBackupToolStripMenuItemClick(sender As Object, e As EventArgs)
		XModule.RunBackup = True
	End Sub
	
	Sub Timer3Tick(sender As Object, e As EventArgs)
		' Runs only once, five seconds after start, then hides to the tray.
		timer3.Enabled = False
		Me.WindowState = FormWindowState.Minimized
		Me.Hide()
	End Sub
	
	Sub NotifyIcon1MouseDoubleClick(sender As Object, e As MouseEventArgs)
		Me.Show()
		Me.WindowState = FormWindowState.Normal
	End Sub
	
End Class
