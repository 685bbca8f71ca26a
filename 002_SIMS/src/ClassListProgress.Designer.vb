Partial Class ClassListProgress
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
        Me.label2 = New System.Windows.Forms.Label()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.richTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Close_timer = New System.Windows.Forms.Timer(Me.components)
        Me.panel1.SuspendLayout
        Me.SuspendLayout
        '
        'progressBar1
        '
        Me.progressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.progressBar1.Location = New System.Drawing.Point(18, 34)
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(484, 19)
        Me.progressBar1.TabIndex = 0
        '
        'label1
        '
        Me.label1.AutoSize = true
        Me.label1.Location = New System.Drawing.Point(23, 10)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(122, 16)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Uploading Lists . . . "
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label2.AutoSize = true
        Me.label2.Location = New System.Drawing.Point(466, 11)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(27, 16)
        Me.label2.TabIndex = 1
        Me.label2.Text = "0%"
        '
        'panel1
        '
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Controls.Add(Me.richTextBox1)
        Me.panel1.Controls.Add(Me.button1)
        Me.panel1.Controls.Add(Me.label2)
        Me.panel1.Controls.Add(Me.label1)
        Me.panel1.Controls.Add(Me.progressBar1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(518, 356)
        Me.panel1.TabIndex = 2
        AddHandler Me.panel1.Paint, AddressOf Me.Panel1Paint
        '
        'richTextBox1
        '
        Me.richTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)),System.Windows.Forms.AnchorStyles)
        Me.richTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.richTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.richTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.richTextBox1.Location = New System.Drawing.Point(18, 58)
        Me.richTextBox1.Name = "richTextBox1"
        Me.richTextBox1.Size = New System.Drawing.Size(484, 247)
        Me.richTextBox1.TabIndex = 3
        Me.richTextBox1.Text = ""
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(414, 310)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(88, 34)
        Me.button1.TabIndex = 2
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = true
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'timer1
        '
        Me.timer1.Enabled = true
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'Close_timer
        '
        Me.Close_timer.Interval = 30000
        AddHandler Me.Close_timer.Tick, AddressOf Me.Close_timerTick
        '
        'ClassListProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(518, 356)
        Me.ControlBox = false
        Me.Controls.Add(Me.panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "ClassListProgress"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ClassListProgress"
        AddHandler Load, AddressOf Me.ClassListProgressLoad
        Me.panel1.ResumeLayout(false)
        Me.panel1.PerformLayout
        Me.ResumeLayout(false)
    End Sub
    Private Close_timer As System.Windows.Forms.Timer
    Private richTextBox1 As System.Windows.Forms.RichTextBox
    Private button1 As System.Windows.Forms.Button
    Private timer1 As System.Windows.Forms.Timer
    Private panel1 As System.Windows.Forms.Panel
    Private label2 As System.Windows.Forms.Label
    Private label1 As System.Windows.Forms.Label
    Private progressBar1 As System.Windows.Forms.ProgressBar
End Class
