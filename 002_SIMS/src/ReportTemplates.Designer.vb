<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportTemplates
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.addTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.editTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deleteTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.button3 = New System.Windows.Forms.Button()
        Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.contextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.searchOnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.contextMenuStrip1.SuspendLayout
        Me.contextMenuStrip3.SuspendLayout
        Me.SuspendLayout
        '
        'dataGridView1
        '
        Me.dataGridView1.AllowUserToAddRows = false
        Me.dataGridView1.AllowUserToDeleteRows = false
        Me.dataGridView1.AllowUserToResizeColumns = false
        Me.dataGridView1.AllowUserToResizeRows = false
        Me.dataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.dataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.dataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column1, Me.Column2})
        Me.dataGridView1.EnableHeadersVisualStyles = false
        Me.dataGridView1.Location = New System.Drawing.Point(3, 37)
        Me.dataGridView1.Name = "dataGridView1"
        Me.dataGridView1.Size = New System.Drawing.Size(453, 232)
        Me.dataGridView1.TabIndex = 0
        AddHandler Me.dataGridView1.CellMouseClick, AddressOf Me.DataGridView1CellMouseClick
        AddHandler Me.dataGridView1.CellMouseEnter, AddressOf Me.DataGridView1CellMouseEnter
        '
        'Column3
        '
        Me.Column3.HeaderText = "ID"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = true
        Me.Column3.Visible = false
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.HeaderText = "Template Name"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = true
        '
        'Column2
        '
        Me.Column2.HeaderText = ""
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = true
        '
        'label1
        '
        Me.label1.AutoSize = true
        Me.label1.Font = New System.Drawing.Font("Calibri Light", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label1.Location = New System.Drawing.Point(6, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(222, 26)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Report Design Templates"
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(352, 279)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(95, 36)
        Me.button1.TabIndex = 2
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = true
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(183, 279)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(130, 36)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Add Template"
        Me.button2.UseVisualStyleBackColor = true
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addTemplateToolStripMenuItem, Me.editTemplateToolStripMenuItem, Me.deleteTemplateToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = false
        Me.contextMenuStrip1.Size = New System.Drawing.Size(164, 76)
        '
        'addTemplateToolStripMenuItem
        '
        Me.addTemplateToolStripMenuItem.Name = "addTemplateToolStripMenuItem"
        Me.addTemplateToolStripMenuItem.Size = New System.Drawing.Size(163, 24)
        Me.addTemplateToolStripMenuItem.Text = "Add Template"
        AddHandler Me.addTemplateToolStripMenuItem.Click, AddressOf Me.Button2Click
        '
        'editTemplateToolStripMenuItem
        '
        Me.editTemplateToolStripMenuItem.Name = "editTemplateToolStripMenuItem"
        Me.editTemplateToolStripMenuItem.Size = New System.Drawing.Size(163, 24)
        Me.editTemplateToolStripMenuItem.Text = "Edit Template"
        AddHandler Me.editTemplateToolStripMenuItem.Click, AddressOf Me.EditTemplateToolStripMenuItemClick
        '
        'deleteTemplateToolStripMenuItem
        '
        Me.deleteTemplateToolStripMenuItem.Name = "deleteTemplateToolStripMenuItem"
        Me.deleteTemplateToolStripMenuItem.Size = New System.Drawing.Size(163, 24)
        Me.deleteTemplateToolStripMenuItem.Text = "Delete Template"
        AddHandler Me.deleteTemplateToolStripMenuItem.Click, AddressOf Me.DeleteTemplateToolStripMenuItemClick
        '
        'button3
        '
        Me.button3.Font = New System.Drawing.Font("Wingdings 3", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
        Me.button3.Location = New System.Drawing.Point(313, 279)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(33, 36)
        Me.button3.TabIndex = 2
        Me.button3.Text = ChrW(&HF082)
        Me.button3.UseVisualStyleBackColor = true
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'contextMenuStrip2
        '
        Me.contextMenuStrip2.Name = "contextMenuStrip2"
        Me.contextMenuStrip2.Size = New System.Drawing.Size(61, 4)
        '
        'contextMenuStrip3
        '
        Me.contextMenuStrip3.Font = New System.Drawing.Font("Segoe UI", 12!)
        Me.contextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.searchOnlineToolStripMenuItem})
        Me.contextMenuStrip3.Name = "contextMenuStrip3"
        Me.contextMenuStrip3.ShowImageMargin = false
        Me.contextMenuStrip3.Size = New System.Drawing.Size(171, 30)
        '
        'searchOnlineToolStripMenuItem
        '
        Me.searchOnlineToolStripMenuItem.Name = "searchOnlineToolStripMenuItem"
        Me.searchOnlineToolStripMenuItem.Size = New System.Drawing.Size(170, 26)
        Me.searchOnlineToolStripMenuItem.Text = "Search online . . ."
        AddHandler Me.searchOnlineToolStripMenuItem.Click, AddressOf Me.SearchOnlineToolStripMenuItemClick
        '
        'ReportTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 327)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.dataGridView1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "ReportTemplates"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report Templates"
        AddHandler Load, AddressOf Me.ReportTemplatesLoad
        CType(Me.dataGridView1,System.ComponentModel.ISupportInitialize).EndInit
        Me.contextMenuStrip1.ResumeLayout(false)
        Me.contextMenuStrip3.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout
    End Sub
    Private searchOnlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Private button3 As System.Windows.Forms.Button
    Private deleteTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private editTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addTemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private Column2 As System.Windows.Forms.DataGridViewButtonColumn
    Private Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private dataGridView1 As System.Windows.Forms.DataGridView
End Class
