Partial Class ExportIDs2Files
	Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.button1 = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.label2 = New System.Windows.Forms.Label()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.progressBar1 = New System.Windows.Forms.ProgressBar()
		Me.SuspendLayout
		'
		'button1
		'
		Me.button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.button1.Location = New System.Drawing.Point(224, 73)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(80, 30)
		Me.button1.TabIndex = 1
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'label1
		'
		Me.label1.AutoSize = true
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(15, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(87, 16)
		Me.label1.TabIndex = 2
		Me.label1.Text = "Exporting IDs"
		'
		'label2
		'
		Me.label2.AutoSize = true
		Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label2.Location = New System.Drawing.Point(481, 9)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(27, 16)
		Me.label2.TabIndex = 2
		Me.label2.Text = "0%"
		'
		'timer1
		'
		Me.timer1.Enabled = true
		AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
		'
		'progressBar1
		'
		Me.progressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
					Or System.Windows.Forms.AnchorStyles.Left)  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.progressBar1.Location = New System.Drawing.Point(15, 32)
		Me.progressBar1.Name = "progressBar1"
		Me.progressBar1.Size = New System.Drawing.Size(503, 32)
		Me.progressBar1.TabIndex = 3
		'
		'ExportIDs2Files
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(530, 112)
		Me.ControlBox = false
		Me.Controls.Add(Me.progressBar1)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button1)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "ExportIDs2Files"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Export IDs to files"
		AddHandler Load, AddressOf Me.ExportIDs2FilesLoad
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private progressBar1 As System.Windows.Forms.ProgressBar
	Private timer1 As System.Windows.Forms.Timer
	Private label2 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private button1 As System.Windows.Forms.Button
End Class
