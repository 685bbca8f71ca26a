Partial Class DC_items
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
		Me.label2 = New System.Windows.Forms.Label()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.button2 = New System.Windows.Forms.Button()
		Me.button1 = New System.Windows.Forms.Button()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.addExamToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.editExamToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.deleteExamToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'label2
		'
		Me.label2.AutoSize = true
		Me.label2.Location = New System.Drawing.Point(7, 2)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(118, 16)
		Me.label2.TabIndex = 5
		Me.label2.Text = "Disciplinary Fields"
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right,System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
		Me.dataGridView1.Location = New System.Drawing.Point(2, 21)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(374, 247)
		Me.dataGridView1.TabIndex = 4
		AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
		AddHandler Me.dataGridView1.CellMouseDoubleClick, AddressOf Me.DataGridView1CellMouseDoubleClick
		'
		'Column1
		'
		Me.Column1.HeaderText = "ID"
		Me.Column1.Name = "Column1"
		Me.Column1.Visible = false
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column2.HeaderText = "Disciplinary Field"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(288, 275)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(82, 35)
		Me.button2.TabIndex = 7
		Me.button2.Text = "Close"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(181, 274)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(94, 35)
		Me.button1.TabIndex = 6
		Me.button1.Text = "Add Field"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 12!)
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addExamToolStripMenuItem, Me.editExamToolStripMenuItem, Me.deleteExamToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(137, 82)
		'
		'addExamToolStripMenuItem
		'
		Me.addExamToolStripMenuItem.Name = "addExamToolStripMenuItem"
		Me.addExamToolStripMenuItem.Size = New System.Drawing.Size(136, 26)
		Me.addExamToolStripMenuItem.Text = "Add Field"
		AddHandler Me.addExamToolStripMenuItem.Click, AddressOf Me.AddExamToolStripMenuItemClick
		'
		'editExamToolStripMenuItem
		'
		Me.editExamToolStripMenuItem.Name = "editExamToolStripMenuItem"
		Me.editExamToolStripMenuItem.Size = New System.Drawing.Size(136, 26)
		Me.editExamToolStripMenuItem.Text = "Edit Field"
		AddHandler Me.editExamToolStripMenuItem.Click, AddressOf Me.EditExamToolStripMenuItemClick
		'
		'deleteExamToolStripMenuItem
		'
		Me.deleteExamToolStripMenuItem.Name = "deleteExamToolStripMenuItem"
		Me.deleteExamToolStripMenuItem.Size = New System.Drawing.Size(136, 26)
		Me.deleteExamToolStripMenuItem.Text = "Delete Field"
		AddHandler Me.deleteExamToolStripMenuItem.Click, AddressOf Me.DeleteExamToolStripMenuItemClick
		'
		'DC_items
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(379, 321)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.dataGridView1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "DC_items"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Disciplinary Fields"
		AddHandler Load, AddressOf Me.DC_itemsLoad
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private deleteExamToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private editExamToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addExamToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private button1 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private label2 As System.Windows.Forms.Label
	
End Class
