<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Annual_Budget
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
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.label2 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.label1.Location = New System.Drawing.Point(12, 10)
        Me.label1.Size = New System.Drawing.Size(700, 30)
        '
        'dataGridView1: Code, Budget Head, Amount Budgeted (editable), Executed, Remaining, %
        '
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6})
        Me.dataGridView1.Location = New System.Drawing.Point(12, 46)
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.RowHeadersVisible = False
        Me.dataGridView1.Size = New System.Drawing.Size(860, 380)
        Me.dataGridView1.TabIndex = 0
        AddHandler Me.dataGridView1.CellEndEdit, AddressOf Me.DataGridView1CellEndEdit
        Me.Column1.HeaderText = "Code"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 60
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.HeaderText = "Budget Head"
        Me.Column2.ReadOnly = True
        Me.Column3.HeaderText = "Amount Budgeted"
        Me.Column3.Width = 140
        Me.Column4.HeaderText = "Amount Executed"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 140
        Me.Column5.HeaderText = "Amount Remaining"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 140
        Me.Column6.HeaderText = "% Executed"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 100
        '
        'label2 (totals)
        '
        Me.label2.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.label2.Location = New System.Drawing.Point(12, 432)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(860, 26)
        '
        'button3 (print budget), button4 (print execution), button2 (save), button1 (close)
        '
        Me.button3.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.button3.Location = New System.Drawing.Point(12, 466)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(150, 36)
        Me.button3.TabIndex = 3
        Me.button3.Text = "Print Budget"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        Me.button4.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.button4.Location = New System.Drawing.Point(168, 466)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(180, 36)
        Me.button4.TabIndex = 4
        Me.button4.Text = "Print Execution"
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.Button3Click
        Me.button2.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(656, 466)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(105, 36)
        Me.button2.TabIndex = 1
        Me.button2.Text = "Save"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        Me.button1.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(767, 466)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(105, 36)
        Me.button1.TabIndex = 2
        Me.button1.Text = "Close"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'Annual_Budget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 514)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.button1, Me.button2, Me.button4, Me.button3, Me.label2, Me.dataGridView1, Me.label1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Annual_Budget"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Annual Budget"
        AddHandler Load, AddressOf Me.Annual_BudgetLoad
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private label2 As System.Windows.Forms.Label
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button
    Private button4 As System.Windows.Forms.Button
End Class
