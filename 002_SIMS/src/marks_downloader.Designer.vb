Partial Class marks_downloader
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
	
	' Required method for Designer support - do not modify
	' the contents of this method with the code editor.
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.label1 = New System.Windows.Forms.Label()
		Me.progressBar1 = New System.Windows.Forms.ProgressBar()
		Me.button1 = New System.Windows.Forms.Button()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.label2 = New System.Windows.Forms.Label()
		Me.button2 = New System.Windows.Forms.Button()
		Me.SuspendLayout
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(12, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(64, 26)
		Me.label1.TabIndex = 0
		Me.label1.Text = "label1"
		'
		'progressBar1
		'
		Me.progressBar1.Location = New System.Drawing.Point(12, 42)
		Me.progressBar1.Name = "progressBar1"
		Me.progressBar1.Size = New System.Drawing.Size(432, 39)
		Me.progressBar1.TabIndex = 1
		'
		'button1
		'
		Me.button1.Location = New System.Drawing.Point(339, 93)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(104, 45)
		Me.button1.TabIndex = 2
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'timer1
		'
		Me.timer1.Enabled = true
		Me.timer1.Interval = 500
		AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
		'
		'label2
		'
		Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label2.Location = New System.Drawing.Point(362, 17)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(81, 19)
		Me.label2.TabIndex = 3
		Me.label2.Text = "0%"
		Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'button2
		'
		Me.button2.Location = New System.Drawing.Point(20, 105)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(86, 32)
		Me.button2.TabIndex = 4
		Me.button2.Text = "Skip"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'marks_downloader
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(466, 151)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.progressBar1)
		Me.Controls.Add(Me.label1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "marks_downloader"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "marks downloader"
		AddHandler Load, AddressOf Me.Marks_downloaderLoad
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private label2 As System.Windows.Forms.Label
	Private timer1 As System.Windows.Forms.Timer
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private progressBar1 As System.Windows.Forms.ProgressBar
	Private label1 As System.Windows.Forms.Label
End Class
