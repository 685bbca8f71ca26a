Partial Class Subjects_Add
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
           Me.label4 = New System.Windows.Forms.Label()
           Me.label3 = New System.Windows.Forms.Label()
           Me.label2 = New System.Windows.Forms.Label()
           Me.button2 = New System.Windows.Forms.Button()
           Me.button1 = New System.Windows.Forms.Button()
           Me.checkBox2 = New System.Windows.Forms.CheckBox()
           Me.checkBox1 = New System.Windows.Forms.CheckBox()
           Me.textBox1 = New System.Windows.Forms.TextBox()
           Me.label1 = New System.Windows.Forms.Label()
           Me.comboBox1 = New System.Windows.Forms.ComboBox()
           Me.SuspendLayout()
           '
           'label4
           '
           Me.label4.AutoSize = True
           Me.label4.Location = New System.Drawing.Point(32, 139)
           Me.label4.Name = "label4"
           Me.label4.Size = New System.Drawing.Size(75, 18)
           Me.label4.TabIndex = 17
           Me.label4.Text = "Countable"
           '
           'label3
           '
           Me.label3.AutoSize = True
           Me.label3.Location = New System.Drawing.Point(32, 104)
           Me.label3.Name = "label3"
           Me.label3.Size = New System.Drawing.Size(55, 18)
           Me.label3.TabIndex = 16
           Me.label3.Text = "Shared"
           '
           'label2
           '
           Me.label2.AutoSize = True
           Me.label2.Location = New System.Drawing.Point(32, 63)
           Me.label2.Name = "label2"
           Me.label2.Size = New System.Drawing.Size(57, 18)
           Me.label2.TabIndex = 15
           Me.label2.Text = "Subject"
           '
           'button2
           '
           Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.button2.Location = New System.Drawing.Point(411, 164)
           Me.button2.Name = "button2"
           Me.button2.Size = New System.Drawing.Size(93, 38)
           Me.button2.TabIndex = 14
           Me.button2.Text = "Save"
           Me.button2.UseVisualStyleBackColor = True
           AddHandler Me.button2.Click, AddressOf Me.Button2Click
           '
           'button1
           '
           Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.button1.Location = New System.Drawing.Point(300, 164)
           Me.button1.Name = "button1"
           Me.button1.Size = New System.Drawing.Size(93, 38)
           Me.button1.TabIndex = 13
           Me.button1.Text = "Close"
           Me.button1.UseVisualStyleBackColor = True
           AddHandler Me.button1.Click, AddressOf Me.Button1Click
           '
           'checkBox2
           '
           Me.checkBox2.Checked = True
           Me.checkBox2.CheckState = System.Windows.Forms.CheckState.Checked
           Me.checkBox2.Location = New System.Drawing.Point(126, 139)
           Me.checkBox2.Name = "checkBox2"
           Me.checkBox2.Size = New System.Drawing.Size(32, 20)
           Me.checkBox2.TabIndex = 12
           Me.checkBox2.UseVisualStyleBackColor = True
           '
           'checkBox1
           '
           Me.checkBox1.Location = New System.Drawing.Point(126, 102)
           Me.checkBox1.Name = "checkBox1"
           Me.checkBox1.Size = New System.Drawing.Size(32, 24)
           Me.checkBox1.TabIndex = 11
           Me.checkBox1.UseVisualStyleBackColor = True
           '
           'textBox1
           '
           Me.textBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                       Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
           Me.textBox1.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.textBox1.Location = New System.Drawing.Point(126, 57)
           Me.textBox1.MaxLength = 60
           Me.textBox1.Name = "textBox1"
           Me.textBox1.Size = New System.Drawing.Size(380, 31)
           Me.textBox1.TabIndex = 10
           '
           'label1
           '
           Me.label1.AutoSize = True
           Me.label1.Location = New System.Drawing.Point(32, 21)
           Me.label1.Name = "label1"
           Me.label1.Size = New System.Drawing.Size(58, 18)
           Me.label1.TabIndex = 15
           Me.label1.Text = "Section"
           '
           'comboBox1
           '
           Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.comboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.comboBox1.FormattingEnabled = True
           Me.comboBox1.Location = New System.Drawing.Point(126, 12)
           Me.comboBox1.Name = "comboBox1"
           Me.comboBox1.Size = New System.Drawing.Size(380, 32)
           Me.comboBox1.TabIndex = 18
           '
           'Subjects_Add
           '
           Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
           Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
           Me.ClientSize = New System.Drawing.Size(539, 226)
           Me.Controls.Add(Me.comboBox1)
           Me.Controls.Add(Me.label4)
           Me.Controls.Add(Me.label3)
           Me.Controls.Add(Me.label1)
           Me.Controls.Add(Me.label2)
           Me.Controls.Add(Me.button2)
           Me.Controls.Add(Me.button1)
           Me.Controls.Add(Me.checkBox2)
           Me.Controls.Add(Me.checkBox1)
           Me.Controls.Add(Me.textBox1)
           Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
           Me.Margin = New System.Windows.Forms.Padding(4)
           Me.MaximizeBox = False
           Me.MinimizeBox = False
           Me.Name = "Subjects_Add"
           Me.ShowIcon = False
           Me.ShowInTaskbar = False
           Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
           Me.Text = "Add/Edit Subject"
           AddHandler Load, AddressOf Me.Subjects_AddLoad
           Me.ResumeLayout(False)
           Me.PerformLayout()

	End Sub
	Private comboBox1 As System.Windows.Forms.ComboBox
	Private label1 As System.Windows.Forms.Label
	Public textBox1 As System.Windows.Forms.TextBox
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private checkBox2 As System.Windows.Forms.CheckBox
	Private button1 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private label2 As System.Windows.Forms.Label
	Private label3 As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
End Class
