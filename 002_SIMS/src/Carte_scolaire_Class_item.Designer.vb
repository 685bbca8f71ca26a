Partial Class Carte_scolaire_Class_item
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Disposes resources used by the control.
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
		Me.button1 = New System.Windows.Forms.Button()
		Me.textBox1 = New System.Windows.Forms.TextBox()
		Me.button2 = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.label2 = New System.Windows.Forms.Label()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.SuspendLayout()
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(305, 3)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(40, 22)
		Me.button1.TabIndex = 0
		Me.button1.Text = "File..."
		Me.button1.UseVisualStyleBackColor = True
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'textBox1
		'
		Me.textBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.textBox1.Location = New System.Drawing.Point(105, 4)
		Me.textBox1.Name = "textBox1"
		Me.textBox1.ReadOnly = True
		Me.textBox1.Size = New System.Drawing.Size(201, 20)
		Me.textBox1.TabIndex = 1
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button2.Enabled = False
		Me.button2.Location = New System.Drawing.Point(527, 2)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(75, 23)
		Me.button2.TabIndex = 2
		Me.button2.Text = "Class Map"
		Me.button2.UseVisualStyleBackColor = True
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'label1
		'
		Me.label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label1.Location = New System.Drawing.Point(3, 3)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(96, 23)
		Me.label1.TabIndex = 3
		Me.label1.Text = "label1"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label2
		'
		Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.label2.AutoSize = True
		Me.label2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
		Me.label2.Location = New System.Drawing.Point(351, 7)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(135, 13)
		Me.label2.TabIndex = 4
		Me.label2.Text = "Select file and map classes"
		'
		'panel1
		'
		Me.panel1.BackColor = System.Drawing.SystemColors.ControlDarkDark
		Me.panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel1.Location = New System.Drawing.Point(0, 27)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(605, 1)
		Me.panel1.TabIndex = 5
		'
		'Carte_scolaire_Class_item
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.Controls.Add(Me.panel1)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.textBox1)
		Me.Controls.Add(Me.button1)
		Me.Name = "Carte_scolaire_Class_item"
		Me.Size = New System.Drawing.Size(605, 28)
		AddHandler Load, AddressOf Me.Carte_scolaire_Class_itemLoad
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private button1 As System.Windows.Forms.Button
	Public textBox1 As System.Windows.Forms.TextBox
	Private button2 As System.Windows.Forms.Button
	Public label1 As System.Windows.Forms.Label
	Private label2 As System.Windows.Forms.Label
	Private panel1 As System.Windows.Forms.Panel
End Class
