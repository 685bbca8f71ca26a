Partial Class UnSubmittedMarks2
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
	
	'Required by the Windows Form Designer
	Private Sub InitializeComponent()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.label1 = New System.Windows.Forms.Label()
		Me.unsubmittedControl4 = New SIMS.unsubmittedControl()
		Me.unsubmittedControl3 = New SIMS.unsubmittedControl()
		Me.unsubmittedControl2 = New SIMS.unsubmittedControl()
		Me.unsubmittedControl1 = New SIMS.unsubmittedControl()
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.button3 = New System.Windows.Forms.Button()
		Me.comboBox1 = New System.Windows.Forms.ComboBox()
		Me.label2 = New System.Windows.Forms.Label()
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panel1.SuspendLayout
		Me.panel2.SuspendLayout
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
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column6, Me.Column3, Me.Column4, Me.Column5})
		Me.dataGridView1.Location = New System.Drawing.Point(5, 42)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(463, 278)
		Me.dataGridView1.TabIndex = 0
		'
		'panel1
		'
		Me.panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.panel1.Controls.Add(Me.label1)
		Me.panel1.Controls.Add(Me.unsubmittedControl4)
		Me.panel1.Controls.Add(Me.unsubmittedControl3)
		Me.panel1.Controls.Add(Me.unsubmittedControl2)
		Me.panel1.Controls.Add(Me.unsubmittedControl1)
		Me.panel1.Location = New System.Drawing.Point(12, 12)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(313, 323)
		Me.panel1.TabIndex = 1
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Calibri Light", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(20, 11)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(180, 26)
		Me.label1.TabIndex = 4
		Me.label1.Text = "Marks Fill Summary"
		'
		'unsubmittedControl4
		'
		Me.unsubmittedControl4.Cursor = System.Windows.Forms.Cursors.Hand
		Me.unsubmittedControl4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.unsubmittedControl4.LabelText = "Terminal"
		Me.unsubmittedControl4.LineWidth = 14!
		Me.unsubmittedControl4.Location = New System.Drawing.Point(600, 80)
		Me.unsubmittedControl4.Margin = New System.Windows.Forms.Padding(4)
		Me.unsubmittedControl4.Name = "unsubmittedControl4"
		Me.unsubmittedControl4.Size = New System.Drawing.Size(172, 202)
		Me.unsubmittedControl4.TabIndex = 3
		Me.unsubmittedControl4.Tag = "4"
		Me.unsubmittedControl4.Value = 75!
		AddHandler Me.unsubmittedControl4.Click, AddressOf Me.UnsubmittedControl1Click
		AddHandler Me.unsubmittedControl4.OnClickx, AddressOf Me.UnsubmittedControl1OnClickx
		'
		'unsubmittedControl3
		'
		Me.unsubmittedControl3.Cursor = System.Windows.Forms.Cursors.Hand
		Me.unsubmittedControl3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.unsubmittedControl3.LabelText = "Test 3"
		Me.unsubmittedControl3.LineWidth = 14!
		Me.unsubmittedControl3.Location = New System.Drawing.Point(406, 80)
		Me.unsubmittedControl3.Margin = New System.Windows.Forms.Padding(4)
		Me.unsubmittedControl3.Name = "unsubmittedControl3"
		Me.unsubmittedControl3.Size = New System.Drawing.Size(172, 202)
		Me.unsubmittedControl3.TabIndex = 2
		Me.unsubmittedControl3.Tag = "3"
		Me.unsubmittedControl3.Value = 75!
		AddHandler Me.unsubmittedControl3.Click, AddressOf Me.UnsubmittedControl1Click
		AddHandler Me.unsubmittedControl3.OnClickx, AddressOf Me.UnsubmittedControl1OnClickx
		'
		'unsubmittedControl2
		'
		Me.unsubmittedControl2.Cursor = System.Windows.Forms.Cursors.Hand
		Me.unsubmittedControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.unsubmittedControl2.LabelText = "Test 2"
		Me.unsubmittedControl2.LineWidth = 14!
		Me.unsubmittedControl2.Location = New System.Drawing.Point(214, 77)
		Me.unsubmittedControl2.Margin = New System.Windows.Forms.Padding(4)
		Me.unsubmittedControl2.Name = "unsubmittedControl2"
		Me.unsubmittedControl2.Size = New System.Drawing.Size(172, 202)
		Me.unsubmittedControl2.TabIndex = 1
		Me.unsubmittedControl2.Tag = "2"
		Me.unsubmittedControl2.Value = 75!
		AddHandler Me.unsubmittedControl2.Click, AddressOf Me.UnsubmittedControl1Click
		AddHandler Me.unsubmittedControl2.OnClickx, AddressOf Me.UnsubmittedControl1OnClickx
		'
		'unsubmittedControl1
		'
		Me.unsubmittedControl1.Cursor = System.Windows.Forms.Cursors.Hand
		Me.unsubmittedControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.unsubmittedControl1.LabelText = "Test 1"
		Me.unsubmittedControl1.LineWidth = 14!
		Me.unsubmittedControl1.Location = New System.Drawing.Point(20, 77)
		Me.unsubmittedControl1.Margin = New System.Windows.Forms.Padding(4)
		Me.unsubmittedControl1.Name = "unsubmittedControl1"
		Me.unsubmittedControl1.Size = New System.Drawing.Size(172, 202)
		Me.unsubmittedControl1.TabIndex = 0
		Me.unsubmittedControl1.Tag = "1"
		Me.unsubmittedControl1.Value = 75!
		AddHandler Me.unsubmittedControl1.Click, AddressOf Me.UnsubmittedControl1Click
		AddHandler Me.unsubmittedControl1.OnClickx, AddressOf Me.UnsubmittedControl1OnClickx
		'
		'panel2
		'
		Me.panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.panel2.Controls.Add(Me.button3)
		Me.panel2.Controls.Add(Me.comboBox1)
		Me.panel2.Controls.Add(Me.label2)
		Me.panel2.Controls.Add(Me.button1)
		Me.panel2.Controls.Add(Me.dataGridView1)
		Me.panel2.Location = New System.Drawing.Point(331, 12)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(471, 323)
		Me.panel2.TabIndex = 2
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(377, 8)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(79, 26)
		Me.button3.TabIndex = 7
		Me.button3.Text = "Export"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'comboBox1
		'
		Me.comboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox1.FormattingEnabled = true
		Me.comboBox1.Items.AddRange(New Object() {"All", "Filled", "Pending"})
		Me.comboBox1.Location = New System.Drawing.Point(256, 8)
		Me.comboBox1.Name = "comboBox1"
		Me.comboBox1.Size = New System.Drawing.Size(99, 24)
		Me.comboBox1.TabIndex = 6
		AddHandler Me.comboBox1.SelectedIndexChanged, AddressOf Me.ComboBox1SelectedIndexChanged
		'
		'label2
		'
		Me.label2.AutoSize = true
		Me.label2.Font = New System.Drawing.Font("Calibri Light", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label2.Location = New System.Drawing.Point(72, 7)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(180, 26)
		Me.label2.TabIndex = 5
		Me.label2.Text = "Marks Fill Summary"
		'
		'button1
		'
		Me.button1.Location = New System.Drawing.Point(3, 3)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(61, 33)
		Me.button1.TabIndex = 0
		Me.button1.Text = "Back"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(689, 343)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(109, 34)
		Me.button2.TabIndex = 3
		Me.button2.Text = "Close"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'Column1
		'
		Me.Column1.HeaderText = "SN"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		Me.Column1.Width = 40
		'
		'Column2
		'
		Me.Column2.HeaderText = "Class"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		Me.Column2.Width = 150
		'
		'Column6
		'
		Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column6.HeaderText = "Subject"
		Me.Column6.Name = "Column6"
		Me.Column6.ReadOnly = true
		Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'Column3
		'
		Me.Column3.HeaderText = "Teacher"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		Me.Column3.Width = 150
		'
		'Column4
		'
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		Me.Column4.DefaultCellStyle = DataGridViewCellStyle2
		Me.Column4.HeaderText = "Status"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		Me.Column4.Width = 90
		'
		'Column5
		'
		Me.Column5.HeaderText = "Remark"
		Me.Column5.Name = "Column5"
		Me.Column5.ReadOnly = true
		Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'UnSubmittedMarks2
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(814, 387)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.panel2)
		Me.Controls.Add(Me.panel1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "UnSubmittedMarks2"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Marks submission Summary"
		AddHandler Me.Load, AddressOf Me.UnSubmittedMarks2Load
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.panel1.ResumeLayout(false)
		Me.panel1.PerformLayout
		Me.panel2.ResumeLayout(false)
		Me.panel2.PerformLayout
		Me.ResumeLayout(false)
	End Sub

	Private comboBox1 As System.Windows.Forms.ComboBox
	Private button3 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private label2 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private unsubmittedControl4 As unsubmittedControl
	Private unsubmittedControl3 As unsubmittedControl
	Private unsubmittedControl2 As unsubmittedControl
	Private unsubmittedControl1 As unsubmittedControl
	Private button1 As System.Windows.Forms.Button
	Private panel2 As System.Windows.Forms.Panel
	Private panel1 As System.Windows.Forms.Panel
	Private Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
End Class
