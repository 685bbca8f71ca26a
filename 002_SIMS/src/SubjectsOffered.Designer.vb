Partial Class SubjectsOffered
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
		Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column5 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.label2 = New System.Windows.Forms.Label()
		Me.button3 = New System.Windows.Forms.Button()
		Me.button4 = New System.Windows.Forms.Button()
		Me.label3 = New System.Windows.Forms.Label()
		Me.label4 = New System.Windows.Forms.Label()
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowDrop = true
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
		DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column4, Me.Column9, Me.Column10})
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.dataGridView1.DefaultCellStyle = DataGridViewCellStyle1
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(12, 33)
		Me.dataGridView1.MultiSelect = false
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
		Me.dataGridView1.Size = New System.Drawing.Size(993, 428)
		Me.dataGridView1.TabIndex = 0
		AddHandler Me.dataGridView1.CellMouseClick, AddressOf Me.DataGridView1CellMouseClick
		AddHandler Me.dataGridView1.MouseClick, AddressOf Me.DataGridView1MouseClick
		AddHandler Me.dataGridView1.DragEnter, AddressOf Me.DataGridView1DragEnter
		AddHandler Me.dataGridView1.DataError, AddressOf Me.DataGridView1DataError
		AddHandler Me.dataGridView1.DragDrop, AddressOf Me.DataGridView1DragDrop
		'
		'Column1
		'
		Me.Column1.HeaderText = "SubjID"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		Me.Column1.Visible = false
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column2.HeaderText = "Subject"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'Column3
		'
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		Me.Column3.DefaultCellStyle = DataGridViewCellStyle2
		Me.Column3.HeaderText = "Coef"
		Me.Column3.MaxInputLength = 5
		Me.Column3.Name = "Column3"
		Me.Column3.Width = 70
		'
		'Column5
		'
		Me.Column5.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
		Me.Column5.HeaderText = "Subject Type"
		Me.Column5.Name = "Column5"
		Me.Column5.Width = 180
		'
		'Column6
		'
		DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		Me.Column6.DefaultCellStyle = DataGridViewCellStyle3
		Me.Column6.HeaderText = "ppd"
		Me.Column6.MaxInputLength = 5
		Me.Column6.Name = "Column6"
		Me.Column6.Width = 60
		'
		'Column7
		'
		DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		Me.Column7.DefaultCellStyle = DataGridViewCellStyle4
		Me.Column7.HeaderText = "dpw"
		Me.Column7.MaxInputLength = 5
		Me.Column7.Name = "Column7"
		Me.Column7.Width = 60
		'
		'Column8
		'
		DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		Me.Column8.DefaultCellStyle = DataGridViewCellStyle5
		Me.Column8.HeaderText = "Hours"
		Me.Column8.Name = "Column8"
		Me.Column8.ReadOnly = true
		Me.Column8.Width = 60
		'
		'Column4
		'
		Me.Column4.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
		Me.Column4.HeaderText = "Status"
		Me.Column4.Name = "Column4"
		Me.Column4.Width = 110
		'
		'Column9
		'
		Me.Column9.HeaderText = "Teacher"
		Me.Column9.Name = "Column9"
		Me.Column9.ReadOnly = true
		Me.Column9.Width = 150
		'
		'Column10
		'
		Me.Column10.HeaderText = "StaffID"
		Me.Column10.Name = "Column10"
		Me.Column10.Visible = false
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button1.Location = New System.Drawing.Point(885, 467)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(121, 37)
		Me.button1.TabIndex = 1
		Me.button1.Text = "Save"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button2.Location = New System.Drawing.Point(744, 467)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(121, 37)
		Me.button2.TabIndex = 1
		Me.button2.Text = "Cancel"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'label1
		'
		Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(18, 469)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(94, 20)
		Me.label1.TabIndex = 2
		Me.label1.Text = "0 Subjects"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label2
		'
		Me.label2.AutoSize = true
		Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label2.Location = New System.Drawing.Point(12, 5)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(216, 25)
		Me.label2.TabIndex = 2
		Me.label2.Text = "Class Subjects Detail"
		Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.Font = New System.Drawing.Font("Wingdings 3", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
		Me.button3.Location = New System.Drawing.Point(1010, 164)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(29, 60)
		Me.button3.TabIndex = 3
		Me.button3.Text = ChrW(&HF070)
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'button4
		'
		Me.button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button4.Font = New System.Drawing.Font("Wingdings 3", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
		Me.button4.Location = New System.Drawing.Point(1010, 230)
		Me.button4.Name = "button4"
		Me.button4.Size = New System.Drawing.Size(29, 60)
		Me.button4.TabIndex = 3
		Me.button4.Text = ChrW(&HF071)
		Me.button4.UseVisualStyleBackColor = true
		AddHandler Me.button4.Click, AddressOf Me.Button4Click
		'
		'label3
		'
		Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label3.AutoSize = true
		Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label3.Location = New System.Drawing.Point(269, 469)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(124, 20)
		Me.label3.TabIndex = 2
		Me.label3.Text = "Sum of Coef 0"
		Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label4
		'
		Me.label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label4.AutoSize = true
		Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label4.Location = New System.Drawing.Point(492, 469)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(134, 20)
		Me.label4.TabIndex = 2
		Me.label4.Text = "Sum of Hours 0"
		Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'SubjectsOffered
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1043, 518)
		Me.ControlBox = false
		Me.Controls.Add(Me.button4)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label4)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.dataGridView1)
		Me.Name = "SubjectsOffered"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Subjects Offered"
		AddHandler Load, AddressOf Me.SubjectsOfferedLoad
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private button4 As System.Windows.Forms.Button
	Private button3 As System.Windows.Forms.Button
	Private Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private label2 As System.Windows.Forms.Label
	Private Column4 As System.Windows.Forms.DataGridViewComboBoxColumn
	Private Column5 As System.Windows.Forms.DataGridViewComboBoxColumn
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private label1 As System.Windows.Forms.Label
	Private label3 As System.Windows.Forms.Label
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private label4 As System.Windows.Forms.Label
	Private Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
