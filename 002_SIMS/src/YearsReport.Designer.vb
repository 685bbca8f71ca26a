Partial Class YearsReport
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
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.dataGridView2 = New System.Windows.Forms.DataGridView()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.Column6 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.populateClassesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.comboBox1 = New System.Windows.Forms.ComboBox()
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.dataGridView2, System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
			Or System.Windows.Forms.AnchorStyles.Bottom)  _
			Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
		Me.dataGridView1.Location = New System.Drawing.Point(0, 1)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.Size = New System.Drawing.Size(97, 258)
		Me.dataGridView1.TabIndex = 0
		AddHandler Me.dataGridView1.CellMouseClick, AddressOf Me.DataGridView1CellMouseClick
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
		Me.Column2.HeaderText = "Acad. Year"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'dataGridView2
		'
		Me.dataGridView2.AllowUserToAddRows = false
		Me.dataGridView2.AllowUserToDeleteRows = false
		Me.dataGridView2.AllowUserToResizeColumns = false
		Me.dataGridView2.AllowUserToResizeRows = false
		Me.dataGridView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
			Or System.Windows.Forms.AnchorStyles.Bottom)  _
			Or System.Windows.Forms.AnchorStyles.Left)  _
			Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView2.BackgroundColor = System.Drawing.Color.White
		Me.dataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column4, Me.Column5, Me.Column6})
		Me.dataGridView2.ContextMenuStrip = Me.contextMenuStrip1
		Me.dataGridView2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
		Me.dataGridView2.Location = New System.Drawing.Point(98, 25)
		Me.dataGridView2.Name = "dataGridView2"
		Me.dataGridView2.RowHeadersVisible = false
		Me.dataGridView2.Size = New System.Drawing.Size(354, 234)
		Me.dataGridView2.TabIndex = 1
		AddHandler Me.dataGridView2.CellEndEdit, AddressOf Me.DataGridView2CellEndEdit
		AddHandler Me.dataGridView2.DataError, AddressOf Me.DataGridView2DataError
		'
		'Column3
		'
		Me.Column3.HeaderText = "ID"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		Me.Column3.Visible = false
		'
		'Column4
		'
		Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column4.HeaderText = "Class"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		'
		'Column5
		'
		Me.Column5.HeaderText = "Comp Based"
		Me.Column5.Name = "Column5"
		Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.True
		Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'Column6
		'
		Me.Column6.HeaderText = "Report Design"
		Me.Column6.Name = "Column6"
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.populateClassesToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.Size = New System.Drawing.Size(161, 26)
		'
		'populateClassesToolStripMenuItem
		'
		Me.populateClassesToolStripMenuItem.Name = "populateClassesToolStripMenuItem"
		Me.populateClassesToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
		Me.populateClassesToolStripMenuItem.Text = "Populate classes"
		AddHandler Me.populateClassesToolStripMenuItem.Click, AddressOf Me.PopulateClassesToolStripMenuItemClick
		'
		'comboBox1
		'
		Me.comboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
			Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox1.FormattingEnabled = true
		Me.comboBox1.Location = New System.Drawing.Point(350, 4)
		Me.comboBox1.Name = "comboBox1"
		Me.comboBox1.Size = New System.Drawing.Size(101, 21)
		Me.comboBox1.TabIndex = 2
		AddHandler Me.comboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
		'
		'checkBox1
		'
		Me.checkBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
			Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.checkBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer))
		Me.checkBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.checkBox1.Location = New System.Drawing.Point(253, 3)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(99, 22)
		Me.checkBox1.TabIndex = 3
		Me.checkBox1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.checkBox1.UseVisualStyleBackColor = false
		AddHandler Me.checkBox1.Click, AddressOf Me.CheckBox1Click
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
			Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(351, 265)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(94, 30)
		Me.button1.TabIndex = 4
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
			Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(243, 265)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(102, 30)
		Me.button2.TabIndex = 4
		Me.button2.Text = "Save for year"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'YearsReport
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(453, 299)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.comboBox1)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.dataGridView2)
		Me.Controls.Add(Me.dataGridView1)
		Me.Name = "YearsReport"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "All Years Report Settings"
		AddHandler Load, AddressOf Me.YearsReportLoad
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.dataGridView2, System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private populateClassesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private comboBox1 As System.Windows.Forms.ComboBox
	Private Column6 As System.Windows.Forms.DataGridViewComboBoxColumn
	Private Column5 As System.Windows.Forms.DataGridViewCheckBoxColumn
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView2 As System.Windows.Forms.DataGridView
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
End Class
