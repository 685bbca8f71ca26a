Partial Class SyllabusCoverage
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
		Me.panel1 = New System.Windows.Forms.Panel
		Me.button2 = New System.Windows.Forms.Button
		Me.panel2 = New System.Windows.Forms.Panel
		Me.button3 = New System.Windows.Forms.Button
		Me.panel4 = New System.Windows.Forms.Panel
		Me.button4 = New System.Windows.Forms.Button
		Me.label1 = New System.Windows.Forms.Label
		Me.panel4.SuspendLayout()
		Me.SuspendLayout()
		'
		'panel1
		'
		Me.panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
	Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.panel1.BackColor = System.Drawing.Color.Olive
		Me.panel1.Location = New System.Drawing.Point(8, 44)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(1291, 8)
		Me.panel1.TabIndex = 0
		'
		'button2
		'
		Me.button2.AutoEllipsis = True
		Me.button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.button2.FlatAppearance.BorderSize = 0
		Me.button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button2.Font = New System.Drawing.Font("Segoe UI Semilight", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.button2.Location = New System.Drawing.Point(13, 8)
		Me.button2.Name = "button2"
		Me.button2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
		Me.button2.Size = New System.Drawing.Size(499, 34)
		Me.button2.TabIndex = 1
		Me.button2.Text = "Maathematics"
		Me.button2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.button2.UseVisualStyleBackColor = False
		'
		'panel2
		'
		Me.panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
	Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.panel2.AutoScroll = True
		Me.panel2.BackColor = System.Drawing.Color.White
		Me.panel2.Location = New System.Drawing.Point(11, 189)
		Me.panel2.Name = "panel2"
		Me.panel2.Size = New System.Drawing.Size(1281, 112)
		Me.panel2.TabIndex = 2
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(1175, 306)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(112, 37)
		Me.button3.TabIndex = 3
		Me.button3.Text = "Close"
		Me.button3.UseVisualStyleBackColor = True
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'panel4
		'
		Me.panel4.AutoScroll = True
		Me.panel4.Controls.Add(Me.label1)
		Me.panel4.Controls.Add(Me.button2)
		Me.panel4.Location = New System.Drawing.Point(10, 2)
		Me.panel4.Name = "panel4"
		Me.panel4.Size = New System.Drawing.Size(1286, 43)
		Me.panel4.TabIndex = 4
		'
		'button4
		'
		Me.button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button4.Location = New System.Drawing.Point(1041, 307)
		Me.button4.Name = "button4"
		Me.button4.Size = New System.Drawing.Size(117, 36)
		Me.button4.TabIndex = 5
		Me.button4.Text = "Save"
		Me.button4.UseVisualStyleBackColor = True
		AddHandler Me.button4.Click, AddressOf Me.Button4Click
		'
		'label1
		'
		Me.label1.AutoSize = True
		Me.label1.Font = New System.Drawing.Font("Segoe UI Light", 16.0!)
		Me.label1.Location = New System.Drawing.Point(551, 8)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(212, 30)
		Me.label1.TabIndex = 2
		Me.label1.Text = "Sequence x Coverage"
		'
		'SyllabusCoverage
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1300, 351)
		Me.ControlBox = False
		Me.Controls.Add(Me.button4)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.panel2)
		Me.Controls.Add(Me.panel1)
		Me.Controls.Add(Me.panel4)
		Me.Font = New System.Drawing.Font("Segoe UI Light", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.Name = "SyllabusCoverage"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Syllabus Coverage"
		AddHandler Load, AddressOf Me.SyllabusCoverageLoad
		Me.panel4.ResumeLayout(False)
		Me.panel4.PerformLayout()
		Me.ResumeLayout(False)
	End Sub
	Private button4 As System.Windows.Forms.Button
	Private panel4 As System.Windows.Forms.Panel
	Private button3 As System.Windows.Forms.Button
	Private panel2 As System.Windows.Forms.Panel
	Private button2 As System.Windows.Forms.Button
	Private panel1 As System.Windows.Forms.Panel
	Private label1 As System.Windows.Forms.Label
End Class
