<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyllCoverageForm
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
        Me.label7 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.numericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.numericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.numericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.numericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.numericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.numericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.numericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.numericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label7
        '
        Me.label7.Name = "label7"
        Me.label7.AutoSize = False
        Me.label7.Location = New System.Drawing.Point(15, 12)
        Me.label7.Text = ""
        Me.label7.Size = New System.Drawing.Size(530, 24)
        '
        'label8
        '
        Me.label8.Name = "label8"
        Me.label8.AutoSize = False
        Me.label8.Location = New System.Drawing.Point(15, 40)
        Me.label8.Text = ""
        Me.label8.Size = New System.Drawing.Size(530, 24)
        '
        'label1
        '
        Me.label1.Name = "label1"
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(230, 75)
        Me.label1.Text = ""
        '
        'label2
        '
        Me.label2.Name = "label2"
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(20, 110)
        Me.label2.Text = "Planned for the year"
        '
        'label3
        '
        Me.label3.Name = "label3"
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(20, 148)
        Me.label3.Text = "Planned"
        '
        'label4
        '
        Me.label4.Name = "label4"
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(20, 186)
        Me.label4.Text = "Taught"
        '
        'label5
        '
        Me.label5.Name = "label5"
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(230, 75)
        Me.label5.Text = "Topics"
        '
        'label6
        '
        Me.label6.Name = "label6"
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(330, 75)
        Me.label6.Text = "Periods"
        '
        'label9
        '
        Me.label9.Name = "label9"
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(430, 75)
        Me.label9.Text = "Digital lessons"
        '
        'numericUpDown1
        '
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.Location = New System.Drawing.Point(230, 108)
        Me.numericUpDown1.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown1.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown1.DecimalPlaces = 0
        '
        'numericUpDown2
        '
        Me.numericUpDown2.Name = "numericUpDown2"
        Me.numericUpDown2.Location = New System.Drawing.Point(330, 108)
        Me.numericUpDown2.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown2.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown2.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown2.DecimalPlaces = 0
        '
        'numericUpDown3
        '
        Me.numericUpDown3.Name = "numericUpDown3"
        Me.numericUpDown3.Location = New System.Drawing.Point(430, 108)
        Me.numericUpDown3.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown3.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown3.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown3.DecimalPlaces = 0
        '
        'numericUpDown4
        '
        Me.numericUpDown4.Name = "numericUpDown4"
        Me.numericUpDown4.Location = New System.Drawing.Point(230, 146)
        Me.numericUpDown4.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown4.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown4.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown4.DecimalPlaces = 0
        '
        'numericUpDown5
        '
        Me.numericUpDown5.Name = "numericUpDown5"
        Me.numericUpDown5.Location = New System.Drawing.Point(330, 146)
        Me.numericUpDown5.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown5.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown5.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown5.DecimalPlaces = 0
        '
        'numericUpDown6
        '
        Me.numericUpDown6.Name = "numericUpDown6"
        Me.numericUpDown6.Location = New System.Drawing.Point(430, 146)
        Me.numericUpDown6.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown6.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown6.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown6.DecimalPlaces = 0
        '
        'numericUpDown7
        '
        Me.numericUpDown7.Name = "numericUpDown7"
        Me.numericUpDown7.Location = New System.Drawing.Point(230, 184)
        Me.numericUpDown7.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown7.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown7.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown7.DecimalPlaces = 0
        '
        'numericUpDown8
        '
        Me.numericUpDown8.Name = "numericUpDown8"
        Me.numericUpDown8.Location = New System.Drawing.Point(330, 184)
        Me.numericUpDown8.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown8.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown8.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown8.DecimalPlaces = 0
        '
        'numericUpDown9
        '
        Me.numericUpDown9.Name = "numericUpDown9"
        Me.numericUpDown9.Location = New System.Drawing.Point(430, 184)
        Me.numericUpDown9.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown9.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numericUpDown9.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown9.DecimalPlaces = 0
        '
        'button1
        '
        Me.button1.Name = "button1"
        Me.button1.Location = New System.Drawing.Point(350, 275)
        Me.button1.Size = New System.Drawing.Size(90, 34)
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Name = "button2"
        Me.button2.Location = New System.Drawing.Point(450, 275)
        Me.button2.Size = New System.Drawing.Size(90, 34)
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'SyllCoverageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 330)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Controls.Add(Me.numericUpDown2)
        Me.Controls.Add(Me.numericUpDown3)
        Me.Controls.Add(Me.numericUpDown4)
        Me.Controls.Add(Me.numericUpDown5)
        Me.Controls.Add(Me.numericUpDown6)
        Me.Controls.Add(Me.numericUpDown7)
        Me.Controls.Add(Me.numericUpDown8)
        Me.Controls.Add(Me.numericUpDown9)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Syllabus Coverage"
        Me.AcceptButton = Me.button1
        Me.CancelButton = Me.button2
        Me.Name = "SyllCoverageForm"
        AddHandler Load, AddressOf Me.SyllCoverageFormLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Public label7 As System.Windows.Forms.Label
    Private label8 As System.Windows.Forms.Label
    Private label1 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private label5 As System.Windows.Forms.Label
    Private label6 As System.Windows.Forms.Label
    Private label9 As System.Windows.Forms.Label
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private numericUpDown2 As System.Windows.Forms.NumericUpDown
    Private numericUpDown3 As System.Windows.Forms.NumericUpDown
    Private numericUpDown4 As System.Windows.Forms.NumericUpDown
    Private numericUpDown5 As System.Windows.Forms.NumericUpDown
    Private numericUpDown6 As System.Windows.Forms.NumericUpDown
    Private numericUpDown7 As System.Windows.Forms.NumericUpDown
    Private numericUpDown8 As System.Windows.Forms.NumericUpDown
    Private numericUpDown9 As System.Windows.Forms.NumericUpDown
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
