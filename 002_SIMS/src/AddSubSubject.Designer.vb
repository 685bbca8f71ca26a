<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddSubSubject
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
        Me.label3 = New System.Windows.Forms.Label()
        Me.numericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Name = "label1"
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(20, 25)
        Me.label1.Text = "Sub-subject"
        '
        'textBox1
        '
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Location = New System.Drawing.Point(140, 22)
        Me.textBox1.Size = New System.Drawing.Size(270, 24)
        '
        'label2
        '
        Me.label2.Name = "label2"
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(20, 65)
        Me.label2.Text = "Periods per day"
        '
        'numericUpDown1
        '
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.Location = New System.Drawing.Point(140, 62)
        Me.numericUpDown1.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numericUpDown1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'label3
        '
        Me.label3.Name = "label3"
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(20, 105)
        Me.label3.Text = "Days per week"
        '
        'numericUpDown2
        '
        Me.numericUpDown2.Name = "numericUpDown2"
        Me.numericUpDown2.Location = New System.Drawing.Point(140, 102)
        Me.numericUpDown2.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown2.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.numericUpDown2.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'button1
        '
        Me.button1.Name = "button1"
        Me.button1.Location = New System.Drawing.Point(210, 155)
        Me.button1.Size = New System.Drawing.Size(90, 34)
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Name = "button2"
        Me.button2.Location = New System.Drawing.Point(310, 155)
        Me.button2.Size = New System.Drawing.Size(90, 34)
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'AddSubSubject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 210)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.numericUpDown2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add/Edit Sub-subject"
        Me.AcceptButton = Me.button1
        Me.CancelButton = Me.button2
        Me.Name = "AddSubSubject"
        AddHandler Load, AddressOf Me.AddSubSubjectLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Private label1 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private label3 As System.Windows.Forms.Label
    Private numericUpDown2 As System.Windows.Forms.NumericUpDown
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
