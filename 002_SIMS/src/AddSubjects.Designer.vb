<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddSubjects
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
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.comboBox2 = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.comboBox3 = New System.Windows.Forms.ComboBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.label5 = New System.Windows.Forms.Label()
        Me.numericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.label6 = New System.Windows.Forms.Label()
        Me.numericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Name = "label1"
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(20, 22)
        Me.label1.Text = "Subject"
        '
        'comboBox1
        '
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Location = New System.Drawing.Point(140, 19)
        Me.comboBox1.Size = New System.Drawing.Size(300, 26)
        '
        'label2
        '
        Me.label2.Name = "label2"
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(20, 60)
        Me.label2.Text = "Status"
        '
        'comboBox2
        '
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox2.Location = New System.Drawing.Point(140, 57)
        Me.comboBox2.Size = New System.Drawing.Size(300, 26)
        '
        'label3
        '
        Me.label3.Name = "label3"
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(20, 98)
        Me.label3.Text = "Subject type"
        '
        'comboBox3
        '
        Me.comboBox3.Name = "comboBox3"
        Me.comboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox3.Location = New System.Drawing.Point(140, 95)
        Me.comboBox3.Size = New System.Drawing.Size(300, 26)
        '
        'label4
        '
        Me.label4.Name = "label4"
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(20, 136)
        Me.label4.Text = "Coefficient"
        '
        'numericUpDown1
        '
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.Location = New System.Drawing.Point(140, 134)
        Me.numericUpDown1.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown1.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numericUpDown1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numericUpDown1.DecimalPlaces = 1
        '
        'label5
        '
        Me.label5.Name = "label5"
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(20, 174)
        Me.label5.Text = "Periods per day"
        '
        'numericUpDown2
        '
        Me.numericUpDown2.Name = "numericUpDown2"
        Me.numericUpDown2.Location = New System.Drawing.Point(140, 172)
        Me.numericUpDown2.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown2.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numericUpDown2.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'label6
        '
        Me.label6.Name = "label6"
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(20, 212)
        Me.label6.Text = "Days per week"
        '
        'numericUpDown3
        '
        Me.numericUpDown3.Name = "numericUpDown3"
        Me.numericUpDown3.Location = New System.Drawing.Point(140, 210)
        Me.numericUpDown3.Size = New System.Drawing.Size(90, 24)
        Me.numericUpDown3.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.numericUpDown3.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'button3
        '
        Me.button3.Name = "button3"
        Me.button3.Location = New System.Drawing.Point(250, 170)
        Me.button3.Size = New System.Drawing.Size(190, 34)
        Me.button3.Text = "Sub-subjects"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button4
        '
        Me.button4.Name = "button4"
        Me.button4.Location = New System.Drawing.Point(250, 208)
        Me.button4.Size = New System.Drawing.Size(190, 34)
        Me.button4.Text = "Competencies"
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'button1
        '
        Me.button1.Name = "button1"
        Me.button1.Location = New System.Drawing.Point(250, 275)
        Me.button1.Size = New System.Drawing.Size(90, 34)
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Name = "button2"
        Me.button2.Location = New System.Drawing.Point(350, 275)
        Me.button2.Size = New System.Drawing.Size(90, 34)
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'AddSubjects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 330)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.comboBox2)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.comboBox3)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.numericUpDown2)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.numericUpDown3)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button4)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add/Edit Subject"
        Me.AcceptButton = Me.button1
        Me.CancelButton = Me.button2
        Me.Name = "AddSubjects"
        AddHandler Load, AddressOf Me.AddSubjectsLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Private label1 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private label2 As System.Windows.Forms.Label
    Private comboBox2 As System.Windows.Forms.ComboBox
    Private label3 As System.Windows.Forms.Label
    Private comboBox3 As System.Windows.Forms.ComboBox
    Private label4 As System.Windows.Forms.Label
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private label5 As System.Windows.Forms.Label
    Private numericUpDown2 As System.Windows.Forms.NumericUpDown
    Private label6 As System.Windows.Forms.Label
    Private numericUpDown3 As System.Windows.Forms.NumericUpDown
    Private button3 As System.Windows.Forms.Button
    Private button4 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
