<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OnlineRegistration
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.button1 = New System.Windows.Forms.Button
        Me.button2 = New System.Windows.Forms.Button
        Me.label1 = New System.Windows.Forms.Label
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(458, 240)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(87, 35)
        Me.button1.TabIndex = 0
        Me.button1.Text = "Close"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.button2.Location = New System.Drawing.Point(184, 113)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(216, 44)
        Me.button2.TabIndex = 1
        Me.button2.Text = "Activate online Access"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'label1
        '
        Me.label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(164, 160)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(254, 23)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Requesting online activation . . . "
        Me.label1.Visible = False
        '
        'timer1
        '
        Me.timer1.Interval = 1000
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'timer2
        '
        Me.timer2.Interval = 500
        AddHandler Me.timer2.Tick, AddressOf Me.Timer2Tick
        '
        'OnlineRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "OnlineRegistration"
        Me.Size = New System.Drawing.Size(575, 302)
        Me.ResumeLayout(False)
        Me.PerformLayout

    End Sub
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private timer1 As System.Windows.Forms.Timer
    Private timer2 As System.Windows.Forms.Timer
End Class
