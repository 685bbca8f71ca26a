<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class student_parents
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(student_parents))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.button44 = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.button1 = New System.Windows.Forms.Button()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.addGuardianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.addGuardianToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.editGuardianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deleteGuardianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.label3 = New System.Windows.Forms.Label()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip1.SuspendLayout()
        Me.contextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'button44
        '
        Me.button44.BackgroundImage = CType(resources.GetObject("button44.BackgroundImage"), System.Drawing.Image)
        Me.button44.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button44.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button44.ImageIndex = 0
        Me.button44.Location = New System.Drawing.Point(4, 4)
        Me.button44.Margin = New System.Windows.Forms.Padding(13, 4, 4, 4)
        Me.button44.Name = "button44"
        Me.button44.Size = New System.Drawing.Size(30, 29)
        Me.button44.TabIndex = 12
        Me.button44.UseVisualStyleBackColor = True
        AddHandler Me.button44.Click, AddressOf Me.Button44Click
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(41, 5)
        Me.label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(170, 25)
        Me.label1.TabIndex = 10
        Me.label1.Text = "Students' Parent"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column4, Me.Column5, Me.Column6})
        Me.dataGridView1.Location = New System.Drawing.Point(6, 38)
        Me.dataGridView1.MultiSelect = False
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView1.Size = New System.Drawing.Size(740, 297)
        Me.dataGridView1.TabIndex = 20
        AddHandler Me.dataGridView1.CellDoubleClick, AddressOf Me.DataGridView1CellDoubleClick
        AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
        '
        'Column1
        '
        Me.Column1.HeaderText = "ID"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.HeaderText = "Name"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.HeaderText = "Telephone1"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column5
        '
        Me.Column5.HeaderText = "Telephone2"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.HeaderText = "Email"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 200
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(636, 339)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(110, 30)
        Me.button1.TabIndex = 21
        Me.button1.Text = "Add Parent"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'comboBox1
        '
        Me.comboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Location = New System.Drawing.Point(44, 339)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(59, 31)
        Me.comboBox1.TabIndex = 22
        AddHandler Me.comboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.button2.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button2.Location = New System.Drawing.Point(6, 339)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(35, 32)
        Me.button2.TabIndex = 23
        Me.button2.Text = "<"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.button3.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button3.Location = New System.Drawing.Point(107, 339)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(35, 32)
        Me.button3.TabIndex = 23
        Me.button3.Text = ">"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'textBox1
        '
        Me.textBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBox1.Font = New System.Drawing.Font("Calibri Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBox1.Location = New System.Drawing.Point(416, 341)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(202, 27)
        Me.textBox1.TabIndex = 25
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(349, 346)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(51, 16)
        Me.label2.TabIndex = 24
        Me.label2.Text = "Search"
        AddHandler Me.label2.Click, AddressOf Me.Label2Click
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addGuardianToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.Size = New System.Drawing.Size(170, 28)
        '
        'addGuardianToolStripMenuItem
        '
        Me.addGuardianToolStripMenuItem.Name = "addGuardianToolStripMenuItem"
        Me.addGuardianToolStripMenuItem.Size = New System.Drawing.Size(169, 24)
        Me.addGuardianToolStripMenuItem.Text = "Add guardian"
        AddHandler Me.addGuardianToolStripMenuItem.Click, AddressOf Me.AddGuardianToolStripMenuItemClick
        '
        'contextMenuStrip2
        '
        Me.contextMenuStrip2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.contextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addGuardianToolStripMenuItem1, Me.editGuardianToolStripMenuItem, Me.deleteGuardianToolStripMenuItem})
        Me.contextMenuStrip2.Name = "contextMenuStrip2"
        Me.contextMenuStrip2.Size = New System.Drawing.Size(187, 76)
        '
        'addGuardianToolStripMenuItem1
        '
        Me.addGuardianToolStripMenuItem1.Name = "addGuardianToolStripMenuItem1"
        Me.addGuardianToolStripMenuItem1.Size = New System.Drawing.Size(186, 24)
        Me.addGuardianToolStripMenuItem1.Text = "Add Guardian"
        AddHandler Me.addGuardianToolStripMenuItem1.Click, AddressOf Me.AddGuardianToolStripMenuItem1Click
        '
        'editGuardianToolStripMenuItem
        '
        Me.editGuardianToolStripMenuItem.Name = "editGuardianToolStripMenuItem"
        Me.editGuardianToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.editGuardianToolStripMenuItem.Text = "Edit Guardian"
        AddHandler Me.editGuardianToolStripMenuItem.Click, AddressOf Me.EditGuardianToolStripMenuItemClick
        '
        'deleteGuardianToolStripMenuItem
        '
        Me.deleteGuardianToolStripMenuItem.Name = "deleteGuardianToolStripMenuItem"
        Me.deleteGuardianToolStripMenuItem.Size = New System.Drawing.Size(186, 24)
        Me.deleteGuardianToolStripMenuItem.Text = "Delete Guardian"
        AddHandler Me.deleteGuardianToolStripMenuItem.Click, AddressOf Me.DeleteGuardianToolStripMenuItemClick
        '
        'label3
        '
        Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(148, 346)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(121, 16)
        Me.label3.TabIndex = 24
        Me.label3.Text = "Showing 25 of 5000"
        AddHandler Me.label3.Click, AddressOf Me.Label2Click
        '
        'student_parents
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.dataGridView1)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.button44)
        Me.Controls.Add(Me.label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "student_parents"
        Me.Size = New System.Drawing.Size(752, 373)
        AddHandler Me.Load, AddressOf Me.Student_parentsLoad
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.contextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Private label3 As System.Windows.Forms.Label
    Private deleteGuardianToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private editGuardianToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addGuardianToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Private addGuardianToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private label2 As System.Windows.Forms.Label
    Public textBox1 As System.Windows.Forms.TextBox
    Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private button3 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private button1 As System.Windows.Forms.Button
    Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private label1 As System.Windows.Forms.Label
    Private button44 As System.Windows.Forms.Button
End Class
