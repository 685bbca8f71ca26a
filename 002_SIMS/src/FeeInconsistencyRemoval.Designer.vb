Partial Class FeeInconsistencyRemoval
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
	Private label3 As System.Windows.Forms.Label
	Private label2 As System.Windows.Forms.Label
	Private timer1 As System.Windows.Forms.Timer
	Private label1 As System.Windows.Forms.Label
	Private button1 As System.Windows.Forms.Button
	Private progressBar1 As System.Windows.Forms.ProgressBar
	
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.progressBar1 = New System.Windows.Forms.ProgressBar()
        Me.button1 = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'progressBar1
        '
        Me.progressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressBar1.Location = New System.Drawing.Point(31, 29)
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(585, 19)
        Me.progressBar1.TabIndex = 0
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button1.Location = New System.Drawing.Point(506, 62)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(109, 33)
        Me.button1.TabIndex = 1
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(26, 4)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(202, 20)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Checking Inconsistent data"
        '
        'timer1
        '
        Me.timer1.Enabled = True
        Me.timer1.Interval = 500
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label2.Location = New System.Drawing.Point(307, 9)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(307, 17)
        Me.label2.TabIndex = 3
        Me.label2.Text = "00%"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.label2.Visible = False
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ForeColor = System.Drawing.Color.Black
        Me.label3.Location = New System.Drawing.Point(27, 50)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(135, 15)
        Me.label3.TabIndex = 4
        Me.label3.Text = "Completed successfully"
        '
        'FeeInconsistencyRemoval
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(648, 105)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.progressBar1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FeeInconsistencyRemoval"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fee Inconsistency Removal"
        AddHandler Me.Load, AddressOf Me.FeeInconsistencyRemovalLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	
End Class
