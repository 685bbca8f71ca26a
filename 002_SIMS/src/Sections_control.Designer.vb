Partial Class Sections_control
	Inherits System.Windows.Forms.UserControl
	
	''' <summary>
	''' Clean up any resources being used.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
			MyBase.Dispose(disposing)
	End Sub
	
	Private components As System.ComponentModel.IContainer
	Private deleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private editToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private toolTip1 As System.Windows.Forms.ToolTip
	Private label5 As System.Windows.Forms.Label
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewCheckBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private label1 As System.Windows.Forms.Label
	Private button3 As System.Windows.Forms.Button
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private label6 As System.Windows.Forms.Label
	Private numericUpDown1 As System.Windows.Forms.NumericUpDown
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.button3 = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.addNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.editToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.deleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.label5 = New System.Windows.Forms.Label()
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.label6 = New System.Windows.Forms.Label()
		Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown()
		Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(441, 5)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(113, 34)
		Me.button3.TabIndex = 12
		Me.button3.Text = "Add Section"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(6, 8)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(95, 25)
		Me.label1.TabIndex = 11
		Me.label1.Text = "Sections"
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))
		Me.dataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.SystemColors.ButtonFace
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.dataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
		Me.dataGridView1.ColumnHeadersHeight = 32
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(3, 42)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.ReadOnly = true
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.RowTemplate.Height = 28
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(554, 290)
		Me.dataGridView1.TabIndex = 10
		AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
		AddHandler Me.dataGridView1.CellMouseDoubleClick, AddressOf Me.DataGridView1CellMouseDoubleClick
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 12!)
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addNewToolStripMenuItem, Me.editToolStripMenuItem, Me.deleteToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(117, 82)
		AddHandler Me.contextMenuStrip1.Opening, AddressOf Me.ContextMenuStrip1Opening
		'
		'addNewToolStripMenuItem
		'
		Me.addNewToolStripMenuItem.Name = "addNewToolStripMenuItem"
		Me.addNewToolStripMenuItem.Size = New System.Drawing.Size(116, 26)
		Me.addNewToolStripMenuItem.Text = "Add new"
		AddHandler Me.addNewToolStripMenuItem.Click, AddressOf Me.AddNewToolStripMenuItemClick
		'
		'editToolStripMenuItem
		'
		Me.editToolStripMenuItem.Name = "editToolStripMenuItem"
		Me.editToolStripMenuItem.Size = New System.Drawing.Size(116, 26)
		Me.editToolStripMenuItem.Text = "Edit"
		AddHandler Me.editToolStripMenuItem.Click, AddressOf Me.EditToolStripMenuItemClick
		'
		'deleteToolStripMenuItem
		'
		Me.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem"
		Me.deleteToolStripMenuItem.Size = New System.Drawing.Size(116, 26)
		Me.deleteToolStripMenuItem.Text = "Delete"
		AddHandler Me.deleteToolStripMenuItem.Click, AddressOf Me.DeleteToolStripMenuItemClick
		'
		'label5
		'
		Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label5.AutoSize = true
		Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label5.ForeColor = System.Drawing.Color.MidnightBlue
		Me.label5.Location = New System.Drawing.Point(6, 335)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(86, 18)
		Me.label5.TabIndex = 13
		Me.label5.Text = "0 Records"
		Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'checkBox1 (setting 57, Multi_Section), label6 and numericUpDown1 (setting 73, MaxGeneralLevel)
		'
		Me.checkBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.checkBox1.AutoSize = true
		Me.checkBox1.Location = New System.Drawing.Point(110, 335)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Text = "Several sections"
		AddHandler Me.checkBox1.Click, AddressOf Me.CheckBox1Click
		Me.label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label6.AutoSize = true
		Me.label6.Location = New System.Drawing.Point(245, 337)
		Me.label6.Text = "All sections up to level"
		Me.numericUpDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.numericUpDown1.Location = New System.Drawing.Point(400, 334)
		Me.numericUpDown1.Maximum = 20
		Me.numericUpDown1.Name = "numericUpDown1"
		Me.numericUpDown1.Size = New System.Drawing.Size(45, 22)
		AddHandler Me.numericUpDown1.ValueChanged, AddressOf Me.NumericUpDown1ValueChanged
		'
		'Column1
		'
		Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column1.HeaderText = "Section"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
		Me.Column2.HeaderText = "Technical"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		Me.Column2.Width = 91
		'
		'Column3
		'
		Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
		Me.Column3.HeaderText = "Specialties"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		Me.Column3.Width = 99
		'
		'Column4
		'
		Me.Column4.HeaderText = "id"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		Me.Column4.Visible = false
		'
		'Sections_control
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.label5)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.label6)
		Me.Controls.Add(Me.numericUpDown1)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.dataGridView1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "Sections_control"
		Me.Size = New System.Drawing.Size(560, 360)
		AddHandler Load, AddressOf Me.Sections_controlLoad
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
End Class
