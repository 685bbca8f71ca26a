<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Add_fee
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
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1, comboBox1, label2, textBox1, linkLabel1
        '
        Me.label1.Location = New System.Drawing.Point(12, 15)
        Me.label1.Size = New System.Drawing.Size(100, 25)
        Me.label1.Text = "Fee Item"
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Location = New System.Drawing.Point(118, 12)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(340, 28)
        Me.comboBox1.TabIndex = 0
        AddHandler Me.comboBox1.SelectedIndexChanged, AddressOf Me.ComboBox1SelectedIndexChanged
        Me.label2.Location = New System.Drawing.Point(12, 49)
        Me.label2.Size = New System.Drawing.Size(100, 25)
        Me.label2.Text = "Amount"
        Me.textBox1.Location = New System.Drawing.Point(118, 46)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(160, 26)
        Me.textBox1.TabIndex = 1
        Me.textBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.textBox1.KeyPress, AddressOf Me.TextBox1KeyPress
        Me.linkLabel1.Location = New System.Drawing.Point(298, 49)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(160, 25)
        Me.linkLabel1.TabIndex = 4
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "New Fee Item"
        Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(242, 86)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(105, 36)
        Me.button1.TabIndex = 3
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(353, 86)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(105, 36)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Add"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Add_fee
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 134)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.button2, Me.button1, Me.linkLabel1, Me.textBox1, Me.label2, Me.comboBox1, Me.label1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Add_fee"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Fee"
        AddHandler Load, AddressOf Me.Add_feeLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private label2 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private linkLabel1 As System.Windows.Forms.LinkLabel
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
