<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class In_exp_Entry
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
        Me.label1 = New System.Windows.Forms.Label()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textBox3 = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textBox4 = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.dateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'labels and fields
        '
        Me.label1.Location = New System.Drawing.Point(12, 15)
        Me.label1.Size = New System.Drawing.Size(120, 25)
        Me.label1.Text = "Budget Head"
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Location = New System.Drawing.Point(138, 12)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(330, 28)
        Me.comboBox1.TabIndex = 0
        Me.label2.Location = New System.Drawing.Point(12, 49)
        Me.label2.Size = New System.Drawing.Size(120, 25)
        Me.label2.Text = "Description"
        Me.textBox1.Location = New System.Drawing.Point(138, 46)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(330, 26)
        Me.textBox1.TabIndex = 1
        Me.label3.Location = New System.Drawing.Point(12, 81)
        Me.label3.Size = New System.Drawing.Size(120, 25)
        Me.label3.Text = "Amount"
        Me.textBox2.Location = New System.Drawing.Point(138, 78)
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Size = New System.Drawing.Size(160, 26)
        Me.textBox2.TabIndex = 2
        AddHandler Me.textBox2.KeyPress, AddressOf Me.TextBox2KeyPress
        Me.label4.Location = New System.Drawing.Point(12, 113)
        Me.label4.Size = New System.Drawing.Size(120, 25)
        Me.label4.Text = "Spender"
        Me.textBox3.Location = New System.Drawing.Point(138, 110)
        Me.textBox3.Name = "textBox3"
        Me.textBox3.Size = New System.Drawing.Size(330, 26)
        Me.textBox3.TabIndex = 3
        Me.label5.Location = New System.Drawing.Point(12, 145)
        Me.label5.Size = New System.Drawing.Size(120, 25)
        Me.label5.Text = "Destination"
        Me.textBox4.Location = New System.Drawing.Point(138, 142)
        Me.textBox4.Name = "textBox4"
        Me.textBox4.Size = New System.Drawing.Size(330, 26)
        Me.textBox4.TabIndex = 4
        Me.label6.Location = New System.Drawing.Point(12, 177)
        Me.label6.Size = New System.Drawing.Size(120, 25)
        Me.label6.Text = "Date"
        Me.dateTimePicker1.Location = New System.Drawing.Point(138, 174)
        Me.dateTimePicker1.Name = "dateTimePicker1"
        Me.dateTimePicker1.Size = New System.Drawing.Size(230, 26)
        Me.dateTimePicker1.TabIndex = 5
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(252, 214)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(105, 36)
        Me.button1.TabIndex = 7
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(363, 214)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(105, 36)
        Me.button2.TabIndex = 6
        Me.button2.Text = "Save"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'In_exp_Entry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 262)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.button2, Me.button1, Me.dateTimePicker1, Me.label6, Me.textBox4, Me.label5, Me.textBox3, Me.label4, Me.textBox2, Me.label3, Me.textBox1, Me.label2, Me.comboBox1, Me.label1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "In_exp_Entry"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        AddHandler Load, AddressOf Me.In_exp_EntryLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private label2 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label3 As System.Windows.Forms.Label
    Private textBox2 As System.Windows.Forms.TextBox
    Private label4 As System.Windows.Forms.Label
    Private textBox3 As System.Windows.Forms.TextBox
    Private label5 As System.Windows.Forms.Label
    Private textBox4 As System.Windows.Forms.TextBox
    Private label6 As System.Windows.Forms.Label
    Private dateTimePicker1 As System.Windows.Forms.DateTimePicker
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
