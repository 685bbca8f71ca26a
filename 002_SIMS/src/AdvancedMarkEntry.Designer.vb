<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvancedMarkEntry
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.colSnum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMark = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNew = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.label1 = New System.Windows.Forms.Label
        Me.button1 = New System.Windows.Forms.Button
        Me.button2 = New System.Windows.Forms.Button
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSnum, Me.colName, Me.colMark, Me.colNew})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 40)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(640, 400)
        Me.DataGridView1.TabIndex = 0
        '
        'colSnum
        '
        Me.colSnum.HeaderText = "Reg. No."
        Me.colSnum.Name = "colSnum"
        Me.colSnum.ReadOnly = True
        Me.colSnum.Width = 110
        '
        'colName
        '
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colName.HeaderText = "Student Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        '
        'colMark
        '
        Me.colMark.HeaderText = "Mark"
        Me.colMark.Name = "colMark"
        Me.colMark.ReadOnly = True
        Me.colMark.Width = 90
        '
        'colNew
        '
        Me.colNew.HeaderText = "New Mark /20"
        Me.colNew.MaxInputLength = 5
        Me.colNew.Name = "colNew"
        Me.colNew.Width = 110
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 10)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(640, 24)
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(452, 450)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(92, 37)
        Me.button1.TabIndex = 1
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(560, 450)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(92, 37)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'AdvancedMarkEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 497)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimizeBox = False
        Me.Name = "AdvancedMarkEntry"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced Marks Entry"
        AddHandler Load, AddressOf Me.AdvancedMarkEntryLoad
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public DataGridView1 As System.Windows.Forms.DataGridView
    Private colSnum As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colMark As System.Windows.Forms.DataGridViewTextBoxColumn
    Private colNew As System.Windows.Forms.DataGridViewTextBoxColumn
    Private label1 As System.Windows.Forms.Label
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button

End Class
