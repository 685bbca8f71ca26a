Partial Class Series
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	Private label1 As System.Windows.Forms.Label
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private deleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private label3 As System.Windows.Forms.Label
	Private editToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private button3 As System.Windows.Forms.Button
	Private button5 As System.Windows.Forms.Button
	Private panel2 As System.Windows.Forms.Panel
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(disposing As Boolean)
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
		Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.label3 = New System.Windows.Forms.Label()
		Me.button5 = New System.Windows.Forms.Button()
		Me.button3 = New System.Windows.Forms.Button()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.editToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.addNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.deleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.label1 = New System.Windows.Forms.Label()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.panel2.SuspendLayout
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'panel2
		'
		Me.panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.panel2.Controls.Add(Me.label3)
		Me.panel2.Controls.Add(Me.button5)
		Me.panel2.Controls.Add(Me.button3)
		Me.panel2.Controls.Add(Me.dataGridView1)
		Me.panel2.Location = New System.Drawing.Point(1, 32)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(446, 528)
		Me.panel2.TabIndex = 6
		'
		'label3
		'
		Me.label3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.label3.AutoSize = true
		Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label3.ForeColor = System.Drawing.Color.MidnightBlue
		Me.label3.Location = New System.Drawing.Point(11, 490)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(86, 18)
		Me.label3.TabIndex = 4
		Me.label3.Text = "0 Records"
		'
		'button5
		'
		Me.button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button5.Location = New System.Drawing.Point(349, 483)
		Me.button5.Name = "button5"
		Me.button5.Size = New System.Drawing.Size(82, 32)
		Me.button5.TabIndex = 3
		Me.button5.Text = "Close"
		Me.button5.UseVisualStyleBackColor = true
		AddHandler Me.button5.Click, AddressOf Me.Button5Click
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(247, 484)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(96, 32)
		Me.button3.TabIndex = 1
		Me.button3.Text = "Add New"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))
		Me.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.SystemColors.ButtonFace
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.dataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
		dataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
		dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2
		Me.dataGridView1.ColumnHeadersHeight = 30
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column4, Me.Column2})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(4, 3)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.ReadOnly = true
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(439, 467)
		Me.dataGridView1.TabIndex = 0
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.editToolStripMenuItem, Me.addNewToolStripMenuItem, Me.deleteToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(97, 70)
		'
		'editToolStripMenuItem
		'
		Me.editToolStripMenuItem.Name = "editToolStripMenuItem"
		Me.editToolStripMenuItem.Size = New System.Drawing.Size(96, 22)
		Me.editToolStripMenuItem.Text = "Edit"
		AddHandler Me.editToolStripMenuItem.Click, AddressOf Me.EditToolStripMenuItemClick
		'
		'addNewToolStripMenuItem
		'
		Me.addNewToolStripMenuItem.Name = "addNewToolStripMenuItem"
		Me.addNewToolStripMenuItem.Size = New System.Drawing.Size(96, 22)
		Me.addNewToolStripMenuItem.Text = "Add new"
		AddHandler Me.addNewToolStripMenuItem.Click, AddressOf Me.AddNewToolStripMenuItemClick
		'
		'deleteToolStripMenuItem
		'
		Me.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem"
		Me.deleteToolStripMenuItem.Size = New System.Drawing.Size(96, 22)
		Me.deleteToolStripMenuItem.Text = "Delete"
		AddHandler Me.deleteToolStripMenuItem.Click, AddressOf Me.DeleteToolStripMenuItemClick
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(5, 3)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(117, 25)
		Me.label1.TabIndex = 7
		Me.label1.Text = "Specialties"
		'
		'Column1
		'
		Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column1.HeaderText = "Specialty"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		'
		'Column4
		'
		Me.Column4.HeaderText = "id"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		Me.Column4.Visible = false
		'
		'Column2
		'
		Me.Column2.HeaderText = "Abbreviation"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'Series
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(449, 562)
		Me.ControlBox = false
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.panel2)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "Series"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Specialties"
		AddHandler Load, AddressOf Me.SubjectsLoad
		Me.panel2.ResumeLayout(false)
		Me.panel2.PerformLayout
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	
End Class
