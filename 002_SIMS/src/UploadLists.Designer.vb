<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UploadLists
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.label1 = New System.Windows.Forms.Label()
        Me.onlineRegistration1 = New OnlineRegistration()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        Me.button5 = New System.Windows.Forms.Button()
        Me.button6 = New System.Windows.Forms.Button()
        Me.button7 = New System.Windows.Forms.Button()
        Me.button8 = New System.Windows.Forms.Button()
        Me.richTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.button9 = New System.Windows.Forms.Button()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(575, 28)
        Me.label1.TabIndex = 0
        Me.label1.Text = "SIMS Online"
        '
        'onlineRegistration1
        '
        Me.onlineRegistration1.Location = New System.Drawing.Point(12, 40)
        Me.onlineRegistration1.Name = "onlineRegistration1"
        Me.onlineRegistration1.Size = New System.Drawing.Size(575, 302)
        Me.onlineRegistration1.TabIndex = 1
        '
        'panel1
        '
        Me.panel1.Location = New System.Drawing.Point(12, 40)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(575, 302)
        Me.panel1.TabIndex = 2
        Me.panel1.Visible = False
        Me.panel1.Controls.Add(Me.button1)
        Me.panel1.Controls.Add(Me.button2)
        Me.panel1.Controls.Add(Me.button3)
        Me.panel1.Controls.Add(Me.button4)
        Me.panel1.Controls.Add(Me.button5)
        Me.panel1.Controls.Add(Me.button6)
        Me.panel1.Controls.Add(Me.button7)
        Me.panel1.Controls.Add(Me.button8)
        Me.panel1.Controls.Add(Me.richTextBox1)
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(0, 0)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(250, 33)
        Me.button1.TabIndex = 0
        Me.button1.Text = "Upload students and classes"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(0, 37)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(250, 33)
        Me.button2.TabIndex = 1
        Me.button2.Text = "Upload staff"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button3
        '
        Me.button3.Location = New System.Drawing.Point(0, 74)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(250, 33)
        Me.button3.TabIndex = 2
        Me.button3.Text = "Upload fees"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button4
        '
        Me.button4.Location = New System.Drawing.Point(0, 111)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(250, 33)
        Me.button4.TabIndex = 3
        Me.button4.Text = "Upload school profile"
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'button5
        '
        Me.button5.Location = New System.Drawing.Point(0, 148)
        Me.button5.Name = "button5"
        Me.button5.Size = New System.Drawing.Size(250, 33)
        Me.button5.TabIndex = 4
        Me.button5.Text = "Download marks"
        Me.button5.UseVisualStyleBackColor = True
        AddHandler Me.button5.Click, AddressOf Me.Button5Click
        '
        'button6
        '
        Me.button6.Location = New System.Drawing.Point(0, 185)
        Me.button6.Name = "button6"
        Me.button6.Size = New System.Drawing.Size(250, 33)
        Me.button6.TabIndex = 5
        Me.button6.Text = "Upload all marks"
        Me.button6.UseVisualStyleBackColor = True
        AddHandler Me.button6.Click, AddressOf Me.Button6Click
        '
        'button7
        '
        Me.button7.Location = New System.Drawing.Point(0, 222)
        Me.button7.Name = "button7"
        Me.button7.Size = New System.Drawing.Size(250, 33)
        Me.button7.TabIndex = 6
        Me.button7.Text = "Download all marks again"
        Me.button7.UseVisualStyleBackColor = True
        AddHandler Me.button7.Click, AddressOf Me.Button7Click
        '
        'button8
        '
        Me.button8.Location = New System.Drawing.Point(0, 259)
        Me.button8.Name = "button8"
        Me.button8.Size = New System.Drawing.Size(250, 33)
        Me.button8.TabIndex = 7
        Me.button8.Text = "Back up database online"
        Me.button8.UseVisualStyleBackColor = True
        AddHandler Me.button8.Click, AddressOf Me.Button8Click
        '
        'richTextBox1
        '
        Me.richTextBox1.Location = New System.Drawing.Point(260, 0)
        Me.richTextBox1.Name = "richTextBox1"
        Me.richTextBox1.ReadOnly = True
        Me.richTextBox1.Size = New System.Drawing.Size(315, 292)
        Me.richTextBox1.TabIndex = 8
        Me.richTextBox1.Text = ""
        '
        'button9
        '
        Me.button9.Location = New System.Drawing.Point(500, 350)
        Me.button9.Name = "button9"
        Me.button9.Size = New System.Drawing.Size(87, 35)
        Me.button9.TabIndex = 3
        Me.button9.Text = "Close"
        Me.button9.UseVisualStyleBackColor = True
        AddHandler Me.button9.Click, AddressOf Me.Button9Click
        '
        'timer1
        '
        Me.timer1.Enabled = True
        Me.timer1.Interval = 1000
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'UploadLists
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 395)
        Me.Controls.Add(Me.button9)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.onlineRegistration1)
        Me.Controls.Add(Me.label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UploadLists"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SIMS Online"
        AddHandler Me.Load, AddressOf Me.UploadListsLoad
        Me.panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
    Private label1 As System.Windows.Forms.Label
    Private onlineRegistration1 As OnlineRegistration
    Private panel1 As System.Windows.Forms.Panel
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button
    Private button4 As System.Windows.Forms.Button
    Private button5 As System.Windows.Forms.Button
    Private button6 As System.Windows.Forms.Button
    Private button7 As System.Windows.Forms.Button
    Private button8 As System.Windows.Forms.Button
    Private button9 As System.Windows.Forms.Button
    Private richTextBox1 As System.Windows.Forms.RichTextBox
    Private timer1 As System.Windows.Forms.Timer
End Class
