<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Add_Term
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
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Name = "label1"
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(20, 25)
        Me.label1.Text = "Term"
        '
        'textBox1
        '
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Location = New System.Drawing.Point(120, 22)
        Me.textBox1.Size = New System.Drawing.Size(270, 24)
        '
        'label2
        '
        Me.label2.Name = "label2"
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(20, 65)
        Me.label2.Text = "Weight"
        '
        'numericUpDown1
        '
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.Location = New System.Drawing.Point(120, 62)
        Me.numericUpDown1.Size = New System.Drawing.Size(100, 24)
        Me.numericUpDown1.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numericUpDown1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown1.DecimalPlaces = 2
        Me.numericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'button1
        '
        Me.button1.Name = "button1"
        Me.button1.Location = New System.Drawing.Point(200, 115)
        Me.button1.Size = New System.Drawing.Size(90, 34)
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Name = "button2"
        Me.button2.Location = New System.Drawing.Point(300, 115)
        Me.button2.Size = New System.Drawing.Size(90, 34)
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Add_Term
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 170)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add/Edit Term"
        Me.AcceptButton = Me.button1
        Me.CancelButton = Me.button2
        Me.Name = "Add_Term"
        AddHandler Load, AddressOf Me.Add_TermLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Private label1 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
