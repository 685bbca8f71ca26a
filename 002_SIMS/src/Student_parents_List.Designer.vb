<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Student_parents_List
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
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.textBox3 = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textBox4 = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textBox5 = New System.Windows.Forms.TextBox()
        Me.button4 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.label6 = New System.Windows.Forms.Label()
        Me.textBox6 = New System.Windows.Forms.TextBox()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.button3 = New System.Windows.Forms.Button()
        Me.panel1.SuspendLayout()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'guardian fields
        '
        Me.label2.Location = New System.Drawing.Point(12, 15)
        Me.label2.Size = New System.Drawing.Size(120, 25)
        Me.label2.Text = "Name"
        Me.textBox1.Location = New System.Drawing.Point(138, 12)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(330, 26)
        Me.textBox1.TabIndex = 0
        Me.label3.Location = New System.Drawing.Point(12, 47)
        Me.label3.Size = New System.Drawing.Size(120, 25)
        Me.label3.Text = "Telephone"
        Me.textBox2.Location = New System.Drawing.Point(138, 44)
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Size = New System.Drawing.Size(160, 26)
        Me.textBox2.TabIndex = 1
        Me.textBox3.Location = New System.Drawing.Point(308, 44)
        Me.textBox3.Name = "textBox3"
        Me.textBox3.Size = New System.Drawing.Size(160, 26)
        Me.textBox3.TabIndex = 2
        Me.label4.Location = New System.Drawing.Point(12, 79)
        Me.label4.Size = New System.Drawing.Size(120, 25)
        Me.label4.Text = "Email"
        Me.textBox4.Location = New System.Drawing.Point(138, 76)
        Me.textBox4.Name = "textBox4"
        Me.textBox4.Size = New System.Drawing.Size(330, 26)
        Me.textBox4.TabIndex = 3
        Me.label5.Location = New System.Drawing.Point(12, 111)
        Me.label5.Size = New System.Drawing.Size(120, 25)
        Me.label5.Text = "Address"
        Me.textBox5.Location = New System.Drawing.Point(138, 108)
        Me.textBox5.Name = "textBox5"
        Me.textBox5.Size = New System.Drawing.Size(330, 26)
        Me.textBox5.TabIndex = 4
        '
        'button4 (children), button1 (cancel), button2 (save)
        '
        Me.button4.Location = New System.Drawing.Point(12, 146)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(120, 36)
        Me.button4.TabIndex = 7
        Me.button4.Text = "Children"
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        Me.button1.Location = New System.Drawing.Point(252, 146)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(105, 36)
        Me.button1.TabIndex = 6
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        Me.button2.Location = New System.Drawing.Point(363, 146)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(105, 36)
        Me.button2.TabIndex = 5
        Me.button2.Text = "Save"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'panel1 (choose an existing guardian)
        '
        Me.panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.button3, Me.dataGridView1, Me.textBox6, Me.label6})
        Me.panel1.Location = New System.Drawing.Point(0, 194)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(480, 300)
        Me.label6.Location = New System.Drawing.Point(12, 7)
        Me.label6.Size = New System.Drawing.Size(250, 25)
        Me.label6.Text = "Or choose an existing guardian"
        Me.textBox6.Location = New System.Drawing.Point(268, 4)
        Me.textBox6.Name = "textBox6"
        Me.textBox6.Size = New System.Drawing.Size(200, 26)
        Me.textBox6.TabIndex = 8
        AddHandler Me.textBox6.TextChanged, AddressOf Me.TextBox6TextChanged
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dataGridView1.Location = New System.Drawing.Point(12, 36)
        Me.dataGridView1.MultiSelect = False
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.ReadOnly = True
        Me.dataGridView1.RowHeadersVisible = False
        Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView1.Size = New System.Drawing.Size(456, 210)
        Me.dataGridView1.TabIndex = 9
        AddHandler Me.dataGridView1.CellDoubleClick, AddressOf Me.Button3Click
        Me.button3.Location = New System.Drawing.Point(328, 254)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(140, 36)
        Me.button3.TabIndex = 10
        Me.button3.Text = "Choose"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'Student_parents_List
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 494)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.panel1, Me.button2, Me.button1, Me.button4, Me.textBox5, Me.label5, Me.textBox4, Me.label4, Me.textBox3, Me.textBox2, Me.label3, Me.textBox1, Me.label2})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Student_parents_List"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Guardian"
        AddHandler Load, AddressOf Me.Student_parents_ListLoad
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label2 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label3 As System.Windows.Forms.Label
    Private textBox2 As System.Windows.Forms.TextBox
    Private textBox3 As System.Windows.Forms.TextBox
    Private label4 As System.Windows.Forms.Label
    Private textBox4 As System.Windows.Forms.TextBox
    Private label5 As System.Windows.Forms.Label
    Private textBox5 As System.Windows.Forms.TextBox
    Private button4 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private panel1 As System.Windows.Forms.Panel
    Private label6 As System.Windows.Forms.Label
    Private textBox6 As System.Windows.Forms.TextBox
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private button3 As System.Windows.Forms.Button
End Class
