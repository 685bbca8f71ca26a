Partial Class BookletCoverOptions
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.radioButton1 = New System.Windows.Forms.RadioButton()
        Me.radioButton2 = New System.Windows.Forms.RadioButton()
        Me.pictureBox2 = New System.Windows.Forms.PictureBox()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'radioButton1
        '
        Me.radioButton1.Location = New System.Drawing.Point(12, 12)
        Me.radioButton1.Name = "radioButton1"
        Me.radioButton1.Size = New System.Drawing.Size(300, 24)
        Me.radioButton1.Text = "A4 portrait (one cover per page)"
        '
        'radioButton2
        '
        Me.radioButton2.Location = New System.Drawing.Point(12, 38)
        Me.radioButton2.Name = "radioButton2"
        Me.radioButton2.Size = New System.Drawing.Size(300, 24)
        Me.radioButton2.Text = "Landscape booklet (picture on the back half)"
        AddHandler Me.radioButton2.CheckedChanged, AddressOf Me.RadioButton2CheckedChanged
        '
        'pictureBox2
        '
        Me.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox2.Location = New System.Drawing.Point(30, 68)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(180, 120)
        Me.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        '
        'button3
        '
        Me.button3.Location = New System.Drawing.Point(218, 68)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(94, 28)
        Me.button3.Text = "Back picture..."
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(146, 200)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(80, 28)
        Me.button1.Text = "Preview"
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(232, 200)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(80, 28)
        Me.button2.Text = "Print"
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'BookletCoverOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 240)
        Me.Controls.Add(Me.radioButton1)
        Me.Controls.Add(Me.radioButton2)
        Me.Controls.Add(Me.pictureBox2)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BookletCoverOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report booklet covers"
        AddHandler Load, AddressOf Me.BookletCoverOptionsLoad
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Private radioButton1 As System.Windows.Forms.RadioButton
    Private radioButton2 As System.Windows.Forms.RadioButton
    Friend pictureBox2 As System.Windows.Forms.PictureBox
    Private button3 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
