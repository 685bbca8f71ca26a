<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Direct_Register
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
	
	'''<summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	'''</summary>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.button1 = New System.Windows.Forms.Button
		Me.button2 = New System.Windows.Forms.Button
		Me.label1 = New System.Windows.Forms.Label
		Me.sname = New System.Windows.Forms.Label
		Me.label3 = New System.Windows.Forms.Label
		Me.label4 = New System.Windows.Forms.Label
		Me.checkBox1 = New System.Windows.Forms.CheckBox
		Me.snum = New System.Windows.Forms.Label
		Me.label2 = New System.Windows.Forms.Label
		Me.label5 = New System.Windows.Forms.Label
		Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.SuspendLayout()
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.button1.Enabled = False
		Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.button1.Location = New System.Drawing.Point(417, 212)
		Me.button1.Margin = New System.Windows.Forms.Padding(4)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(147, 38)
		Me.button1.TabIndex = 0
		Me.button1.Text = "Yes, Register"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.button2.Location = New System.Drawing.Point(289, 212)
		Me.button2.Margin = New System.Windows.Forms.Padding(4)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(120, 38)
		Me.button2.TabIndex = 1
		Me.button2.Text = "No"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label1.Location = New System.Drawing.Point(32, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(185, 20)
		Me.label1.TabIndex = 2
		Me.label1.Text = "You are about to register"
		'
		'sname
		'
		Me.sname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.sname.AutoEllipsis = true
		Me.sname.BackColor = System.Drawing.Color.Sienna
		Me.sname.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sname.ForeColor = System.Drawing.Color.White
		Me.sname.Location = New System.Drawing.Point(168, 32)
		Me.sname.Name = "sname"
		Me.sname.Size = New System.Drawing.Size(396, 49)
		Me.sname.TabIndex = 2
		Me.sname.Text = "label1"
		Me.sname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'label3
		'
		Me.label3.AutoSize = true
		Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label3.Location = New System.Drawing.Point(77, 174)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(428, 20)
		Me.label3.TabIndex = 2
		Me.label3.Text = " Do you want to register the student for this academic year?"
		'
		'label4
		'
		Me.label4.AutoSize = true
		Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label4.Location = New System.Drawing.Point(35, 94)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(48, 20)
		Me.label4.TabIndex = 4
		Me.label4.Text = "Class"
		'
		'checkBox1
		'
		Me.checkBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.checkBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.checkBox1.Location = New System.Drawing.Point(35, 130)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(128, 29)
		Me.checkBox1.TabIndex = 5
		Me.checkBox1.Text = "Repeater"
		Me.checkBox1.UseVisualStyleBackColor = true
		'
		'snum
		'
		Me.snum.BackColor = System.Drawing.Color.Blue
		Me.snum.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.snum.ForeColor = System.Drawing.Color.White
		Me.snum.Location = New System.Drawing.Point(36, 32)
		Me.snum.Name = "snum"
		Me.snum.Size = New System.Drawing.Size(131, 49)
		Me.snum.TabIndex = 2
		Me.snum.Text = "label1"
		Me.snum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'label2
		'
		Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.label2.BackColor = System.Drawing.SystemColors.Window
		Me.label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.label2.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
		Me.label2.Location = New System.Drawing.Point(535, 90)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(28, 33)
		Me.label2.TabIndex = 13
		Me.label2.Text = ChrW(&HF082)
		Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		AddHandler Me.label2.Click, AddressOf Me.Label2Click
		'
		'label5
		'
		Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.label5.BackColor = System.Drawing.SystemColors.Window
		Me.label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.label5.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label5.Location = New System.Drawing.Point(147, 90)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(389, 33)
		Me.label5.TabIndex = 12
		Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		AddHandler Me.label5.Click, AddressOf Me.Label2Click
		'
		'contextMenuStrip1
		'
		Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.contextMenuStrip1.Name = "contextMenuStrip1"
		Me.contextMenuStrip1.ShowImageMargin = false
		Me.contextMenuStrip1.Size = New System.Drawing.Size(36, 4)
		'
		'Direct_Register
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(579, 263)
		Me.ControlBox = false
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label5)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.label4)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.snum)
		Me.Controls.Add(Me.sname)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "Direct_Register"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Direct Registration"
		AddHandler Load, AddressOf Me.Direct_RegisterLoad
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private label5 As System.Windows.Forms.Label
	Private label2 As System.Windows.Forms.Label
	Public snum As System.Windows.Forms.Label
	Private checkBox1 As System.Windows.Forms.CheckBox
	Public sname As System.Windows.Forms.Label
	Private label4 As System.Windows.Forms.Label
	Private label3 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
End Class
