<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class School_Profile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBox3 = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textBox4 = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textBox5 = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.textBox6 = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.textBox7 = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.textBox8 = New System.Windows.Forms.TextBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.checkBox1 = New System.Windows.Forms.CheckBox()
        Me.checkBox2 = New System.Windows.Forms.CheckBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.textBox9 = New System.Windows.Forms.TextBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.textBox10 = New System.Windows.Forms.TextBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.textBox11 = New System.Windows.Forms.TextBox()
        Me.checkBox3 = New System.Windows.Forms.CheckBox()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.button3 = New System.Windows.Forms.Button()
        Me.pictureBox2 = New System.Windows.Forms.PictureBox()
        Me.button4 = New System.Windows.Forms.Button()
        Me.pictureBox3 = New System.Windows.Forms.PictureBox()
        Me.button5 = New System.Windows.Forms.Button()
        Me.pictureBox4 = New System.Windows.Forms.PictureBox()
        Me.button6 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.label1.Name = "label1"
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(20, 25)
        Me.label1.Text = "Country"
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Location = New System.Drawing.Point(200, 22)
        Me.textBox1.Size = New System.Drawing.Size(320, 24)
        Me.label2.Name = "label2"
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(20, 63)
        Me.label2.Text = "Motto"
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Location = New System.Drawing.Point(200, 60)
        Me.textBox2.Size = New System.Drawing.Size(320, 24)
        Me.label3.Name = "label3"
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(20, 101)
        Me.label3.Text = "Ministry"
        Me.textBox3.Name = "textBox3"
        Me.textBox3.Location = New System.Drawing.Point(200, 98)
        Me.textBox3.Size = New System.Drawing.Size(320, 24)
        Me.label4.Name = "label4"
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(20, 139)
        Me.label4.Text = "Town"
        Me.textBox4.Name = "textBox4"
        Me.textBox4.Location = New System.Drawing.Point(200, 136)
        Me.textBox4.Size = New System.Drawing.Size(320, 24)
        Me.label5.Name = "label5"
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(20, 177)
        Me.label5.Text = "Telephone"
        Me.textBox5.Name = "textBox5"
        Me.textBox5.Location = New System.Drawing.Point(200, 174)
        Me.textBox5.Size = New System.Drawing.Size(320, 24)
        Me.label6.Name = "label6"
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(20, 215)
        Me.label6.Text = "Email"
        Me.textBox6.Name = "textBox6"
        Me.textBox6.Location = New System.Drawing.Point(200, 212)
        Me.textBox6.Size = New System.Drawing.Size(320, 24)
        Me.label7.Name = "label7"
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(20, 253)
        Me.label7.Text = "Registration number"
        Me.textBox7.Name = "textBox7"
        Me.textBox7.Location = New System.Drawing.Point(200, 250)
        Me.textBox7.Size = New System.Drawing.Size(320, 24)
        Me.label8.Name = "label8"
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(20, 291)
        Me.label8.Text = "Principal"
        Me.textBox8.Name = "textBox8"
        Me.textBox8.Location = New System.Drawing.Point(200, 288)
        Me.textBox8.Size = New System.Drawing.Size(320, 24)
        Me.label9.Name = "label9"
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(20, 329)
        Me.label9.Text = "Idle time (seconds)"
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.Location = New System.Drawing.Point(200, 326)
        Me.numericUpDown1.Size = New System.Drawing.Size(120, 24)
        Me.numericUpDown1.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.AutoSize = True
        Me.checkBox1.Location = New System.Drawing.Point(20, 364)
        Me.checkBox1.Text = "Lock the year (marks only in the current sequence)"
        Me.checkBox2.Name = "checkBox2"
        Me.checkBox2.AutoSize = True
        Me.checkBox2.Location = New System.Drawing.Point(20, 398)
        Me.checkBox2.Text = "Lock the database (only administrators log in)"
        Me.label10.Name = "label10"
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(20, 439)
        Me.label10.Text = "Regional delegation"
        Me.textBox9.Name = "textBox9"
        Me.textBox9.Location = New System.Drawing.Point(200, 436)
        Me.textBox9.Size = New System.Drawing.Size(320, 24)
        Me.label11.Name = "label11"
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(20, 477)
        Me.label11.Text = "Divisional delegation"
        Me.textBox10.Name = "textBox10"
        Me.textBox10.Location = New System.Drawing.Point(200, 474)
        Me.textBox10.Size = New System.Drawing.Size(320, 24)
        Me.label12.Name = "label12"
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(20, 515)
        Me.label12.Text = "P.O. Box"
        Me.textBox11.Name = "textBox11"
        Me.textBox11.Location = New System.Drawing.Point(200, 512)
        Me.textBox11.Size = New System.Drawing.Size(320, 24)
        Me.checkBox3.Name = "checkBox3"
        Me.checkBox3.AutoSize = True
        Me.checkBox3.Location = New System.Drawing.Point(550, 398)
        Me.checkBox3.Text = "Secondary school"
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Location = New System.Drawing.Point(550, 22)
        Me.pictureBox1.Size = New System.Drawing.Size(140, 130)
        Me.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.button3.Name = "button3"
        Me.button3.Location = New System.Drawing.Point(550, 157)
        Me.button3.Size = New System.Drawing.Size(140, 32)
        Me.button3.Text = "Logo..."
        Me.button3.Tag = 0
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.ChooseImageClick
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Location = New System.Drawing.Point(710, 22)
        Me.pictureBox2.Size = New System.Drawing.Size(140, 130)
        Me.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.button4.Name = "button4"
        Me.button4.Location = New System.Drawing.Point(710, 157)
        Me.button4.Size = New System.Drawing.Size(140, 32)
        Me.button4.Text = "Signature..."
        Me.button4.Tag = 1
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.ChooseImageClick
        Me.pictureBox3.Name = "pictureBox3"
        Me.pictureBox3.Location = New System.Drawing.Point(550, 212)
        Me.pictureBox3.Size = New System.Drawing.Size(140, 130)
        Me.pictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.button5.Name = "button5"
        Me.button5.Location = New System.Drawing.Point(550, 347)
        Me.button5.Size = New System.Drawing.Size(140, 32)
        Me.button5.Text = "Stamp..."
        Me.button5.Tag = 2
        Me.button5.UseVisualStyleBackColor = True
        AddHandler Me.button5.Click, AddressOf Me.ChooseImageClick
        Me.pictureBox4.Name = "pictureBox4"
        Me.pictureBox4.Location = New System.Drawing.Point(710, 212)
        Me.pictureBox4.Size = New System.Drawing.Size(140, 130)
        Me.pictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.button6.Name = "button6"
        Me.button6.Location = New System.Drawing.Point(710, 347)
        Me.button6.Size = New System.Drawing.Size(140, 32)
        Me.button6.Text = "Flag..."
        Me.button6.Tag = 3
        Me.button6.UseVisualStyleBackColor = True
        AddHandler Me.button6.Click, AddressOf Me.ChooseImageClick
        Me.button1.Name = "button1"
        Me.button1.Location = New System.Drawing.Point(640, 556)
        Me.button1.Size = New System.Drawing.Size(100, 34)
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        Me.button2.Name = "button2"
        Me.button2.Location = New System.Drawing.Point(750, 556)
        Me.button2.Size = New System.Drawing.Size(100, 34)
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'School_Profile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(870, 604)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.textBox2)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.textBox3)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.textBox4)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.textBox5)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.textBox6)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.textBox7)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.textBox8)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Controls.Add(Me.checkBox1)
        Me.Controls.Add(Me.checkBox2)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.textBox9)
        Me.Controls.Add(Me.label11)
        Me.Controls.Add(Me.textBox10)
        Me.Controls.Add(Me.label12)
        Me.Controls.Add(Me.textBox11)
        Me.Controls.Add(Me.checkBox3)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.pictureBox2)
        Me.Controls.Add(Me.button4)
        Me.Controls.Add(Me.pictureBox3)
        Me.Controls.Add(Me.button5)
        Me.Controls.Add(Me.pictureBox4)
        Me.Controls.Add(Me.button6)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "School Profile"
        Me.AcceptButton = Me.button1
        Me.CancelButton = Me.button2
        Me.Name = "School_Profile"
        AddHandler Load, AddressOf Me.School_ProfileLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Private label1 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private textBox2 As System.Windows.Forms.TextBox
    Private label3 As System.Windows.Forms.Label
    Private textBox3 As System.Windows.Forms.TextBox
    Private label4 As System.Windows.Forms.Label
    Private textBox4 As System.Windows.Forms.TextBox
    Private label5 As System.Windows.Forms.Label
    Private textBox5 As System.Windows.Forms.TextBox
    Private label6 As System.Windows.Forms.Label
    Private textBox6 As System.Windows.Forms.TextBox
    Private label7 As System.Windows.Forms.Label
    Private textBox7 As System.Windows.Forms.TextBox
    Private label8 As System.Windows.Forms.Label
    Private textBox8 As System.Windows.Forms.TextBox
    Private label9 As System.Windows.Forms.Label
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private checkBox1 As System.Windows.Forms.CheckBox
    Private checkBox2 As System.Windows.Forms.CheckBox
    Private label10 As System.Windows.Forms.Label
    Private textBox9 As System.Windows.Forms.TextBox
    Private label11 As System.Windows.Forms.Label
    Private textBox10 As System.Windows.Forms.TextBox
    Private label12 As System.Windows.Forms.Label
    Private textBox11 As System.Windows.Forms.TextBox
    Private checkBox3 As System.Windows.Forms.CheckBox
    Private pictureBox1 As System.Windows.Forms.PictureBox
    Private button3 As System.Windows.Forms.Button
    Private pictureBox2 As System.Windows.Forms.PictureBox
    Private button4 As System.Windows.Forms.Button
    Private pictureBox3 As System.Windows.Forms.PictureBox
    Private button5 As System.Windows.Forms.Button
    Private pictureBox4 As System.Windows.Forms.PictureBox
    Private button6 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
