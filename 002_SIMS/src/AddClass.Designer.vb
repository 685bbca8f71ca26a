Partial Class AddClass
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
		Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
		Me.ComboBox4 = New System.Windows.Forms.ComboBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.ComboBox3 = New System.Windows.Forms.ComboBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.ComboBox2 = New System.Windows.Forms.ComboBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.label5 = New System.Windows.Forms.Label()
		Me.comboBox1 = New System.Windows.Forms.ComboBox()
		Me.label6 = New System.Windows.Forms.Label()
		Me.comboBox5 = New System.Windows.Forms.ComboBox()
		Me.button3 = New System.Windows.Forms.Button()
		Me.button4 = New System.Windows.Forms.Button()
		Me.button5 = New System.Windows.Forms.Button()
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'NumericUpDown1
		'
		Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.NumericUpDown1.Location = New System.Drawing.Point(201, 137)
		Me.NumericUpDown1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
		Me.NumericUpDown1.Name = "NumericUpDown1"
		Me.NumericUpDown1.Size = New System.Drawing.Size(183, 26)
		Me.NumericUpDown1.TabIndex = 13
		Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.NumericUpDown1.Value = New Decimal(New Integer() {200, 0, 0, 0})
		'
		'ComboBox4
		'
		Me.ComboBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.ComboBox4.FormattingEnabled = true
		Me.ComboBox4.Location = New System.Drawing.Point(124, 100)
		Me.ComboBox4.Margin = New System.Windows.Forms.Padding(4)
		Me.ComboBox4.Name = "ComboBox4"
		Me.ComboBox4.Size = New System.Drawing.Size(324, 28)
		Me.ComboBox4.TabIndex = 11
		AddHandler Me.ComboBox4.SelectedIndexChanged, AddressOf Me.ComboBox4SelectedIndexChanged
		'
		'Label1
		'
		Me.Label1.AutoSize = true
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label1.Location = New System.Drawing.Point(12, 139)
		Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(139, 20)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "Max. # of students"
		'
		'Label4
		'
		Me.Label4.AutoSize = true
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label4.Location = New System.Drawing.Point(12, 103)
		Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(61, 20)
		Me.Label4.TabIndex = 6
		Me.Label4.Text = "Stream"
		'
		'ComboBox3
		'
		Me.ComboBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.ComboBox3.FormattingEnabled = true
		Me.ComboBox3.Location = New System.Drawing.Point(124, 62)
		Me.ComboBox3.Margin = New System.Windows.Forms.Padding(4)
		Me.ComboBox3.Name = "ComboBox3"
		Me.ComboBox3.Size = New System.Drawing.Size(324, 28)
		Me.ComboBox3.TabIndex = 12
		AddHandler Me.ComboBox3.SelectedIndexChanged, AddressOf Me.ComboBox3SelectedIndexChanged
		'
		'Label3
		'
		Me.Label3.AutoSize = true
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label3.Location = New System.Drawing.Point(12, 65)
		Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(54, 20)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "Series"
		'
		'ComboBox2
		'
		Me.ComboBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.ComboBox2.FormattingEnabled = true
		Me.ComboBox2.Location = New System.Drawing.Point(124, 25)
		Me.ComboBox2.Margin = New System.Windows.Forms.Padding(4)
		Me.ComboBox2.Name = "ComboBox2"
		Me.ComboBox2.Size = New System.Drawing.Size(324, 28)
		Me.ComboBox2.TabIndex = 10
		AddHandler Me.ComboBox2.SelectedIndexChanged, AddressOf Me.ComboBox2SelectedIndexChanged
		'
		'Label2
		'
		Me.Label2.AutoSize = true
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Label2.Location = New System.Drawing.Point(12, 28)
		Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(48, 20)
		Me.Label2.TabIndex = 8
		Me.Label2.Text = "Class"
		'
		'Button1
		'
		Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Button1.Enabled = false
		Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Button1.Location = New System.Drawing.Point(371, 216)
		Me.Button1.Margin = New System.Windows.Forms.Padding(4)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(88, 36)
		Me.Button1.TabIndex = 0
		Me.Button1.Text = "Ok"
		Me.Button1.UseVisualStyleBackColor = true
		AddHandler Me.Button1.Click, AddressOf Me.Button1Click
		'
		'Button2
		'
		Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Button2.Location = New System.Drawing.Point(272, 216)
		Me.Button2.Margin = New System.Windows.Forms.Padding(4)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(88, 36)
		Me.Button2.TabIndex = 0
		Me.Button2.Text = "Cancel"
		Me.Button2.UseVisualStyleBackColor = true
		AddHandler Me.Button2.Click, AddressOf Me.Button2Click
		'
		'label5
		'
		Me.label5.AutoSize = true
		Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label5.Location = New System.Drawing.Point(17, 216)
		Me.label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(63, 20)
		Me.label5.TabIndex = 8
		Me.label5.Text = "Section"
		Me.label5.Visible = false
		'
		'comboBox1
		'
		Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox1.Enabled = false
		Me.comboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.comboBox1.FormattingEnabled = true
		Me.comboBox1.Location = New System.Drawing.Point(22, 240)
		Me.comboBox1.Margin = New System.Windows.Forms.Padding(4)
		Me.comboBox1.Name = "comboBox1"
		Me.comboBox1.Size = New System.Drawing.Size(49, 28)
		Me.comboBox1.TabIndex = 10
		Me.comboBox1.Visible = false
		'
		'label6
		'
		Me.label6.AutoSize = true
		Me.label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label6.Location = New System.Drawing.Point(17, 175)
		Me.label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label6.Name = "label6"
		Me.label6.Size = New System.Drawing.Size(101, 20)
		Me.label6.TabIndex = 6
		Me.label6.Text = "Class Master"
		'
		'comboBox5
		'
		Me.comboBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.comboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.comboBox5.FormattingEnabled = true
		Me.comboBox5.Location = New System.Drawing.Point(124, 172)
		Me.comboBox5.Margin = New System.Windows.Forms.Padding(4)
		Me.comboBox5.Name = "comboBox5"
		Me.comboBox5.Size = New System.Drawing.Size(324, 28)
		Me.comboBox5.TabIndex = 11
		'
		'button3
		'
		Me.button3.Location = New System.Drawing.Point(449, 24)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(20, 30)
		Me.button3.TabIndex = 14
		Me.button3.Text = "+"
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'button4
		'
		Me.button4.Location = New System.Drawing.Point(449, 61)
		Me.button4.Name = "button4"
		Me.button4.Size = New System.Drawing.Size(20, 30)
		Me.button4.TabIndex = 15
		Me.button4.Text = "+"
		Me.button4.UseVisualStyleBackColor = true
		AddHandler Me.button4.Click, AddressOf Me.Button4Click
		'
		'button5
		'
		Me.button5.Location = New System.Drawing.Point(449, 99)
		Me.button5.Name = "button5"
		Me.button5.Size = New System.Drawing.Size(20, 30)
		Me.button5.TabIndex = 16
		Me.button5.Text = "+"
		Me.button5.UseVisualStyleBackColor = true
		AddHandler Me.button5.Click, AddressOf Me.Button5Click
		'
		'AddClass
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(483, 272)
		Me.ControlBox = false
		Me.Controls.Add(Me.button5)
		Me.Controls.Add(Me.button4)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.NumericUpDown1)
		Me.Controls.Add(Me.comboBox5)
		Me.Controls.Add(Me.ComboBox4)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.label6)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.ComboBox3)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.comboBox1)
		Me.Controls.Add(Me.label5)
		Me.Controls.Add(Me.ComboBox2)
		Me.Controls.Add(Me.Label2)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "AddClass"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Add Class"
		AddHandler Load, AddressOf Me.AddClassLoad
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private button3 As System.Windows.Forms.Button
	Private button4 As System.Windows.Forms.Button
	Private button5 As System.Windows.Forms.Button
	Friend NumericUpDown1 As System.Windows.Forms.NumericUpDown
	Friend comboBox5 As System.Windows.Forms.ComboBox
	Friend label6 As System.Windows.Forms.Label
	Friend comboBox1 As System.Windows.Forms.ComboBox
	Friend label5 As System.Windows.Forms.Label
	Friend Button2 As System.Windows.Forms.Button
	Friend Button1 As System.Windows.Forms.Button
	Friend Label2 As System.Windows.Forms.Label
	Friend ComboBox2 As System.Windows.Forms.ComboBox
	Friend Label3 As System.Windows.Forms.Label
	Friend ComboBox3 As System.Windows.Forms.ComboBox
	Friend Label4 As System.Windows.Forms.Label
	Friend Label1 As System.Windows.Forms.Label
	Friend ComboBox4 As System.Windows.Forms.ComboBox
	
End Class
