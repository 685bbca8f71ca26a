Partial Class Student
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
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.button7 = New System.Windows.Forms.Button()
		Me.button3 = New System.Windows.Forms.Button()
		Me.textBox8 = New System.Windows.Forms.TextBox()
		Me.textBox7 = New System.Windows.Forms.TextBox()
		Me.textBox6 = New System.Windows.Forms.TextBox()
		Me.comboBox2 = New System.Windows.Forms.ComboBox()
		Me.textBox5 = New System.Windows.Forms.TextBox()
		Me.textBox4 = New System.Windows.Forms.TextBox()
		Me.label14 = New System.Windows.Forms.Label()
		Me.label13 = New System.Windows.Forms.Label()
		Me.label12 = New System.Windows.Forms.Label()
		Me.label11 = New System.Windows.Forms.Label()
		Me.label10 = New System.Windows.Forms.Label()
		Me.label9 = New System.Windows.Forms.Label()
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.pictureBox1 = New System.Windows.Forms.PictureBox()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.fromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.fromWebcamToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.button4 = New System.Windows.Forms.Button()
		Me.button5 = New System.Windows.Forms.Button()
		Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.comboBox1 = New System.Windows.Forms.ComboBox()
		Me.textBox1 = New System.Windows.Forms.TextBox()
		Me.comboBox3 = New System.Windows.Forms.ComboBox()
		Me.textBox2 = New System.Windows.Forms.TextBox()
		Me.button6 = New System.Windows.Forms.Button()
		Me.checkBox2 = New System.Windows.Forms.CheckBox()
		Me.errorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
		Me.comboBox4 = New System.Windows.Forms.ComboBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.tabControl1 = New System.Windows.Forms.TabControl()
		Me.tabPage1 = New System.Windows.Forms.TabPage()
		Me.tabPage2 = New System.Windows.Forms.TabPage()
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.label2 = New System.Windows.Forms.Label()
		Me.textBox3 = New System.Windows.Forms.TextBox()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.textBox15 = New System.Windows.Forms.TextBox()
		Me.textBox14 = New System.Windows.Forms.TextBox()
		Me.label8 = New System.Windows.Forms.Label()
		Me.host = New System.Windows.Forms.Panel()
		Me.panel3 = New System.Windows.Forms.Panel()
		Me.flowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.linkLabel3 = New System.Windows.Forms.LinkLabel()
		Me.linkLabel2 = New System.Windows.Forms.LinkLabel()
		Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
		Me.panel1.SuspendLayout
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		CType(Me.errorProvider1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.tabControl1.SuspendLayout
		Me.panel2.SuspendLayout
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.host.SuspendLayout
		Me.panel3.SuspendLayout
		Me.SuspendLayout
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.AutoEllipsis = true
		Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button1.Location = New System.Drawing.Point(506, 7)
		Me.button1.Margin = New System.Windows.Forms.Padding(4)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(104, 32)
		Me.button1.TabIndex = 0
		Me.button1.Text = "Save"
		Me.toolTip1.SetToolTip(Me.button1, "Save changes")
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.AutoEllipsis = true
		Me.button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button2.Location = New System.Drawing.Point(615, 7)
		Me.button2.Margin = New System.Windows.Forms.Padding(4)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(112, 32)
		Me.button2.TabIndex = 1
		Me.button2.Text = "Close"
		Me.toolTip1.SetToolTip(Me.button2, "Close")
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'panel1
		'
		Me.panel1.BackColor = System.Drawing.Color.White
		Me.panel1.Controls.Add(Me.button7)
		Me.panel1.Controls.Add(Me.button3)
		Me.panel1.Controls.Add(Me.button2)
		Me.panel1.Controls.Add(Me.button1)
		Me.panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel1.Location = New System.Drawing.Point(0, 343)
		Me.panel1.Margin = New System.Windows.Forms.Padding(4)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(734, 44)
		Me.panel1.TabIndex = 2
		'
		'button7
		'
		Me.button7.Location = New System.Drawing.Point(9, 6)
		Me.button7.Name = "button7"
		Me.button7.Size = New System.Drawing.Size(142, 33)
		Me.button7.TabIndex = 3
		Me.button7.Text = "Add Guardian"
		Me.button7.UseVisualStyleBackColor = true
		Me.button7.Visible = false
		AddHandler Me.button7.Click, AddressOf Me.Button7Click
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.AutoEllipsis = true
		Me.button3.Location = New System.Drawing.Point(357, 7)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(142, 32)
		Me.button3.TabIndex = 2
		Me.button3.Text = "Save and New"
		Me.toolTip1.SetToolTip(Me.button3, "Save and Add another Student")
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'textBox8
		'
		Me.textBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox8.BackColor = System.Drawing.Color.White
		Me.textBox8.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.textBox8.Location = New System.Drawing.Point(307, 188)
		Me.textBox8.Margin = New System.Windows.Forms.Padding(4)
		Me.textBox8.MaxLength = 2
		Me.textBox8.Name = "textBox8"
		Me.textBox8.Size = New System.Drawing.Size(71, 32)
		Me.textBox8.TabIndex = 26
		Me.textBox8.Text = "DD"
		Me.textBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.toolTip1.SetToolTip(Me.textBox8, "Day")
		AddHandler Me.textBox8.Leave, AddressOf Me.TextBox6Leave
		AddHandler Me.textBox8.KeyPress, AddressOf Me.TextBox6KeyPress
		AddHandler Me.textBox8.Enter, AddressOf Me.TextBox6Enter
		'
		'textBox7
		'
		Me.textBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox7.BackColor = System.Drawing.Color.White
		Me.textBox7.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.textBox7.Location = New System.Drawing.Point(136, 152)
		Me.textBox7.Margin = New System.Windows.Forms.Padding(4)
		Me.textBox7.MaxLength = 70
		Me.textBox7.Name = "textBox7"
		Me.textBox7.Size = New System.Drawing.Size(335, 32)
		Me.textBox7.TabIndex = 19
		Me.toolTip1.SetToolTip(Me.textBox7, "Place of birth")
		'
		'textBox6
		'
		Me.textBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox6.BackColor = System.Drawing.Color.White
		Me.textBox6.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.textBox6.Location = New System.Drawing.Point(309, 116)
		Me.textBox6.Margin = New System.Windows.Forms.Padding(4)
		Me.textBox6.MaxLength = 2
		Me.textBox6.Name = "textBox6"
		Me.textBox6.Size = New System.Drawing.Size(69, 32)
		Me.textBox6.TabIndex = 17
		Me.textBox6.Text = "DD"
		Me.textBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.toolTip1.SetToolTip(Me.textBox6, "Day")
		AddHandler Me.textBox6.Leave, AddressOf Me.TextBox6Leave
		AddHandler Me.textBox6.KeyPress, AddressOf Me.TextBox6KeyPress
		AddHandler Me.textBox6.Enter, AddressOf Me.TextBox6Enter
		'
		'comboBox2
		'
		Me.comboBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.comboBox2.BackColor = System.Drawing.Color.White
		Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox2.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.comboBox2.FormattingEnabled = true
		Me.comboBox2.Location = New System.Drawing.Point(136, 77)
		Me.comboBox2.Margin = New System.Windows.Forms.Padding(4)
		Me.comboBox2.Name = "comboBox2"
		Me.comboBox2.Size = New System.Drawing.Size(214, 33)
		Me.comboBox2.TabIndex = 15
		Me.toolTip1.SetToolTip(Me.comboBox2, "Gender")
		'
		'textBox5
		'
		Me.textBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox5.BackColor = System.Drawing.Color.White
		Me.textBox5.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.textBox5.Location = New System.Drawing.Point(136, 42)
		Me.textBox5.Margin = New System.Windows.Forms.Padding(4)
		Me.textBox5.MaxLength = 70
		Me.textBox5.Name = "textBox5"
		Me.textBox5.Size = New System.Drawing.Size(336, 32)
		Me.textBox5.TabIndex = 14
		Me.toolTip1.SetToolTip(Me.textBox5, "Student's name")
		AddHandler Me.textBox5.TextChanged, AddressOf Me.TextBox5TextChanged
		AddHandler Me.textBox5.Leave, AddressOf Me.TextBox5Leave
		'
		'textBox4
		'
		Me.textBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox4.BackColor = System.Drawing.Color.Silver
		Me.textBox4.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.textBox4.Location = New System.Drawing.Point(136, 7)
		Me.textBox4.Margin = New System.Windows.Forms.Padding(4)
		Me.textBox4.MaxLength = 20
		Me.textBox4.Name = "textBox4"
		Me.textBox4.ReadOnly = true
		Me.textBox4.Size = New System.Drawing.Size(192, 32)
		Me.textBox4.TabIndex = 13
		Me.toolTip1.SetToolTip(Me.textBox4, "Registration Number")
		AddHandler Me.textBox4.DoubleClick, AddressOf Me.TextBox4DoubleClick
		AddHandler Me.textBox4.Leave, AddressOf Me.TextBox4Leave
		'
		'label14
		'
		Me.label14.BackColor = System.Drawing.Color.Transparent
		Me.label14.Location = New System.Drawing.Point(10, 189)
		Me.label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label14.Name = "label14"
		Me.label14.Size = New System.Drawing.Size(131, 33)
		Me.label14.TabIndex = 9
		Me.label14.Text = "Date Enroled"
		'
		'label13
		'
		Me.label13.BackColor = System.Drawing.Color.Transparent
		Me.label13.Location = New System.Drawing.Point(10, 154)
		Me.label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label13.Name = "label13"
		Me.label13.Size = New System.Drawing.Size(131, 33)
		Me.label13.TabIndex = 8
		Me.label13.Text = "Place of Birth"
		'
		'label12
		'
		Me.label12.BackColor = System.Drawing.Color.Transparent
		Me.label12.Location = New System.Drawing.Point(10, 118)
		Me.label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label12.Name = "label12"
		Me.label12.Size = New System.Drawing.Size(131, 33)
		Me.label12.TabIndex = 7
		Me.label12.Text = "Date of Birth"
		AddHandler Me.label12.Click, AddressOf Me.Label12Click
		'
		'label11
		'
		Me.label11.BackColor = System.Drawing.Color.Transparent
		Me.label11.Location = New System.Drawing.Point(10, 84)
		Me.label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label11.Name = "label11"
		Me.label11.Size = New System.Drawing.Size(131, 22)
		Me.label11.TabIndex = 12
		Me.label11.Text = "Sex"
		'
		'label10
		'
		Me.label10.BackColor = System.Drawing.Color.Transparent
		Me.label10.Location = New System.Drawing.Point(10, 54)
		Me.label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label10.Name = "label10"
		Me.label10.Size = New System.Drawing.Size(131, 33)
		Me.label10.TabIndex = 11
		Me.label10.Text = "Name"
		'
		'label9
		'
		Me.label9.BackColor = System.Drawing.Color.Transparent
		Me.label9.Location = New System.Drawing.Point(10, 14)
		Me.label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label9.Name = "label9"
		Me.label9.Size = New System.Drawing.Size(131, 33)
		Me.label9.TabIndex = 10
		Me.label9.Text = "Reg. Num"
		'
		'checkBox1
		'
		Me.checkBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.checkBox1.Location = New System.Drawing.Point(10, 233)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(142, 20)
		Me.checkBox1.TabIndex = 28
		Me.checkBox1.Text = "Active"
		Me.toolTip1.SetToolTip(Me.checkBox1, "Is the student still with the school?")
		Me.checkBox1.UseVisualStyleBackColor = true
		'
		'pictureBox1
		'
		Me.pictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.pictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pictureBox1.ContextMenuStrip = Me.contextMenuStrip1
		Me.pictureBox1.Location = New System.Drawing.Point(493, 6)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(210, 203)
		Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.pictureBox1.TabIndex = 20
		Me.pictureBox1.TabStop = false
		Me.toolTip1.SetToolTip(Me.pictureBox1, "Double-click to enlarge")
		AddHandler Me.pictureBox1.DoubleClick, AddressOf Me.PictureBox1DoubleClick
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 10!)
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fromFileToolStripMenuItem, Me.fromWebcamToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(142, 52)
		Me.contextMenuStrip1.Text = "Add image"
		'
		'fromFileToolStripMenuItem
		'
		Me.fromFileToolStripMenuItem.Name = "fromFileToolStripMenuItem"
		Me.fromFileToolStripMenuItem.Size = New System.Drawing.Size(141, 24)
		Me.fromFileToolStripMenuItem.Text = "From file"
		AddHandler Me.fromFileToolStripMenuItem.Click, AddressOf Me.FromFileToolStripMenuItemClick
		'
		'fromWebcamToolStripMenuItem
		'
		Me.fromWebcamToolStripMenuItem.Name = "fromWebcamToolStripMenuItem"
		Me.fromWebcamToolStripMenuItem.Size = New System.Drawing.Size(141, 24)
		Me.fromWebcamToolStripMenuItem.Text = "From Webcam"
		AddHandler Me.fromWebcamToolStripMenuItem.Click, AddressOf Me.FromWebcamToolStripMenuItemClick
		'
		'button4
		'
		Me.button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button4.AutoEllipsis = true
		Me.button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
		Me.button4.ContextMenuStrip = Me.contextMenuStrip1
		Me.button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button4.Location = New System.Drawing.Point(639, 208)
		Me.button4.Name = "button4"
		Me.button4.Size = New System.Drawing.Size(34, 27)
		Me.button4.TabIndex = 29
		Me.button4.Text = "+"
		Me.toolTip1.SetToolTip(Me.button4, "Add Picture")
		Me.button4.UseVisualStyleBackColor = false
		AddHandler Me.button4.Click, AddressOf Me.Button4Click
		'
		'button5
		'
		Me.button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button5.AutoEllipsis = true
		Me.button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.button5.Enabled = false
		Me.button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button5.Location = New System.Drawing.Point(672, 208)
		Me.button5.Name = "button5"
		Me.button5.Size = New System.Drawing.Size(31, 27)
		Me.button5.TabIndex = 30
		Me.button5.Text = "x"
		Me.toolTip1.SetToolTip(Me.button5, "Delete Picture")
		Me.button5.UseVisualStyleBackColor = false
		AddHandler Me.button5.Click, AddressOf Me.Button5Click
		'
		'comboBox1
		'
		Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox1.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.comboBox1.FormattingEnabled = true
		Me.comboBox1.Location = New System.Drawing.Point(136, 115)
		Me.comboBox1.Name = "comboBox1"
		Me.comboBox1.Size = New System.Drawing.Size(166, 33)
		Me.comboBox1.TabIndex = 16
		Me.toolTip1.SetToolTip(Me.comboBox1, "Month")
		'
		'textBox1
		'
		Me.textBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox1.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.textBox1.Location = New System.Drawing.Point(385, 116)
		Me.textBox1.MaxLength = 4
		Me.textBox1.Name = "textBox1"
		Me.textBox1.Size = New System.Drawing.Size(86, 32)
		Me.textBox1.TabIndex = 18
		Me.textBox1.Text = "YYYY"
		Me.textBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.toolTip1.SetToolTip(Me.textBox1, "Year")
		AddHandler Me.textBox1.Leave, AddressOf Me.TextBox1Leave
		AddHandler Me.textBox1.KeyPress, AddressOf Me.TextBox6KeyPress
		AddHandler Me.textBox1.Enter, AddressOf Me.TextBox1Enter
		'
		'comboBox3
		'
		Me.comboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox3.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.comboBox3.FormattingEnabled = true
		Me.comboBox3.Location = New System.Drawing.Point(136, 188)
		Me.comboBox3.Name = "comboBox3"
		Me.comboBox3.Size = New System.Drawing.Size(164, 33)
		Me.comboBox3.TabIndex = 25
		Me.toolTip1.SetToolTip(Me.comboBox3, "Month")
		'
		'textBox2
		'
		Me.textBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox2.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.textBox2.Location = New System.Drawing.Point(385, 188)
		Me.textBox2.MaxLength = 4
		Me.textBox2.Name = "textBox2"
		Me.textBox2.Size = New System.Drawing.Size(86, 32)
		Me.textBox2.TabIndex = 27
		Me.textBox2.Text = "YYYY"
		Me.textBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.toolTip1.SetToolTip(Me.textBox2, "Year")
		AddHandler Me.textBox2.Leave, AddressOf Me.TextBox1Leave
		AddHandler Me.textBox2.KeyPress, AddressOf Me.TextBox6KeyPress
		AddHandler Me.textBox2.Enter, AddressOf Me.TextBox1Enter
		'
		'button6
		'
		Me.button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11!)
		Me.button6.Location = New System.Drawing.Point(447, 262)
		Me.button6.Name = "button6"
		Me.button6.Size = New System.Drawing.Size(24, 33)
		Me.button6.TabIndex = 33
		Me.button6.Text = "C"
		Me.toolTip1.SetToolTip(Me.button6, "Change school Section")
		Me.button6.UseVisualStyleBackColor = true
		AddHandler Me.button6.Click, AddressOf Me.Button6Click
		'
		'checkBox2
		'
		Me.checkBox2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.checkBox2.Location = New System.Drawing.Point(240, 230)
		Me.checkBox2.Name = "checkBox2"
		Me.checkBox2.Size = New System.Drawing.Size(120, 24)
		Me.checkBox2.TabIndex = 37
		Me.checkBox2.Text = "Old Student"
		Me.toolTip1.SetToolTip(Me.checkBox2, "Force Student to be a new student though New")
		Me.checkBox2.UseVisualStyleBackColor = true
		'
		'errorProvider1
		'
		Me.errorProvider1.ContainerControl = Me
		'
		'comboBox4
		'
		Me.comboBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.comboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox4.Enabled = false
		Me.comboBox4.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.comboBox4.FormattingEnabled = true
		Me.comboBox4.Location = New System.Drawing.Point(138, 262)
		Me.comboBox4.Name = "comboBox4"
		Me.comboBox4.Size = New System.Drawing.Size(309, 33)
		Me.comboBox4.TabIndex = 31
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(10, 267)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(111, 16)
		Me.label1.TabIndex = 32
		Me.label1.Text = "School Section"
		'
		'tabControl1
		'
		Me.tabControl1.Controls.Add(Me.tabPage1)
		Me.tabControl1.Controls.Add(Me.tabPage2)
		Me.tabControl1.Dock = System.Windows.Forms.DockStyle.Top
		Me.tabControl1.Location = New System.Drawing.Point(0, 0)
		Me.tabControl1.Name = "tabControl1"
		Me.tabControl1.SelectedIndex = 0
		Me.tabControl1.Size = New System.Drawing.Size(734, 26)
		Me.tabControl1.TabIndex = 34
		AddHandler Me.tabControl1.SelectedIndexChanged, AddressOf Me.TabControl1SelectedIndexChanged
		'
		'tabPage1
		'
		Me.tabPage1.Location = New System.Drawing.Point(4, 25)
		Me.tabPage1.Name = "tabPage1"
		Me.tabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.tabPage1.Size = New System.Drawing.Size(726, 0)
		Me.tabPage1.TabIndex = 0
		Me.tabPage1.Text = "Personal Details"
		Me.tabPage1.UseVisualStyleBackColor = true
		'
		'tabPage2
		'
		Me.tabPage2.Location = New System.Drawing.Point(4, 25)
		Me.tabPage2.Name = "tabPage2"
		Me.tabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.tabPage2.Size = New System.Drawing.Size(726, 0)
		Me.tabPage2.TabIndex = 1
		Me.tabPage2.Text = "Guardian Information"
		Me.tabPage2.UseVisualStyleBackColor = true
		'
		'panel2
		'
		Me.panel2.Controls.Add(Me.label2)
		Me.panel2.Controls.Add(Me.textBox3)
		Me.panel2.Controls.Add(Me.dataGridView1)
		Me.panel2.Controls.Add(Me.checkBox2)
		Me.panel2.Controls.Add(Me.textBox15)
		Me.panel2.Controls.Add(Me.textBox14)
		Me.panel2.Controls.Add(Me.label8)
		Me.panel2.Controls.Add(Me.comboBox3)
		Me.panel2.Controls.Add(Me.label1)
		Me.panel2.Controls.Add(Me.comboBox4)
		Me.panel2.Controls.Add(Me.button6)
		Me.panel2.Controls.Add(Me.textBox2)
		Me.panel2.Controls.Add(Me.textBox1)
		Me.panel2.Controls.Add(Me.comboBox1)
		Me.panel2.Controls.Add(Me.button5)
		Me.panel2.Controls.Add(Me.button4)
		Me.panel2.Controls.Add(Me.pictureBox1)
		Me.panel2.Controls.Add(Me.checkBox1)
		Me.panel2.Controls.Add(Me.textBox8)
		Me.panel2.Controls.Add(Me.textBox7)
		Me.panel2.Controls.Add(Me.textBox6)
		Me.panel2.Controls.Add(Me.comboBox2)
		Me.panel2.Controls.Add(Me.textBox5)
		Me.panel2.Controls.Add(Me.textBox4)
		Me.panel2.Controls.Add(Me.label14)
		Me.panel2.Controls.Add(Me.label13)
		Me.panel2.Controls.Add(Me.label12)
		Me.panel2.Controls.Add(Me.label11)
		Me.panel2.Controls.Add(Me.label10)
		Me.panel2.Controls.Add(Me.label9)
		Me.panel2.Location = New System.Drawing.Point(7, 6)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(723, 311)
		Me.panel2.TabIndex = 35
		AddHandler Me.panel2.Click, AddressOf Me.Panel2Click
		'
		'label2
		'
		Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label2.AutoSize = true
		Me.label2.BackColor = System.Drawing.Color.Transparent
		Me.label2.Location = New System.Drawing.Point(336, 17)
		Me.label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(31, 16)
		Me.label2.TabIndex = 40
		Me.label2.Text = "UID"
		'
		'textBox3
		'
		Me.textBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox3.Font = New System.Drawing.Font("Segoe UI Light", 14!)
		Me.textBox3.Location = New System.Drawing.Point(371, 7)
		Me.textBox3.MaxLength = 15
		Me.textBox3.Name = "textBox3"
		Me.textBox3.ReadOnly = true
		Me.textBox3.Size = New System.Drawing.Size(100, 32)
		Me.textBox3.TabIndex = 39
		AddHandler Me.textBox3.MouseDoubleClick, AddressOf Me.TextBox3MouseDoubleClick
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.dataGridView1.ColumnHeadersVisible = false
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4})
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(135, 75)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(579, 83)
		Me.dataGridView1.TabIndex = 38
		Me.dataGridView1.Visible = false
		AddHandler Me.dataGridView1.CellMouseDoubleClick, AddressOf Me.DataGridView1CellMouseDoubleClick
		'
		'Column1
		'
		Me.Column1.HeaderText = "Student ID"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		Me.Column1.Width = 75
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column2.HeaderText = "Student's Name"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'Column3
		'
		Me.Column3.HeaderText = "Date of Birth"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		Me.Column3.Width = 80
		'
		'Column4
		'
		Me.Column4.HeaderText = "Class"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		Me.Column4.Width = 120
		'
		'textBox15
		'
		Me.textBox15.Location = New System.Drawing.Point(499, 120)
		Me.textBox15.Name = "textBox15"
		Me.textBox15.Size = New System.Drawing.Size(127, 22)
		Me.textBox15.TabIndex = 36
		Me.textBox15.Visible = false
		'
		'textBox14
		'
		Me.textBox14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.textBox14.Location = New System.Drawing.Point(507, 273)
		Me.textBox14.Name = "textBox14"
		Me.textBox14.ReadOnly = true
		Me.textBox14.Size = New System.Drawing.Size(204, 26)
		Me.textBox14.TabIndex = 35
		Me.textBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'label8
		'
		Me.label8.Location = New System.Drawing.Point(532, 250)
		Me.label8.Name = "label8"
		Me.label8.Size = New System.Drawing.Size(155, 20)
		Me.label8.TabIndex = 34
		Me.label8.Text = "Current Class"
		Me.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'host
		'
		Me.host.Controls.Add(Me.panel3)
		Me.host.Controls.Add(Me.panel2)
		Me.host.Dock = System.Windows.Forms.DockStyle.Fill
		Me.host.Location = New System.Drawing.Point(0, 26)
		Me.host.Name = "host"
		Me.host.Size = New System.Drawing.Size(734, 317)
		Me.host.TabIndex = 36
		'
		'panel3
		'
		Me.panel3.BackColor = System.Drawing.Color.Transparent
		Me.panel3.Controls.Add(Me.flowLayoutPanel1)
		Me.panel3.Controls.Add(Me.linkLabel3)
		Me.panel3.Controls.Add(Me.linkLabel2)
		Me.panel3.Controls.Add(Me.linkLabel1)
		Me.panel3.Location = New System.Drawing.Point(999, 997)
		Me.panel3.Name = "panel3"
		Me.panel3.Size = New System.Drawing.Size(673, 308)
		Me.panel3.TabIndex = 36
		'
		'flowLayoutPanel1
		'
		Me.flowLayoutPanel1.AutoScroll = true
		Me.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.flowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
		Me.flowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
		Me.flowLayoutPanel1.Name = "flowLayoutPanel1"
		Me.flowLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 15)
		Me.flowLayoutPanel1.Size = New System.Drawing.Size(673, 308)
		Me.flowLayoutPanel1.TabIndex = 4
		'
		'linkLabel3
		'
		Me.linkLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.linkLabel3.Enabled = false
		Me.linkLabel3.Location = New System.Drawing.Point(175, 279)
		Me.linkLabel3.Name = "linkLabel3"
		Me.linkLabel3.Size = New System.Drawing.Size(55, 24)
		Me.linkLabel3.TabIndex = 3
		Me.linkLabel3.TabStop = true
		Me.linkLabel3.Text = "Edit"
		Me.linkLabel3.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'linkLabel2
		'
		Me.linkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.linkLabel2.Enabled = false
		Me.linkLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.linkLabel2.Location = New System.Drawing.Point(93, 279)
		Me.linkLabel2.Name = "linkLabel2"
		Me.linkLabel2.Size = New System.Drawing.Size(55, 24)
		Me.linkLabel2.TabIndex = 3
		Me.linkLabel2.TabStop = true
		Me.linkLabel2.Text = "Delete"
		Me.linkLabel2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'linkLabel1
		'
		Me.linkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.linkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.linkLabel1.Location = New System.Drawing.Point(14, 279)
		Me.linkLabel1.Name = "linkLabel1"
		Me.linkLabel1.Size = New System.Drawing.Size(55, 24)
		Me.linkLabel1.TabIndex = 3
		Me.linkLabel1.TabStop = true
		Me.linkLabel1.Text = "Add"
		Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
		'
		'Student
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(734, 387)
		Me.ControlBox = false
		Me.Controls.Add(Me.host)
		Me.Controls.Add(Me.panel1)
		Me.Controls.Add(Me.tabControl1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximumSize = New System.Drawing.Size(750, 426)
		Me.MinimumSize = New System.Drawing.Size(709, 426)
		Me.Name = "Student"
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "New Student"
		AddHandler Load, AddressOf Me.StudentLoad
		Me.panel1.ResumeLayout(false)
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		CType(Me.errorProvider1,System.ComponentModel.ISupportInitialize).EndInit
		Me.tabControl1.ResumeLayout(false)
		Me.panel2.ResumeLayout(false)
		Me.panel2.PerformLayout
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.host.ResumeLayout(false)
		Me.panel3.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private linkLabel3 As System.Windows.Forms.LinkLabel
	Private linkLabel2 As System.Windows.Forms.LinkLabel
	Private linkLabel1 As System.Windows.Forms.LinkLabel
	Private flowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Private panel3 As System.Windows.Forms.Panel
	Private tabPage2 As System.Windows.Forms.TabPage
	Private tabPage1 As System.Windows.Forms.TabPage
	Private tabControl1 As System.Windows.Forms.TabControl
	Private label1 As System.Windows.Forms.Label
	Public comboBox4 As System.Windows.Forms.ComboBox
	Private button6 As System.Windows.Forms.Button
	Private checkBox2 As System.Windows.Forms.CheckBox
	Private errorProvider1 As System.Windows.Forms.ErrorProvider
	Private comboBox1 As System.Windows.Forms.ComboBox
	Private comboBox3 As System.Windows.Forms.ComboBox
	Private textBox1 As System.Windows.Forms.TextBox
	Private textBox2 As System.Windows.Forms.TextBox
	Private toolTip1 As System.Windows.Forms.ToolTip
	Private button5 As System.Windows.Forms.Button
	Private button4 As System.Windows.Forms.Button
	Private label14 As System.Windows.Forms.Label
	Private label13 As System.Windows.Forms.Label
	Private label12 As System.Windows.Forms.Label
	Private label11 As System.Windows.Forms.Label
	Private label10 As System.Windows.Forms.Label
	Private label9 As System.Windows.Forms.Label
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private panel2 As System.Windows.Forms.Panel
	Private button7 As System.Windows.Forms.Button
	Public button3 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private panel1 As System.Windows.Forms.Panel
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private fromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private fromWebcamToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private pictureBox1 As System.Windows.Forms.PictureBox
	Public textBox5 As System.Windows.Forms.TextBox
	Public comboBox2 As System.Windows.Forms.ComboBox
	Private textBox6 As System.Windows.Forms.TextBox
	Private textBox7 As System.Windows.Forms.TextBox
	Private textBox8 As System.Windows.Forms.TextBox
	Private textBox4 As System.Windows.Forms.TextBox
	Private label8 As System.Windows.Forms.Label
	Private textBox14 As System.Windows.Forms.TextBox
	Private textBox15 As System.Windows.Forms.TextBox
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private textBox3 As System.Windows.Forms.TextBox
	Private label2 As System.Windows.Forms.Label
	Private host As System.Windows.Forms.Panel
End Class
