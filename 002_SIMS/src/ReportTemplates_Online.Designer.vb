Partial Class ReportTemplates_Online
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportTemplates_Online))
		Me.flowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.button3 = New System.Windows.Forms.Button()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.button7 = New System.Windows.Forms.Button()
		Me.button6 = New System.Windows.Forms.Button()
		Me.button5 = New System.Windows.Forms.Button()
		Me.pictureBox1 = New System.Windows.Forms.PictureBox()
		Me.button4 = New System.Windows.Forms.Button()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.timer2 = New System.Windows.Forms.Timer(Me.components)
		Me.panel1.SuspendLayout
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'flowLayoutPanel1
		'
		Me.flowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.flowLayoutPanel1.AutoScroll = true
		Me.flowLayoutPanel1.Location = New System.Drawing.Point(12, 12)
		Me.flowLayoutPanel1.Name = "flowLayoutPanel1"
		Me.flowLayoutPanel1.Size = New System.Drawing.Size(716, 548)
		Me.flowLayoutPanel1.TabIndex = 0
		Me.flowLayoutPanel1.Visible = false
		'
		'button1
		'
		Me.button1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.button1.FlatAppearance.BorderColor = System.Drawing.Color.Gray
		Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.button1.Location = New System.Drawing.Point(149, 9)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(394, 549)
		Me.button1.TabIndex = 1
		Me.button1.Text = "button1"
		Me.button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.button1.UseVisualStyleBackColor = true
		'
		'button2
		'
		Me.button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.button2.Enabled = false
		Me.button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button2.Location = New System.Drawing.Point(346, 564)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(129, 38)
		Me.button2.TabIndex = 2
		Me.button2.Text = "Install"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button3.Location = New System.Drawing.Point(628, 566)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(100, 36)
		Me.button3.TabIndex = 3
		Me.button3.Text = "Close"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'panel1
		'
		Me.panel1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.panel1.Controls.Add(Me.button7)
		Me.panel1.Controls.Add(Me.button6)
		Me.panel1.Controls.Add(Me.button5)
		Me.panel1.Controls.Add(Me.pictureBox1)
		Me.panel1.Controls.Add(Me.button1)
		Me.panel1.Controls.Add(Me.button4)
		Me.panel1.Controls.Add(Me.button2)
		Me.panel1.Location = New System.Drawing.Point(82, 1)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(555, 610)
		Me.panel1.TabIndex = 4
		Me.panel1.Visible = false
		'
		'button7
		'
		Me.button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.button7.Location = New System.Drawing.Point(9, 382)
		Me.button7.Name = "button7"
		Me.button7.Size = New System.Drawing.Size(132, 176)
		Me.button7.TabIndex = 6
		Me.button7.Text = "Third Term"
		Me.button7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.button7.UseVisualStyleBackColor = true
		AddHandler Me.button7.Click, AddressOf Me.Button7Click
		'
		'button6
		'
		Me.button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.button6.Location = New System.Drawing.Point(9, 195)
		Me.button6.Name = "button6"
		Me.button6.Size = New System.Drawing.Size(132, 176)
		Me.button6.TabIndex = 5
		Me.button6.Text = "Second Term"
		Me.button6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.button6.UseVisualStyleBackColor = true
		AddHandler Me.button6.Click, AddressOf Me.Button6Click
		'
		'button5
		'
		Me.button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.button5.Location = New System.Drawing.Point(9, 9)
		Me.button5.Name = "button5"
		Me.button5.Size = New System.Drawing.Size(132, 176)
		Me.button5.TabIndex = 4
		Me.button5.Text = "First Term"
		Me.button5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.button5.UseVisualStyleBackColor = true
		AddHandler Me.button5.Click, AddressOf Me.Button5Click
		'
		'pictureBox1
		'
		Me.pictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.pictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
		Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"),System.Drawing.Image)
		Me.pictureBox1.Location = New System.Drawing.Point(328, 258)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(50, 48)
		Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.pictureBox1.TabIndex = 3
		Me.pictureBox1.TabStop = false
		Me.pictureBox1.Visible = false
		'
		'button4
		'
		Me.button4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button4.Location = New System.Drawing.Point(217, 564)
		Me.button4.Name = "button4"
		Me.button4.Size = New System.Drawing.Size(123, 38)
		Me.button4.TabIndex = 2
		Me.button4.Text = "Cancel"
		Me.button4.UseVisualStyleBackColor = true
		AddHandler Me.button4.Click, AddressOf Me.Button4Click
		'
		'timer1
		'
		Me.timer1.Enabled = true
		Me.timer1.Interval = 200
		AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
		'
		'timer2
		'
		Me.timer2.Interval = 1000
		AddHandler Me.timer2.Tick, AddressOf Me.Timer2Tick
		'
		'ReportTemplates_Online
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(740, 611)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.panel1)
		Me.Controls.Add(Me.flowLayoutPanel1)
		Me.Name = "ReportTemplates_Online"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Report Templates Online"
		AddHandler Load, AddressOf Me.ReportTemplates_OnlineLoad
		Me.panel1.ResumeLayout(false)
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
	End Sub
	Private timer2 As System.Windows.Forms.Timer
	Private button6 As System.Windows.Forms.Button
	Private button7 As System.Windows.Forms.Button
	Private button5 As System.Windows.Forms.Button
	Private timer1 As System.Windows.Forms.Timer
	Private pictureBox1 As System.Windows.Forms.PictureBox
	Private button4 As System.Windows.Forms.Button
	Private panel1 As System.Windows.Forms.Panel
	Private button3 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private flowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
