Partial Class UnsubmittedMarks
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
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.button1 = New System.Windows.Forms.Button()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewLinkColumn()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.exportToExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.sendSMSAlertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.label1 = New System.Windows.Forms.Label()
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.button2 = New System.Windows.Forms.Button()
		Me.button3 = New System.Windows.Forms.Button()
		Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.copyFromPreviousTermToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.fillNullsWithZerosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.label2 = New System.Windows.Forms.Label()
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.contextMenuStrip2.SuspendLayout
		Me.SuspendLayout
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(558, 475)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(85, 35)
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
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column5, Me.Column1, Me.Column2, Me.Column3, Me.Column6, Me.Column4})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
		Me.dataGridView1.EnableHeadersVisualStyles = false
		Me.dataGridView1.Location = New System.Drawing.Point(5, 33)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.ReadOnly = true
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.Size = New System.Drawing.Size(645, 431)
		Me.dataGridView1.TabIndex = 1
		AddHandler Me.dataGridView1.CellClick, AddressOf Me.DataGridView1CellClick
		'
		'Column5
		'
		Me.Column5.HeaderText = "id"
		Me.Column5.Name = "Column5"
		Me.Column5.ReadOnly = true
		Me.Column5.Visible = false
		'
		'Column1
		'
		Me.Column1.HeaderText = "SN"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		Me.Column1.Width = 50
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column2.HeaderText = "Teacher"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = true
		'
		'Column3
		'
		Me.Column3.HeaderText = "Subjects Taught"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = true
		'
		'Column6
		'
		Me.Column6.HeaderText = "Subjects Unsubmitted"
		Me.Column6.Name = "Column6"
		Me.Column6.ReadOnly = true
		'
		'Column4
		'
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		Me.Column4.DefaultCellStyle = DataGridViewCellStyle1
		Me.Column4.HeaderText = "View"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = true
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11!)
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.exportToExcelToolStripMenuItem, Me.sendSMSAlertToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.Size = New System.Drawing.Size(181, 52)
		'
		'exportToExcelToolStripMenuItem
		'
		Me.exportToExcelToolStripMenuItem.Name = "exportToExcelToolStripMenuItem"
		Me.exportToExcelToolStripMenuItem.Size = New System.Drawing.Size(180, 24)
		Me.exportToExcelToolStripMenuItem.Text = "Export to Excel"
		AddHandler Me.exportToExcelToolStripMenuItem.Click, AddressOf Me.ExportToExcelToolStripMenuItemClick
		'
		'sendSMSAlertToolStripMenuItem
		'
		Me.sendSMSAlertToolStripMenuItem.Name = "sendSMSAlertToolStripMenuItem"
		Me.sendSMSAlertToolStripMenuItem.Size = New System.Drawing.Size(180, 24)
		Me.sendSMSAlertToolStripMenuItem.Text = "Send SMS Alert"
		Me.sendSMSAlertToolStripMenuItem.Visible = false
		AddHandler Me.sendSMSAlertToolStripMenuItem.Click, AddressOf Me.SendSMSAlertToolStripMenuItemClick
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(11, 4)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(272, 24)
		Me.label1.TabIndex = 2
		Me.label1.Text = "Marks Submission Summary"
		'
		'checkBox1
		'
		Me.checkBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.checkBox1.AutoSize = true
		Me.checkBox1.Location = New System.Drawing.Point(544, 7)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(103, 20)
		Me.checkBox1.TabIndex = 3
		Me.checkBox1.Text = "All Teachers"
		Me.checkBox1.UseVisualStyleBackColor = true
		AddHandler Me.checkBox1.Click, AddressOf Me.CheckBox1Click
		AddHandler Me.checkBox1.CheckedChanged, AddressOf Me.CheckBox1CheckedChanged
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(442, 475)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(98, 34)
		Me.button2.TabIndex = 4
		Me.button2.Text = "Export"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(20, 476)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(99, 35)
		Me.button3.TabIndex = 5
		Me.button3.Text = "Advanced"
		Me.button3.UseVisualStyleBackColor = true
		Me.button3.Visible = false
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'contextMenuStrip2
		'
		Me.contextMenuStrip2.Font = New System.Drawing.Font("Segoe UI", 14!)
		Me.contextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.copyFromPreviousTermToolStripMenuItem, Me.fillNullsWithZerosToolStripMenuItem})
		Me.contextMenuStrip2.Name = "contextMenuStrip2"
		Me.contextMenuStrip2.ShowImageMargin = false
		Me.contextMenuStrip2.Size = New System.Drawing.Size(274, 64)
		'
		'copyFromPreviousTermToolStripMenuItem
		'
		Me.copyFromPreviousTermToolStripMenuItem.Name = "copyFromPreviousTermToolStripMenuItem"
		Me.copyFromPreviousTermToolStripMenuItem.Size = New System.Drawing.Size(273, 30)
		Me.copyFromPreviousTermToolStripMenuItem.Text = "Copy From Previous Term"
		AddHandler Me.copyFromPreviousTermToolStripMenuItem.Click, AddressOf Me.CopyFromPreviousTermToolStripMenuItemClick
		'
		'fillNullsWithZerosToolStripMenuItem
		'
		Me.fillNullsWithZerosToolStripMenuItem.Name = "fillNullsWithZerosToolStripMenuItem"
		Me.fillNullsWithZerosToolStripMenuItem.Size = New System.Drawing.Size(273, 30)
		Me.fillNullsWithZerosToolStripMenuItem.Text = "Fill nulls with zeros"
		AddHandler Me.fillNullsWithZerosToolStripMenuItem.Click, AddressOf Me.FillNullsWithZerosToolStripMenuItemClick
		'
		'label2
		'
		Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.label2.AutoSize = true
		Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label2.Location = New System.Drawing.Point(159, 479)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(124, 24)
		Me.label2.TabIndex = 6
		Me.label2.Text = "0% Submitted"
		'
		'UnsubmittedMarks
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(658, 523)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.dataGridView1)
		Me.Controls.Add(Me.button1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "UnsubmittedMarks"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Unsubmitted"
		AddHandler Load, AddressOf Me.UnsubmittedMarksLoad
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.contextMenuStrip1.ResumeLayout(false)
		Me.contextMenuStrip2.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private label2 As System.Windows.Forms.Label
	Private fillNullsWithZerosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private copyFromPreviousTermToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
	Private button3 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private sendSMSAlertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private exportToExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private label1 As System.Windows.Forms.Label
	Private Column4 As System.Windows.Forms.DataGridViewLinkColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private button1 As System.Windows.Forms.Button
End Class
