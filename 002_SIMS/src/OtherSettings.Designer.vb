Partial Class OtherSettings
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.checkBox1 = New System.Windows.Forms.CheckBox()
        Me.radioButton1 = New System.Windows.Forms.RadioButton()
        Me.radioButton2 = New System.Windows.Forms.RadioButton()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'checkBox1
        '
        Me.checkBox1.Location = New System.Drawing.Point(15, 12)
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.Size = New System.Drawing.Size(280, 24)
        Me.checkBox1.Text = "Enable the report card designer"
        AddHandler Me.checkBox1.CheckedChanged, AddressOf Me.CheckBox1CheckedChanged
        '
        'radioButton1
        '
        Me.radioButton1.Location = New System.Drawing.Point(30, 42)
        Me.radioButton1.Name = "radioButton1"
        Me.radioButton1.Size = New System.Drawing.Size(265, 24)
        Me.radioButton1.Text = "Standard report card"
        '
        'radioButton2
        '
        Me.radioButton2.Location = New System.Drawing.Point(30, 68)
        Me.radioButton2.Name = "radioButton2"
        Me.radioButton2.Size = New System.Drawing.Size(265, 24)
        Me.radioButton2.Text = "Custom design (report templates)"
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(15, 104)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(120, 28)
        Me.button2.Text = "Report templates..."
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(215, 104)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(80, 28)
        Me.button1.Text = "Save"
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'OtherSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 145)
        Me.Controls.Add(Me.checkBox1)
        Me.Controls.Add(Me.radioButton1)
        Me.Controls.Add(Me.radioButton2)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OtherSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report card design"
        AddHandler Load, AddressOf Me.OtherSettingsLoad
        Me.ResumeLayout(False)
    End Sub
    Private checkBox1 As System.Windows.Forms.CheckBox
    Private radioButton1 As System.Windows.Forms.RadioButton
    Private radioButton2 As System.Windows.Forms.RadioButton
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
