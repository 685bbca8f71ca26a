<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ranking_Level
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.comboBox1 = New System.Windows.Forms.ComboBox
        Me.textBox1 = New System.Windows.Forms.TextBox
        Me.button1 = New System.Windows.Forms.Button
        Me.button2 = New System.Windows.Forms.Button
        Me.label2 = New System.Windows.Forms.Label
        Me.checkedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.label5 = New System.Windows.Forms.Label
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.SuspendLayout()
        '
        'label2, checkedListBox1: what the sheet shows; label5, numericUpDown1: its font size
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(20, 115)
        Me.label2.Text = "Show"
        Me.checkedListBox1.CheckOnClick = True
        Me.checkedListBox1.Location = New System.Drawing.Point(140, 115)
        Me.checkedListBox1.Name = "checkedListBox1"
        Me.checkedListBox1.Size = New System.Drawing.Size(380, 210)
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(20, 340)
        Me.label5.Text = "Font size"
        Me.numericUpDown1.Location = New System.Drawing.Point(140, 337)
        Me.numericUpDown1.Minimum = 4
        Me.numericUpDown1.Maximum = 14
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.Size = New System.Drawing.Size(60, 22)
        '
        'label4
        '
        Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.label4.Location = New System.Drawing.Point(20, 12)
        Me.label4.Size = New System.Drawing.Size(500, 22)
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(20, 48)
        Me.label1.Text = "Rank within"
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Location = New System.Drawing.Point(140, 45)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(250, 24)
        Me.comboBox1.TabIndex = 1
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(20, 83)
        Me.label3.Text = "Title"
        '
        'textBox1
        '
        Me.textBox1.Location = New System.Drawing.Point(140, 80)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(380, 22)
        Me.textBox1.TabIndex = 3
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(320, 375)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(92, 37)
        Me.button1.TabIndex = 4
        Me.button1.Text = "OK"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(428, 375)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(92, 37)
        Me.button2.TabIndex = 5
        Me.button2.Text = "Cancel"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Ranking_Level
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 426)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.checkedListBox1)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Ranking_Level"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Master Sheet"
        AddHandler Load, AddressOf Me.Ranking_LevelLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private textBox1 As System.Windows.Forms.TextBox
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private label2, label5 As System.Windows.Forms.Label
    Private checkedListBox1 As System.Windows.Forms.CheckedListBox
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown

End Class
