<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnsubmitDetail
	Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.	
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.label1 = New System.Windows.Forms.Label()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.exportExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.button1 = New System.Windows.Forms.Button()
		Me.label2 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.label4 = New System.Windows.Forms.Label()
		Me.label5 = New System.Windows.Forms.Label()
		Me.button2 = New System.Windows.Forms.Button()
		Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.copyFromPreviousTermToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.fillNullsWithZerosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.contextMenuStrip1.SuspendLayout()
		Me.contextMenuStrip2.SuspendLayout()
		Me.SuspendLayout()
		'
		'label1
		'
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label1.Location = New System.Drawing.Point(8, 7)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(582, 31)
		Me.label1.TabIndex = 0
		Me.label1.Text = "label1"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
		DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column1, Me.Column2, Me.Column4})
		Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
		Me.dataGridView1.EnableHeadersVisualStyles = False
		Me.dataGridView1.Location = New System.Drawing.Point(8, 41)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.ReadOnly = True
		Me.dataGridView1.RowHeadersVisible = False
		Me.dataGridView1.Size = New System.Drawing.Size(665, 246)
		Me.dataGridView1.TabIndex = 1
		'
		'Column3
		'
		Me.Column3.HeaderText = "SN"
		Me.Column3.Name = "Column3"
		Me.Column3.ReadOnly = True
		Me.Column3.Width = 50
		'
		'Column1
		'
		Me.Column1.HeaderText = "Class"
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = True
		Me.Column1.Width = 200
		'
		'Column2
		'
		Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column2.HeaderText = "Subject"
		Me.Column2.Name = "Column2"
		Me.Column2.ReadOnly = True
		'
		'Column4
		'
		Me.Column4.HeaderText = "Status"
		Me.Column4.Name = "Column4"
		Me.Column4.ReadOnly = True
		Me.Column4.Width = 120
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.exportExcelToolStripMenuItem})
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.Size = New System.Drawing.Size(148, 26)
		'
		'exportExcelToolStripMenuItem
		'
		Me.exportExcelToolStripMenuItem.Name = "exportExcelToolStripMenuItem"
		Me.exportExcelToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
		Me.exportExcelToolStripMenuItem.Text = "Export Excel"
		AddHandler Me.exportExcelToolStripMenuItem.Click, AddressOf Me.ExportExcelToolStripMenuItemClick
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(583, 295)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(89, 31)
		Me.button1.TabIndex = 2
		Me.button1.Text = "Close"
		Me.button1.UseVisualStyleBackColor = True
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'label2
		'
		Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label2.Location = New System.Drawing.Point(12, 295)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(149, 22)
		Me.label2.TabIndex = 3
		Me.label2.Text = "Number of Subjects"
		Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label3
		'
		Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label3.Location = New System.Drawing.Point(162, 290)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(47, 31)
		Me.label3.TabIndex = 4
		Me.label3.Text = "00"
		Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'label4
		'
		Me.label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label4.Location = New System.Drawing.Point(250, 295)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(127, 22)
		Me.label4.TabIndex = 3
		Me.label4.Text = "Number Pending"
		Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label5
		'
		Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label5.Location = New System.Drawing.Point(381, 290)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(45, 31)
		Me.label5.TabIndex = 4
		Me.label5.Text = "00"
		Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(565, 7)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(106, 30)
		Me.button2.TabIndex = 5
		Me.button2.Text = "Advanced"
		Me.button2.UseVisualStyleBackColor = True
		Me.button2.Visible = False
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'contextMenuStrip2
		'
		Me.contextMenuStrip2.Font = New System.Drawing.Font("Segoe UI", 14.0!)
		Me.contextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.copyFromPreviousTermToolStripMenuItem, Me.fillNullsWithZerosToolStripMenuItem})
		Me.contextMenuStrip2.Name = "contextMenuStrip2"
		Me.contextMenuStrip2.ShowImageMargin = False
		Me.contextMenuStrip2.Size = New System.Drawing.Size(276, 86)
		'
		'copyFromPreviousTermToolStripMenuItem
		'
		Me.copyFromPreviousTermToolStripMenuItem.Name = "copyFromPreviousTermToolStripMenuItem"
		Me.copyFromPreviousTermToolStripMenuItem.Size = New System.Drawing.Size(275, 30)
		Me.copyFromPreviousTermToolStripMenuItem.Text = "Copy From Previous Term"
		AddHandler Me.copyFromPreviousTermToolStripMenuItem.Click, AddressOf Me.CopyFromPreviousTermToolStripMenuItemClick
		'
		'fillNullsWithZerosToolStripMenuItem
		'
		Me.fillNullsWithZerosToolStripMenuItem.Name = "fillNullsWithZerosToolStripMenuItem"
		Me.fillNullsWithZerosToolStripMenuItem.Size = New System.Drawing.Size(275, 30)
		Me.fillNullsWithZerosToolStripMenuItem.Text = "Fill nulls with zeros"
		AddHandler Me.fillNullsWithZerosToolStripMenuItem.Click, AddressOf Me.FillNullsWithZerosToolStripMenuItemClick
		'
		'UnsubmitDetail
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(681, 337)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.label5)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.label4)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.dataGridView1)
		Me.Controls.Add(Me.label1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "UnsubmitDetail"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Unsubmit Detail"
		AddHandler Me.Load, AddressOf Me.UnsubmitDetailLoad
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.contextMenuStrip1.ResumeLayout(False)
		Me.contextMenuStrip2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Private label1 As System.Windows.Forms.Label
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private button1 As System.Windows.Forms.Button
	Private label2 As System.Windows.Forms.Label
	Private label3 As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
	Private label5 As System.Windows.Forms.Label
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private exportExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private button2 As System.Windows.Forms.Button
	Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
	Private copyFromPreviousTermToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private fillNullsWithZerosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
