<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fee_Item_Edit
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
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1, textBox1, label2, textBox2
        '
        Me.label1.Location = New System.Drawing.Point(12, 15)
        Me.label1.Size = New System.Drawing.Size(110, 25)
        Me.label1.Text = "Description"
        Me.textBox1.Location = New System.Drawing.Point(128, 12)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(330, 26)
        Me.textBox1.TabIndex = 0
        Me.label2.Location = New System.Drawing.Point(12, 47)
        Me.label2.Size = New System.Drawing.Size(110, 25)
        Me.label2.Text = "Amount"
        Me.textBox2.Location = New System.Drawing.Point(128, 44)
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Size = New System.Drawing.Size(160, 26)
        Me.textBox2.TabIndex = 1
        Me.textBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.textBox2.KeyPress, AddressOf Me.TextBox2KeyPress
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(242, 84)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(105, 36)
        Me.button1.TabIndex = 3
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(353, 84)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(105, 36)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Save"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Fee_Item_Edit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 132)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.button2, Me.button1, Me.textBox2, Me.label2, Me.textBox1, Me.label1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Fee_Item_Edit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Fee Charge"
        AddHandler Load, AddressOf Me.Fee_Item_EditLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private textBox2 As System.Windows.Forms.TextBox
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
