<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClassCouncil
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
        Me.comboBox1 = New System.Windows.Forms.ComboBox
        Me.comboBox2 = New System.Windows.Forms.ComboBox
        Me.dataGridView1 = New System.Windows.Forms.DataGridView
        Me.colSnum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAvg = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNote = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAbs = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAdc = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colWarn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colSuspd = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colMbexp = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colDecision = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.button1 = New System.Windows.Forms.Button
        Me.button2 = New System.Windows.Forms.Button
        Me.button3 = New System.Windows.Forms.Button
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'comboBox2
        '
        Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox2.Location = New System.Drawing.Point(12, 10)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.Size = New System.Drawing.Size(160, 24)
        Me.comboBox2.TabIndex = 0
        AddHandler Me.comboBox2.SelectedIndexChanged, AddressOf Me.ComboSelectedIndexChanged
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Location = New System.Drawing.Point(184, 10)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(180, 24)
        Me.comboBox1.TabIndex = 1
        AddHandler Me.comboBox1.SelectedIndexChanged, AddressOf Me.ComboSelectedIndexChanged
        '
        'dataGridView1
        '
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSnum, Me.colName, Me.colAvg, Me.colNote, Me.colAbs, Me.colAdc, Me.colWarn, Me.colSuspd, Me.colMbexp, Me.colDecision})
        Me.dataGridView1.Location = New System.Drawing.Point(12, 44)
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.RowHeadersVisible = False
        Me.dataGridView1.Size = New System.Drawing.Size(960, 440)
        Me.dataGridView1.TabIndex = 2
        AddHandler Me.dataGridView1.DataError, AddressOf Me.DataGridView1DataError
        '
        'columns
        '
        Me.colSnum.HeaderText = "Reg. No."
        Me.colSnum.ReadOnly = True
        Me.colSnum.Width = 100
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colName.HeaderText = "Student Name"
        Me.colName.ReadOnly = True
        Me.colAvg.HeaderText = "Average"
        Me.colAvg.ReadOnly = True
        Me.colAvg.Width = 70
        Me.colNote.HeaderText = "Note"
        Me.colNote.Width = 120
        Me.colAbs.HeaderText = "Absences (h)"
        Me.colAbs.Width = 80
        Me.colAdc.HeaderText = "Disciplinary Council"
        Me.colAdc.Width = 80
        Me.colWarn.HeaderText = "Warned"
        Me.colWarn.Width = 65
        Me.colSuspd.HeaderText = "Suspended"
        Me.colSuspd.Width = 75
        Me.colMbexp.HeaderText = "Might be expelled"
        Me.colMbexp.Width = 75
        Me.colDecision.HeaderText = "Decision"
        Me.colDecision.Width = 150
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.button3.Location = New System.Drawing.Point(12, 494)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(150, 37)
        Me.button3.TabIndex = 3
        Me.button3.Text = "Decision Ranges"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(772, 494)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(92, 37)
        Me.button1.TabIndex = 4
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(880, 494)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(92, 37)
        Me.button2.TabIndex = 5
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'ClassCouncil
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 541)
        Me.Controls.Add(Me.comboBox2)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.dataGridView1)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimizeBox = False
        Me.Name = "ClassCouncil"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Class Council"
        AddHandler Load, AddressOf Me.ClassCouncilLoad
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public comboBox1 As System.Windows.Forms.ComboBox
    Public comboBox2 As System.Windows.Forms.ComboBox
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private colSnum As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colAvg As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colAbs As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colAdc As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private colWarn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private colSuspd As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private colMbexp As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private colDecision As System.Windows.Forms.DataGridViewComboBoxColumn
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button

End Class
