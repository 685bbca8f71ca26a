<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TT_Profile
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.button1 = New System.Windows.Forms.Button()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.addTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.editTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.setAsBreakToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.button2 = New System.Windows.Forms.Button()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(319, 391)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(92, 35)
        Me.button1.TabIndex = 0
        Me.button1.Text = "Close"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Location = New System.Drawing.Point(95, 6)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(316, 28)
        Me.comboBox1.TabIndex = 1
        AddHandler Me.comboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(15, 6)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(74, 28)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Profile"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.label1.Click, AddressOf Me.Label1Click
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
        Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.dataGridView1.ContextMenuStrip = Me.contextMenuStrip1
        Me.dataGridView1.EnableHeadersVisualStyles = False
        Me.dataGridView1.Location = New System.Drawing.Point(12, 40)
        Me.dataGridView1.MultiSelect = False
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.ReadOnly = True
        Me.dataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dataGridView1.RowHeadersVisible = False
        Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView1.Size = New System.Drawing.Size(400, 341)
        Me.dataGridView1.TabIndex = 8
        AddHandler Me.dataGridView1.CellContentClick, AddressOf Me.DataGridView1CellContentClick
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.HeaderText = "Period"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "Break"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Column3
        '
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Visible = False
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addTimeToolStripMenuItem, Me.editTimeToolStripMenuItem, Me.deleteToolStripMenuItem, Me.setAsBreakToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.Size = New System.Drawing.Size(136, 92)
        '
        'addTimeToolStripMenuItem
        '
        Me.addTimeToolStripMenuItem.Name = "addTimeToolStripMenuItem"
        Me.addTimeToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.addTimeToolStripMenuItem.Text = "Add time"
        AddHandler Me.addTimeToolStripMenuItem.Click, AddressOf Me.AddTimeToolStripMenuItemClick
        '
        'editTimeToolStripMenuItem
        '
        Me.editTimeToolStripMenuItem.Name = "editTimeToolStripMenuItem"
        Me.editTimeToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.editTimeToolStripMenuItem.Text = "Edit time"
        Me.editTimeToolStripMenuItem.Visible = False
        AddHandler Me.editTimeToolStripMenuItem.Click, AddressOf Me.EditTimeToolStripMenuItemClick
        '
        'deleteToolStripMenuItem
        '
        Me.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem"
        Me.deleteToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.deleteToolStripMenuItem.Text = "Delete"
        Me.deleteToolStripMenuItem.Visible = False
        AddHandler Me.deleteToolStripMenuItem.Click, AddressOf Me.DeleteToolStripMenuItemClick
        '
        'setAsBreakToolStripMenuItem
        '
        Me.setAsBreakToolStripMenuItem.Name = "setAsBreakToolStripMenuItem"
        Me.setAsBreakToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.setAsBreakToolStripMenuItem.Text = "set as break"
        Me.setAsBreakToolStripMenuItem.Visible = False
        AddHandler Me.setAsBreakToolStripMenuItem.Click, AddressOf Me.SetAsBreakToolStripMenuItemClick
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(207, 391)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(106, 34)
        Me.button2.TabIndex = 10
        Me.button2.Text = "Add Period"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'TT_Profile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 434)
        Me.ControlBox = False
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.dataGridView1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.button1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "TT_Profile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Time table Profile"
        AddHandler Me.Load, AddressOf Me.TT_ProfileLoad
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private editTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private setAsBreakToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private deleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private button2 As System.Windows.Forms.Button
    Private Column2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private label1 As System.Windows.Forms.Label
    Public comboBox1 As System.Windows.Forms.ComboBox
    Private button1 As System.Windows.Forms.Button
End Class
