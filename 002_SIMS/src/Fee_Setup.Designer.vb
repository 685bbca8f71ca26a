<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fee_Setup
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
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.comboBox2 = New System.Windows.Forms.ComboBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1 (class), dataGridView1 (fees), label2 (total)
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label1.Location = New System.Drawing.Point(12, 10)
        Me.label1.Size = New System.Drawing.Size(660, 30)
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dataGridView1.Location = New System.Drawing.Point(12, 46)
        Me.dataGridView1.MultiSelect = False
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.ReadOnly = True
        Me.dataGridView1.RowHeadersVisible = False
        Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView1.Size = New System.Drawing.Size(660, 300)
        Me.dataGridView1.TabIndex = 0
        Me.label2.Location = New System.Drawing.Point(372, 352)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(300, 25)
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label3, comboBox1 (gender), comboBox2 (status), button1 (add)
        '
        Me.label3.Location = New System.Drawing.Point(12, 390)
        Me.label3.Size = New System.Drawing.Size(90, 25)
        Me.label3.Text = "Applies to"
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Location = New System.Drawing.Point(108, 387)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(160, 28)
        Me.comboBox1.TabIndex = 1
        Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox2.Location = New System.Drawing.Point(274, 387)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.Size = New System.Drawing.Size(260, 28)
        Me.comboBox2.TabIndex = 2
        Me.button1.Location = New System.Drawing.Point(540, 383)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(132, 36)
        Me.button1.TabIndex = 3
        Me.button1.Text = "Add Fee"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2 (remove), button3 (close)
        '
        Me.button2.Location = New System.Drawing.Point(12, 432)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(160, 36)
        Me.button2.TabIndex = 4
        Me.button2.Text = "Remove Selected"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        Me.button3.Location = New System.Drawing.Point(567, 432)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(105, 36)
        Me.button3.TabIndex = 5
        Me.button3.Text = "Close"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'Fee_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 480)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.button3, Me.button2, Me.button1, Me.comboBox2, Me.comboBox1, Me.label3, Me.label2, Me.dataGridView1, Me.label1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Fee_Setup"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Class Fees"
        AddHandler Load, AddressOf Me.Fee_SetupLoad
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private label2 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private comboBox2 As System.Windows.Forms.ComboBox
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button
End Class
