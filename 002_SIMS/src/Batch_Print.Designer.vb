Partial Class Batch_Print
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.checkedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'checkedListBox1
        '
        Me.checkedListBox1.CheckOnClick = True
        Me.checkedListBox1.Location = New System.Drawing.Point(12, 12)
        Me.checkedListBox1.Name = "checkedListBox1"
        Me.checkedListBox1.Size = New System.Drawing.Size(330, 274)
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Items.AddRange(New Object() {"Sequence / examination report", "Terminal report", "Annual report"})
        Me.comboBox1.Location = New System.Drawing.Point(12, 296)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(330, 21)
        '
        'textBox1
        '
        Me.textBox1.Location = New System.Drawing.Point(12, 326)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(244, 20)
        '
        'button3
        '
        Me.button3.Location = New System.Drawing.Point(262, 323)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(80, 26)
        Me.button3.Text = "Folder..."
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(176, 358)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(80, 28)
        Me.button1.Text = "Print"
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(262, 358)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(80, 28)
        Me.button2.Text = "Close"
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Batch_Print
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 398)
        Me.Controls.Add(Me.checkedListBox1)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Batch_Print"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report cards for all classes"
        AddHandler Load, AddressOf Me.Batch_PrintLoad
        Me.ResumeLayout(False)
    End Sub
    Private checkedListBox1 As System.Windows.Forms.CheckedListBox
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private textBox1 As System.Windows.Forms.TextBox
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button
End Class
