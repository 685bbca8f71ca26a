Partial Class StudentSelect
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Private Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private checkBox2 As System.Windows.Forms.CheckBox
    Private checkBox1 As System.Windows.Forms.CheckBox
    Private Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private timer1 As System.Windows.Forms.Timer
    Private checkBox15 As System.Windows.Forms.CheckBox
    Private label3 As System.Windows.Forms.Label
    Private comboBox2 As System.Windows.Forms.ComboBox
    Private printToPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private button10 As System.Windows.Forms.Button
    Private button9 As System.Windows.Forms.Button
    Private label2 As System.Windows.Forms.Label
    Private button8 As System.Windows.Forms.Button
    Private button7 As System.Windows.Forms.Button
    Private Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private button6 As System.Windows.Forms.Button
    Private button5 As System.Windows.Forms.Button
    Private groupBox6 As System.Windows.Forms.GroupBox
    Private checkBox7 As System.Windows.Forms.CheckBox
    Private setFontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private resetFontSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private clearFontSettings As System.Windows.Forms.ContextMenuStrip
    Private button4 As System.Windows.Forms.Button
    Private linkLabel4 As System.Windows.Forms.LinkLabel
    Private Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private textBox1 As System.Windows.Forms.TextBox
    Private radioButton3 As System.Windows.Forms.RadioButton
    Private radioButton4 As System.Windows.Forms.RadioButton
    Private groupBox4 As System.Windows.Forms.GroupBox
    Private Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private checkBox4 As System.Windows.Forms.CheckBox
    Private groupBox2 As System.Windows.Forms.GroupBox
    Private label1 As System.Windows.Forms.Label
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private toolTip1 As System.Windows.Forms.ToolTip
    Private Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column5 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private button3 As System.Windows.Forms.Button
    Private linkLabel2 As System.Windows.Forms.LinkLabel
    Private linkLabel1 As System.Windows.Forms.LinkLabel
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private dataGridView1 As System.Windows.Forms.DataGridView

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Windows Form Designer generated code"
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.linkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.button3 = New System.Windows.Forms.Button()
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.button5 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        Me.clearFontSettings = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.setFontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.resetFontSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button8 = New System.Windows.Forms.Button()
        Me.button6 = New System.Windows.Forms.Button()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.checkBox4 = New System.Windows.Forms.CheckBox()
        Me.checkBox7 = New System.Windows.Forms.CheckBox()
        Me.groupBox4 = New System.Windows.Forms.GroupBox()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.radioButton4 = New System.Windows.Forms.RadioButton()
        Me.radioButton3 = New System.Windows.Forms.RadioButton()
        Me.linkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.groupBox6 = New System.Windows.Forms.GroupBox()
        Me.button7 = New System.Windows.Forms.Button()
        Me.label2 = New System.Windows.Forms.Label()
        Me.button9 = New System.Windows.Forms.Button()
        Me.button10 = New System.Windows.Forms.Button()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.printToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.printToPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.comboBox2 = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.checkBox15 = New System.Windows.Forms.CheckBox()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.checkBox1 = New System.Windows.Forms.CheckBox()
        Me.checkBox2 = New System.Windows.Forms.CheckBox()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.clearFontSettings.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox4.SuspendLayout()
        Me.groupBox6.SuspendLayout()
        Me.contextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dataGridView1
        '
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.AllowUserToResizeColumns = False
        Me.dataGridView1.AllowUserToResizeRows = False
        Me.dataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        dataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        dataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(1, 4, 1, 4)
        dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10, Me.Column11, Me.Column12, Me.Column13, Me.Column14, Me.Column15, Me.Column16})
        Me.dataGridView1.EnableHeadersVisualStyles = False
        Me.dataGridView1.Location = New System.Drawing.Point(9, 75)
        Me.dataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.ReadOnly = True
        Me.dataGridView1.RowHeadersVisible = False
        dataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dataGridView1.RowsDefaultCellStyle = dataGridViewCellStyle2
        Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView1.Size = New System.Drawing.Size(621, 494)
        Me.dataGridView1.TabIndex = 0
        AddHandler Me.dataGridView1.CellClick, AddressOf Me.DataGridView1CellClick
        AddHandler Me.dataGridView1.CellContentClick, AddressOf Me.DataGridView1CellContentClick
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(16, 576)
        Me.button1.Margin = New System.Windows.Forms.Padding(4)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(89, 29)
        Me.button1.TabIndex = 1
        Me.button1.Text = "Print"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(791, 571)
        Me.button2.Margin = New System.Windows.Forms.Padding(4)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(89, 29)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'linkLabel1
        '
        Me.linkLabel1.LinkColor = System.Drawing.Color.Blue
        Me.linkLabel1.Location = New System.Drawing.Point(12, 49)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(99, 23)
        Me.linkLabel1.TabIndex = 3
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "Select All"
        AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
        '
        'linkLabel2
        '
        Me.linkLabel2.LinkColor = System.Drawing.Color.Blue
        Me.linkLabel2.Location = New System.Drawing.Point(118, 49)
        Me.linkLabel2.Name = "linkLabel2"
        Me.linkLabel2.Size = New System.Drawing.Size(99, 23)
        Me.linkLabel2.TabIndex = 3
        Me.linkLabel2.TabStop = True
        Me.linkLabel2.Text = "Deselect All"
        AddHandler Me.linkLabel2.LinkClicked, AddressOf Me.LinkLabel2LinkClicked
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.button3.Location = New System.Drawing.Point(145, 576)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(89, 29)
        Me.button3.TabIndex = 4
        Me.button3.Text = "Preview"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button5
        '
        Me.button5.Location = New System.Drawing.Point(110, 17)
        Me.button5.Name = "button5"
        Me.button5.Size = New System.Drawing.Size(74, 30)
        Me.button5.TabIndex = 2
        Me.button5.Text = "Custom"
        Me.toolTip1.SetToolTip(Me.button5, "use a custom watermark other than the logo")
        Me.button5.UseVisualStyleBackColor = True
        AddHandler Me.button5.Click, AddressOf Me.Button5Click
        '
        'button4
        '
        Me.button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button4.ContextMenuStrip = Me.clearFontSettings
        Me.button4.Location = New System.Drawing.Point(482, 39)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(148, 34)
        Me.button4.TabIndex = 18
        Me.button4.Text = "Data font"
        Me.toolTip1.SetToolTip(Me.button4, "Right click to set and reset data font")
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'clearFontSettings
        '
        Me.clearFontSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.setFontToolStripMenuItem, Me.resetFontSettingsToolStripMenuItem})
        Me.clearFontSettings.Name = "clearFontSettings"
        Me.clearFontSettings.Size = New System.Drawing.Size(175, 48)
        '
        'setFontToolStripMenuItem
        '
        Me.setFontToolStripMenuItem.Name = "setFontToolStripMenuItem"
        Me.setFontToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.setFontToolStripMenuItem.Text = "Set Font"
        AddHandler Me.setFontToolStripMenuItem.Click, AddressOf Me.SetFontToolStripMenuItemClick
        '
        'resetFontSettingsToolStripMenuItem
        '
        Me.resetFontSettingsToolStripMenuItem.Name = "resetFontSettingsToolStripMenuItem"
        Me.resetFontSettingsToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.resetFontSettingsToolStripMenuItem.Text = "Reset Font Settings"
        AddHandler Me.resetFontSettingsToolStripMenuItem.Click, AddressOf Me.ResetFontSettingsToolStripMenuItemClick
        '
        'groupBox1
        '
        Me.groupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Enabled = False
        Me.groupBox1.Location = New System.Drawing.Point(656, 234)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(225, 106)
        Me.groupBox1.TabIndex = 12
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Terminal Report Settings"
        AddHandler Me.groupBox1.Enter, AddressOf Me.GroupBox1Enter
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label1.Location = New System.Drawing.Point(7, 18)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(203, 76)
        Me.label1.TabIndex = 11
        AddHandler Me.label1.Click, AddressOf Me.Label1Click
        '
        'button8
        '
        Me.button8.Location = New System.Drawing.Point(656, 346)
        Me.button8.Name = "button8"
        Me.button8.Size = New System.Drawing.Size(210, 30)
        Me.button8.TabIndex = 18
        Me.button8.Text = "Standard Report Settings"
        Me.button8.UseVisualStyleBackColor = True
        AddHandler Me.button8.Click, AddressOf Me.Button8Click
        '
        'button6
        '
        Me.button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button6.Location = New System.Drawing.Point(482, 5)
        Me.button6.Name = "button6"
        Me.button6.Size = New System.Drawing.Size(148, 33)
        Me.button6.TabIndex = 12
        Me.button6.Text = "Advanced Settings"
        Me.button6.UseVisualStyleBackColor = True
        AddHandler Me.button6.Click, AddressOf Me.Button6Click
        '
        'groupBox2
        '
        Me.groupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox2.Controls.Add(Me.checkBox4)
        Me.groupBox2.Location = New System.Drawing.Point(657, 131)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(226, 49)
        Me.groupBox2.TabIndex = 13
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Sequence Report Settings"
        '
        'checkBox4
        '
        Me.checkBox4.Location = New System.Drawing.Point(17, 20)
        Me.checkBox4.Name = "checkBox4"
        Me.checkBox4.Size = New System.Drawing.Size(168, 22)
        Me.checkBox4.TabIndex = 0
        Me.checkBox4.Text = "Two Reports per Page"
        Me.checkBox4.UseVisualStyleBackColor = True
        AddHandler Me.checkBox4.Click, AddressOf Me.CheckBox4Click
        '
        'checkBox7
        '
        Me.checkBox7.Location = New System.Drawing.Point(15, 21)
        Me.checkBox7.Name = "checkBox7"
        Me.checkBox7.Size = New System.Drawing.Size(89, 23)
        Me.checkBox7.TabIndex = 1
        Me.checkBox7.Text = "Enabled"
        Me.checkBox7.UseVisualStyleBackColor = True
        AddHandler Me.checkBox7.CheckStateChanged, AddressOf Me.CheckBox7CheckStateChanged
        AddHandler Me.checkBox7.Click, AddressOf Me.CheckBox7Click
        '
        'groupBox4
        '
        Me.groupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox4.Controls.Add(Me.textBox1)
        Me.groupBox4.Controls.Add(Me.comboBox1)
        Me.groupBox4.Controls.Add(Me.radioButton4)
        Me.groupBox4.Controls.Add(Me.radioButton3)
        Me.groupBox4.Location = New System.Drawing.Point(657, 5)
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.Size = New System.Drawing.Size(226, 124)
        Me.groupBox4.TabIndex = 15
        Me.groupBox4.TabStop = False
        Me.groupBox4.Text = "By fee filtering"
        '
        'textBox1
        '
        Me.textBox1.Enabled = False
        Me.textBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBox1.Location = New System.Drawing.Point(15, 89)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(194, 26)
        Me.textBox1.TabIndex = 3
        Me.textBox1.Text = "0"
        Me.textBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        AddHandler Me.textBox1.Validated, AddressOf Me.TextBox1Validated
        AddHandler Me.textBox1.KeyUp, AddressOf Me.TextBox1KeyUp
        AddHandler Me.textBox1.KeyPress, AddressOf Me.TextBox1KeyPress
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Enabled = False
        Me.comboBox1.Items.AddRange(New Object() {"More than", "More than or equal"})
        Me.comboBox1.Location = New System.Drawing.Point(15, 61)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(194, 24)
        Me.comboBox1.TabIndex = 2
        AddHandler Me.comboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
        '
        'radioButton4
        '
        Me.radioButton4.BackColor = System.Drawing.Color.Transparent
        Me.radioButton4.Location = New System.Drawing.Point(92, 17)
        Me.radioButton4.Name = "radioButton4"
        Me.radioButton4.Size = New System.Drawing.Size(101, 40)
        Me.radioButton4.TabIndex = 1
        Me.radioButton4.Text = "Uncheck those owing"
        Me.radioButton4.UseVisualStyleBackColor = False
        AddHandler Me.radioButton4.Click, AddressOf Me.RadioButton4Click
        '
        'radioButton3
        '
        Me.radioButton3.BackColor = System.Drawing.Color.Transparent
        Me.radioButton3.Checked = True
        Me.radioButton3.Location = New System.Drawing.Point(6, 16)
        Me.radioButton3.Name = "radioButton3"
        Me.radioButton3.Size = New System.Drawing.Size(89, 42)
        Me.radioButton3.TabIndex = 0
        Me.radioButton3.TabStop = True
        Me.radioButton3.Text = "No Filtering"
        Me.radioButton3.UseVisualStyleBackColor = False
        AddHandler Me.radioButton3.Click, AddressOf Me.RadioButton3Click
        '
        'linkLabel4
        '
        Me.linkLabel4.LinkColor = System.Drawing.Color.Blue
        Me.linkLabel4.Location = New System.Drawing.Point(236, 49)
        Me.linkLabel4.Name = "linkLabel4"
        Me.linkLabel4.Size = New System.Drawing.Size(125, 23)
        Me.linkLabel4.TabIndex = 16
        Me.linkLabel4.TabStop = True
        Me.linkLabel4.Text = "Reverse Selection"
        AddHandler Me.linkLabel4.LinkClicked, AddressOf Me.LinkLabel4LinkClicked
        '
        'groupBox6
        '
        Me.groupBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox6.Controls.Add(Me.button5)
        Me.groupBox6.Controls.Add(Me.checkBox7)
        Me.groupBox6.Location = New System.Drawing.Point(657, 183)
        Me.groupBox6.Name = "groupBox6"
        Me.groupBox6.Size = New System.Drawing.Size(226, 51)
        Me.groupBox6.TabIndex = 19
        Me.groupBox6.TabStop = False
        Me.groupBox6.Text = "Logo Watermark"
        '
        'button7
        '
        Me.button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button7.Location = New System.Drawing.Point(406, 5)
        Me.button7.Name = "button7"
        Me.button7.Size = New System.Drawing.Size(75, 68)
        Me.button7.TabIndex = 20
        Me.button7.Text = "Report" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Headers/Footers"
        Me.button7.UseVisualStyleBackColor = True
        AddHandler Me.button7.Click, AddressOf Me.Button7Click
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(450, 573)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(180, 27)
        Me.label2.TabIndex = 21
        Me.label2.Text = "0 Records"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'button9
        '
        Me.button9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.button9.Enabled = False
        Me.button9.Location = New System.Drawing.Point(242, 576)
        Me.button9.Name = "button9"
        Me.button9.Size = New System.Drawing.Size(112, 29)
        Me.button9.TabIndex = 22
        Me.button9.Text = "Upload Online"
        Me.button9.UseVisualStyleBackColor = True
        Me.button9.Visible = False
        AddHandler Me.button9.Click, AddressOf Me.Button9Click
        '
        'button10
        '
        Me.button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.button10.Font = New System.Drawing.Font("Wingdings 3", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.button10.Location = New System.Drawing.Point(105, 576)
        Me.button10.Name = "button10"
        Me.button10.Size = New System.Drawing.Size(30, 29)
        Me.button10.TabIndex = 23
        Me.button10.Text = Global.Microsoft.VisualBasic.ChrW(61570)
        Me.button10.UseVisualStyleBackColor = True
        AddHandler Me.button10.Click, AddressOf Me.Button10Click
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 13.0!)
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.printToolStripMenuItem, Me.printToPDFToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(155, 64)
        '
        'printToolStripMenuItem
        '
        Me.printToolStripMenuItem.Name = "printToolStripMenuItem"
        Me.printToolStripMenuItem.Size = New System.Drawing.Size(154, 30)
        Me.printToolStripMenuItem.Text = "Print"
        AddHandler Me.printToolStripMenuItem.Click, AddressOf Me.PrintToolStripMenuItemClick
        '
        'printToPDFToolStripMenuItem
        '
        Me.printToPDFToolStripMenuItem.Name = "printToPDFToolStripMenuItem"
        Me.printToPDFToolStripMenuItem.Size = New System.Drawing.Size(154, 30)
        Me.printToPDFToolStripMenuItem.Text = "Print to PDF"
        AddHandler Me.printToPDFToolStripMenuItem.Click, AddressOf Me.PrintToPDFToolStripMenuItemClick
        '
        'comboBox2
        '
        Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox2.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboBox2.FormattingEnabled = True
        Me.comboBox2.Items.AddRange(New Object() {"Sequence Report", "Terminal Report", "Annual Report"})
        Me.comboBox2.Location = New System.Drawing.Point(105, 10)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.Size = New System.Drawing.Size(249, 34)
        Me.comboBox2.TabIndex = 25
        AddHandler Me.comboBox2.SelectionChangeCommitted, AddressOf Me.ComboBox2SelectionChangeCommitted
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(12, 19)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(84, 16)
        Me.label3.TabIndex = 26
        Me.label3.Text = "Report Type"
        '
        'checkBox15
        '
        Me.checkBox15.Enabled = False
        Me.checkBox15.Location = New System.Drawing.Point(656, 385)
        Me.checkBox15.Name = "checkBox15"
        Me.checkBox15.Size = New System.Drawing.Size(224, 19)
        Me.checkBox15.TabIndex = 27
        Me.checkBox15.Text = "Force Report Card on One Page"
        Me.checkBox15.UseVisualStyleBackColor = True
        AddHandler Me.checkBox15.Click, AddressOf Me.CheckBox15Click
        '
        'timer1
        '
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'checkBox1
        '
        Me.checkBox1.Location = New System.Drawing.Point(656, 410)
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.Size = New System.Drawing.Size(224, 19)
        Me.checkBox1.TabIndex = 27
        Me.checkBox1.Text = "Print ONLY report with marks"
        Me.checkBox1.UseVisualStyleBackColor = True
        AddHandler Me.checkBox1.Click, AddressOf Me.CheckBox1Click
        '
        'checkBox2
        '
        Me.checkBox2.Location = New System.Drawing.Point(656, 435)
        Me.checkBox2.Name = "checkBox2"
        Me.checkBox2.Size = New System.Drawing.Size(224, 19)
        Me.checkBox2.TabIndex = 27
        Me.checkBox2.Text = "Show ONLY subjects Sat"
        Me.checkBox2.UseVisualStyleBackColor = True
        AddHandler Me.checkBox2.Click, AddressOf Me.CheckBox2Click
        '
        'Column1
        '
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column1.ToolTipText = "Select student"
        Me.Column1.Width = 30
        '
        'Column2
        '
        Me.Column2.HeaderText = "Reg No"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 130
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.HeaderText = "Student's Name"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'Column4
        '
        Me.Column4.HeaderText = "dob"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Visible = False
        '
        'Column5
        '
        Me.Column5.HeaderText = "rep"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column5.Visible = False
        '
        'Column6
        '
        Me.Column6.HeaderText = "average"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Visible = False
        '
        'Column7
        '
        Me.Column7.HeaderText = "rank"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Visible = False
        '
        'Column8
        '
        Me.Column8.HeaderText = "total"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Visible = False
        '
        'Column9
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column9.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column9.HeaderText = "Fee Owed"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.Width = 120
        '
        'Column10
        '
        Me.Column10.HeaderText = "val fee woed"
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.Visible = False
        '
        'Column11
        '
        Me.Column11.HeaderText = "annualAvg"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.Visible = False
        '
        'Column12
        '
        Me.Column12.HeaderText = "AnnualRank"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.Visible = False
        '
        'Column13
        '
        Me.Column13.HeaderText = "ClassAvg"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.Visible = False
        '
        'Column14
        '
        Me.Column14.HeaderText = "x1"
        Me.Column14.Name = "Column14"
        Me.Column14.ReadOnly = True
        Me.Column14.Visible = False
        '
        'Column15
        '
        Me.Column15.HeaderText = "x2"
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        Me.Column15.Visible = False
        '
        'Column16
        '
        Me.Column16.HeaderText = "x3"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.Visible = False
        '
        'StudentSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(894, 611)
        Me.Controls.Add(Me.button8)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.comboBox2)
        Me.Controls.Add(Me.checkBox15)
        Me.Controls.Add(Me.button10)
        Me.Controls.Add(Me.checkBox1)
        Me.Controls.Add(Me.button9)
        Me.Controls.Add(Me.checkBox2)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.button7)
        Me.Controls.Add(Me.groupBox6)
        Me.Controls.Add(Me.linkLabel4)
        Me.Controls.Add(Me.groupBox4)
        Me.Controls.Add(Me.button4)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.button6)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.linkLabel2)
        Me.Controls.Add(Me.linkLabel1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.dataGridView1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StudentSelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        AddHandler Me.Load, AddressOf Me.StudentSelectLoad
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.clearFontSettings.ResumeLayout(False)
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        Me.groupBox6.ResumeLayout(False)
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
