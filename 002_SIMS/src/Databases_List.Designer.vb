Partial Class Databases_List
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.selectDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.onlineAccessFullToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dataGridView1
        '
        Me.dataGridView1.AllowUserToAddRows = False
        Me.dataGridView1.AllowUserToDeleteRows = False
        Me.dataGridView1.AllowUserToResizeColumns = False
        Me.dataGridView1.AllowUserToResizeRows = False
        Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dataGridView1.ColumnHeadersVisible = False
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4})
        Me.dataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.dataGridView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dataGridView1.MultiSelect = False
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.ReadOnly = True
        Me.dataGridView1.RowHeadersVisible = False
        Me.dataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView1.Size = New System.Drawing.Size(541, 23)
        Me.dataGridView1.TabIndex = 0
        AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
        AddHandler Me.dataGridView1.CellClick, AddressOf Me.DataGridView1CellClick
        AddHandler Me.dataGridView1.CellEnter, AddressOf Me.DataGridView1CellEnter
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 13.0!)
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.selectDatabaseToolStripMenuItem, Me.onlineAccessFullToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(211, 64)
        AddHandler Me.contextMenuStrip1.Opening, AddressOf Me.ContextMenuStrip1Opening
        '
        'selectDatabaseToolStripMenuItem
        '
        Me.selectDatabaseToolStripMenuItem.Name = "selectDatabaseToolStripMenuItem"
        Me.selectDatabaseToolStripMenuItem.Size = New System.Drawing.Size(210, 30)
        Me.selectDatabaseToolStripMenuItem.Text = "Select Database"
        AddHandler Me.selectDatabaseToolStripMenuItem.Click, AddressOf Me.SelectDatabaseToolStripMenuItemClick
        '
        'onlineAccessFullToolStripMenuItem
        '
        Me.onlineAccessFullToolStripMenuItem.Name = "onlineAccessFullToolStripMenuItem"
        Me.onlineAccessFullToolStripMenuItem.Size = New System.Drawing.Size(210, 30)
        Me.onlineAccessFullToolStripMenuItem.Text = "Online Access (Full)"
        AddHandler Me.onlineAccessFullToolStripMenuItem.Click, AddressOf Me.OnlineAccessFullToolStripMenuItemClick
        '
        'Column1
        '
        Me.Column1.HeaderText = "db"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Visible = False
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.HeaderText = "School"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column3
        '
        Me.Column3.HeaderText = "Online"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column3.Visible = False
        '
        'Column4
        '
        Me.Column4.HeaderText = "Readonly"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Visible = False
        '
        'Databases_List
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(541, 23)
        Me.ControlBox = False
        Me.Controls.Add(Me.dataGridView1)
        Me.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Databases_List"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        AddHandler Me.Load, AddressOf Me.Databases_ListLoad
        AddHandler Me.Click, AddressOf Me.Databases_ListClick
        CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private onlineAccessFullToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private selectDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private Column4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private Column3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
