Partial Class Backup_Pictures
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
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.button2 = New System.Windows.Forms.Button()
		Me.checkBox2 = New System.Windows.Forms.CheckBox()
		Me.progressBar1 = New System.Windows.Forms.ProgressBar()
		Me.label1 = New System.Windows.Forms.Label()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.SuspendLayout
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Font = New System.Drawing.Font("Segoe UI Light", 14!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button1.Location = New System.Drawing.Point(449, 153)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(119, 44)
		Me.button1.TabIndex = 0
		Me.button1.Text = "Backup"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'checkBox1
		'
		Me.checkBox1.AutoSize = true
		Me.checkBox1.Location = New System.Drawing.Point(30, 44)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(263, 25)
		Me.checkBox1.TabIndex = 1
		Me.checkBox1.Text = "Delete from Database After Backup"
		Me.checkBox1.UseVisualStyleBackColor = true
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Font = New System.Drawing.Font("Segoe UI Light", 14!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button2.Location = New System.Drawing.Point(340, 153)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(103, 44)
		Me.button2.TabIndex = 0
		Me.button2.Text = "Cancel"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'checkBox2
		'
		Me.checkBox2.AutoSize = true
		Me.checkBox2.Checked = true
		Me.checkBox2.CheckState = System.Windows.Forms.CheckState.Checked
		Me.checkBox2.Location = New System.Drawing.Point(30, 12)
		Me.checkBox2.Name = "checkBox2"
		Me.checkBox2.Size = New System.Drawing.Size(299, 25)
		Me.checkBox2.TabIndex = 1
		Me.checkBox2.Text = "Backup for Current Academic Year ONLY."
		Me.checkBox2.UseVisualStyleBackColor = true
		'
		'progressBar1
		'
		Me.progressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.progressBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
		Me.progressBar1.Location = New System.Drawing.Point(30, 102)
		Me.progressBar1.Name = "progressBar1"
		Me.progressBar1.Size = New System.Drawing.Size(538, 37)
		Me.progressBar1.Step = 1
		Me.progressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		Me.progressBar1.TabIndex = 2
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Location = New System.Drawing.Point(33, 79)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(72, 21)
		Me.label1.TabIndex = 3
		Me.label1.Text = "0% Done"
		'
		'timer1
		'
		AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
		'
		'Backup_Pictures
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 21!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(594, 212)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.progressBar1)
		Me.Controls.Add(Me.checkBox2)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Font = New System.Drawing.Font("Segoe UI Light", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "Backup_Pictures"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Backup Pictures"
		AddHandler Load, AddressOf Me.Backup_PicturesLoad
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private label1 As System.Windows.Forms.Label
	Private progressBar1 As System.Windows.Forms.ProgressBar
	Private checkBox2 As System.Windows.Forms.CheckBox
	Private button2 As System.Windows.Forms.Button
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private button1 As System.Windows.Forms.Button
	Private timer1 As System.Windows.Forms.Timer
End Class
