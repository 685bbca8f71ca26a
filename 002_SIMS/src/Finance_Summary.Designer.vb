Partial Class Finance_Summary
	Inherits System.Windows.Forms.UserControl
	
	''' <summary>
	''' Disposes resources used by the control.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Finance_Summary))
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.textBox3 = New System.Windows.Forms.TextBox()
		Me.label5 = New System.Windows.Forms.Label()
		Me.textBox2 = New System.Windows.Forms.TextBox()
		Me.textBox1 = New System.Windows.Forms.TextBox()
		Me.label4 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.button53 = New System.Windows.Forms.Button()
		Me.imageList3 = New System.Windows.Forms.ImageList(Me.components)
		Me.button2 = New System.Windows.Forms.Button()
		Me.button1 = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.panel3 = New System.Windows.Forms.Panel()
		Me.panel2.SuspendLayout
		Me.panel1.SuspendLayout
		Me.SuspendLayout
		'
		'panel2
		'
		Me.panel2.BackColor = System.Drawing.SystemColors.GradientActiveCaption
		Me.panel2.Controls.Add(Me.textBox3)
		Me.panel2.Controls.Add(Me.label5)
		Me.panel2.Controls.Add(Me.textBox2)
		Me.panel2.Controls.Add(Me.textBox1)
		Me.panel2.Controls.Add(Me.label4)
		Me.panel2.Controls.Add(Me.label3)
		Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel2.Location = New System.Drawing.Point(0, 301)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(897, 40)
		Me.panel2.TabIndex = 4
		'
		'textBox3
		'
		Me.textBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.textBox3.Location = New System.Drawing.Point(705, 6)
		Me.textBox3.Name = "textBox3"
		Me.textBox3.ReadOnly = true
		Me.textBox3.Size = New System.Drawing.Size(172, 26)
		Me.textBox3.TabIndex = 1
		Me.textBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'label5
		'
		Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label5.ForeColor = System.Drawing.Color.Black
		Me.label5.Location = New System.Drawing.Point(632, 8)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(71, 24)
		Me.label5.TabIndex = 0
		Me.label5.Text = "Balance"
		'
		'textBox2
		'
		Me.textBox2.Anchor = System.Windows.Forms.AnchorStyles.Top
		Me.textBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.textBox2.Location = New System.Drawing.Point(426, 8)
		Me.textBox2.Name = "textBox2"
		Me.textBox2.ReadOnly = true
		Me.textBox2.Size = New System.Drawing.Size(173, 26)
		Me.textBox2.TabIndex = 1
		Me.textBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'textBox1
		'
		Me.textBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.textBox1.Location = New System.Drawing.Point(122, 8)
		Me.textBox1.Name = "textBox1"
		Me.textBox1.ReadOnly = true
		Me.textBox1.Size = New System.Drawing.Size(170, 26)
		Me.textBox1.TabIndex = 1
		Me.textBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'label4
		'
		Me.label4.Anchor = System.Windows.Forms.AnchorStyles.Top
		Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label4.ForeColor = System.Drawing.Color.Black
		Me.label4.Location = New System.Drawing.Point(298, 10)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(125, 24)
		Me.label4.TabIndex = 0
		Me.label4.Text = "Total Expense"
		'
		'label3
		'
		Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label3.ForeColor = System.Drawing.Color.Black
		Me.label3.Location = New System.Drawing.Point(10, 10)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(106, 24)
		Me.label3.TabIndex = 0
		Me.label3.Text = "Total Income"
		'
		'panel1
		'
		Me.panel1.Controls.Add(Me.button53)
		Me.panel1.Controls.Add(Me.button2)
		Me.panel1.Controls.Add(Me.button1)
		Me.panel1.Controls.Add(Me.label1)
		Me.panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.panel1.Location = New System.Drawing.Point(0, 0)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(897, 40)
		Me.panel1.TabIndex = 3
		'
		'button53
		'
		Me.button53.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button53.ImageIndex = 0
		Me.button53.ImageList = Me.imageList3
		Me.button53.Location = New System.Drawing.Point(5, 2)
		Me.button53.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
		Me.button53.Name = "button53"
		Me.button53.Size = New System.Drawing.Size(38, 35)
		Me.button53.TabIndex = 10
		Me.button53.UseVisualStyleBackColor = true
		AddHandler Me.button53.Click, AddressOf Me.Button53Click
		'
		'imageList3
		'
		Me.imageList3.ImageStream = CType(resources.GetObject("imageList3.ImageStream"),System.Windows.Forms.ImageListStreamer)
		Me.imageList3.TransparentColor = System.Drawing.Color.Transparent
		Me.imageList3.Images.SetKeyName(0, "appbar.home.png")
		Me.imageList3.Images.SetKeyName(1, "appbar.arrow.left.png")
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
		Me.button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button2.Location = New System.Drawing.Point(649, 3)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(118, 33)
		Me.button2.TabIndex = 2
		Me.button2.Text = "Annual Budget"
		Me.button2.UseVisualStyleBackColor = false
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
		Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button1.Location = New System.Drawing.Point(773, 3)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(112, 34)
		Me.button1.TabIndex = 1
		Me.button1.Text = "Print"
		Me.button1.UseVisualStyleBackColor = false
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'label1
		'
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(50, 0)
		Me.label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(240, 40)
		Me.label1.TabIndex = 0
		Me.label1.Text = "Income Statement"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'panel3
		'
		Me.panel3.AutoScroll = true
		Me.panel3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panel3.Location = New System.Drawing.Point(0, 40)
		Me.panel3.Name = "panel3"
		Me.panel3.Size = New System.Drawing.Size(897, 261)
		Me.panel3.TabIndex = 5
		'
		'Finance_Summary
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer))
		Me.Controls.Add(Me.panel3)
		Me.Controls.Add(Me.panel2)
		Me.Controls.Add(Me.panel1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "Finance_Summary"
		Me.Size = New System.Drawing.Size(897, 341)
		Me.panel2.ResumeLayout(false)
		Me.panel2.PerformLayout
		Me.panel1.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private components As System.ComponentModel.IContainer
	Private imageList3 As System.Windows.Forms.ImageList
	Private button53 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private label3 As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
	Private textBox1 As System.Windows.Forms.TextBox
	Private textBox2 As System.Windows.Forms.TextBox
	Private label5 As System.Windows.Forms.Label
	Private textBox3 As System.Windows.Forms.TextBox
	Private panel3 As System.Windows.Forms.Panel
	Private label1 As System.Windows.Forms.Label
	Private panel1 As System.Windows.Forms.Panel
	Private panel2 As System.Windows.Forms.Panel
End Class
