Partial Class SubjectCompetencies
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
		Me.comboBox1 = New System.Windows.Forms.ComboBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.addCompetencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.addCompetencyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
		Me.editCompetencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.deleteCompetencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.contextMenuStrip2.SuspendLayout
		Me.SuspendLayout
		'
		'comboBox1
		'
		Me.comboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox1.FormattingEnabled = true
		Me.comboBox1.Location = New System.Drawing.Point(80, 9)
		Me.comboBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.comboBox1.Name = "comboBox1"
		Me.comboBox1.Size = New System.Drawing.Size(502, 31)
		Me.comboBox1.TabIndex = 0
		AddHandler Me.comboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Location = New System.Drawing.Point(17, 14)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(48, 23)
		Me.label1.TabIndex = 1
		Me.label1.Text = "Term"
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column4, Me.Column2, Me.Column3, Me.Column1})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
		Me.dataGridView1.Location = New System.Drawing.Point(4, 51)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.RowTemplate.Height = 28
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(578, 187)
		Me.dataGridView1.TabIndex = 3
		AddHandler Me.dataGridView1.CellMouseDoubleClick, AddressOf Me.DataGridView1CellMouseDoubleClick
		AddHandler Me.dataGridView1.CellEnter, AddressOf Me.DataGridView1CellEnter
		'
		'Column4
		'
		Me.Column4.HeaderText = "Order"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		Me.Column4.Width = 80
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column2.HeaderText = "Description"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'Column3
		'
		Me.Column3.HeaderText = "Weight"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		'
		'Column1
		'
		Me.Column1.HeaderText = "ID"
		Me.Column1.Name = "Column1"
		Me.Column1.Visible = false
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addCompetencyToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(169, 28)
		'
		'addCompetencyToolStripMenuItem
		'
		Me.addCompetencyToolStripMenuItem.Name = "addCompetencyToolStripMenuItem"
		Me.addCompetencyToolStripMenuItem.Size = New System.Drawing.Size(168, 24)
		Me.addCompetencyToolStripMenuItem.Text = "Add Competency"
		AddHandler Me.addCompetencyToolStripMenuItem.Click, AddressOf Me.AddCompetencyToolStripMenuItemClick
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Font = New System.Drawing.Font("Calibri Light", 13.25!)
		Me.button1.Location = New System.Drawing.Point(290, 248)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(179, 39)
		Me.button1.TabIndex = 4
		Me.button1.Text = "Add Competency"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Font = New System.Drawing.Font("Calibri Light", 13.25!)
		Me.button2.Location = New System.Drawing.Point(483, 248)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(87, 39)
		Me.button2.TabIndex = 4
		Me.button2.Text = "Close"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'contextMenuStrip2
		'
		Me.contextMenuStrip2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.contextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addCompetencyToolStripMenuItem1, Me.editCompetencyToolStripMenuItem, Me.deleteCompetencyToolStripMenuItem})
		Me.contextMenuStrip2.Name = "contextMenuStrip2"
		Me.contextMenuStrip2.ShowImageMargin = false
		Me.contextMenuStrip2.Size = New System.Drawing.Size(185, 76)
		'
		'addCompetencyToolStripMenuItem1
		'
		Me.addCompetencyToolStripMenuItem1.Name = "addCompetencyToolStripMenuItem1"
		Me.addCompetencyToolStripMenuItem1.Size = New System.Drawing.Size(184, 24)
		Me.addCompetencyToolStripMenuItem1.Text = "Add Competency"
		AddHandler Me.addCompetencyToolStripMenuItem1.Click, AddressOf Me.AddCompetencyToolStripMenuItem1Click
		'
		'editCompetencyToolStripMenuItem
		'
		Me.editCompetencyToolStripMenuItem.Name = "editCompetencyToolStripMenuItem"
		Me.editCompetencyToolStripMenuItem.Size = New System.Drawing.Size(184, 24)
		Me.editCompetencyToolStripMenuItem.Text = "Edit Competency"
		AddHandler Me.editCompetencyToolStripMenuItem.Click, AddressOf Me.EditCompetencyToolStripMenuItemClick
		'
		'deleteCompetencyToolStripMenuItem
		'
		Me.deleteCompetencyToolStripMenuItem.Name = "deleteCompetencyToolStripMenuItem"
		Me.deleteCompetencyToolStripMenuItem.Size = New System.Drawing.Size(184, 24)
		Me.deleteCompetencyToolStripMenuItem.Text = "Delete Competency"
		AddHandler Me.deleteCompetencyToolStripMenuItem.Click, AddressOf Me.DeleteCompetencyToolStripMenuItemClick
		'
		'SubjectCompetencies
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 23!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(585, 299)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.dataGridView1)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.comboBox1)
		Me.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
		Me.Name = "SubjectCompetencies"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Subject Competencies"
		AddHandler Load, AddressOf Me.SubjectCompetenciesLoad
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.contextMenuStrip2.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private deleteCompetencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private editCompetencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addCompetencyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
	Private addCompetencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private label1 As System.Windows.Forms.Label
	Private comboBox1 As System.Windows.Forms.ComboBox
End Class
