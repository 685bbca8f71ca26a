Partial Class DragOptions
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Me.label4 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label4
        '
        Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.label4.Location = New System.Drawing.Point(5, 10)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(170, 25)
        Me.label4.Text = ""
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(5, 45)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(170, 30)
        Me.button1.Text = "Delete"
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(5, 80)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(170, 30)
        Me.button2.Text = "Bring to front"
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button3
        '
        Me.button3.Location = New System.Drawing.Point(5, 115)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(170, 30)
        Me.button3.Text = "Behind card image"
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button4
        '
        Me.button4.Location = New System.Drawing.Point(5, 150)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(170, 30)
        Me.button4.Text = "Add items..."
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'DragOptions
        '
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button4)
        Me.Name = "DragOptions"
        Me.Size = New System.Drawing.Size(180, 300)
        Me.ResumeLayout(False)
    End Sub
    Friend label4 As System.Windows.Forms.Label
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button
    Private button4 As System.Windows.Forms.Button
End Class
