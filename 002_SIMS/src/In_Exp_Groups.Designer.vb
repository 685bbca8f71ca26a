Partial Class In_Exp_Groups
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
		Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Me.button2 = New System.Windows.Forms.Button
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.addNewItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.editSelectedGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.deleteSelectedGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
		Me.label1 = New System.Windows.Forms.Label
		Me.button3 = New System.Windows.Forms.Button
		Me.dataGridView1 = New System.Windows.Forms.DataGridView
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.contextMenuStrip1.SuspendLayout()
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(291, 323)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(85, 38)
		Me.button2.TabIndex = 1
		Me.button2.Text = "Close"
		Me.button2.UseVisualStyleBackColor = True
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addNewItemToolStripMenuItem, Me.editSelectedGroupToolStripMenuItem, Me.deleteSelectedGroupToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = False
		Me.contextMenuStrip1.Size = New System.Drawing.Size(251, 98)
		'
		'addNewItemToolStripMenuItem
		'
		Me.addNewItemToolStripMenuItem.Name = "addNewItemToolStripMenuItem"
		Me.addNewItemToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
		Me.addNewItemToolStripMenuItem.Text = "Add New Budget Head"
		AddHandler Me.addNewItemToolStripMenuItem.Click, AddressOf Me.AddNewItemToolStripMenuItemClick
		'
		'editSelectedGroupToolStripMenuItem
		'
		Me.editSelectedGroupToolStripMenuItem.Enabled = False
		Me.editSelectedGroupToolStripMenuItem.Name = "editSelectedGroupToolStripMenuItem"
		Me.editSelectedGroupToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
		Me.editSelectedGroupToolStripMenuItem.Text = "Edit Selected Budget Head"
		AddHandler Me.editSelectedGroupToolStripMenuItem.Click, AddressOf Me.EditSelectedGroupToolStripMenuItemClick
		'
		'deleteSelectedGroupToolStripMenuItem
		'
		Me.deleteSelectedGroupToolStripMenuItem.Enabled = False
		Me.deleteSelectedGroupToolStripMenuItem.Name = "deleteSelectedGroupToolStripMenuItem"
		Me.deleteSelectedGroupToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
		Me.deleteSelectedGroupToolStripMenuItem.Text = "Delete Selected Budget Head"
		AddHandler Me.deleteSelectedGroupToolStripMenuItem.Click, AddressOf Me.DeleteSelectedGroupToolStripMenuItemClick
		'
		'label1
		'
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label1.Location = New System.Drawing.Point(12, 4)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(309, 28)
		Me.label1.TabIndex = 3
		Me.label1.Text = "Budget Heads"
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(202, 323)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(83, 38)
		Me.button3.TabIndex = 4
		Me.button3.Text = "Add"
		Me.button3.UseVisualStyleBackColor = True
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = False
		Me.dataGridView1.AllowUserToDeleteRows = False
		Me.dataGridView1.AllowUserToResizeColumns = False
		Me.dataGridView1.AllowUserToResizeRows = False
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ActiveCaption
		dataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		dataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
		dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
		Me.dataGridView1.EnableHeadersVisualStyles = False
		Me.dataGridView1.Location = New System.Drawing.Point(7, 35)
		Me.dataGridView1.MultiSelect = False
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = False
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(370, 282)
		Me.dataGridView1.TabIndex = 5
		AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
		AddHandler Me.dataGridView1.CellMouseDoubleClick, AddressOf Me.DataGridView1CellMouseDoubleClick
		AddHandler Me.dataGridView1.SelectionChanged, AddressOf Me.DataGridView1SelectionChanged
		'
		'Column1
		'
		Me.Column1.HeaderText = "Code"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = True
		Me.Column1.Width = 60
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column2.HeaderText = "Budget Head"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = True
		'
		'In_Exp_Groups
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(385, 368)
		Me.ControlBox = False
		Me.Controls.Add(Me.dataGridView1)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button3)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "In_Exp_Groups"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Budget Heads"
		AddHandler Me.Load, AddressOf Me.In_Exp_GroupsLoad
		Me.contextMenuStrip1.ResumeLayout(False)
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
	Private deleteSelectedGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private label1 As System.Windows.Forms.Label
	Private button3 As System.Windows.Forms.Button
	Private editSelectedGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addNewItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private button2 As System.Windows.Forms.Button
End Class
