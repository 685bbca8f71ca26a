Partial Class Broadsheet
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
		Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.pictureBox1 = New System.Windows.Forms.PictureBox()
		Me.panel2 = New System.Windows.Forms.Panel()
		Me.pictureBox2 = New System.Windows.Forms.PictureBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.label2 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.label4 = New System.Windows.Forms.Label()
		Me.CMSExams = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.panel1.SuspendLayout
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.panel2.SuspendLayout
		CType(Me.pictureBox2,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'panel1
		'
		Me.panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.panel1.Controls.Add(Me.pictureBox1)
		Me.panel1.Location = New System.Drawing.Point(250, 2)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(970, 136)
		Me.panel1.TabIndex = 0
		'
		'pictureBox1
		'
		Me.pictureBox1.Location = New System.Drawing.Point(57, 6)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(27, 123)
		Me.pictureBox1.TabIndex = 0
		Me.pictureBox1.TabStop = false
		AddHandler Me.pictureBox1.Paint, AddressOf Me.PictureBox1Paint
		'
		'panel2
		'
		Me.panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
		Me.panel2.Controls.Add(Me.pictureBox2)
		Me.panel2.Location = New System.Drawing.Point(12, 139)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(238, 343)
		Me.panel2.TabIndex = 1
		'
		'pictureBox2
		'
		Me.pictureBox2.Location = New System.Drawing.Point(12, 40)
		Me.pictureBox2.Name = "pictureBox2"
		Me.pictureBox2.Size = New System.Drawing.Size(186, 32)
		Me.pictureBox2.TabIndex = 0
		Me.pictureBox2.TabStop = false
		AddHandler Me.pictureBox2.Paint, AddressOf Me.PictureBox2Paint
		'
		'label1
		'
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(12, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(230, 50)
		Me.label1.TabIndex = 2
		Me.label1.Text = "BroadSheet"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'dataGridView1
		'
		Me.dataGridView1.AllowUserToAddRows = false
		Me.dataGridView1.AllowUserToDeleteRows = false
		Me.dataGridView1.AllowUserToOrderColumns = true
		Me.dataGridView1.AllowUserToResizeColumns = false
		Me.dataGridView1.AllowUserToResizeRows = false
		Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.dataGridView1.ColumnHeadersVisible = false
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
		DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
		DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.dataGridView1.DefaultCellStyle = DataGridViewCellStyle5
		Me.dataGridView1.Location = New System.Drawing.Point(250, 138)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.Size = New System.Drawing.Size(969, 342)
		Me.dataGridView1.TabIndex = 3
		AddHandler Me.dataGridView1.CellValueChanged, AddressOf Me.DataGridView1CellValueChanged
		AddHandler Me.dataGridView1.Scroll, AddressOf Me.DataGridView1Scroll
		AddHandler Me.dataGridView1.SizeChanged, AddressOf Me.DataGridView1SizeChanged
		AddHandler Me.dataGridView1.LocationChanged, AddressOf Me.DataGridView1LocationChanged
		AddHandler Me.dataGridView1.CellEndEdit, AddressOf Me.DataGridView1CellEndEdit
		'
		'Column1
		'
		Me.Column1.HeaderText = "Column1"
		Me.Column1.Name = "Column1"
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button1.Location = New System.Drawing.Point(1002, 485)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(101, 33)
		Me.button1.TabIndex = 4
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button2.Location = New System.Drawing.Point(1118, 485)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(101, 33)
		Me.button2.TabIndex = 4
		Me.button2.Text = "Save"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'label2
		'
		Me.label2.AutoEllipsis = true
		Me.label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.label2.Font = New System.Drawing.Font("Calibri Light", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label2.Location = New System.Drawing.Point(24, 59)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(218, 31)
		Me.label2.TabIndex = 5
		Me.label2.Text = "label2"
		'
		'label3
		'
		Me.label3.AutoEllipsis = true
		Me.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.label3.Font = New System.Drawing.Font("Calibri Light", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label3.Location = New System.Drawing.Point(209, 98)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(32, 31)
		Me.label3.TabIndex = 5
		Me.label3.Text = "▼"
		AddHandler Me.label3.Click, AddressOf Me.Label3Click
		'
		'label4
		'
		Me.label4.AutoEllipsis = true
		Me.label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.label4.Font = New System.Drawing.Font("Calibri Light", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label4.Location = New System.Drawing.Point(24, 98)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(186, 31)
		Me.label4.TabIndex = 5
		Me.label4.Text = "label4"
		AddHandler Me.label4.Click, AddressOf Me.Label3Click
		'
		'CMSExams
		'
		Me.CMSExams.Font = New System.Drawing.Font("Calibri Light", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.CMSExams.Name = "CMSExams"
		Me.CMSExams.ShowImageMargin = false
		Me.CMSExams.Size = New System.Drawing.Size(36, 4)
		'
		'Broadsheet
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1231, 526)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.label4)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.dataGridView1)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.panel2)
		Me.Controls.Add(Me.panel1)
		Me.Name = "Broadsheet"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Broadsheet"
		AddHandler Load, AddressOf Me.BroadsheetLoad
		AddHandler FormClosing, AddressOf Me.BroadsheetFormClosing
		Me.panel1.ResumeLayout(false)
		CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).EndInit
		Me.panel2.ResumeLayout(false)
		CType(Me.pictureBox2,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
	End Sub
	Private label3 As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
	Private CMSExams As System.Windows.Forms.ContextMenuStrip
	Private label2 As System.Windows.Forms.Label
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private dataGridView1 As System.Windows.Forms.DataGridView
	Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Private label1 As System.Windows.Forms.Label
	Private pictureBox2 As System.Windows.Forms.PictureBox
	Private pictureBox1 As System.Windows.Forms.PictureBox
	Private panel2 As System.Windows.Forms.Panel
	Private panel1 As System.Windows.Forms.Panel
End Class
