Partial Class Contact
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
		Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.button2 = New System.Windows.Forms.Button()
		Me.button1 = New System.Windows.Forms.Button()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.deleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.mobileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.homeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.workToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.emailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.otherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.panel1.SuspendLayout
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip2.SuspendLayout
		Me.contextMenuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'panel1
		'
		Me.panel1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
		Me.panel1.Controls.Add(Me.button2)
		Me.panel1.Controls.Add(Me.button1)
		Me.panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel1.Location = New System.Drawing.Point(0, 224)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(434, 48)
		Me.panel1.TabIndex = 0
		'
		'button2
		'
		Me.button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button2.Location = New System.Drawing.Point(200, 7)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(104, 32)
		Me.button2.TabIndex = 1
		Me.button2.Text = "Save"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'button1
		'
		Me.button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button1.Location = New System.Drawing.Point(310, 7)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(112, 32)
		Me.button1.TabIndex = 0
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
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _ 
		 Or System.Windows.Forms.AnchorStyles.Bottom)  _ 
		 Or System.Windows.Forms.AnchorStyles.Left)  _ 
		 Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
		dataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		dataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(5)
		dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column4, Me.Column1, Me.Column2})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip2
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(0, 0)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.Size = New System.Drawing.Size(431, 225)
		Me.dataGridView1.TabIndex = 2
		AddHandler Me.dataGridView1.CellClick, AddressOf Me.DataGridView1CellClick
		AddHandler Me.dataGridView1.CellContentClick, AddressOf Me.DataGridView1CellContentClick
		AddHandler Me.dataGridView1.CellEndEdit, AddressOf Me.DataGridView1CellEndEdit
		AddHandler Me.dataGridView1.CellMouseClick, AddressOf Me.DataGridView1CellMouseClick
		AddHandler Me.dataGridView1.NewRowNeeded, AddressOf Me.DataGridView1NewRowNeeded
		AddHandler Me.dataGridView1.RowsAdded, AddressOf Me.DataGridView1RowsAdded
		AddHandler Me.dataGridView1.KeyPress, AddressOf Me.DataGridView1KeyPress
		AddHandler Me.dataGridView1.KeyUp, AddressOf Me.DataGridView1KeyUp
		AddHandler Me.dataGridView1.MouseClick, AddressOf Me.DataGridView1MouseClick
		AddHandler Me.dataGridView1.MouseMove, AddressOf Me.DataGridView1MouseMove
		'
		'Column3
		'
		Me.Column3.HeaderText = "id"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		Me.Column3.Visible = false
		'
		'Column4
		'
		Me.Column4.HeaderText = "ContactTypeID"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		Me.Column4.Visible = false
		'
		'Column1
		'
		Me.Column1.HeaderText = "Contact type"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		Me.Column1.Width = 120
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column2.HeaderText = "Address"
		Me.Column2.MaxInputLength = 255
		Me.Column2.Name = "Column2"
		'
		'contextMenuStrip2
		'
		Me.contextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.deleteToolStripMenuItem})
		Me.contextMenuStrip2.Name = "contextMenuStrip2"
		Me.contextMenuStrip2.Size = New System.Drawing.Size(108, 26)
		'
		'deleteToolStripMenuItem
		'
		Me.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem"
		Me.deleteToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
		Me.deleteToolStripMenuItem.Text = "Delete"
		AddHandler Me.deleteToolStripMenuItem.Click, AddressOf Me.DeleteToolStripMenuItemClick
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mobileToolStripMenuItem, Me.homeToolStripMenuItem, Me.workToolStripMenuItem, Me.emailToolStripMenuItem, Me.otherToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(87, 114)
		AddHandler Me.contextMenuStrip1.Opening, AddressOf Me.ContextMenuStrip1Opening
		'
		'mobileToolStripMenuItem
		'
		Me.mobileToolStripMenuItem.Name = "mobileToolStripMenuItem"
		Me.mobileToolStripMenuItem.Size = New System.Drawing.Size(86, 22)
		Me.mobileToolStripMenuItem.Tag = "1"
		Me.mobileToolStripMenuItem.Text = "Mobile"
		AddHandler Me.mobileToolStripMenuItem.Click, AddressOf Me.MobileToolStripMenuItemClick
		'
		'homeToolStripMenuItem
		'
		Me.homeToolStripMenuItem.Name = "homeToolStripMenuItem"
		Me.homeToolStripMenuItem.Size = New System.Drawing.Size(86, 22)
		Me.homeToolStripMenuItem.Tag = "2"
		Me.homeToolStripMenuItem.Text = "Home"
		AddHandler Me.homeToolStripMenuItem.Click, AddressOf Me.MobileToolStripMenuItemClick
		'
		'workToolStripMenuItem
		'
		Me.workToolStripMenuItem.Name = "workToolStripMenuItem"
		Me.workToolStripMenuItem.Size = New System.Drawing.Size(86, 22)
		Me.workToolStripMenuItem.Tag = "3"
		Me.workToolStripMenuItem.Text = "Work"
		AddHandler Me.workToolStripMenuItem.Click, AddressOf Me.MobileToolStripMenuItemClick
		'
		'emailToolStripMenuItem
		'
		Me.emailToolStripMenuItem.Name = "emailToolStripMenuItem"
		Me.emailToolStripMenuItem.Size = New System.Drawing.Size(86, 22)
		Me.emailToolStripMenuItem.Tag = "4"
		Me.emailToolStripMenuItem.Text = "E-mail"
		AddHandler Me.emailToolStripMenuItem.Click, AddressOf Me.MobileToolStripMenuItemClick
		'
		'otherToolStripMenuItem
		'
		Me.otherToolStripMenuItem.Name = "otherToolStripMenuItem"
		Me.otherToolStripMenuItem.Size = New System.Drawing.Size(86, 22)
		Me.otherToolStripMenuItem.Tag = "5"
		Me.otherToolStripMenuItem.Text = "Other"
		AddHandler Me.otherToolStripMenuItem.Click, AddressOf Me.MobileToolStripMenuItemClick
		'
		'Contact
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(434, 272)
		Me.ControlBox = false
		Me.Controls.Add(Me.dataGridView1)
		Me.Controls.Add(Me.panel1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "Contact"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Contact"
		AddHandler Load, AddressOf Me.ContactLoad
		Me.panel1.ResumeLayout(false)
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip2.ResumeLayout(false)
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private deleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private otherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private emailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private workToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private homeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private mobileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private button2 As System.Windows.Forms.Button
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private button1 As System.Windows.Forms.Button
	Private panel1 As System.Windows.Forms.Panel
End Class
