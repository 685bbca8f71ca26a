Partial Class Sub_Subjects
	Inherits System.Windows.Forms.Form

	#Region "Windows Forms Designer"

	Private components As System.ComponentModel.IContainer
	Private deleteSubjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private editSubjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addSubjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private button3 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private label1 As System.Windows.Forms.Label
	Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private dataGridView1 As System.Windows.Forms.DataGridView

	Protected Overrides Sub Dispose(ByVal disposing as Boolean)
		If disposing AndAlso components IsNot Nothing
			components.Dispose
		End If
		MyBase.Dispose(disposing)
	End Sub

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.label1 = New System.Windows.Forms.Label()
		Me.button2 = New System.Windows.Forms.Button()
		Me.button3 = New System.Windows.Forms.Button()
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.addSubjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.editSubjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.deleteSubjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.contextMenuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right,System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
		Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4})
		Me.dataGridView1.Location = New System.Drawing.Point(2, 41)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(463, 134)
		Me.dataGridView1.TabIndex = 0
		AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
		AddHandler Me.dataGridView1.CellMouseDoubleClick, AddressOf Me.DataGridView1CellMouseDoubleClick
		'
		'label1
		'
		Me.label1.AutoEllipsis = true
		Me.label1.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(1, 7)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(461, 29)
		Me.label1.TabIndex = 1
		Me.label1.Text = "label1"
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(377, 183)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(81, 34)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = true
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button3.Location = New System.Drawing.Point(263, 183)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(108, 34)
        Me.button3.TabIndex = 2
        Me.button3.Text = "Add Subject"
        Me.button3.UseVisualStyleBackColor = true
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11!)
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addSubjectToolStripMenuItem, Me.editSubjectToolStripMenuItem, Me.deleteSubjectToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = false
        Me.contextMenuStrip1.Size = New System.Drawing.Size(151, 76)
        '
        'addSubjectToolStripMenuItem
        '
        Me.addSubjectToolStripMenuItem.Name = "addSubjectToolStripMenuItem"
        Me.addSubjectToolStripMenuItem.Size = New System.Drawing.Size(150, 24)
        Me.addSubjectToolStripMenuItem.Text = "Add Subject"
        AddHandler Me.addSubjectToolStripMenuItem.Click, AddressOf Me.AddSubjectToolStripMenuItemClick
        '
        'editSubjectToolStripMenuItem
        '
        Me.editSubjectToolStripMenuItem.Name = "editSubjectToolStripMenuItem"
        Me.editSubjectToolStripMenuItem.Size = New System.Drawing.Size(150, 24)
        Me.editSubjectToolStripMenuItem.Text = "Edit Subject"
        AddHandler Me.editSubjectToolStripMenuItem.Click, AddressOf Me.EditSubjectToolStripMenuItemClick
        '
        'deleteSubjectToolStripMenuItem
        '
        Me.deleteSubjectToolStripMenuItem.Name = "deleteSubjectToolStripMenuItem"
        Me.deleteSubjectToolStripMenuItem.Size = New System.Drawing.Size(150, 24)
        Me.deleteSubjectToolStripMenuItem.Text = "Delete Subject"
        AddHandler Me.deleteSubjectToolStripMenuItem.Click, AddressOf Me.DeleteSubjectToolStripMenuItemClick
        '
        'Column1
        '
        Me.Column1.HeaderText = "ssid"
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
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column3.HeaderText = "ppd"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = true
        Me.Column3.Width = 70
        '
        'Column4
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column4.HeaderText = "dpw"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = true
        Me.Column4.Width = 70
        '
        'Sub_Subjects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(468, 225)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.dataGridView1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "Sub_Subjects"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sub Subjects"
        AddHandler Load, AddressOf Me.Sub_SubjectsLoad
        CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
        Me.contextMenuStrip1.ResumeLayout(false)
        Me.ResumeLayout(false)
    End Sub

	#End Region
End Class
