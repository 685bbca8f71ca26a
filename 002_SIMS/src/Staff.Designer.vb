<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Staff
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
        Me.tabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPage1 = New System.Windows.Forms.TabPage()
        Me.tabPage2 = New System.Windows.Forms.TabPage()
        Me.label1 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.comboBox5 = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.comboBox2 = New System.Windows.Forms.ComboBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textBox3 = New System.Windows.Forms.TextBox()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.textBox4 = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.textBox5 = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.textBox6 = New System.Windows.Forms.TextBox()
        Me.comboBox3 = New System.Windows.Forms.ComboBox()
        Me.textBox7 = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.comboBox4 = New System.Windows.Forms.ComboBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.comboBox6 = New System.Windows.Forms.ComboBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.textBox8 = New System.Windows.Forms.TextBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.textBox9 = New System.Windows.Forms.TextBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.comboBox7 = New System.Windows.Forms.ComboBox()
        Me.checkBox1 = New System.Windows.Forms.CheckBox()
        Me.checkBox2 = New System.Windows.Forms.CheckBox()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl1.Location = New System.Drawing.Point(8, 8)
        Me.tabControl1.Size = New System.Drawing.Size(590, 500)
        Me.tabControl1.Controls.Add(Me.tabPage1)
        Me.tabControl1.Controls.Add(Me.tabPage2)
        '
        'tabPage1
        '
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Text = "Details"
        Me.tabPage1.Controls.Add(Me.label1)
        Me.tabPage1.Controls.Add(Me.textBox1)
        Me.tabPage1.Controls.Add(Me.label2)
        Me.tabPage1.Controls.Add(Me.comboBox5)
        Me.tabPage1.Controls.Add(Me.label3)
        Me.tabPage1.Controls.Add(Me.textBox2)
        Me.tabPage1.Controls.Add(Me.label4)
        Me.tabPage1.Controls.Add(Me.comboBox2)
        Me.tabPage1.Controls.Add(Me.label5)
        Me.tabPage1.Controls.Add(Me.textBox3)
        Me.tabPage1.Controls.Add(Me.comboBox1)
        Me.tabPage1.Controls.Add(Me.textBox4)
        Me.tabPage1.Controls.Add(Me.label6)
        Me.tabPage1.Controls.Add(Me.textBox5)
        Me.tabPage1.Controls.Add(Me.label7)
        Me.tabPage1.Controls.Add(Me.textBox6)
        Me.tabPage1.Controls.Add(Me.comboBox3)
        Me.tabPage1.Controls.Add(Me.textBox7)
        Me.tabPage1.Controls.Add(Me.label8)
        Me.tabPage1.Controls.Add(Me.comboBox4)
        Me.tabPage1.Controls.Add(Me.label9)
        Me.tabPage1.Controls.Add(Me.comboBox6)
        Me.tabPage1.Controls.Add(Me.label10)
        Me.tabPage1.Controls.Add(Me.textBox8)
        Me.tabPage1.Controls.Add(Me.label11)
        Me.tabPage1.Controls.Add(Me.textBox9)
        Me.tabPage1.Controls.Add(Me.label12)
        Me.tabPage1.Controls.Add(Me.comboBox7)
        Me.tabPage1.Controls.Add(Me.checkBox1)
        Me.tabPage1.Controls.Add(Me.checkBox2)
        '
        'tabPage2
        '
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Text = "Access rights"
        ' Sized as in the tab control, so the anchored grid keeps inside it (Mono sizes a page only once shown).
        Me.tabPage2.Size = New System.Drawing.Size(582, 474)
        Me.tabPage2.Controls.Add(Me.dataGridView1)
        Me.tabPage2.Controls.Add(Me.button3)
        '
        'label1
        '
        Me.label1.Name = "label1"
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(15, 18)
        Me.label1.Text = "Staff number"
        '
        'textBox1
        '
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Location = New System.Drawing.Point(160, 15)
        Me.textBox1.Size = New System.Drawing.Size(200, 24)
        '
        'label2
        '
        Me.label2.Name = "label2"
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(15, 53)
        Me.label2.Text = "Title"
        '
        'comboBox5
        '
        Me.comboBox5.Name = "comboBox5"
        Me.comboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox5.Location = New System.Drawing.Point(160, 50)
        Me.comboBox5.Size = New System.Drawing.Size(200, 26)
        '
        'label3
        '
        Me.label3.Name = "label3"
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(15, 88)
        Me.label3.Text = "Name"
        '
        'textBox2
        '
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Location = New System.Drawing.Point(160, 85)
        Me.textBox2.Size = New System.Drawing.Size(380, 24)
        '
        'label4
        '
        Me.label4.Name = "label4"
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(15, 123)
        Me.label4.Text = "Gender"
        '
        'comboBox2
        '
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox2.Location = New System.Drawing.Point(160, 120)
        Me.comboBox2.Size = New System.Drawing.Size(200, 26)
        '
        'label5
        '
        Me.label5.Name = "label5"
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(15, 158)
        Me.label5.Text = "Date of birth"
        '
        'textBox3
        '
        Me.textBox3.Name = "textBox3"
        Me.textBox3.Location = New System.Drawing.Point(160, 155)
        Me.textBox3.Size = New System.Drawing.Size(45, 24)
        '
        'comboBox1
        '
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Location = New System.Drawing.Point(210, 155)
        Me.comboBox1.Size = New System.Drawing.Size(150, 26)
        '
        'textBox4
        '
        Me.textBox4.Name = "textBox4"
        Me.textBox4.Location = New System.Drawing.Point(365, 155)
        Me.textBox4.Size = New System.Drawing.Size(70, 24)
        '
        'label6
        '
        Me.label6.Name = "label6"
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(15, 193)
        Me.label6.Text = "Place of birth"
        '
        'textBox5
        '
        Me.textBox5.Name = "textBox5"
        Me.textBox5.Location = New System.Drawing.Point(160, 190)
        Me.textBox5.Size = New System.Drawing.Size(380, 24)
        '
        'label7
        '
        Me.label7.Name = "label7"
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(15, 228)
        Me.label7.Text = "Hired on"
        '
        'textBox6
        '
        Me.textBox6.Name = "textBox6"
        Me.textBox6.Location = New System.Drawing.Point(160, 225)
        Me.textBox6.Size = New System.Drawing.Size(45, 24)
        '
        'comboBox3
        '
        Me.comboBox3.Name = "comboBox3"
        Me.comboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox3.Location = New System.Drawing.Point(210, 225)
        Me.comboBox3.Size = New System.Drawing.Size(150, 26)
        '
        'textBox7
        '
        Me.textBox7.Name = "textBox7"
        Me.textBox7.Location = New System.Drawing.Point(365, 225)
        Me.textBox7.Size = New System.Drawing.Size(70, 24)
        '
        'label8
        '
        Me.label8.Name = "label8"
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(15, 263)
        Me.label8.Text = "Section"
        '
        'comboBox4
        '
        Me.comboBox4.Name = "comboBox4"
        Me.comboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox4.Location = New System.Drawing.Point(160, 260)
        Me.comboBox4.Size = New System.Drawing.Size(200, 26)
        '
        'label9
        '
        Me.label9.Name = "label9"
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(15, 298)
        Me.label9.Text = "Role"
        '
        'comboBox6
        '
        Me.comboBox6.Name = "comboBox6"
        Me.comboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox6.Location = New System.Drawing.Point(160, 295)
        Me.comboBox6.Size = New System.Drawing.Size(200, 26)
        '
        'label10
        '
        Me.label10.Name = "label10"
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(15, 333)
        Me.label10.Text = "User name"
        '
        'textBox8
        '
        Me.textBox8.Name = "textBox8"
        Me.textBox8.Location = New System.Drawing.Point(160, 330)
        Me.textBox8.Size = New System.Drawing.Size(200, 24)
        '
        'label11
        '
        Me.label11.Name = "label11"
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(15, 368)
        Me.label11.Text = "Password"
        '
        'textBox9
        '
        Me.textBox9.Name = "textBox9"
        Me.textBox9.Location = New System.Drawing.Point(160, 365)
        Me.textBox9.Size = New System.Drawing.Size(200, 24)
        Me.textBox9.UseSystemPasswordChar = True
        '
        'label12
        '
        Me.label12.Name = "label12"
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(15, 403)
        Me.label12.Text = "Language"
        '
        'comboBox7
        '
        Me.comboBox7.Name = "comboBox7"
        Me.comboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox7.Location = New System.Drawing.Point(160, 400)
        Me.comboBox7.Size = New System.Drawing.Size(100, 26)
        '
        '
        '
        '
        '
        '
        '
        '
        '
        'checkBox1
        '
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.AutoSize = True
        Me.checkBox1.Location = New System.Drawing.Point(380, 298)
        Me.checkBox1.Text = "Can log in"
        '
        'checkBox2
        '
        Me.checkBox2.Name = "checkBox2"
        Me.checkBox2.AutoSize = True
        Me.checkBox2.Location = New System.Drawing.Point(380, 333)
        Me.checkBox2.Text = "Works in all sections"
        '
        'dataGridView1
        '
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView1.Location = New System.Drawing.Point(8, 8)
        Me.dataGridView1.RowHeadersVisible = False
        Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView1.Size = New System.Drawing.Size(560, 410)
        Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        '
        'Column1
        '
        Me.Column1.Name = "Column1"
        Me.Column1.HeaderText = "Allowed"
        Me.Column1.Width = 70
        '
        'Column2
        '
        Me.Column2.Name = "Column2"
        Me.Column2.HeaderText = "Right"
        Me.Column2.ReadOnly = True
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        'Column3
        '
        Me.Column3.Name = "Column3"
        Me.Column3.HeaderText = "id"
        Me.Column3.ReadOnly = True
        Me.Column3.Visible = False
        '
        'button3
        '
        Me.button3.Name = "button3"
        Me.button3.Location = New System.Drawing.Point(8, 425)
        Me.button3.Size = New System.Drawing.Size(140, 34)
        Me.button3.Text = "Role defaults"
        Me.button3.UseVisualStyleBackColor = True
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button1
        '
        Me.button1.Name = "button1"
        Me.button1.Location = New System.Drawing.Point(400, 515)
        Me.button1.Size = New System.Drawing.Size(90, 34)
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Name = "button2"
        Me.button2.Location = New System.Drawing.Point(500, 515)
        Me.button2.Size = New System.Drawing.Size(90, 34)
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Staff
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 560)
        Me.Controls.Add(Me.tabControl1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Staff"
        Me.CancelButton = Me.button2
        Me.Name = "Staff"
        AddHandler Load, AddressOf Me.StaffLoad
        AddHandler Me.comboBox6.SelectionChangeCommitted, AddressOf Me.ComboBox6SelectionChangeCommitted
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Private tabControl1 As System.Windows.Forms.TabControl
    Private tabPage1 As System.Windows.Forms.TabPage
    Private tabPage2 As System.Windows.Forms.TabPage
    Private label1 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Public comboBox5 As System.Windows.Forms.ComboBox
    Private label3 As System.Windows.Forms.Label
    Private textBox2 As System.Windows.Forms.TextBox
    Private label4 As System.Windows.Forms.Label
    Public comboBox2 As System.Windows.Forms.ComboBox
    Private label5 As System.Windows.Forms.Label
    Private textBox3 As System.Windows.Forms.TextBox
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private textBox4 As System.Windows.Forms.TextBox
    Private label6 As System.Windows.Forms.Label
    Private textBox5 As System.Windows.Forms.TextBox
    Private label7 As System.Windows.Forms.Label
    Private textBox6 As System.Windows.Forms.TextBox
    Private comboBox3 As System.Windows.Forms.ComboBox
    Private textBox7 As System.Windows.Forms.TextBox
    Private label8 As System.Windows.Forms.Label
    Private comboBox4 As System.Windows.Forms.ComboBox
    Private label9 As System.Windows.Forms.Label
    Public comboBox6 As System.Windows.Forms.ComboBox
    Private label10 As System.Windows.Forms.Label
    Private textBox8 As System.Windows.Forms.TextBox
    Private label11 As System.Windows.Forms.Label
    Private textBox9 As System.Windows.Forms.TextBox
    Private label12 As System.Windows.Forms.Label
    Private comboBox7 As System.Windows.Forms.ComboBox
    Private checkBox1 As System.Windows.Forms.CheckBox
    Private checkBox2 As System.Windows.Forms.CheckBox
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private Column1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private button3 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
