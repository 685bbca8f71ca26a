Partial Class CopySubjectsTo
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
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.button2 = New System.Windows.Forms.Button()
		Me.button1 = New System.Windows.Forms.Button()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
		Me.linkLabel2 = New System.Windows.Forms.LinkLabel()
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Enabled = false
		Me.button2.Location = New System.Drawing.Point(185, 500)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(94, 37)
		Me.button2.TabIndex = 11
		Me.button2.Text = "Copy"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(285, 500)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(86, 38)
		Me.button1.TabIndex = 10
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
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(5, 35)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.Size = New System.Drawing.Size(370, 457)
		Me.dataGridView1.TabIndex = 12
		AddHandler Me.dataGridView1.CellClick, AddressOf Me.DataGridView1CellClick
		'
		'Column1
		'
		Me.Column1.HeaderText = ""
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		Me.Column1.Width = 30
		'
		'Column2
		'
		Me.Column2.HeaderText = "ID"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		Me.Column2.Visible = false
		'
		'Column3
		'
		Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column3.HeaderText = "Classes"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		'
		'linkLabel1
		'
		Me.linkLabel1.AutoSize = true
		Me.linkLabel1.Location = New System.Drawing.Point(7, 10)
		Me.linkLabel1.Name = "linkLabel1"
		Me.linkLabel1.Size = New System.Drawing.Size(64, 16)
		Me.linkLabel1.TabIndex = 13
		Me.linkLabel1.TabStop = true
		Me.linkLabel1.Text = "Select All"
		AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
		'
		'linkLabel2
		'
		Me.linkLabel2.AutoSize = true
		Me.linkLabel2.Location = New System.Drawing.Point(86, 10)
		Me.linkLabel2.Name = "linkLabel2"
		Me.linkLabel2.Size = New System.Drawing.Size(79, 16)
		Me.linkLabel2.TabIndex = 14
		Me.linkLabel2.TabStop = true
		Me.linkLabel2.Text = "Unselect All"
		AddHandler Me.linkLabel2.LinkClicked, AddressOf Me.LinkLabel2LinkClicked
		'
		'CopySubjectsTo
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(381, 546)
		Me.Controls.Add(Me.linkLabel2)
		Me.Controls.Add(Me.linkLabel1)
		Me.Controls.Add(Me.dataGridView1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "CopySubjectsTo"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Copy Subjects To . . ."
		AddHandler Load, AddressOf Me.CopySubjectsToLoad
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewCheckBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private linkLabel2 As System.Windows.Forms.LinkLabel
	Private linkLabel1 As System.Windows.Forms.LinkLabel
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private button1 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
End Class
