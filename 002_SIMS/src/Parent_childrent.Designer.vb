Partial Class Parent_childrent
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	Private editStudentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private removeStudentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addStudentToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
	Private addStudentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private button3 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private label3 As System.Windows.Forms.Label
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private label2 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	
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
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.label1 = New System.Windows.Forms.Label()
		Me.label2 = New System.Windows.Forms.Label()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.addStudentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.label3 = New System.Windows.Forms.Label()
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.button3 = New System.Windows.Forms.Button()
		Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.addStudentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
		Me.removeStudentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.editStudentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.contextMenuStrip2.SuspendLayout
		Me.SuspendLayout
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Location = New System.Drawing.Point(16, 9)
		Me.label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(47, 16)
		Me.label1.TabIndex = 0
		Me.label1.Text = "Parent"
		'
		'label2
		'
		Me.label2.AutoSize = true
		Me.label2.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label2.Location = New System.Drawing.Point(71, 5)
		Me.label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(56, 23)
		Me.label2.TabIndex = 1
		Me.label2.Text = "label2"
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
		DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column5, Me.Column4})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
		Me.dataGridView1.Location = New System.Drawing.Point(4, 73)
		Me.dataGridView1.Margin = New System.Windows.Forms.Padding(4)
		Me.dataGridView1.MultiSelect = false
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(751, 218)
		Me.dataGridView1.TabIndex = 2
		AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
		'
		'Column1
		'
		Me.Column1.HeaderText = "Relationship"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		'
		'Column2
		'
		Me.Column2.HeaderText = "Reg. Num."
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'Column3
		'
		Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column3.HeaderText = "Student Name"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		'
		'Column5
		'
		Me.Column5.HeaderText = "Date of Birth"
		Me.Column5.Name = "Column5"
		Me.Column5.ReadOnly = true
		Me.Column5.Width = 110
		'
		'Column4
		'
		Me.Column4.HeaderText = "Class"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addStudentToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(141, 30)
		'
		'addStudentToolStripMenuItem
		'
		Me.addStudentToolStripMenuItem.Name = "addStudentToolStripMenuItem"
		Me.addStudentToolStripMenuItem.Size = New System.Drawing.Size(140, 26)
		Me.addStudentToolStripMenuItem.Text = "Add Student"
		AddHandler Me.addStudentToolStripMenuItem.Click, AddressOf Me.AddStudentToolStripMenuItemClick
		'
		'label3
		'
		Me.label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label3.BackColor = System.Drawing.Color.LightSeaGreen
		Me.label3.Font = New System.Drawing.Font("Calibri", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label3.Location = New System.Drawing.Point(4, 34)
		Me.label3.Name = "label3"
		Me.label3.Padding = New System.Windows.Forms.Padding(0, 0, 200, 0)
		Me.label3.Size = New System.Drawing.Size(751, 39)
		Me.label3.TabIndex = 3
		Me.label3.Text = "Children"
		Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(603, 36)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(150, 37)
		Me.button1.TabIndex = 4
		Me.button1.Text = "Add Student"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(551, 298)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(93, 36)
		Me.button2.TabIndex = 5
		Me.button2.Text = "Save"
		Me.button2.UseVisualStyleBackColor = true
		Me.button2.Visible = false
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(664, 298)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(81, 36)
		Me.button3.TabIndex = 5
		Me.button3.Text = "Close"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'contextMenuStrip2
		'
		Me.contextMenuStrip2.Font = New System.Drawing.Font("Segoe UI", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.contextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addStudentToolStripMenuItem1, Me.editStudentToolStripMenuItem, Me.removeStudentToolStripMenuItem})
		Me.contextMenuStrip2.Name = "contextMenuStrip2"
		Me.contextMenuStrip2.ShowImageMargin = false
		Me.contextMenuStrip2.Size = New System.Drawing.Size(170, 104)
		'
		'addStudentToolStripMenuItem1
		'
		Me.addStudentToolStripMenuItem1.Name = "addStudentToolStripMenuItem1"
		Me.addStudentToolStripMenuItem1.Size = New System.Drawing.Size(169, 26)
		Me.addStudentToolStripMenuItem1.Text = "Add Student"
		AddHandler Me.addStudentToolStripMenuItem1.Click, AddressOf Me.AddStudentToolStripMenuItem1Click
		'
		'removeStudentToolStripMenuItem
		'
		Me.removeStudentToolStripMenuItem.Name = "removeStudentToolStripMenuItem"
		Me.removeStudentToolStripMenuItem.Size = New System.Drawing.Size(169, 26)
		Me.removeStudentToolStripMenuItem.Text = "Remove Student"
		AddHandler Me.removeStudentToolStripMenuItem.Click, AddressOf Me.RemoveStudentToolStripMenuItemClick
		'
		'editStudentToolStripMenuItem
		'
		Me.editStudentToolStripMenuItem.Name = "editStudentToolStripMenuItem"
		Me.editStudentToolStripMenuItem.Size = New System.Drawing.Size(169, 26)
		Me.editStudentToolStripMenuItem.Text = "Edit Student"
		AddHandler Me.editStudentToolStripMenuItem.Click, AddressOf Me.EditStudentToolStripMenuItemClick
		'
		'Parent_childrent
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(757, 343)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.dataGridView1)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "Parent_childrent"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Guardian Children"
		AddHandler Load, AddressOf Me.Parent_childrentLoad
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.contextMenuStrip2.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
End Class
