Partial Class ReportSettings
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
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.Column5 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.Column6 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.button3 = New System.Windows.Forms.Button()
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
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
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
		DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6})
		Me.dataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(1, 44)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.Size = New System.Drawing.Size(957, 259)
		Me.dataGridView1.TabIndex = 0
		AddHandler Me.dataGridView1.CellValueChanged, AddressOf Me.DataGridView1CellValueChanged
		AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
		AddHandler Me.dataGridView1.DataError, AddressOf Me.DataGridView1DataError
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
		Me.Column2.HeaderText = "Class Name"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'Column3
		'
		Me.Column3.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
		Me.Column3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Column3.HeaderText = "Ranking Level"
		Me.Column3.Name = "Column3"
		Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		Me.Column3.Width = 140
		'
		'Column4
		'
		Me.Column4.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
		Me.Column4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Column4.HeaderText = "Rank By"
		Me.Column4.Name = "Column4"
		Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		Me.Column4.Width = 250
		'
		'Column5
		'
		Me.Column5.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
		Me.Column5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Column5.HeaderText = "Sort By"
		Me.Column5.Name = "Column5"
		Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		Me.Column5.Width = 200
		'
		'Column6
		'
		Me.Column6.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
		Me.Column6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Column6.HeaderText = "Report Card Template"
		Me.Column6.Name = "Column6"
		Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		Me.Column6.Width = 200
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(840, 336)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(108, 36)
		Me.button1.TabIndex = 1
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(714, 336)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(108, 36)
		Me.button2.TabIndex = 1
		Me.button2.Text = "Save"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Calibri Light", 24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(4, 2)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(213, 39)
		Me.label1.TabIndex = 2
		Me.label1.Text = "Report Settings"
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(24, 336)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(205, 36)
		Me.button3.TabIndex = 3
		Me.button3.Text = "Report Card Templates"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'checkBox1
		'
		Me.checkBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.checkBox1.AutoSize = true
		Me.checkBox1.Location = New System.Drawing.Point(24, 309)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(288, 22)
		Me.checkBox1.TabIndex = 4
		Me.checkBox1.Text = "Show ""<5"" column on General statistics"
		Me.checkBox1.UseVisualStyleBackColor = true
		'
		'linkLabel1
		'
		Me.linkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.linkLabel1.AutoSize = true
		Me.linkLabel1.Location = New System.Drawing.Point(779, 13)
		Me.linkLabel1.Name = "linkLabel1"
		Me.linkLabel1.Size = New System.Drawing.Size(171, 18)
		Me.linkLabel1.TabIndex = 5
		Me.linkLabel1.TabStop = true
		Me.linkLabel1.Text = "All Years Report Settings"
		AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
		'
		'ReportSettings
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(960, 384)
		Me.Controls.Add(Me.linkLabel1)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.dataGridView1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "ReportSettings"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Report Settings"
		AddHandler Load, AddressOf Me.ReportSettingsLoad
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private linkLabel1 As System.Windows.Forms.LinkLabel
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private button3 As System.Windows.Forms.Button
	Private label1 As System.Windows.Forms.Label
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private Column6 As System.Windows.Forms.DataGridViewComboBoxColumn
	Private Column5 As System.Windows.Forms.DataGridViewComboBoxColumn
	Private Column4 As System.Windows.Forms.DataGridViewComboBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewComboBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
End Class
