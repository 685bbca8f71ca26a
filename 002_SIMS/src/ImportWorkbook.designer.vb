Partial Class ImportWorkbook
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
        Me.backgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.tabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPage1 = New System.Windows.Forms.TabPage()
        Me.tabPage2 = New System.Windows.Forms.TabPage()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.progressBar1 = New System.Windows.Forms.ProgressBar()
        Me.label3 = New System.Windows.Forms.Label()
        Me.backgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.tabControl1.SuspendLayout
        Me.SuspendLayout
        '
        'backgroundWorker2
        '
        Me.backgroundWorker2.WorkerReportsProgress = true
        Me.backgroundWorker2.WorkerSupportsCancellation = true
        AddHandler Me.backgroundWorker2.DoWork, AddressOf Me.BackgroundWorker2DoWork
        AddHandler Me.backgroundWorker2.RunWorkerCompleted, AddressOf Me.BackgroundWorker2RunWorkerCompleted
        AddHandler Me.backgroundWorker2.ProgressChanged, AddressOf Me.BackgroundWorker2ProgressChanged
        '
        'tabControl1
        '
        Me.tabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
                    Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.tabControl1.Controls.Add(Me.tabPage1)
        Me.tabControl1.Controls.Add(Me.tabPage2)
        Me.tabControl1.Location = New System.Drawing.Point(16, 33)
        Me.tabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.tabControl1.Multiline = true
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.ShowToolTips = true
        Me.tabControl1.Size = New System.Drawing.Size(664, 412)
        Me.tabControl1.TabIndex = 0
        AddHandler Me.tabControl1.SelectedIndexChanged, AddressOf Me.TabControl1SelectedIndexChanged
        '
        'tabPage1
        '
        Me.tabPage1.Location = New System.Drawing.Point(4, 25)
        Me.tabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.tabPage1.Size = New System.Drawing.Size(656, 383)
        Me.tabPage1.TabIndex = 0
        Me.tabPage1.Text = "tabPage1"
        Me.tabPage1.UseVisualStyleBackColor = true
        '
        'tabPage2
        '
        Me.tabPage2.Location = New System.Drawing.Point(4, 25)
        Me.tabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.tabPage2.Size = New System.Drawing.Size(656, 383)
        Me.tabPage2.TabIndex = 1
        Me.tabPage2.Text = "tabPage2"
        Me.tabPage2.UseVisualStyleBackColor = true
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(547, 453)
        Me.button1.Margin = New System.Windows.Forms.Padding(4)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(133, 39)
        Me.button1.TabIndex = 1
        Me.button1.Text = "Close"
        Me.button1.UseVisualStyleBackColor = true
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.button2.Enabled = false
        Me.button2.Location = New System.Drawing.Point(16, 455)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(142, 34)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Import Current Sheet"
        Me.button2.UseVisualStyleBackColor = true
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.button3.Enabled = false
        Me.button3.Location = New System.Drawing.Point(164, 455)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(137, 34)
        Me.button3.TabIndex = 2
        Me.button3.Text = "Import All"
        Me.button3.UseVisualStyleBackColor = true
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label1.ForeColor = System.Drawing.Color.Black
        Me.label1.Location = New System.Drawing.Point(75, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(530, 26)
        Me.label1.TabIndex = 3
        Me.label1.Text = "Only the Sequence marks highlighted will be imported."
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label2.Location = New System.Drawing.Point(20, 6)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(59, 23)
        Me.label2.TabIndex = 4
        Me.label2.Text = "Note:"
        '
        'progressBar1
        '
        Me.progressBar1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.progressBar1.Location = New System.Drawing.Point(32, 290)
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(633, 30)
        Me.progressBar1.Step = 1
        Me.progressBar1.TabIndex = 5
        '
        'label3
        '
        Me.label3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.label3.BackColor = System.Drawing.Color.Transparent
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 36!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label3.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.label3.Location = New System.Drawing.Point(133, 218)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(472, 68)
        Me.label3.TabIndex = 6
        Me.label3.Text = "Processing... 0%"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'backgroundWorker1
        '
        Me.backgroundWorker1.WorkerReportsProgress = true
        Me.backgroundWorker1.WorkerSupportsCancellation = true
        AddHandler Me.backgroundWorker1.DoWork, AddressOf Me.BackgroundWorker1DoWork
        AddHandler Me.backgroundWorker1.RunWorkerCompleted, AddressOf Me.BackgroundWorker1RunWorkerCompleted
        AddHandler Me.backgroundWorker1.ProgressChanged, AddressOf Me.BackgroundWorker1ProgressChanged
        '
        'toolTip1
        '
        Me.toolTip1.ShowAlways = true
        '
        'timer1
        '
        Me.timer1.Enabled = true
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'timer2
        '
        Me.timer2.Enabled = true
        Me.timer2.Interval = 1000
        AddHandler Me.timer2.Tick, AddressOf Me.Timer2Tick
        '
        'timer3
        '
        AddHandler Me.timer3.Tick, AddressOf Me.Timer3Tick
        '
        'timer4
        '
        Me.timer4.Enabled = true
        AddHandler Me.timer4.Tick, AddressOf Me.Timer4Tick
        '
        'ImportWorkbook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 504)
        Me.ControlBox = false
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.progressBar1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.tabControl1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ImportWorkbook"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import From Workbook"
        AddHandler Load, AddressOf Me.ImportWorkbookLoad
        AddHandler FormClosing, AddressOf Me.ImportWorkbookFormClosing
        Me.tabControl1.ResumeLayout(false)
        Me.ResumeLayout(false)
    End Sub
    Private timer1 As System.Windows.Forms.Timer
    Private toolTip1 As System.Windows.Forms.ToolTip
	Private backgroundWorker1 As System.ComponentModel.BackgroundWorker
	Private label3 As System.Windows.Forms.Label
	Private progressBar1 As System.Windows.Forms.ProgressBar
	Private label2 As System.Windows.Forms.Label
	Private label1 As System.Windows.Forms.Label
	Private button3 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
    Private tabPage2 As System.Windows.Forms.TabPage
    Private tabPage1 As System.Windows.Forms.TabPage
    Private tabControl1 As System.Windows.Forms.TabControl
    Private backgroundWorker2 As System.ComponentModel.BackgroundWorker
    Private timer2 As System.Windows.Forms.Timer
    Private timer3 As System.Windows.Forms.Timer
    Private timer4 As System.Windows.Forms.Timer
End Class
