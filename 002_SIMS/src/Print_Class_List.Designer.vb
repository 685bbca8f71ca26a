Partial Class Print_Class_List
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
        Me.checkBox2 = New System.Windows.Forms.CheckBox()
        Me.checkBox3 = New System.Windows.Forms.CheckBox()
        Me.checkBox4 = New System.Windows.Forms.CheckBox()
        Me.checkBox5 = New System.Windows.Forms.CheckBox()
        Me.checkBox6 = New System.Windows.Forms.CheckBox()
        Me.checkBox7 = New System.Windows.Forms.CheckBox()
        Me.checkBox8 = New System.Windows.Forms.CheckBox()
        Me.checkBox9 = New System.Windows.Forms.CheckBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        CType(Me.numericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Dim boxes() As System.Windows.Forms.CheckBox = {Me.checkBox1, Me.checkBox2, Me.checkBox3, Me.checkBox4, Me.checkBox5, Me.checkBox6, Me.checkBox7}
        Dim captions() As String = {"Serial number", "Unique ID", "Registration number", "Sex", "Status (new, old, repeater)", "Date of birth", "Long school name"}
        For i As Integer = 0 To boxes.Length - 1
            boxes(i).Location = New System.Drawing.Point(15, 12 + 26 * i)
            boxes(i).Size = New System.Drawing.Size(250, 24)
            boxes(i).Name = "checkBox" & (i + 1)
            boxes(i).Text = captions(i)
            boxes(i).Checked = True
            Me.Controls.Add(boxes(i))
        Next
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(15, 200)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(150, 20)
        Me.label1.Text = "Extra row height"
        '
        'numericUpDown1
        '
        Me.numericUpDown1.Location = New System.Drawing.Point(170, 198)
        Me.numericUpDown1.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.Size = New System.Drawing.Size(60, 20)
        '
        'checkBox8 / button3
        '
        Me.checkBox8.Location = New System.Drawing.Point(15, 228)
        Me.checkBox8.Name = "checkBox8"
        Me.checkBox8.Size = New System.Drawing.Size(150, 24)
        Me.checkBox8.Text = "Own body font"
        Me.button3.Location = New System.Drawing.Point(170, 226)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(80, 26)
        Me.button3.Text = "Font..."
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'checkBox9 / button4
        '
        Me.checkBox9.Location = New System.Drawing.Point(15, 256)
        Me.checkBox9.Name = "checkBox9"
        Me.checkBox9.Size = New System.Drawing.Size(150, 24)
        Me.checkBox9.Text = "Own title font"
        Me.button4.Location = New System.Drawing.Point(170, 254)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(80, 26)
        Me.button4.Text = "Font..."
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(100, 292)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(80, 28)
        Me.button1.Text = "Preview"
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(186, 292)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(80, 28)
        Me.button2.Text = "Print"
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Print_Class_List
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 332)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Controls.Add(Me.checkBox8)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.checkBox9)
        Me.Controls.Add(Me.button4)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Print_Class_List"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Class list"
        AddHandler Load, AddressOf Me.Print_Class_ListLoad
        CType(Me.numericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Private checkBox1, checkBox2, checkBox3, checkBox4, checkBox5, checkBox6, checkBox7, checkBox8, checkBox9 As System.Windows.Forms.CheckBox
    Private label1 As System.Windows.Forms.Label
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private button1, button2, button3, button4 As System.Windows.Forms.Button
End Class
