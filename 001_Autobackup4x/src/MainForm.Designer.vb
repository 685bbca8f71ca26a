Partial Class MainForm
	Inherits System.Windows.Forms.Form
	
	Private components As System.ComponentModel.IContainer
	Private label5 As System.Windows.Forms.Label
	Private timer3 As System.Windows.Forms.Timer
	Private createBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private exitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private timer2 As System.Windows.Forms.Timer
	Private label2 As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
	Private label3 As System.Windows.Forms.Label
	Private linkLabel1 As System.Windows.Forms.LinkLabel
	Private panel2 As System.Windows.Forms.Panel
	Private label1 As System.Windows.Forms.Label
	Private panel1 As System.Windows.Forms.Panel
	Private pictureBox1 As System.Windows.Forms.PictureBox
	Private timer1 As System.Windows.Forms.Timer
	Private openToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private notifyIcon1 As System.Windows.Forms.NotifyIcon
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.notifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.openToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.createBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.pictureBox1 = New System.Windows.Forms.PictureBox()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.label1 = New System.Windows.Forms.Label()
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
		Me.label3 = New System.Windows.Forms.Label()
		Me.label4 = New System.Windows.Forms.Label()
		Me.label2 = New System.Windows.Forms.Label()
		Me.timer2 = New System.Windows.Forms.Timer(Me.components)
		Me.timer3 = New System.Windows.Forms.Timer(Me.components)
		Me.label5 = New System.Windows.Forms.Label()
		Me.contextMenuStrip1.SuspendLayout()
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.panel1.SuspendLayout
		Me.panel2.SuspendLayout
		Me.SuspendLayout
		'
		'notifyIcon1
		'
		Me.notifyIcon1.BalloonTipText = "SIMS Autobackup is running in the system tray"
		Me.notifyIcon1.BalloonTipTitle = "SIMS Autobackup"
		Me.notifyIcon1.ContextMenuStrip = Me.contextMenuStrip1
		Me.notifyIcon1.Icon = CType(resources.GetObject("notifyIcon1.Icon"),System.Drawing.Icon)
		Me.notifyIcon1.Text = "SIMS Autobackup"
		Me.notifyIcon1.Visible = true
		AddHandler Me.notifyIcon1.MouseDoubleClick, AddressOf Me.NotifyIcon1MouseDoubleClick
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11!)
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.openToolStripMenuItem, Me.createBackupToolStripMenuItem, Me.exitToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(149, 76)
		'
		'openToolStripMenuItem
		'
		Me.openToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point,CType(0,Byte))
		Me.openToolStripMenuItem.Name = "openToolStripMenuItem"
		Me.openToolStripMenuItem.Size = New System.Drawing.Size(148, 24)
		Me.openToolStripMenuItem.Text = "Open"
		AddHandler Me.openToolStripMenuItem.Click, AddressOf Me.OpenToolStripMenuItemClick
		'
		'createBackupToolStripMenuItem
		'
		Me.createBackupToolStripMenuItem.Name = "createBackupToolStripMenuItem"
		Me.createBackupToolStripMenuItem.Size = New System.Drawing.Size(148, 24)
		Me.createBackupToolStripMenuItem.Text = "Create Backup"
		AddHandler Me.createBackupToolStripMenuItem.Click, AddressOf Me.CreateBackupToolStripMenuItemClick
		'
		'exitToolStripMenuItem
		'
		Me.exitToolStripMenuItem.Name = "exitToolStripMenuItem"
		Me.exitToolStripMenuItem.Size = New System.Drawing.Size(148, 24)
		Me.exitToolStripMenuItem.Text = "Exit"
		AddHandler Me.exitToolStripMenuItem.Click, AddressOf Me.ExitToolStripMenuItemClick
		'
		'timer1
		'
		Me.timer1.Enabled = true
		AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
		'
		'pictureBox1
		'
		Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"),System.Drawing.Image)
		Me.pictureBox1.Location = New System.Drawing.Point(37, 11)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(135, 119)
		Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.pictureBox1.TabIndex = 1
		Me.pictureBox1.TabStop = false
		'
		'panel1
		'
		Me.panel1.Controls.Add(Me.label1)
		Me.panel1.Controls.Add(Me.pictureBox1)
		Me.panel1.Location = New System.Drawing.Point(59, 160)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(212, 167)
		Me.panel1.TabIndex = 2
		'
		'label1
		'
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point,CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(8, 133)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(196, 25)
		Me.label1.TabIndex = 2
		Me.label1.Text = "Backup running . . "
		Me.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'panel2
		'
		Me.panel2.Controls.Add(Me.linkLabel1)
		Me.panel2.Controls.Add(Me.label3)
		Me.panel2.Controls.Add(Me.label4)
		Me.panel2.Controls.Add(Me.label2)
		Me.panel2.Location = New System.Drawing.Point(24, 18)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(271, 142)
		Me.panel2.TabIndex = 3
		'
		'linkLabel1
		'
		Me.linkLabel1.AutoSize = true
		Me.linkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point,CType(0,Byte))
		Me.linkLabel1.Location = New System.Drawing.Point(12, 107)
		Me.linkLabel1.Name = "linkLabel1"
		Me.linkLabel1.Size = New System.Drawing.Size(64, 15)
		Me.linkLabel1.TabIndex = 2
		Me.linkLabel1.TabStop = true
		Me.linkLabel1.Text = "linkLabel1"
		AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
		'
		'label3
		'
		Me.label3.AutoSize = true
		Me.label3.Font = New System.Drawing.Font("MS Reference Sans Serif", 24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point,CType(0,Byte))
		Me.label3.Location = New System.Drawing.Point(5, 29)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(172, 40)
		Me.label3.TabIndex = 1
		Me.label3.Text = "12:00 AM"
		'
		'label4
		'
		Me.label4.AutoSize = true
		Me.label4.Location = New System.Drawing.Point(11, 87)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(89, 13)
		Me.label4.TabIndex = 0
		Me.label4.Text = "Backup Directory"
		'
		'label2
		'
		Me.label2.AutoSize = true
		Me.label2.Location = New System.Drawing.Point(11, 12)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(70, 13)
		Me.label2.TabIndex = 0
		Me.label2.Text = "Backup Time"
		'
		'timer2
		'
		Me.timer2.Enabled = true
		Me.timer2.Interval = 5000
		AddHandler Me.timer2.Tick, AddressOf Me.Timer2Tick
		'
		'timer3
		'
		Me.timer3.Enabled = true
		Me.timer3.Interval = 5000
		AddHandler Me.timer3.Tick, AddressOf Me.Timer3Tick
		'
		'label5
		'
		Me.label5.AutoSize = true
		Me.label5.BackColor = System.Drawing.Color.Black
		Me.label5.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.label5.ForeColor = System.Drawing.Color.White
		Me.label5.Location = New System.Drawing.Point(0, 157)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(35, 13)
		Me.label5.TabIndex = 4
		Me.label5.Text = "label5"
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(326, 170)
		Me.Controls.Add(Me.label5)
		Me.Controls.Add(Me.panel2)
		Me.Controls.Add(Me.panel1)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "MainForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "SIMS AutoBackup"
		AddHandler FormClosing, AddressOf Me.MainFormFormClosing
		AddHandler Load, AddressOf Me.MainFormLoad
		AddHandler SizeChanged, AddressOf Me.MainFormSizeChanged
		Me.contextMenuStrip1.ResumeLayout(false)
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).EndInit
		Me.panel1.ResumeLayout(false)
		Me.panel2.ResumeLayout(false)
		Me.panel2.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
End Class
