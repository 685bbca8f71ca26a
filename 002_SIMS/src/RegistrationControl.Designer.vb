Partial Public Class RegistrationControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationControl))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Regpanel1 = New System.Windows.Forms.Panel()
        Me.dataGridView2 = New System.Windows.Forms.DataGridView()
        Me.contextMenuStrip10 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.addNewStudentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.registerStudentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.classFeesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() ' students: fees
        Me.feeChargesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.feePaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.viewSubjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.viewEditStudentDetailInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.addRegisterStudentToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator()
        Me.modifyRecordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.moveToStreamToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.unregisterStudentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.updateCarteScolaireClassFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.exportListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.exportStudentContactsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.printClassListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.printMarkSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.printStudentContactsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panel19 = New System.Windows.Forms.Panel()
        Me.textBox31 = New System.Windows.Forms.TextBox()
        Me.label82 = New System.Windows.Forms.Label()
        Me.label38 = New System.Windows.Forms.Label()
        Me.panel9 = New System.Windows.Forms.Panel()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button53 = New System.Windows.Forms.Button()
        Me.label37 = New System.Windows.Forms.Label()
        Me.label35 = New System.Windows.Forms.Label()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.class1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.rep = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Regpanel1.SuspendLayout()
        CType(Me.dataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip10.SuspendLayout()
        Me.panel19.SuspendLayout()
        Me.panel9.SuspendLayout()
        Me.contextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Regpanel1
        '
        Me.Regpanel1.Controls.Add(Me.dataGridView2)
        Me.Regpanel1.Controls.Add(Me.panel19)
        Me.Regpanel1.Controls.Add(Me.panel9)
        Me.Regpanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Regpanel1.Location = New System.Drawing.Point(0, 0)
        Me.Regpanel1.Name = "Regpanel1"
        Me.Regpanel1.Size = New System.Drawing.Size(681, 528)
        Me.Regpanel1.TabIndex = 16
        '
        'dataGridView2
        '
        Me.dataGridView2.AllowUserToAddRows = False
        Me.dataGridView2.AllowUserToDeleteRows = False
        Me.dataGridView2.AllowUserToResizeColumns = False
        Me.dataGridView2.AllowUserToResizeRows = False
        Me.dataGridView2.BackgroundColor = System.Drawing.Color.White
        Me.dataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column10, Me.Column1, Me.Column11, Me.Column12, Me.Column13, Me.Column14, Me.Column15, Me.Column16, Me.rep})
        Me.dataGridView2.ContextMenuStrip = Me.contextMenuStrip10
        Me.dataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dataGridView2.EnableHeadersVisualStyles = False
        Me.dataGridView2.Location = New System.Drawing.Point(0, 37)
        Me.dataGridView2.MultiSelect = False
        Me.dataGridView2.Name = "dataGridView2"
        Me.dataGridView2.ReadOnly = True
        Me.dataGridView2.RowHeadersVisible = False
        Me.dataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dataGridView2.Size = New System.Drawing.Size(681, 459)
        Me.dataGridView2.TabIndex = 2
        AddHandler Me.dataGridView2.CellDoubleClick, AddressOf Me.DataGridView2CellDoubleClick
        AddHandler Me.dataGridView2.SelectionChanged, AddressOf Me.DataGridView2SelectionChanged
        '
        'contextMenuStrip10
        '
        Me.contextMenuStrip10.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.contextMenuStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addNewStudentToolStripMenuItem1, Me.registerStudentsToolStripMenuItem, Me.classFeesToolStripMenuItem, Me.viewSubjectsToolStripMenuItem, Me.viewEditStudentDetailInformationToolStripMenuItem, Me.feeChargesToolStripMenuItem, Me.feePaymentToolStripMenuItem, Me.addRegisterStudentToolStripMenuItem, Me.modifyRecordToolStripMenuItem, Me.moveToStreamToolStripMenuItem, Me.unregisterStudentToolStripMenuItem, Me.updateCarteScolaireClassFilesToolStripMenuItem, Me.toolStripSeparator4, Me.exportListToolStripMenuItem1, Me.exportStudentContactsToolStripMenuItem, Me.toolStripSeparator9, Me.printClassListToolStripMenuItem, Me.printMarkSheetToolStripMenuItem, Me.printStudentContactsToolStripMenuItem})
        Me.contextMenuStrip10.Name = "contextMenuStrip10"
        Me.contextMenuStrip10.ShowImageMargin = False
        Me.contextMenuStrip10.Size = New System.Drawing.Size(348, 334)
        AddHandler Me.contextMenuStrip10.Opening, AddressOf Me.ContextMenuStrip10Opening
        '
        'addNewStudentToolStripMenuItem1
        '
        Me.addNewStudentToolStripMenuItem1.Enabled = False
        Me.addNewStudentToolStripMenuItem1.Name = "addNewStudentToolStripMenuItem1"
        Me.addNewStudentToolStripMenuItem1.Size = New System.Drawing.Size(347, 24)
        Me.addNewStudentToolStripMenuItem1.Text = "Add New Student"
        AddHandler Me.addNewStudentToolStripMenuItem1.Click, AddressOf Me.AddNewStudentToolStripMenuItem1Click
        '
        'registerStudentsToolStripMenuItem
        '
        Me.registerStudentsToolStripMenuItem.Enabled = False
        Me.registerStudentsToolStripMenuItem.Name = "registerStudentsToolStripMenuItem"
        Me.registerStudentsToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.registerStudentsToolStripMenuItem.Text = "Register Students"
        AddHandler Me.registerStudentsToolStripMenuItem.Click, AddressOf Me.RegisterStudentsToolStripMenuItemClick
        '
        'classFeesToolStripMenuItem, feeChargesToolStripMenuItem, feePaymentToolStripMenuItem (students: fees)
        '
        Me.classFeesToolStripMenuItem.Enabled = False
        Me.classFeesToolStripMenuItem.Name = "classFeesToolStripMenuItem"
        Me.classFeesToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.classFeesToolStripMenuItem.Text = "Class Fees"
        AddHandler Me.classFeesToolStripMenuItem.Click, AddressOf Me.ClassFeesToolStripMenuItemClick
        Me.feeChargesToolStripMenuItem.Name = "feeChargesToolStripMenuItem"
        Me.feeChargesToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.feeChargesToolStripMenuItem.Text = "Fee Charges"
        AddHandler Me.feeChargesToolStripMenuItem.Click, AddressOf Me.FeeChargesToolStripMenuItemClick
        Me.feePaymentToolStripMenuItem.Name = "feePaymentToolStripMenuItem"
        Me.feePaymentToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.feePaymentToolStripMenuItem.Text = "Fee Payment"
        AddHandler Me.feePaymentToolStripMenuItem.Click, AddressOf Me.FeePaymentToolStripMenuItemClick
        '
        'viewSubjectsToolStripMenuItem
        '
        Me.viewSubjectsToolStripMenuItem.Name = "viewSubjectsToolStripMenuItem"
        Me.viewSubjectsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.viewSubjectsToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.viewSubjectsToolStripMenuItem.Text = "View Registered subjects"
        AddHandler Me.viewSubjectsToolStripMenuItem.Click, AddressOf Me.ViewSubjectsToolStripMenuItemClick
        '
        'viewEditStudentDetailInformationToolStripMenuItem
        '
        Me.viewEditStudentDetailInformationToolStripMenuItem.Name = "viewEditStudentDetailInformationToolStripMenuItem"
        Me.viewEditStudentDetailInformationToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.viewEditStudentDetailInformationToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.viewEditStudentDetailInformationToolStripMenuItem.Text = "View/Edit Student detail Information"
        AddHandler Me.viewEditStudentDetailInformationToolStripMenuItem.Click, AddressOf Me.ViewEditStudentDetailInformationToolStripMenuItemClick
        '
        'addRegisterStudentToolStripMenuItem
        '
        Me.addRegisterStudentToolStripMenuItem.Name = "addRegisterStudentToolStripMenuItem"
        Me.addRegisterStudentToolStripMenuItem.Size = New System.Drawing.Size(344, 6)
        '
        'modifyRecordToolStripMenuItem
        '
        Me.modifyRecordToolStripMenuItem.Name = "modifyRecordToolStripMenuItem"
        Me.modifyRecordToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.modifyRecordToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.modifyRecordToolStripMenuItem.Text = "Modify Record"
        AddHandler Me.modifyRecordToolStripMenuItem.Click, AddressOf Me.ModifyRecordToolStripMenuItemClick
        '
        'moveToStreamToolStripMenuItem
        '
        Me.moveToStreamToolStripMenuItem.Name = "moveToStreamToolStripMenuItem"
        Me.moveToStreamToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.moveToStreamToolStripMenuItem.Text = "Change Stream to"
        AddHandler Me.moveToStreamToolStripMenuItem.Click, AddressOf Me.MoveToStreamToolStripMenuItemClick
        '
        'unregisterStudentToolStripMenuItem
        '
        Me.unregisterStudentToolStripMenuItem.Name = "unregisterStudentToolStripMenuItem"
        Me.unregisterStudentToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.unregisterStudentToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.unregisterStudentToolStripMenuItem.Text = "Unregister Student"
        AddHandler Me.unregisterStudentToolStripMenuItem.Click, AddressOf Me.UnregisterStudentToolStripMenuItemClick
        '
        'updateCarteScolaireClassFilesToolStripMenuItem
        '
        Me.updateCarteScolaireClassFilesToolStripMenuItem.Name = "updateCarteScolaireClassFilesToolStripMenuItem"
        Me.updateCarteScolaireClassFilesToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.updateCarteScolaireClassFilesToolStripMenuItem.Text = "Update Carte scolaire class files"
        AddHandler Me.updateCarteScolaireClassFilesToolStripMenuItem.Click, AddressOf Me.UpdateCarteScolaireClassFilesToolStripMenuItemClick
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(344, 6)
        '
        'exportListToolStripMenuItem1
        '
        Me.exportListToolStripMenuItem1.Name = "exportListToolStripMenuItem1"
        Me.exportListToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.exportListToolStripMenuItem1.Size = New System.Drawing.Size(347, 24)
        Me.exportListToolStripMenuItem1.Text = "Export List"
        AddHandler Me.exportListToolStripMenuItem1.Click, AddressOf Me.ExportListToolStripMenuItem1Click
        '
        'exportStudentContactsToolStripMenuItem
        '
        Me.exportStudentContactsToolStripMenuItem.Name = "exportStudentContactsToolStripMenuItem"
        Me.exportStudentContactsToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.exportStudentContactsToolStripMenuItem.Text = "Export Student Contacts"
        AddHandler Me.exportStudentContactsToolStripMenuItem.Click, AddressOf Me.ExportStudentContactsToolStripMenuItemClick
        '
        'toolStripSeparator9
        '
        Me.toolStripSeparator9.Name = "toolStripSeparator9"
        Me.toolStripSeparator9.Size = New System.Drawing.Size(344, 6)
        '
        'printClassListToolStripMenuItem
        '
        Me.printClassListToolStripMenuItem.Name = "printClassListToolStripMenuItem"
        Me.printClassListToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.printClassListToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.printClassListToolStripMenuItem.Text = "Print Class List"
        AddHandler Me.printClassListToolStripMenuItem.Click, AddressOf Me.PrintClassListToolStripMenuItemClick
        '
        'printMarkSheetToolStripMenuItem
        '
        Me.printMarkSheetToolStripMenuItem.Name = "printMarkSheetToolStripMenuItem"
        Me.printMarkSheetToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.printMarkSheetToolStripMenuItem.Text = "Print Mark sheet"
        AddHandler Me.printMarkSheetToolStripMenuItem.Click, AddressOf Me.PrintMarkSheetToolStripMenuItemClick
        '
        'printStudentContactsToolStripMenuItem
        '
        Me.printStudentContactsToolStripMenuItem.Name = "printStudentContactsToolStripMenuItem"
        Me.printStudentContactsToolStripMenuItem.Size = New System.Drawing.Size(347, 24)
        Me.printStudentContactsToolStripMenuItem.Text = "Print Student Contacts"
        AddHandler Me.printStudentContactsToolStripMenuItem.Click, AddressOf Me.PrintStudentContactsToolStripMenuItemClick
        '
        'panel19
        '
        Me.panel19.Controls.Add(Me.textBox31)
        Me.panel19.Controls.Add(Me.label82)
        Me.panel19.Controls.Add(Me.label38)
        Me.panel19.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel19.Location = New System.Drawing.Point(0, 496)
        Me.panel19.Name = "panel19"
        Me.panel19.Size = New System.Drawing.Size(681, 32)
        Me.panel19.TabIndex = 1
        '
        'textBox31
        '
        Me.textBox31.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBox31.Location = New System.Drawing.Point(121, 2)
        Me.textBox31.Name = "textBox31"
        Me.textBox31.Size = New System.Drawing.Size(313, 29)
        Me.textBox31.TabIndex = 2
        AddHandler Me.textBox31.TextChanged, AddressOf Me.TextBox31TextChanged
        '
        'label82
        '
        Me.label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label82.Location = New System.Drawing.Point(3, 4)
        Me.label82.Name = "label82"
        Me.label82.Size = New System.Drawing.Size(112, 23)
        Me.label82.TabIndex = 1
        Me.label82.Text = "Search"
        Me.label82.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label38
        '
        Me.label38.Dock = System.Windows.Forms.DockStyle.Right
        Me.label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label38.Location = New System.Drawing.Point(480, 0)
        Me.label38.Name = "label38"
        Me.label38.Size = New System.Drawing.Size(201, 32)
        Me.label38.TabIndex = 0
        Me.label38.Text = " "
        Me.label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panel9
        '
        Me.panel9.Controls.Add(Me.label2)
        Me.panel9.Controls.Add(Me.label1)
        Me.panel9.Controls.Add(Me.button53)
        Me.panel9.Controls.Add(Me.label37)
        Me.panel9.Controls.Add(Me.label35)
        Me.panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel9.Location = New System.Drawing.Point(0, 0)
        Me.panel9.Name = "panel9"
        Me.panel9.Size = New System.Drawing.Size(681, 37)
        Me.panel9.TabIndex = 0
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label2.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label2.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.label2.Location = New System.Drawing.Point(643, 4)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(28, 29)
        Me.label2.TabIndex = 11
        Me.label2.Text = ChrW(&HF082)
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.label2.Click, AddressOf Me.Label1Click
        '
        'label1
        '
        Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label1.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(383, 4)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(261, 29)
        Me.label1.TabIndex = 10
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.label1.Click, AddressOf Me.Label1Click
        '
        'button53
        '
        Me.button53.BackgroundImage = CType(resources.GetObject("button53.BackgroundImage"), System.Drawing.Image)
        Me.button53.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button53.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button53.Location = New System.Drawing.Point(3, 1)
        Me.button53.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.button53.Name = "button53"
        Me.button53.Size = New System.Drawing.Size(38, 35)
        Me.button53.TabIndex = 9
        Me.button53.UseVisualStyleBackColor = True
        AddHandler Me.button53.Click, AddressOf Me.Button53Click
        '
        'label37
        '
        Me.label37.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label37.Location = New System.Drawing.Point(303, 8)
        Me.label37.Name = "label37"
        Me.label37.Size = New System.Drawing.Size(71, 18)
        Me.label37.TabIndex = 2
        Me.label37.Text = "Class"
        Me.label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label35
        '
        Me.label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label35.Location = New System.Drawing.Point(45, 0)
        Me.label35.Name = "label35"
        Me.label35.Size = New System.Drawing.Size(255, 37)
        Me.label35.TabIndex = 0
        Me.label35.Text = "Registered Students"
        Me.label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.class1ToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(118, 34)
        '
        'class1ToolStripMenuItem
        '
        Me.class1ToolStripMenuItem.Name = "class1ToolStripMenuItem"
        Me.class1ToolStripMenuItem.Size = New System.Drawing.Size(117, 30)
        Me.class1ToolStripMenuItem.Text = "Class 1"
        '
        'Column10
        '
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Column10.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column10.HeaderText = "Reg. No."
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column10.Width = 140
        '
        'Column1
        '
        Me.Column1.HeaderText = "Unique ID"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column11
        '
        Me.Column11.HeaderText = "Class"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column11.Width = 150
        '
        'Column12
        '
        Me.Column12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column12.HeaderText = "    Name"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column13
        '
        Me.Column13.HeaderText = "Date of Birth"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column14
        '
        Me.Column14.HeaderText = "stream"
        Me.Column14.Name = "Column14"
        Me.Column14.ReadOnly = True
        Me.Column14.Visible = False
        '
        'Column15
        '
        Me.Column15.HeaderText = "series"
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        Me.Column15.Visible = False
        '
        'Column16
        '
        Me.Column16.HeaderText = "classid"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.Visible = False
        '
        'rep
        '
        Me.rep.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.rep.HeaderText = "Repeater"
        Me.rep.Name = "rep"
        Me.rep.ReadOnly = True
        Me.rep.Width = 71
        '
        'RegistrationControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Regpanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "RegistrationControl"
        Me.Size = New System.Drawing.Size(681, 528)
        AddHandler Me.Load, AddressOf Me.RegistrationControlLoad
        Me.Regpanel1.ResumeLayout(False)
        CType(Me.dataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip10.ResumeLayout(False)
        Me.panel19.ResumeLayout(False)
        Me.panel19.PerformLayout()
        Me.panel9.ResumeLayout(False)
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private label35 As System.Windows.Forms.Label
    Private label37 As System.Windows.Forms.Label
    Private button53 As System.Windows.Forms.Button
    Private Regpanel1 As System.Windows.Forms.Panel
    Private dataGridView2 As System.Windows.Forms.DataGridView
    
    Private label38 As System.Windows.Forms.Label
    Private label82 As System.Windows.Forms.Label
    Private textBox31 As System.Windows.Forms.TextBox
    Private panel19 As System.Windows.Forms.Panel
    Private panel9 As System.Windows.Forms.Panel
    Private rep As System.Windows.Forms.DataGridViewCheckBoxColumn
    Dim Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Dim Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Dim Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Dim Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Dim Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Dim Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Dim Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Dim Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private label1 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private contextMenuStrip10 As System.Windows.Forms.ContextMenuStrip
    Private class1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private updateCarteScolaireClassFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printMarkSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addNewStudentToolStripMenuItem1 As ToolStripMenuItem
    Private registerStudentsToolStripMenuItem As ToolStripMenuItem
    Private classFeesToolStripMenuItem, feeChargesToolStripMenuItem, feePaymentToolStripMenuItem As ToolStripMenuItem
    Private viewSubjectsToolStripMenuItem As ToolStripMenuItem
    Private viewEditStudentDetailInformationToolStripMenuItem As ToolStripMenuItem
    Private addRegisterStudentToolStripMenuItem As ToolStripSeparator
    Private modifyRecordToolStripMenuItem As ToolStripMenuItem
    Private moveToStreamToolStripMenuItem As ToolStripMenuItem
    Private unregisterStudentToolStripMenuItem As ToolStripMenuItem
    Private toolStripSeparator4 As ToolStripSeparator
    Private exportListToolStripMenuItem1 As ToolStripMenuItem
    Private exportStudentContactsToolStripMenuItem As ToolStripMenuItem
    Private toolStripSeparator9 As ToolStripSeparator
    Private printClassListToolStripMenuItem As ToolStripMenuItem
    Private printStudentContactsToolStripMenuItem As ToolStripMenuItem
End Class
