<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fee_Payment2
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
        Me.checkBox1 = New System.Windows.Forms.CheckBox()
        Me.flowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1 (student), checkBox1 (grant)
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label1.Location = New System.Drawing.Point(12, 10)
        Me.label1.Size = New System.Drawing.Size(700, 30)
        Me.checkBox1.Location = New System.Drawing.Point(730, 12)
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.Size = New System.Drawing.Size(280, 28)
        Me.checkBox1.TabIndex = 10
        Me.checkBox1.Text = "Scholarship / grant"
        AddHandler Me.checkBox1.CheckedChanged, AddressOf Me.CheckBox1CheckedChanged
        '
        'flowLayoutPanel1 (one PaymentItem per fee)
        '
        Me.flowLayoutPanel1.AutoScroll = True
        Me.flowLayoutPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flowLayoutPanel1.Location = New System.Drawing.Point(12, 46)
        Me.flowLayoutPanel1.Name = "flowLayoutPanel1"
        Me.flowLayoutPanel1.Size = New System.Drawing.Size(1020, 380)
        Me.flowLayoutPanel1.TabIndex = 0
        Me.flowLayoutPanel1.WrapContents = False
        '
        'label2, label3 (total)
        '
        Me.label2.Location = New System.Drawing.Point(620, 436)
        Me.label2.Size = New System.Drawing.Size(200, 28)
        Me.label2.Text = "Total of this payment"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label3.Location = New System.Drawing.Point(826, 436)
        Me.label3.Size = New System.Drawing.Size(206, 28)
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label4, textBox1 (reference), label5, comboBox1 (bank), label6, textBox2 (comment)
        '
        Me.label4.Location = New System.Drawing.Point(12, 439)
        Me.label4.Size = New System.Drawing.Size(100, 25)
        Me.label4.Text = "Ref. No."
        Me.textBox1.Location = New System.Drawing.Point(118, 436)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(200, 26)
        Me.textBox1.TabIndex = 1
        Me.label5.Location = New System.Drawing.Point(12, 471)
        Me.label5.Size = New System.Drawing.Size(100, 25)
        Me.label5.Text = "Bank"
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Location = New System.Drawing.Point(118, 468)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(300, 28)
        Me.comboBox1.TabIndex = 2
        Me.label6.Location = New System.Drawing.Point(12, 503)
        Me.label6.Size = New System.Drawing.Size(100, 25)
        Me.label6.Text = "Comment"
        Me.textBox2.Location = New System.Drawing.Point(118, 500)
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Size = New System.Drawing.Size(480, 26)
        Me.textBox2.TabIndex = 3
        '
        'button1, button2
        '
        Me.button1.Location = New System.Drawing.Point(816, 494)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(105, 36)
        Me.button1.TabIndex = 5
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        Me.button2.Location = New System.Drawing.Point(927, 494)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(105, 36)
        Me.button2.TabIndex = 4
        Me.button2.Text = "Save"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Fee_Payment2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1044, 542)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.button2, Me.button1, Me.textBox2, Me.label6, Me.comboBox1, Me.label5, Me.textBox1, Me.label4, Me.label3, Me.label2, Me.flowLayoutPanel1, Me.checkBox1, Me.label1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Fee_Payment2"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fee Payment"
        AddHandler Load, AddressOf Me.Fee_Payment2Load
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private checkBox1 As System.Windows.Forms.CheckBox
    Private flowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Private label2 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label5 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private label6 As System.Windows.Forms.Label
    Private textBox2 As System.Windows.Forms.TextBox
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
