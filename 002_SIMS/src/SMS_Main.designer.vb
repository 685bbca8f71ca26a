Partial Class SMS_Main
	Inherits System.Windows.Forms.Form
	
	Private components As System.ComponentModel.IContainer
	Private label4 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private toTeachersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private button3 As System.Windows.Forms.Button
	Private toPaarentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private toSpecificNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private groupBox2 As System.Windows.Forms.GroupBox
	Private radioButton2 As System.Windows.Forms.RadioButton
	Private radioButton4 As System.Windows.Forms.RadioButton
	Private radioButton3 As System.Windows.Forms.RadioButton
	Private groupBox1 As System.Windows.Forms.GroupBox
	Private radioButton1 As System.Windows.Forms.RadioButton
	Private label3 As System.Windows.Forms.Label
	Private label2 As System.Windows.Forms.Label
	Private textBox1 As System.Windows.Forms.TextBox
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	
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
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.toSpecificNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toPaarentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toTeachersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.textBox1 = New System.Windows.Forms.TextBox()
		Me.label2 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.radioButton1 = New System.Windows.Forms.RadioButton()
		Me.groupBox1 = New System.Windows.Forms.GroupBox()
		Me.radioButton3 = New System.Windows.Forms.RadioButton()
		Me.radioButton4 = New System.Windows.Forms.RadioButton()
		Me.radioButton2 = New System.Windows.Forms.RadioButton()
		Me.groupBox2 = New System.Windows.Forms.GroupBox()
		Me.button3 = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.label4 = New System.Windows.Forms.Label()
		Me.contextMenuStrip1.SuspendLayout
		Me.groupBox1.SuspendLayout
		Me.groupBox2.SuspendLayout
		Me.SuspendLayout
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(216, 424)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(88, 37)
		Me.button1.TabIndex = 0
		Me.button1.Text = "Close"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.ContextMenuStrip = Me.contextMenuStrip1
		Me.button2.Location = New System.Drawing.Point(321, 424)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(97, 37)
		Me.button2.TabIndex = 0
		Me.button2.Text = "Send to ..."
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI Light", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toSpecificNumberToolStripMenuItem, Me.toPaarentsToolStripMenuItem, Me.toTeachersToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(182, 82)
		'
		'toSpecificNumberToolStripMenuItem
		'
		Me.toSpecificNumberToolStripMenuItem.Name = "toSpecificNumberToolStripMenuItem"
		Me.toSpecificNumberToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
		Me.toSpecificNumberToolStripMenuItem.Text = "To Specific Number"
		AddHandler Me.toSpecificNumberToolStripMenuItem.Click, AddressOf Me.ToSpecificNumberToolStripMenuItemClick
		'
		'toPaarentsToolStripMenuItem
		'
		Me.toPaarentsToolStripMenuItem.Name = "toPaarentsToolStripMenuItem"
		Me.toPaarentsToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
		Me.toPaarentsToolStripMenuItem.Text = "To Parents"
		AddHandler Me.toPaarentsToolStripMenuItem.Click, AddressOf Me.ToPaarentsToolStripMenuItemClick
		'
		'toTeachersToolStripMenuItem
		'
		Me.toTeachersToolStripMenuItem.Name = "toTeachersToolStripMenuItem"
		Me.toTeachersToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
		Me.toTeachersToolStripMenuItem.Text = "To Teachers"
		AddHandler Me.toTeachersToolStripMenuItem.Click, AddressOf Me.ToTeachersToolStripMenuItemClick
		'
		'textBox1
		'
		Me.textBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox1.Location = New System.Drawing.Point(16, 40)
		Me.textBox1.Multiline = true
		Me.textBox1.Name = "textBox1"
		Me.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.textBox1.Size = New System.Drawing.Size(390, 209)
		Me.textBox1.TabIndex = 1
		AddHandler Me.textBox1.TextChanged, AddressOf Me.TextBox1TextChanged
		'
		'label2
		'
		Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label2.Location = New System.Drawing.Point(179, 252)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(170, 24)
		Me.label2.TabIndex = 3
		Me.label2.Text = "Number of Characters:"
		'
		'label3
		'
		Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label3.Font = New System.Drawing.Font("Segoe UI Light", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label3.Location = New System.Drawing.Point(355, 252)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(49, 24)
		Me.label3.TabIndex = 4
		Me.label3.Text = "00"
		Me.label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'radioButton1
		'
		Me.radioButton1.Checked = true
		Me.radioButton1.Location = New System.Drawing.Point(22, 14)
		Me.radioButton1.Name = "radioButton1"
		Me.radioButton1.Size = New System.Drawing.Size(141, 33)
		Me.radioButton1.TabIndex = 5
		Me.radioButton1.TabStop = true
		Me.radioButton1.Text = "Custom SMS"
		Me.radioButton1.UseVisualStyleBackColor = true
		AddHandler Me.radioButton1.CheckedChanged, AddressOf Me.RadioButton1CheckedChanged
		'
		'groupBox1
		'
		Me.groupBox1.Controls.Add(Me.radioButton3)
		Me.groupBox1.Controls.Add(Me.radioButton4)
		Me.groupBox1.Location = New System.Drawing.Point(195, 10)
		Me.groupBox1.Name = "groupBox1"
		Me.groupBox1.Size = New System.Drawing.Size(232, 85)
		Me.groupBox1.TabIndex = 6
		Me.groupBox1.TabStop = false
		Me.groupBox1.Text = "Exam Type"
		Me.groupBox1.Visible = false
		'
		'radioButton3
		'
		Me.radioButton3.Checked = true
		Me.radioButton3.Location = New System.Drawing.Point(19, 25)
		Me.radioButton3.Name = "radioButton3"
		Me.radioButton3.Size = New System.Drawing.Size(202, 27)
		Me.radioButton3.TabIndex = 5
		Me.radioButton3.TabStop = true
		Me.radioButton3.Text = "Current Sequence Result"
		Me.radioButton3.UseVisualStyleBackColor = true
		'
		'radioButton4
		'
		Me.radioButton4.Location = New System.Drawing.Point(19, 52)
		Me.radioButton4.Name = "radioButton4"
		Me.radioButton4.Size = New System.Drawing.Size(202, 25)
		Me.radioButton4.TabIndex = 5
		Me.radioButton4.TabStop = true
		Me.radioButton4.Text = "Current Term Result"
		Me.radioButton4.UseVisualStyleBackColor = true
		'
		'radioButton2
		'
		Me.radioButton2.Location = New System.Drawing.Point(22, 51)
		Me.radioButton2.Name = "radioButton2"
		Me.radioButton2.Size = New System.Drawing.Size(141, 33)
		Me.radioButton2.TabIndex = 5
		Me.radioButton2.TabStop = true
		Me.radioButton2.Text = "Result SMS"
		Me.radioButton2.UseVisualStyleBackColor = true
		AddHandler Me.radioButton2.CheckedChanged, AddressOf Me.RadioButton2CheckedChanged
		'
		'groupBox2
		'
		Me.groupBox2.Controls.Add(Me.label3)
		Me.groupBox2.Controls.Add(Me.label2)
		Me.groupBox2.Controls.Add(Me.textBox1)
		Me.groupBox2.Location = New System.Drawing.Point(6, 98)
		Me.groupBox2.Name = "groupBox2"
		Me.groupBox2.Size = New System.Drawing.Size(421, 288)
		Me.groupBox2.TabIndex = 7
		Me.groupBox2.TabStop = false
		Me.groupBox2.Text = "Message"
		'
		'button3
		'
		Me.button3.Location = New System.Drawing.Point(22, 424)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(93, 37)
		Me.button3.TabIndex = 8
		Me.button3.Text = "Setting"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'label1
		'
		Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label1.Location = New System.Drawing.Point(9, 389)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(106, 28)
		Me.label1.TabIndex = 9
		Me.label1.Text = "Online Credit"
		'
		'label4
		'
		Me.label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label4.Font = New System.Drawing.Font("Segoe UI Semibold", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label4.Location = New System.Drawing.Point(121, 387)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(296, 27)
		Me.label4.TabIndex = 10
		Me.label4.Text = "00"
		'
		'SMS_Main
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 21!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(439, 474)
		Me.ControlBox = false
		Me.Controls.Add(Me.label4)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.groupBox2)
		Me.Controls.Add(Me.groupBox1)
		Me.Controls.Add(Me.radioButton2)
		Me.Controls.Add(Me.radioButton1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Font = New System.Drawing.Font("Segoe UI Light", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.Name = "SMS_Main"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "SMS Main"
		AddHandler Load, AddressOf Me.SMS_MainLoad
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.groupBox1.ResumeLayout(false)
		Me.groupBox2.ResumeLayout(false)
		Me.groupBox2.PerformLayout
		Me.ResumeLayout(false)
	End Sub
End Class
