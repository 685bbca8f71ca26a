Partial Class Restore_Pictures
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
		Me.button1 = New System.Windows.Forms.Button()
		Me.button2 = New System.Windows.Forms.Button()
		Me.textBox1 = New System.Windows.Forms.TextBox()
		Me.label1 = New System.Windows.Forms.Label()
		Me.progressBar1 = New System.Windows.Forms.ProgressBar()
		Me.label2 = New System.Windows.Forms.Label()
		Me.button3 = New System.Windows.Forms.Button()
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.label3 = New System.Windows.Forms.Label()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.SuspendLayout
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Font = New System.Drawing.Font("Segoe UI Light", 14!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button1.Location = New System.Drawing.Point(403, 177)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(93, 40)
		Me.button1.TabIndex = 0
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Enabled = false
		Me.button2.Font = New System.Drawing.Font("Segoe UI Light", 14!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button2.Location = New System.Drawing.Point(502, 177)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(93, 40)
		Me.button2.TabIndex = 0
		Me.button2.Text = "Start"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'textBox1
		'
		Me.textBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox1.Location = New System.Drawing.Point(107, 45)
		Me.textBox1.Name = "textBox1"
		Me.textBox1.Size = New System.Drawing.Size(456, 29)
		Me.textBox1.TabIndex = 1
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(27, 46)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(77, 26)
		Me.label1.TabIndex = 2
		Me.label1.Text = "Location"
		'
		'progressBar1
		'
		Me.progressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.progressBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
		Me.progressBar1.Location = New System.Drawing.Point(107, 130)
		Me.progressBar1.Name = "progressBar1"
		Me.progressBar1.Size = New System.Drawing.Size(487, 31)
		Me.progressBar1.Step = 1
		Me.progressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		Me.progressBar1.TabIndex = 3
		'
		'label2
		'
		Me.label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label2.Location = New System.Drawing.Point(107, 107)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(487, 21)
		Me.label2.TabIndex = 4
		Me.label2.Text = "0% Done   0 of 0"
		'
		'button3
		'
		Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button3.Location = New System.Drawing.Point(563, 45)
		Me.button3.Name = "button3"
		Me.button3.Size = New System.Drawing.Size(31, 29)
		Me.button3.TabIndex = 5
		Me.button3.Text = "..."
		Me.button3.UseVisualStyleBackColor = true
		AddHandler Me.button3.Click, AddressOf Me.Button3Click
		'
		'checkBox1
		'
		Me.checkBox1.AutoSize = true
		Me.checkBox1.Location = New System.Drawing.Point(107, 8)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(182, 25)
		Me.checkBox1.TabIndex = 6
		Me.checkBox1.Text = "Include Sub Directories"
		Me.checkBox1.UseVisualStyleBackColor = true
		AddHandler Me.checkBox1.Click, AddressOf Me.CheckBox1Click
		'
		'label3
		'
		Me.label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label3.BackColor = System.Drawing.Color.Transparent
		Me.label3.Location = New System.Drawing.Point(107, 78)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(487, 25)
		Me.label3.TabIndex = 7
		Me.label3.Text = "0 Image(s) Found"
		Me.label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'timer1
		'
		AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
		'
		'Restore_Pictures
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 21!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(617, 236)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.button3)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.progressBar1)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.textBox1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Font = New System.Drawing.Font("Segoe UI Light", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "Restore_Pictures"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Restore Pictures"
		AddHandler Load, AddressOf Me.Restore_PicturesLoad
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private timer1 As System.Windows.Forms.Timer
	Private label3 As System.Windows.Forms.Label
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private button3 As System.Windows.Forms.Button
	Private label2 As System.Windows.Forms.Label
	Private progressBar1 As System.Windows.Forms.ProgressBar
	Private label1 As System.Windows.Forms.Label
	Private textBox1 As System.Windows.Forms.TextBox
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
End Class
