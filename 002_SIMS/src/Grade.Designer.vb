Partial Class Grade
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
		Dim dataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.groupBox1 = New System.Windows.Forms.GroupBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.textBox4 = New System.Windows.Forms.TextBox()
		Me.button5 = New System.Windows.Forms.Button()
		Me.label6 = New System.Windows.Forms.Label()
		Me.comboBox1 = New System.Windows.Forms.ComboBox()
		Me.button3 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.button1 = New System.Windows.Forms.Button()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.newGradeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.editGradeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.deleteThisGradeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.panel1.SuspendLayout()
		Me.groupBox1.SuspendLayout()
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.contextMenuStrip1.SuspendLayout()
		Me.SuspendLayout
		'
		'panel1
		'
		Me.panel1.Controls.Add(Me.groupBox1)
		Me.panel1.Controls.Add(Me.label6)
		Me.panel1.Controls.Add(Me.comboBox1)
		Me.panel1.Controls.Add(Me.button3)
		Me.panel1.Controls.Add(Me.button2)
		Me.panel1.Controls.Add(Me.button1)
		Me.panel1.Controls.Add(Me.dataGridView1)
		Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panel1.Location = New System.Drawing.Point(0, 0)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(545, 431)
		Me.panel1.TabIndex = 0
		'
		'groupBox1
		'
		Me.groupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.groupBox1.Controls.Add(Me.label1)
		Me.groupBox1.Controls.Add(Me.textBox4)
		Me.groupBox1.Controls.Add(Me.button5)
		Me.groupBox1.Location = New System.Drawing.Point(12, 296)
		Me.groupBox1.Name = "groupBox1"
		Me.groupBox1.Size = New System.Drawing.Size(521, 66)
		Me.groupBox1.TabIndex = 16
		Me.groupBox1.TabStop = false
		Me.groupBox1.Text = "Pass Mark"
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(23, 30)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(85, 19)
		Me.label1.TabIndex = 16
		Me.label1.Text = "Pass Mark"
		'
		'textBox4
		'
		Me.textBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer))
		Me.textBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.textBox4.Location = New System.Drawing.Point(130, 26)
		Me.textBox4.Name = "textBox4"
		Me.textBox4.ReadOnly = true
		Me.textBox4.Size = New System.Drawing.Size(184, 29)
		Me.textBox4.TabIndex = 15
		Me.textBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'button5
		'
		Me.button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button5.Location = New System.Drawing.Point(416, 19)
		Me.button5.Name = "button5"
		Me.button5.Size = New System.Drawing.Size(97, 39)
		Me.button5.TabIndex = 12
		Me.button5.Text = "Change"
		Me.button5.UseVisualStyleBackColor = true
		AddHandler Me.button5.Click, AddressOf Me.Button5Click
		'
		'label6
		'
		Me.label6.Location = New System.Drawing.Point(43, 7)
		Me.label6.Name = "label6"
		Me.label6.Size = New System.Drawing.Size(67, 25)
		Me.label6.TabIndex = 14
		Me.label6.Text = "Cycle"
		'
		'comboBox1
		'
		Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox1.FormattingEnabled = true
		Me.comboBox1.Location = New System.Drawing.Point(116, 6)
		Me.comboBox1.Name = "comboBox1"
		Me.comboBox1.Size = New System.Drawing.Size(281, 26)
		Me.comboBox1.TabIndex = 13
		AddHandler Me.comboBox1.SelectedIndexChanged, AddressOf Me.ComboBox1SelectedIndexChanged
		'
		'button3
		'
		Me.button3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.button3.Location = New System.Drawing.Point(262, 377)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(81, 37)
		Me.button3.TabIndex = 9
		Me.button3.Text = "Delete"
		Me.button3.UseVisualStyleBackColor = true
		Me.button3.Visible = false
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'button2
		'
		Me.button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.button2.Location = New System.Drawing.Point(349, 377)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(94, 37)
		Me.button2.TabIndex = 8
		Me.button2.Text = "New"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'button1
		'
		Me.button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.button1.Location = New System.Drawing.Point(449, 377)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(84, 37)
		Me.button1.TabIndex = 1
		Me.button1.Text = "Close"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		dataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
		dataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		dataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
		dataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
		dataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
		dataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		dataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle7
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column7, Me.Column4, Me.Column3, Me.Column5, Me.Column6})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
		dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
		dataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
		dataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
		dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.dataGridView1.DefaultCellStyle = dataGridViewCellStyle1
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(0, 35)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.ReadOnly = true
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.RowTemplate.Height = 30
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(545, 255)
		Me.dataGridView1.TabIndex = 0
		AddHandler Me.dataGridView1.CellDoubleClick, AddressOf Me.DataGridView1CellDoubleClick
		AddHandler Me.dataGridView1.CellClick, AddressOf Me.DataGridView1CellClick
		AddHandler Me.dataGridView1.Click, AddressOf Me.DataGridView1Click
		'
		'Column1
		'
		dataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me.Column1.DefaultCellStyle = dataGridViewCellStyle2
		Me.Column1.HeaderText = "Range"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		Me.Column1.Width = 150
		'
		'Column2
		'
		dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		Me.Column2.DefaultCellStyle = dataGridViewCellStyle3
		Me.Column2.HeaderText = "Grade"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'Column7
		'
		Me.Column7.HeaderText = "Points"
		Me.Column7.Name = "Column7"
		Me.Column7.ReadOnly = true
		'
		'Column4
		'
		Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column4.HeaderText = "Short Remark"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		Me.Column4.Visible = false
		'
		'Column3
		'
		Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column3.HeaderText = "Remark"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		'
		'Column5
		'
		Me.Column5.HeaderText = "id"
		Me.Column5.Name = "Column5"
		Me.Column5.ReadOnly = true
		Me.Column5.Visible = false
		'
		'Column6
		'
		Me.Column6.HeaderText = "lm"
		Me.Column6.Name = "Column6"
		Me.Column6.ReadOnly = true
		Me.Column6.Visible = false
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.newGradeToolStripMenuItem, Me.editGradeToolStripMenuItem, Me.deleteThisGradeToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.Size = New System.Drawing.Size(167, 70)
		'
		'newGradeToolStripMenuItem
		'
		Me.newGradeToolStripMenuItem.Name = "newGradeToolStripMenuItem"
		Me.newGradeToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
		Me.newGradeToolStripMenuItem.Text = "Add a New Grade"
		AddHandler Me.newGradeToolStripMenuItem.Click, AddressOf Me.NewGradeToolStripMenuItemClick
		'
		'editGradeToolStripMenuItem
		'
		Me.editGradeToolStripMenuItem.Enabled = false
		Me.editGradeToolStripMenuItem.Name = "editGradeToolStripMenuItem"
		Me.editGradeToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
		Me.editGradeToolStripMenuItem.Text = "Edit Grade"
		AddHandler Me.editGradeToolStripMenuItem.Click, AddressOf Me.EditGradeToolStripMenuItemClick
		'
		'deleteThisGradeToolStripMenuItem
		'
		Me.deleteThisGradeToolStripMenuItem.Enabled = false
		Me.deleteThisGradeToolStripMenuItem.Name = "deleteThisGradeToolStripMenuItem"
		Me.deleteThisGradeToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
		Me.deleteThisGradeToolStripMenuItem.Text = "Delete Grade"
		AddHandler Me.deleteThisGradeToolStripMenuItem.Click, AddressOf Me.DeleteThisGradeToolStripMenuItemClick
		'
		'Grade
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(545, 431)
		Me.ControlBox = false
		Me.Controls.Add(Me.panel1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "Grade"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Grading System"
		AddHandler Load, AddressOf Me.GradeLoad
		Me.panel1.ResumeLayout(false)
		Me.groupBox1.ResumeLayout(false)
		Me.groupBox1.PerformLayout
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private editGradeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private label1 As System.Windows.Forms.Label
	Private deleteThisGradeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private newGradeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private groupBox1 As System.Windows.Forms.GroupBox
	Private textBox4 As System.Windows.Forms.TextBox
	Private comboBox1 As System.Windows.Forms.ComboBox
	Private label6 As System.Windows.Forms.Label
	Private toolTip1 As System.Windows.Forms.ToolTip
	Private button5 As System.Windows.Forms.Button
	Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private button2 As System.Windows.Forms.Button
	Private button3 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private panel1 As System.Windows.Forms.Panel
End Class
