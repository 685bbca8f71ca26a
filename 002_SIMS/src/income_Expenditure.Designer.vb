Partial Class income_Expenditure
	Inherits System.Windows.Forms.UserControl
	
	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.label1 = New System.Windows.Forms.Label()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.button2 = New System.Windows.Forms.Button()
        Me.label2 = New System.Windows.Forms.Label()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.label4 = New System.Windows.Forms.Label()
        Me.progressLevel1 = New SIMS.progressLevel()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.addItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.editItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deleteItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.exportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.printToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panel3 = New System.Windows.Forms.Panel()
        Me.comboBox2 = New System.Windows.Forms.ComboBox()
        Me.dateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.dateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.label18 = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.label17 = New System.Windows.Forms.Label()
        Me.panel4 = New System.Windows.Forms.Panel()
        Me.label11 = New System.Windows.Forms.Label()
        Me.label10 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.panel1.SuspendLayout()
        Me.panel2.SuspendLayout()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip1.SuspendLayout()
        Me.panel3.SuspendLayout()
        Me.panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(0, 0)
        Me.label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(151, 43)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Income"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.linkLabel1)
        Me.panel1.Controls.Add(Me.comboBox1)
        Me.panel1.Controls.Add(Me.button2)
        Me.panel1.Controls.Add(Me.label2)
        Me.panel1.Controls.Add(Me.label1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(959, 43)
        Me.panel1.TabIndex = 1
        '
        'linkLabel1
        '
        Me.linkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkLabel1.LinkColor = System.Drawing.Color.Blue
        Me.linkLabel1.Location = New System.Drawing.Point(806, 8)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(147, 23)
        Me.linkLabel1.TabIndex = 3
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "Edit Budget Heads"
        Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
        '
        'comboBox1
        '
        Me.comboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Location = New System.Drawing.Point(583, 6)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(217, 28)
        Me.comboBox1.TabIndex = 2
        AddHandler Me.comboBox1.SelectedIndexChanged, AddressOf Me.ComboBox1SelectedIndexChanged
        '
        'button2
        '
        Me.button2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button2.Location = New System.Drawing.Point(268, 5)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(129, 32)
        Me.button2.TabIndex = 17
        Me.button2.Text = "Filter By Date"
        Me.button2.UseVisualStyleBackColor = False
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(461, 8)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(120, 24)
        Me.label2.TabIndex = 1
        Me.label2.Text = "Budget Head"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panel2
        '
        Me.panel2.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.panel2.Controls.Add(Me.label4)
        Me.panel2.Controls.Add(Me.progressLevel1)
        Me.panel2.Controls.Add(Me.textBox1)
        Me.panel2.Controls.Add(Me.label3)
        Me.panel2.Controls.Add(Me.button1)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel2.Location = New System.Drawing.Point(0, 276)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(959, 40)
        Me.panel2.TabIndex = 2
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label4.Location = New System.Drawing.Point(144, 10)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(76, 20)
        Me.label4.TabIndex = 4
        Me.label4.Text = "Executed"
        Me.label4.Visible = False
        '
        'progressLevel1
        '
        Me.progressLevel1.BackColor = System.Drawing.Color.White
        Me.progressLevel1.Level = 0
        Me.progressLevel1.Location = New System.Drawing.Point(233, 10)
        Me.progressLevel1.Margin = New System.Windows.Forms.Padding(4)
        Me.progressLevel1.Name = "progressLevel1"
        Me.progressLevel1.Size = New System.Drawing.Size(264, 23)
        Me.progressLevel1.TabIndex = 3
        Me.progressLevel1.Visible = False
        AddHandler Me.progressLevel1.MouseLeave, AddressOf Me.ProgressLevel1MouseLeave
        AddHandler Me.progressLevel1.MouseHover, AddressOf Me.ProgressLevel1MouseHover
        AddHandler Me.progressLevel1.MouseEnter, AddressOf Me.ProgressLevel1MouseEnter
        '
        'textBox1
        '
        Me.textBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBox1.Location = New System.Drawing.Point(699, 4)
        Me.textBox1.Margin = New System.Windows.Forms.Padding(3, 3, 5, 3)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.ReadOnly = True
        Me.textBox1.Size = New System.Drawing.Size(253, 29)
        Me.textBox1.TabIndex = 2
        Me.textBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label3
        '
        Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ForeColor = System.Drawing.Color.Black
        Me.label3.Location = New System.Drawing.Point(623, 10)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(64, 20)
        Me.label3.TabIndex = 1
        Me.label3.Text = "TOTAL"
        '
        'button1
        '
        Me.button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.button1.Enabled = False
        Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.button1.Location = New System.Drawing.Point(17, 6)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(84, 29)
        Me.button1.TabIndex = 0
        Me.button1.Text = "Add"
        Me.button1.UseVisualStyleBackColor = False
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'dataGridView1
        '
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.AllowUserToResizeColumns = False
        Me.dataGridView1.AllowUserToResizeRows = False
        Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column8, Me.Column6, Me.Column7})
        Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
        Me.dataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dataGridView1.EnableHeadersVisualStyles = False
        Me.dataGridView1.Location = New System.Drawing.Point(0, 82)
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.ReadOnly = True
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView1.Size = New System.Drawing.Size(959, 194)
        Me.dataGridView1.TabIndex = 3
        AddHandler Me.dataGridView1.CellDoubleClick, AddressOf Me.DataGridView1CellDoubleClick
        AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
        '
        'Column1
        '
        Me.Column1.HeaderText = "id"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Visible = False
        '
        'Column2
        '
        Me.Column2.HeaderText = "ay"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Visible = False
        '
        'Column3
        '
        Me.Column3.HeaderText = "bh"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Visible = False
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column4.HeaderText = "Description"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        '
        'Column5
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column5.HeaderText = "Amount"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 200
        '
        'Column8
        '
        Me.Column8.HeaderText = "Spender"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        '
        'Column6
        '
        Me.Column6.HeaderText = "Destination"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Visible = False
        Me.Column6.Width = 300
        '
        'Column7
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column7.HeaderText = "Date"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 150
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addItemToolStripMenuItem, Me.editItemToolStripMenuItem, Me.deleteItemToolStripMenuItem, Me.toolStripSeparator1, Me.exportToExcelToolStripMenuItem, Me.printToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(153, 130)
        '
        'addItemToolStripMenuItem
        '
        Me.addItemToolStripMenuItem.Name = "addItemToolStripMenuItem"
        Me.addItemToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.addItemToolStripMenuItem.Text = "Add Item"
        AddHandler Me.addItemToolStripMenuItem.Click, AddressOf Me.Button1Click
        '
        'editItemToolStripMenuItem
        '
        Me.editItemToolStripMenuItem.Name = "editItemToolStripMenuItem"
        Me.editItemToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.editItemToolStripMenuItem.Text = "Edit Item"
        AddHandler Me.editItemToolStripMenuItem.Click, AddressOf Me.EditItemToolStripMenuItemClick
        '
        'deleteItemToolStripMenuItem
        '
        Me.deleteItemToolStripMenuItem.Name = "deleteItemToolStripMenuItem"
        Me.deleteItemToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.deleteItemToolStripMenuItem.Text = "Delete Item"
        AddHandler Me.deleteItemToolStripMenuItem.Click, AddressOf Me.DeleteItemToolStripMenuItemClick
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'exportToExcelToolStripMenuItem
        '
        Me.exportToExcelToolStripMenuItem.Name = "exportToExcelToolStripMenuItem"
        Me.exportToExcelToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.exportToExcelToolStripMenuItem.Text = "Export to Excel"
        AddHandler Me.exportToExcelToolStripMenuItem.Click, AddressOf Me.ExportToExcelToolStripMenuItemClick
        '
        'printToolStripMenuItem
        '
        Me.printToolStripMenuItem.Name = "printToolStripMenuItem"
        Me.printToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.printToolStripMenuItem.Text = "Print sheet"
        AddHandler Me.printToolStripMenuItem.Click, AddressOf Me.PrintToolStripMenuItemClick
        '
        'panel3
        '
        Me.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel3.Controls.Add(Me.comboBox2)
        Me.panel3.Controls.Add(Me.dateTimePicker2)
        Me.panel3.Controls.Add(Me.dateTimePicker1)
        Me.panel3.Controls.Add(Me.label18)
        Me.panel3.Controls.Add(Me.label12)
        Me.panel3.Controls.Add(Me.label17)
        Me.panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel3.Location = New System.Drawing.Point(0, 43)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(959, 39)
        Me.panel3.TabIndex = 4
        Me.panel3.Visible = False
        '
        'comboBox2
        '
        Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboBox2.FormattingEnabled = True
        Me.comboBox2.Location = New System.Drawing.Point(67, 5)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.Size = New System.Drawing.Size(244, 28)
        Me.comboBox2.TabIndex = 20
        AddHandler Me.comboBox2.SelectionChangeCommitted, AddressOf Me.ComboBox2SelectionChangeCommitted
        '
        'dateTimePicker2
        '
        Me.dateTimePicker2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dateTimePicker2.CustomFormat = "dd MMMM yyyy"
        Me.dateTimePicker2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dateTimePicker2.Location = New System.Drawing.Point(705, 6)
        Me.dateTimePicker2.Name = "dateTimePicker2"
        Me.dateTimePicker2.Size = New System.Drawing.Size(236, 26)
        Me.dateTimePicker2.TabIndex = 18
        Me.dateTimePicker2.Visible = False
        AddHandler Me.dateTimePicker2.ValueChanged, AddressOf Me.DateTimePicker2ValueChanged
        '
        'dateTimePicker1
        '
        Me.dateTimePicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dateTimePicker1.CustomFormat = "dd MMMM yyyy"
        Me.dateTimePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dateTimePicker1.Location = New System.Drawing.Point(384, 6)
        Me.dateTimePicker1.Name = "dateTimePicker1"
        Me.dateTimePicker1.Size = New System.Drawing.Size(236, 26)
        Me.dateTimePicker1.TabIndex = 19
        Me.dateTimePicker1.Visible = False
        AddHandler Me.dateTimePicker1.ValueChanged, AddressOf Me.DateTimePicker1ValueChanged
        '
        'label18
        '
        Me.label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label18.Location = New System.Drawing.Point(666, 9)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(41, 23)
        Me.label18.TabIndex = 15
        Me.label18.Text = "To"
        Me.label18.Visible = False
        '
        'label12
        '
        Me.label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label12.Location = New System.Drawing.Point(16, 9)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(45, 23)
        Me.label12.TabIndex = 16
        Me.label12.Text = "Date"
        '
        'label17
        '
        Me.label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label17.Location = New System.Drawing.Point(317, 9)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(61, 23)
        Me.label17.TabIndex = 16
        Me.label17.Text = "From"
        Me.label17.Visible = False
        '
        'panel4
        '
        Me.panel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel4.Controls.Add(Me.label11)
        Me.panel4.Controls.Add(Me.label10)
        Me.panel4.Controls.Add(Me.label9)
        Me.panel4.Controls.Add(Me.label8)
        Me.panel4.Controls.Add(Me.label7)
        Me.panel4.Controls.Add(Me.label6)
        Me.panel4.Controls.Add(Me.label5)
        Me.panel4.Location = New System.Drawing.Point(232, 185)
        Me.panel4.Name = "panel4"
        Me.panel4.Size = New System.Drawing.Size(264, 100)
        Me.panel4.TabIndex = 5
        Me.panel4.Visible = False
        '
        'label11
        '
        Me.label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label11.Location = New System.Drawing.Point(137, 71)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(124, 20)
        Me.label11.TabIndex = 2
        Me.label11.Text = "000 000 000 000"
        Me.label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label10
        '
        Me.label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label10.Location = New System.Drawing.Point(1, 71)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(147, 22)
        Me.label10.TabIndex = 1
        Me.label10.Text = "Amount Remaining:"
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(139, 47)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(122, 20)
        Me.label9.TabIndex = 2
        Me.label9.Text = "0 000 000 000"
        Me.label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(1, 47)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(132, 22)
        Me.label8.TabIndex = 1
        Me.label8.Text = "Amount Executed:"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(139, 27)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(124, 20)
        Me.label7.TabIndex = 2
        Me.label7.Text = "0 000 000 000"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(3, 27)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(128, 22)
        Me.label6.TabIndex = 1
        Me.label6.Text = "Amount Budgeted:"
        '
        'label5
        '
        Me.label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.label5.ForeColor = System.Drawing.Color.White
        Me.label5.Location = New System.Drawing.Point(0, 0)
        Me.label5.Name = "label5"
        Me.label5.Padding = New System.Windows.Forms.Padding(12, 0, 0, 0)
        Me.label5.Size = New System.Drawing.Size(262, 25)
        Me.label5.TabIndex = 0
        Me.label5.Text = "Statistics"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'income_Expenditure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panel4)
        Me.Controls.Add(Me.dataGridView1)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.panel3)
        Me.Controls.Add(Me.panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "income_Expenditure"
        Me.Size = New System.Drawing.Size(959, 316)
        Me.panel1.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        Me.panel2.PerformLayout()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.panel3.ResumeLayout(False)
        Me.panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
	Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Private deleteItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private editItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private label12 As System.Windows.Forms.Label
	Private comboBox2 As System.Windows.Forms.ComboBox
	Private label6 As System.Windows.Forms.Label
	Private label7 As System.Windows.Forms.Label
	Private label8 As System.Windows.Forms.Label
	Private label9 As System.Windows.Forms.Label
	Private label10 As System.Windows.Forms.Label
	Private label11 As System.Windows.Forms.Label
	Private label5 As System.Windows.Forms.Label
	Private panel4 As System.Windows.Forms.Panel
	Private printToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private label17 As System.Windows.Forms.Label
	Private label18 As System.Windows.Forms.Label
	Private dateTimePicker1 As System.Windows.Forms.DateTimePicker
	Private dateTimePicker2 As System.Windows.Forms.DateTimePicker
	Private button2 As System.Windows.Forms.Button
	Private panel3 As System.Windows.Forms.Panel
	Private label4 As System.Windows.Forms.Label
	Private progressLevel1 As progressLevel
	Private exportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private linkLabel1 As System.Windows.Forms.LinkLabel
    Private button1 As System.Windows.Forms.Button
    Private label3 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private panel2 As System.Windows.Forms.Panel
    Private label2 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private panel1 As System.Windows.Forms.Panel
    Private label1 As System.Windows.Forms.Label
End Class
