Partial Class Academic_Year
    Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.label6 = New System.Windows.Forms.Label()
		Me.button4 = New System.Windows.Forms.Button()
		Me.button3 = New System.Windows.Forms.Button()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.editToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.addNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.deleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'label6
		'
		Me.label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label6.AutoSize = true
		Me.label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label6.ForeColor = System.Drawing.Color.MidnightBlue
		Me.label6.Location = New System.Drawing.Point(12, 319)
		Me.label6.Name = "label6"
		Me.label6.Size = New System.Drawing.Size(86, 18)
		Me.label6.TabIndex = 6
		Me.label6.Text = "0 Records"
		Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'button4
		'
		Me.button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button4.Location = New System.Drawing.Point(273, 311)
		Me.button4.Name = "button4"
		Me.button4.Size = New System.Drawing.Size(93, 36)
		Me.button4.TabIndex = 3
		Me.button4.Text = "Close"
		Me.button4.UseVisualStyleBackColor = true
		AddHandler Me.button4.Click, AddressOf Me.Button4Click
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(142, 311)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(119, 37)
		Me.button3.TabIndex = 2
		Me.button3.Text = "Add Acad. Year"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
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
		Me.dataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(6, 3, 0, 3)
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Silver
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
		Me.dataGridView1.ColumnHeadersHeight = 30
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column4})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(3, 5)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.ReadOnly = true
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(371, 297)
		Me.dataGridView1.TabIndex = 1
		'
		'Column1
		'
		Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column1.HeaderText = "Academic Years"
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
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11!)
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.editToolStripMenuItem, Me.addNewToolStripMenuItem, Me.deleteToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(128, 98)
		'
		'editToolStripMenuItem
		'
		Me.editToolStripMenuItem.Name = "editToolStripMenuItem"
		Me.editToolStripMenuItem.Size = New System.Drawing.Size(127, 24)
		Me.editToolStripMenuItem.Text = "Edit"
		AddHandler Me.editToolStripMenuItem.Click, AddressOf Me.EditToolStripMenuItemClick
		'
		'addNewToolStripMenuItem
		'
		Me.addNewToolStripMenuItem.Name = "addNewToolStripMenuItem"
		Me.addNewToolStripMenuItem.Size = New System.Drawing.Size(127, 24)
		Me.addNewToolStripMenuItem.Text = "Add New"
		AddHandler Me.addNewToolStripMenuItem.Click, AddressOf Me.AddNewToolStripMenuItemClick
		'
		'deleteToolStripMenuItem
		'
		Me.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem"
		Me.deleteToolStripMenuItem.Size = New System.Drawing.Size(127, 24)
		Me.deleteToolStripMenuItem.Text = "Delete"
		AddHandler Me.deleteToolStripMenuItem.Click, AddressOf Me.DeleteToolStripMenuItemClick
		'
		'Academic_Year
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(376, 357)
		Me.ControlBox = false
		Me.Controls.Add(Me.label6)
		Me.Controls.Add(Me.button4)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.dataGridView1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "Academic_Year"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Academic Year"
		AddHandler Load, AddressOf Me.Academic_YearLoad
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private deleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private editToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private label6 As System.Windows.Forms.Label
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private button4 As System.Windows.Forms.Button
	Private button3 As System.Windows.Forms.Button
	Private dataGridView1 As System.Windows.Forms.DataGridView
End Class
