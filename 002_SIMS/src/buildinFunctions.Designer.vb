Partial Class buildinFunctions
	Inherits System.Windows.Forms.Form
	
	'Designer
	Private components As System.ComponentModel.IContainer
    Private button1 As System.Windows.Forms.Button
    Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private richTextBox1 As System.Windows.Forms.RichTextBox

    Private dataGridView1 As System.Windows.Forms.DataGridView
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		
	If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	Private Sub InitializeComponent()
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.richTextBox1 = New System.Windows.Forms.RichTextBox()
		Me.button1 = New System.Windows.Forms.Button()
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit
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
		Me.dataGridView1.ColumnHeadersVisible = false
		Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
		Me.dataGridView1.Location = New System.Drawing.Point(2, 3)
		Me.dataGridView1.Name = "dataGridView1"
		Me.dataGridView1.RowHeadersVisible = false
		Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.dataGridView1.Size = New System.Drawing.Size(167, 190)
		Me.dataGridView1.TabIndex = 0
		AddHandler Me.dataGridView1.CellMouseClick, AddressOf Me.DataGridView1CellMouseClick
		'
		'Column1
		'
		Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Column1.HeaderText = ""
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = true
		'
		'richTextBox1
		'
		Me.richTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Bottom)  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.richTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.richTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.richTextBox1.Location = New System.Drawing.Point(175, 12)
		Me.richTextBox1.Name = "richTextBox1"
		Me.richTextBox1.ReadOnly = true
		Me.richTextBox1.Size = New System.Drawing.Size(317, 180)
		Me.richTextBox1.TabIndex = 1
		Me.richTextBox1.Text = ""
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(412, 198)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(73, 33)
		Me.button1.TabIndex = 2
		Me.button1.Text = "Close"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'buildinFunctions
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(493, 238)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.richTextBox1)
		Me.Controls.Add(Me.dataGridView1)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "buildinFunctions"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Build-in Functions"
		AddHandler Load, AddressOf Me.BuildinFunctionsLoad
		AddHandler SizeChanged, AddressOf Me.BuildinFunctionsSizeChanged
		AddHandler FormClosing, AddressOf Me.BuildinFunctionsFormClosing
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
	End Sub
End Class
