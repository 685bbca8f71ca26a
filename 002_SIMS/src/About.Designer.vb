Partial Class About
    Inherits System.Windows.Forms.Form
    
    '''<summary>
    '''Clean up any resources being used.
    '''</summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    
    Private components As System.ComponentModel.IContainer
    
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(About))
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.button2 = New System.Windows.Forms.Button()
        CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"),System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(133, 1)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(68, 72)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBox1.TabIndex = 0
        Me.pictureBox1.TabStop = false
        '
        'label1
        '
        Me.label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.label1.AutoSize = true
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label1.Location = New System.Drawing.Point(104, 157)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(80, 16)
        Me.label1.TabIndex = 3
        Me.label1.Text = "Licensed to:"
        AddHandler Me.label1.Click, AddressOf Me.Label1Click
        '
        'label2
        '
        Me.label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label2.Location = New System.Drawing.Point(23, 187)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(711, 55)
        Me.label2.TabIndex = 4
        Me.label2.Text = "::"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label3
        '
        Me.label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label3.ForeColor = System.Drawing.Color.LimeGreen
        Me.label3.Location = New System.Drawing.Point(74, 249)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(598, 22)
        Me.label3.TabIndex = 5
        Me.label3.Text = "Unregistered"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'button1
        '
        Me.button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.button1.Location = New System.Drawing.Point(322, 378)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(100, 31)
        Me.button1.TabIndex = 6
        Me.button1.Text = "Close"
        Me.button1.UseVisualStyleBackColor = true
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'linkLabel1
        '
        Me.linkLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.linkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.linkLabel1.Location = New System.Drawing.Point(66, 276)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(619, 24)
        Me.linkLabel1.TabIndex = 7
        Me.linkLabel1.TabStop = true
        Me.linkLabel1.Text = "Register"
        Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
        '
        'label4
        '
        Me.label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label4.Font = New System.Drawing.Font("Segoe UI Light", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label4.Location = New System.Drawing.Point(12, 77)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(734, 76)
        Me.label4.TabIndex = 8
        Me.label4.Text = resources.GetString("label4.Text")
        '
        'label5
        '
        Me.label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label5.Font = New System.Drawing.Font("Segoe UI Semilight", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.label5.Location = New System.Drawing.Point(207, 1)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(433, 42)
        Me.label5.TabIndex = 9
        Me.label5.Text = "Student Information Management System (SIMS) "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Version 1.7.3"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        AddHandler Me.label5.Click, AddressOf Me.Label5Click
        '
        'label6
        '
        Me.label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label6.AutoSize = true
        Me.label6.Font = New System.Drawing.Font("Segoe UI Semilight", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label6.Location = New System.Drawing.Point(347, 49)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(155, 17)
        Me.label6.TabIndex = 3
        Me.label6.Text = "(C) 2009 - 2026 By MelreTra"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        AddHandler Me.label6.Click, AddressOf Me.Label1Click
        '
        'label7
        '
        Me.label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label7.Location = New System.Drawing.Point(104, 306)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(546, 24)
        Me.label7.TabIndex = 3
        Me.label7.Text = "License type:"
        AddHandler Me.label7.Click, AddressOf Me.Label1Click
        '
        'label8
        '
        Me.label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label8.Location = New System.Drawing.Point(23, 330)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(700, 32)
        Me.label8.TabIndex = 4
        Me.label8.Text = "::"
        Me.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'button2
        '
        Me.button2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.button2.Location = New System.Drawing.Point(201, 151)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(250, 27)
        Me.button2.TabIndex = 10
        Me.button2.Text = "####### ##### #####"
        Me.button2.UseVisualStyleBackColor = true
        Me.button2.Visible = false
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(758, 426)
        Me.ControlBox = false
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.linkLabel1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.pictureBox1)
        Me.Name = "About"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About SIMS"
        AddHandler Load, AddressOf Me.AboutLoad
        CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout
    End Sub
    Private label5 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private linkLabel1 As System.Windows.Forms.LinkLabel
    Private button1 As System.Windows.Forms.Button
    Private label3 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private label1 As System.Windows.Forms.Label
    Private pictureBox1 As System.Windows.Forms.PictureBox
    Private label6 As System.Windows.Forms.Label
    Private label7 As System.Windows.Forms.Label
    Private label8 As System.Windows.Forms.Label
    Private button2 As System.Windows.Forms.Button
End Class
