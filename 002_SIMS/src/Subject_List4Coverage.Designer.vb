Partial Class Subject_List4Coverage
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
Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
Me.label1 = New System.Windows.Forms.Label
Me.button1 = New System.Windows.Forms.Button
Me.dataGridView1 = New System.Windows.Forms.DataGridView
Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
Me.Column3 = New System.Windows.Forms.DataGridViewCheckBoxColumn
Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
Me.button2 = New System.Windows.Forms.Button
Me.linkLabel1 = New System.Windows.Forms.LinkLabel
Me.linkLabel2 = New System.Windows.Forms.LinkLabel
Me.radioButton1 = New System.Windows.Forms.RadioButton
Me.radioButton2 = New System.Windows.Forms.RadioButton
Me.panel1 = New System.Windows.Forms.Panel
Me.radioButton5 = New System.Windows.Forms.RadioButton
Me.panel2 = New System.Windows.Forms.Panel
Me.radioButton4 = New System.Windows.Forms.RadioButton
Me.radioButton3 = New System.Windows.Forms.RadioButton
Me.panel3 = New System.Windows.Forms.Panel
Me.radioButton6 = New System.Windows.Forms.RadioButton
Me.radioButton7 = New System.Windows.Forms.RadioButton
CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit
Me.panel1.SuspendLayout
Me.panel2.SuspendLayout
Me.panel3.SuspendLayout
Me.SuspendLayout
'
'label1
'
Me.label1.AutoSize = true
Me.label1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.label1.Location = New System.Drawing.Point(12, 2)
Me.label1.Name = "label1"
Me.label1.Size = New System.Drawing.Size(151, 30)
Me.label1.TabIndex = 5
Me.label1.Text = "Select Subjects"
'
'button1
'
Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.button1.Location = New System.Drawing.Point(400, 562)
Me.button1.Name = "button1"
Me.button1.Size = New System.Drawing.Size(93, 36)
Me.button1.TabIndex = 4
Me.button1.Text = "Print"
Me.button1.UseVisualStyleBackColor = true
AddHandler Me.button1.Click, AddressOf Me.Button1Click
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
Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
DataGridViewCellStyle7.Font = New System.Drawing.Font("Segoe UI Semilight", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column3, Me.Column2})
Me.dataGridView1.Location = New System.Drawing.Point(12, 88)
Me.dataGridView1.MultiSelect = false
Me.dataGridView1.Name = "dataGridView1"
Me.dataGridView1.ReadOnly = true
Me.dataGridView1.RowHeadersVisible = false
Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
Me.dataGridView1.Size = New System.Drawing.Size(481, 465)
Me.dataGridView1.TabIndex = 3
AddHandler Me.dataGridView1.CellClick, AddressOf Me.DataGridView1CellClick
AddHandler Me.dataGridView1.CellContentClick, AddressOf Me.DataGridView1CellContentClick
'
'Column1
'
Me.Column1.HeaderText = "id"
Me.Column1.Name = "Column1"
Me.Column1.ReadOnly = true
Me.Column1.Visible = false
'
'Column3
'
Me.Column3.HeaderText = ""
Me.Column3.Name = "Column3"
Me.Column3.ReadOnly = true
Me.Column3.Width = 70
'
'Column2
'
Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
Me.Column2.HeaderText = "Subject"
Me.Column2.Name = "Column2"
Me.Column2.ReadOnly = true
'
'button2
'
Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.button2.Location = New System.Drawing.Point(294, 562)
Me.button2.Name = "button2"
Me.button2.Size = New System.Drawing.Size(93, 36)
Me.button2.TabIndex = 4
Me.button2.Text = "Cancel"
Me.button2.UseVisualStyleBackColor = true
AddHandler Me.button2.Click, AddressOf Me.Button2Click
'
'linkLabel1
'
Me.linkLabel1.AutoSize = true
Me.linkLabel1.Location = New System.Drawing.Point(16, 33)
Me.linkLabel1.Name = "linkLabel1"
Me.linkLabel1.Size = New System.Drawing.Size(68, 20)
Me.linkLabel1.TabIndex = 6
Me.linkLabel1.TabStop = true
Me.linkLabel1.Text = "Select All"
AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
'
'linkLabel2
'
Me.linkLabel2.AutoSize = true
Me.linkLabel2.Location = New System.Drawing.Point(104, 33)
Me.linkLabel2.Name = "linkLabel2"
Me.linkLabel2.Size = New System.Drawing.Size(84, 20)
Me.linkLabel2.TabIndex = 7
Me.linkLabel2.TabStop = true
Me.linkLabel2.Text = "Unselect All"
AddHandler Me.linkLabel2.LinkClicked, AddressOf Me.LinkLabel2LinkClicked
'
'radioButton1
'
Me.radioButton1.AutoSize = true
Me.radioButton1.Checked = true
Me.radioButton1.Location = New System.Drawing.Point(3, 4)
Me.radioButton1.Name = "radioButton1"
Me.radioButton1.Size = New System.Drawing.Size(91, 24)
Me.radioButton1.TabIndex = 8
Me.radioButton1.TabStop = true
Me.radioButton1.Text = "Sequence"
Me.radioButton1.UseVisualStyleBackColor = true
'
'radioButton2
'
Me.radioButton2.AutoSize = true
Me.radioButton2.Location = New System.Drawing.Point(106, 4)
Me.radioButton2.Name = "radioButton2"
Me.radioButton2.Size = New System.Drawing.Size(81, 24)
Me.radioButton2.TabIndex = 8
Me.radioButton2.Text = "Terminal"
Me.radioButton2.UseVisualStyleBackColor = true
'
'panel1
'
Me.panel1.Controls.Add(Me.radioButton5)
Me.panel1.Controls.Add(Me.radioButton1)
Me.panel1.Controls.Add(Me.radioButton2)
Me.panel1.Location = New System.Drawing.Point(224, 2)
Me.panel1.Name = "panel1"
Me.panel1.Size = New System.Drawing.Size(277, 28)
Me.panel1.TabIndex = 9
'
'radioButton5
'
Me.radioButton5.AutoSize = true
Me.radioButton5.Location = New System.Drawing.Point(198, 4)
Me.radioButton5.Name = "radioButton5"
Me.radioButton5.Size = New System.Drawing.Size(72, 24)
Me.radioButton5.TabIndex = 9
Me.radioButton5.TabStop = true
Me.radioButton5.Text = "Annual"
Me.radioButton5.UseVisualStyleBackColor = true
'
'panel2
'
Me.panel2.Controls.Add(Me.radioButton4)
Me.panel2.Controls.Add(Me.radioButton3)
Me.panel2.Location = New System.Drawing.Point(224, 62)
Me.panel2.Name = "panel2"
Me.panel2.Size = New System.Drawing.Size(277, 25)
Me.panel2.TabIndex = 10
'
'radioButton4
'
Me.radioButton4.Checked = true
Me.radioButton4.Location = New System.Drawing.Point(152, 2)
Me.radioButton4.Name = "radioButton4"
Me.radioButton4.Size = New System.Drawing.Size(104, 24)
Me.radioButton4.TabIndex = 0
Me.radioButton4.TabStop = true
Me.radioButton4.Text = "All Sections"
Me.radioButton4.UseVisualStyleBackColor = true
'
'radioButton3
'
Me.radioButton3.Location = New System.Drawing.Point(3, 1)
Me.radioButton3.Name = "radioButton3"
Me.radioButton3.Size = New System.Drawing.Size(146, 24)
Me.radioButton3.TabIndex = 0
Me.radioButton3.TabStop = true
Me.radioButton3.Text = "Current Section"
Me.radioButton3.UseVisualStyleBackColor = true
'
'panel3
'
Me.panel3.Controls.Add(Me.radioButton6)
Me.panel3.Controls.Add(Me.radioButton7)
Me.panel3.Location = New System.Drawing.Point(224, 35)
Me.panel3.Name = "panel3"
Me.panel3.Size = New System.Drawing.Size(277, 25)
Me.panel3.TabIndex = 10
'
'radioButton6
'
Me.radioButton6.Location = New System.Drawing.Point(143, 2)
Me.radioButton6.Name = "radioButton6"
Me.radioButton6.Size = New System.Drawing.Size(134, 24)
Me.radioButton6.TabIndex = 0
Me.radioButton6.Text = "Group By Subj."
Me.radioButton6.UseVisualStyleBackColor = true
'
'radioButton7
'
Me.radioButton7.Checked = true
Me.radioButton7.Location = New System.Drawing.Point(3, 1)
Me.radioButton7.Name = "radioButton7"
Me.radioButton7.Size = New System.Drawing.Size(146, 24)
Me.radioButton7.TabIndex = 0
Me.radioButton7.TabStop = true
Me.radioButton7.Text = "Group By Class"
Me.radioButton7.UseVisualStyleBackColor = true
'
'Subject_List4Coverage
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 20!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(505, 607)
Me.ControlBox = false
Me.Controls.Add(Me.panel3)
Me.Controls.Add(Me.panel2)
Me.Controls.Add(Me.panel1)
Me.Controls.Add(Me.linkLabel2)
Me.Controls.Add(Me.linkLabel1)
Me.Controls.Add(Me.label1)
Me.Controls.Add(Me.button2)
Me.Controls.Add(Me.button1)
Me.Controls.Add(Me.dataGridView1)
Me.Font = New System.Drawing.Font("Segoe UI Semilight", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.Name = "Subject_List4Coverage"
Me.ShowIcon = false
Me.ShowInTaskbar = false
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "Subject List"
AddHandler Load, AddressOf Me.Subject_List4CoverageLoad
CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit
Me.panel1.ResumeLayout(false)
Me.panel1.PerformLayout
Me.panel2.ResumeLayout(false)
Me.panel3.ResumeLayout(false)
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
	Private radioButton7 As System.Windows.Forms.RadioButton
	Private radioButton6 As System.Windows.Forms.RadioButton
	Private panel3 As System.Windows.Forms.Panel
	Private radioButton5 As System.Windows.Forms.RadioButton
	Private radioButton3 As System.Windows.Forms.RadioButton
	Private radioButton4 As System.Windows.Forms.RadioButton
	Private panel2 As System.Windows.Forms.Panel
	Private panel1 As System.Windows.Forms.Panel
	Private radioButton2 As System.Windows.Forms.RadioButton
	Private radioButton1 As System.Windows.Forms.RadioButton
	Private linkLabel2 As System.Windows.Forms.LinkLabel
	Private linkLabel1 As System.Windows.Forms.LinkLabel
	Private button2 As System.Windows.Forms.Button
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewCheckBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private button1 As System.Windows.Forms.Button
	Private label1 As System.Windows.Forms.Label
End Class
