Partial Class Exporting_IDs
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
		Me.progressBar1 = New System.Windows.Forms.ProgressBar()
		Me.label1 = New System.Windows.Forms.Label()
		Me.button1 = New System.Windows.Forms.Button()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.backgroundWorker1 = New System.ComponentModel.BackgroundWorker()
		Me.backgroundWorker2 = New System.ComponentModel.BackgroundWorker()
		Me.SuspendLayout
		'
		'progressBar1
		'
		Me.progressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.progressBar1.Location = New System.Drawing.Point(42, 46)
		Me.progressBar1.Name = "progressBar1"
		Me.progressBar1.Size = New System.Drawing.Size(561, 38)
		Me.progressBar1.Step = 1
		Me.progressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
		Me.progressBar1.TabIndex = 0
		'
		'label1
		'
		Me.label1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(247, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(139, 26)
		Me.label1.TabIndex = 1
		Me.label1.Text = "0%"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'button1
		'
		Me.button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button1.Location = New System.Drawing.Point(247, 97)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(126, 31)
		Me.button1.TabIndex = 2
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'timer1
		'
		Me.timer1.Enabled = true
		Me.timer1.Interval = 1000
		AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
		'
		'backgroundWorker1
		'
		Me.backgroundWorker1.WorkerReportsProgress = true
		Me.backgroundWorker1.WorkerSupportsCancellation = true
		AddHandler Me.backgroundWorker1.DoWork, AddressOf Me.BackgroundWorker1DoWork
		AddHandler Me.backgroundWorker1.RunWorkerCompleted, AddressOf Me.BackgroundWorker1RunWorkerCompleted
		AddHandler Me.backgroundWorker1.ProgressChanged, AddressOf Me.BackgroundWorker1ProgressChanged
		'
		'Exporting_IDs
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(633, 138)
		Me.ControlBox = false
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.progressBar1)
		Me.Name = "Exporting_IDs"
		Me.RightToLeftLayout = true
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Exporting_IDs"
		AddHandler Load, AddressOf Me.Exporting_IDsLoad
		Me.ResumeLayout(false)
	End Sub
	Private backgroundWorker2 As System.ComponentModel.BackgroundWorker
	Private backgroundWorker1 As System.ComponentModel.BackgroundWorker
	Private timer1 As System.Windows.Forms.Timer
	Private button1 As System.Windows.Forms.Button
	Private label1 As System.Windows.Forms.Label
	Public progressBar1 As System.Windows.Forms.ProgressBar
End Class
