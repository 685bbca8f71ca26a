<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Students_subjects_edit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.label4 = New System.Windows.Forms.Label()
    Me.label3 = New System.Windows.Forms.Label()
    Me.label2 = New System.Windows.Forms.Label()
    Me.label1 = New System.Windows.Forms.Label()
    Me.label5 = New System.Windows.Forms.Label()
    Me.dataGridView1 = New System.Windows.Forms.DataGridView()
    Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.button1 = New System.Windows.Forms.Button()
    Me.button2 = New System.Windows.Forms.Button()
    Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.copyMarksAndMergeToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.contextMenuStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'label4
    '
    Me.label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.label4.Location = New System.Drawing.Point(70, 23)
    Me.label4.Name = "label4"
    Me.label4.Size = New System.Drawing.Size(484, 24)
    Me.label4.TabIndex = 4
    Me.label4.Text = "label4"
    Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'label3
    '
    Me.label3.Location = New System.Drawing.Point(9, 26)
    Me.label3.Name = "label3"
    Me.label3.Size = New System.Drawing.Size(69, 22)
    Me.label3.TabIndex = 3
    Me.label3.Text = "Class"
    '
    'label2
    '
    Me.label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.label2.Location = New System.Drawing.Point(70, 1)
    Me.label2.Name = "label2"
    Me.label2.Size = New System.Drawing.Size(484, 24)
    Me.label2.TabIndex = 5
    Me.label2.Text = "label2"
    Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'label1
    '
    Me.label1.Location = New System.Drawing.Point(9, 3)
    Me.label1.Name = "label1"
    Me.label1.Size = New System.Drawing.Size(69, 22)
    Me.label1.TabIndex = 2
    Me.label1.Text = "Name"
    '
    'label5
    '
    Me.label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.label5.AutoSize = True
    Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.label5.Location = New System.Drawing.Point(235, 50)
    Me.label5.Name = "label5"
    Me.label5.Size = New System.Drawing.Size(134, 29)
    Me.label5.TabIndex = 6
    Me.label5.Text = "First Term"
    '
    'dataGridView1
    '
    Me.dataGridView1.AllowUserToAddRows = False
    Me.dataGridView1.AllowUserToDeleteRows = False
    Me.dataGridView1.AllowUserToResizeColumns = False
    Me.dataGridView1.AllowUserToResizeRows = False
    Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
    Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle9.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
    DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
    Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7})
    Me.dataGridView1.EnableHeadersVisualStyles = False
    Me.dataGridView1.Location = New System.Drawing.Point(2, 78)
    Me.dataGridView1.Name = "dataGridView1"
    Me.dataGridView1.RowHeadersVisible = False
    Me.dataGridView1.Size = New System.Drawing.Size(620, 390)
    Me.dataGridView1.TabIndex = 7
    AddHandler Me.dataGridView1.CellEndEdit, AddressOf Me.DataGridView1CellEndEdit
    '
    'Column1
    '
    Me.Column1.HeaderText = "No."
    Me.Column1.Name = "Column1"
    Me.Column1.ReadOnly = True
    Me.Column1.Width = 50
    '
    'Column2
    '
    Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.Column2.HeaderText = "Subject"
    Me.Column2.Name = "Column2"
    Me.Column2.ReadOnly = True
    '
    'Column3
    '
    Me.Column3.HeaderText = "Coef"
    Me.Column3.Name = "Column3"
    Me.Column3.ReadOnly = True
    Me.Column3.Width = 60
    '
    'Column4
    '
    DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
    DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle10.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
    Me.Column4.DefaultCellStyle = DataGridViewCellStyle10
    Me.Column4.HeaderText = "Seq1"
    Me.Column4.Name = "Column4"
    Me.Column4.Width = 90
    '
    'Column5
    '
    DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
    DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle11.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
    Me.Column5.DefaultCellStyle = DataGridViewCellStyle11
    Me.Column5.HeaderText = "Seq2"
    Me.Column5.Name = "Column5"
    Me.Column5.Width = 90
    '
    'Column6
    '
    DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
    DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle12.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
    Me.Column6.DefaultCellStyle = DataGridViewCellStyle12
    Me.Column6.HeaderText = "Exam"
    Me.Column6.Name = "Column6"
    Me.Column6.Width = 90
    '
    'Column7
    '
    Me.Column7.HeaderText = "subjID"
    Me.Column7.Name = "Column7"
    Me.Column7.ReadOnly = True
    Me.Column7.Visible = False
    '
    'button1
    '
    Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.button1.Location = New System.Drawing.Point(532, 476)
    Me.button1.Name = "button1"
    Me.button1.Size = New System.Drawing.Size(81, 35)
    Me.button1.TabIndex = 8
    Me.button1.Text = "Close"
    Me.button1.UseVisualStyleBackColor = True
    AddHandler Me.button1.Click, AddressOf Me.Button1Click
    '
    'button2
    '
    Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.button2.Font = New System.Drawing.Font("Wingdings 2", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.button2.Location = New System.Drawing.Point(578, 12)
    Me.button2.Name = "button2"
    Me.button2.Size = New System.Drawing.Size(34, 29)
    Me.button2.TabIndex = 9
    Me.button2.Text = ChrW(&HF0E3)
    Me.button2.UseVisualStyleBackColor = True
    AddHandler Me.button2.Click, AddressOf Me.Button2Click
    '
    'contextMenuStrip1
    '
    Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.copyMarksAndMergeToToolStripMenuItem})
    Me.contextMenuStrip1.Name = "contextMenuStrip1"
    Me.contextMenuStrip1.Size = New System.Drawing.Size(230, 26)
    '
    'copyMarksAndMergeToToolStripMenuItem
    '
    Me.copyMarksAndMergeToToolStripMenuItem.Name = "copyMarksAndMergeToToolStripMenuItem"
    Me.copyMarksAndMergeToToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
    Me.copyMarksAndMergeToToolStripMenuItem.Text = "Copy Marks and merge to . . ."
    AddHandler Me.copyMarksAndMergeToToolStripMenuItem.Click, AddressOf Me.CopyMarksAndMergeToToolStripMenuItemClick
    '
    'Students_subjects_edit
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(624, 524)
    Me.Controls.Add(Me.button2)
    Me.Controls.Add(Me.button1)
    Me.Controls.Add(Me.dataGridView1)
    Me.Controls.Add(Me.label5)
    Me.Controls.Add(Me.label4)
    Me.Controls.Add(Me.label3)
    Me.Controls.Add(Me.label2)
    Me.Controls.Add(Me.label1)
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Students_subjects_edit"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Report Card Editor"
    AddHandler Load, AddressOf Me.Students_subjects_editLoad
    CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.contextMenuStrip1.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Private copyMarksAndMergeToToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
  Private button2 As System.Windows.Forms.Button
  Private Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
 Private button1 As Button 
 Private dataGridView1 As System.Windows.Forms.DataGridView 
 Private label5 As System.Windows.Forms.Label 
 Private label1 As System.Windows.Forms.Label 
 Public label2 As System.Windows.Forms.Label 
 Private label3 As System.Windows.Forms.Label 
 Public label4 As System.Windows.Forms.Label
End Class
