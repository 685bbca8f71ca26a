Partial Class AcadMarksPanel
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Designer variable used to keep track of non-visual components.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Disposes resources used by the control.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This method is required for Windows Forms designer support.
    ''' Do not change the method contents inside the source code editor. The Forms designer might
    ''' not be able to load this method if it was changed manually.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AcadMarksPanel))
        Me.Acadpanel3 = New System.Windows.Forms.Panel()
        Me.MS2 = New System.Windows.Forms.DataGridView()
        Me.col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.exam1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.exam2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.exam3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.avg1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.avg2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.avg3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AnualAvg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.contextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.addStudentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deleteStudentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.addCompetencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.editCompetencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deleteCompetencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.clearMarksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.forThisExamToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.forAllExamsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.copyMarksFromSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.printSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.printSubjectClassListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.importMarksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.importMarksFromExcelWorkbookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.advancedMarksEntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.saveChangesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.exportListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.panel18 = New System.Windows.Forms.Panel()
        Me.linkLabel45 = New System.Windows.Forms.LinkLabel()
        Me.label44 = New System.Windows.Forms.Label()
        Me.flatProgressBar1 = New SIMS.FlatProgressBar()
        Me.label79 = New System.Windows.Forms.Label()
        Me.label80 = New System.Windows.Forms.Label()
        Me.label36 = New System.Windows.Forms.Label()
        Me.label34 = New System.Windows.Forms.Label()
        Me.label33 = New System.Windows.Forms.Label()
        Me.panel17 = New System.Windows.Forms.Panel()
        Me.label30 = New System.Windows.Forms.Label()
        Me.label29 = New System.Windows.Forms.Label()
        Me.panel26 = New System.Windows.Forms.Panel()
        Me.button46 = New System.Windows.Forms.Button()
        Me.button47 = New System.Windows.Forms.Button()
        Me.label32 = New System.Windows.Forms.Label()
        Me.label31 = New System.Windows.Forms.Label()
        Me.Acadpanel3.SuspendLayout()
        CType(Me.MS2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip4.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.panel18.SuspendLayout()
        Me.panel17.SuspendLayout()
        Me.panel26.SuspendLayout()
        Me.SuspendLayout()
        '
        'Acadpanel3
        '
        Me.Acadpanel3.Controls.Add(Me.MS2)
        Me.Acadpanel3.Controls.Add(Me.panel1)
        Me.Acadpanel3.Controls.Add(Me.panel18)
        Me.Acadpanel3.Controls.Add(Me.panel17)
        Me.Acadpanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Acadpanel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Acadpanel3.Location = New System.Drawing.Point(0, 0)
        Me.Acadpanel3.Name = "Acadpanel3"
        Me.Acadpanel3.Size = New System.Drawing.Size(762, 535)
        Me.Acadpanel3.TabIndex = 15
        '
        'MS2
        '
        Me.MS2.AllowDrop = True
        Me.MS2.AllowUserToAddRows = False
        Me.MS2.AllowUserToDeleteRows = False
        Me.MS2.AllowUserToResizeColumns = False
        Me.MS2.AllowUserToResizeRows = False
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.LightGray
        Me.MS2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.MS2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MS2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.MS2.ColumnHeadersHeight = 45
        Me.MS2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.MS2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col1, Me.col2, Me.col3, Me.col4, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.exam1, Me.exam2, Me.exam3, Me.avg1, Me.avg2, Me.avg3, Me.AnualAvg})
        Me.MS2.ContextMenuStrip = Me.contextMenuStrip4
        Me.MS2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MS2.EnableHeadersVisualStyles = False
        Me.MS2.Location = New System.Drawing.Point(0, 75)
        Me.MS2.Name = "MS2"
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MS2.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.MS2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MS2.Size = New System.Drawing.Size(762, 404)
        Me.MS2.TabIndex = 2
        AddHandler Me.MS2.CellMouseEnter, AddressOf Me.MS2CellMouseEnter
        AddHandler Me.MS2.CellEndEdit, AddressOf Me.MS2CellEndEdit
        AddHandler Me.MS2.CellEnter, AddressOf Me.MS2CellEnter
        AddHandler Me.MS2.KeyPress, AddressOf Me.MS2KeyPress
        '
        'col1
        '
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.col1.DefaultCellStyle = DataGridViewCellStyle9
        Me.col1.Frozen = True
        Me.col1.HeaderText = "Reg. No."
        Me.col1.Name = "col1"
        Me.col1.ReadOnly = True
        Me.col1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col1.ToolTipText = "Registration Number"
        Me.col1.Width = 150
        '
        'col2
        '
        Me.col2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.col2.DefaultCellStyle = DataGridViewCellStyle16
        Me.col2.HeaderText = "Name"
        Me.col2.Name = "col2"
        Me.col2.ReadOnly = True
        Me.col2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col2.ToolTipText = "Students Name (Name and Surname)"
        '
        'col3
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.Format = "N2"
        DataGridViewCellStyle1.NullValue = Nothing
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.col3.DefaultCellStyle = DataGridViewCellStyle1
        Me.col3.HeaderText = "Seq1 /20"
        Me.col3.MaxInputLength = 5
        Me.col3.Name = "col3"
        Me.col3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col3.ToolTipText = "Sequence 1"
        '
        'col4
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.Format = "N2"
        DataGridViewCellStyle2.NullValue = Nothing
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.col4.DefaultCellStyle = DataGridViewCellStyle2
        Me.col4.HeaderText = "seq2  /20"
        Me.col4.MaxInputLength = 5
        Me.col4.Name = "col4"
        Me.col4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col4.ToolTipText = "Sequence 2"
        '
        'Column6
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.NullValue = Nothing
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column6.HeaderText = "Seq3  /20"
        Me.Column6.MaxInputLength = 5
        Me.Column6.Name = "Column6"
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column6.ToolTipText = "Sequence 3"
        Me.Column6.Visible = False
        '
        'Column7
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = Nothing
        DataGridViewCellStyle4.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.Column7.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column7.HeaderText = "Seq4  /20"
        Me.Column7.MaxInputLength = 5
        Me.Column7.Name = "Column7"
        Me.Column7.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column7.ToolTipText = "Sequence 4"
        Me.Column7.Visible = False
        '
        'Column8
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.Column8.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column8.HeaderText = "Seq5  /20"
        Me.Column8.MaxInputLength = 5
        Me.Column8.Name = "Column8"
        Me.Column8.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column8.ToolTipText = "Sequence 5"
        Me.Column8.Visible = False
        '
        'Column9
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.NullValue = Nothing
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.Column9.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column9.HeaderText = "Seq6  /20"
        Me.Column9.MaxInputLength = 5
        Me.Column9.Name = "Column9"
        Me.Column9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column9.ToolTipText = "Sequence 6"
        Me.Column9.Visible = False
        '
        'exam1
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.exam1.DefaultCellStyle = DataGridViewCellStyle17
        Me.exam1.HeaderText = "Exam1"
        Me.exam1.MaxInputLength = 5
        Me.exam1.Name = "exam1"
        Me.exam1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.exam1.ToolTipText = "Examination"
        '
        'exam2
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.exam2.DefaultCellStyle = DataGridViewCellStyle10
        Me.exam2.HeaderText = "Exam2"
        Me.exam2.MaxInputLength = 5
        Me.exam2.Name = "exam2"
        Me.exam2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.exam2.ToolTipText = "Examination"
        Me.exam2.Visible = False
        '
        'exam3
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.exam3.DefaultCellStyle = DataGridViewCellStyle11
        Me.exam3.HeaderText = "Exam3"
        Me.exam3.MaxInputLength = 5
        Me.exam3.Name = "exam3"
        Me.exam3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.exam3.ToolTipText = "Examination"
        Me.exam3.Visible = False
        '
        'avg1
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.Format = "N2"
        DataGridViewCellStyle12.NullValue = Nothing
        DataGridViewCellStyle12.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.avg1.DefaultCellStyle = DataGridViewCellStyle12
        Me.avg1.HeaderText = "Term1 Avg  /20"
        Me.avg1.Name = "avg1"
        Me.avg1.ReadOnly = True
        Me.avg1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.avg1.ToolTipText = "First Term Average"
        Me.avg1.Width = 150
        '
        'avg2
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.Format = "N2"
        DataGridViewCellStyle18.NullValue = Nothing
        DataGridViewCellStyle18.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.avg2.DefaultCellStyle = DataGridViewCellStyle18
        Me.avg2.HeaderText = "Term2 Avg  /20"
        Me.avg2.Name = "avg2"
        Me.avg2.ReadOnly = True
        Me.avg2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.avg2.ToolTipText = "Second Term Average"
        Me.avg2.Visible = False
        Me.avg2.Width = 150
        '
        'avg3
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.Format = "N2"
        DataGridViewCellStyle13.NullValue = Nothing
        DataGridViewCellStyle13.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.avg3.DefaultCellStyle = DataGridViewCellStyle13
        Me.avg3.HeaderText = "Term3 Avg  /20"
        Me.avg3.Name = "avg3"
        Me.avg3.ReadOnly = True
        Me.avg3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.avg3.ToolTipText = "Third Term Average"
        Me.avg3.Visible = False
        Me.avg3.Width = 150
        '
        'AnualAvg
        '
        Me.AnualAvg.HeaderText = "Anual Avg"
        Me.AnualAvg.Name = "AnualAvg"
        Me.AnualAvg.Visible = False
        Me.AnualAvg.Width = 150
        '
        'contextMenuStrip4
        '
        Me.contextMenuStrip4.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.contextMenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addStudentToolStripMenuItem, Me.deleteStudentToolStripMenuItem, Me.addCompetencyToolStripMenuItem, Me.editCompetencyToolStripMenuItem, Me.deleteCompetencyToolStripMenuItem, Me.clearMarksToolStripMenuItem, Me.copyMarksFromSequenceToolStripMenuItem, Me.toolStripSeparator8, Me.printSheetToolStripMenuItem, Me.printSubjectClassListToolStripMenuItem, Me.toolStripSeparator6, Me.importMarksToolStripMenuItem, Me.importMarksFromExcelWorkbookToolStripMenuItem, Me.advancedMarksEntryToolStripMenuItem, Me.toolStripSeparator11, Me.saveChangesToolStripMenuItem, Me.toolStripSeparator7, Me.exportListToolStripMenuItem})
        Me.contextMenuStrip4.Name = "contextMenuStrip4"
        Me.contextMenuStrip4.ShowImageMargin = False
        Me.contextMenuStrip4.Size = New System.Drawing.Size(288, 386)
        AddHandler Me.contextMenuStrip4.Opening, AddressOf Me.ContextMenuStrip4Opening
        '
        'addStudentToolStripMenuItem
        '
        Me.addStudentToolStripMenuItem.Name = "addStudentToolStripMenuItem"
        Me.addStudentToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.addStudentToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.addStudentToolStripMenuItem.Text = "Add Student"
        AddHandler Me.addStudentToolStripMenuItem.Click, AddressOf Me.AddStudentToolStripMenuItemClick
        '
        'deleteStudentToolStripMenuItem
        '
        Me.deleteStudentToolStripMenuItem.Name = "deleteStudentToolStripMenuItem"
        Me.deleteStudentToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.deleteStudentToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.deleteStudentToolStripMenuItem.Text = "Delete Student"
        AddHandler Me.deleteStudentToolStripMenuItem.Click, AddressOf Me.DeleteStudentToolStripMenuItemClick
        '
        'addCompetencyToolStripMenuItem
        '
        Me.addCompetencyToolStripMenuItem.Name = "addCompetencyToolStripMenuItem"
        Me.addCompetencyToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.addCompetencyToolStripMenuItem.Text = "Add Competency"
        AddHandler Me.addCompetencyToolStripMenuItem.Click, AddressOf Me.AddCompetencyToolStripMenuItemClick
        '
        'editCompetencyToolStripMenuItem
        '
        Me.editCompetencyToolStripMenuItem.Name = "editCompetencyToolStripMenuItem"
        Me.editCompetencyToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.editCompetencyToolStripMenuItem.Text = "Edit Competency"
        AddHandler Me.editCompetencyToolStripMenuItem.Click, AddressOf Me.EditCompetencyToolStripMenuItemClick
        '
        'deleteCompetencyToolStripMenuItem
        '
        Me.deleteCompetencyToolStripMenuItem.Name = "deleteCompetencyToolStripMenuItem"
        Me.deleteCompetencyToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.deleteCompetencyToolStripMenuItem.Text = "Delete Competency"
        AddHandler Me.deleteCompetencyToolStripMenuItem.Click, AddressOf Me.DeleteCompetencyToolStripMenuItemClick
        '
        'clearMarksToolStripMenuItem
        '
        Me.clearMarksToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.forThisExamToolStripMenuItem, Me.forAllExamsToolStripMenuItem})
        Me.clearMarksToolStripMenuItem.Name = "clearMarksToolStripMenuItem"
        Me.clearMarksToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.clearMarksToolStripMenuItem.Text = "Clear Marks"
        '
        'forThisExamToolStripMenuItem
        '
        Me.forThisExamToolStripMenuItem.Name = "forThisExamToolStripMenuItem"
        Me.forThisExamToolStripMenuItem.Size = New System.Drawing.Size(167, 24)
        Me.forThisExamToolStripMenuItem.Text = "For this exam"
        AddHandler Me.forThisExamToolStripMenuItem.Click, AddressOf Me.ForThisExamToolStripMenuItemClick
        '
        'forAllExamsToolStripMenuItem
        '
        Me.forAllExamsToolStripMenuItem.Name = "forAllExamsToolStripMenuItem"
        Me.forAllExamsToolStripMenuItem.Size = New System.Drawing.Size(167, 24)
        Me.forAllExamsToolStripMenuItem.Text = "For All exams"
        AddHandler Me.forAllExamsToolStripMenuItem.Click, AddressOf Me.ForAllExamsToolStripMenuItemClick
        '
        'copyMarksFromSequenceToolStripMenuItem
        '
        Me.copyMarksFromSequenceToolStripMenuItem.Name = "copyMarksFromSequenceToolStripMenuItem"
        Me.copyMarksFromSequenceToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.copyMarksFromSequenceToolStripMenuItem.Text = "Copy Marks from Sequence"
        AddHandler Me.copyMarksFromSequenceToolStripMenuItem.Click, AddressOf Me.CopyMarksFromSequenceToolStripMenuItemClick
        '
        'toolStripSeparator8
        '
        Me.toolStripSeparator8.Name = "toolStripSeparator8"
        Me.toolStripSeparator8.Size = New System.Drawing.Size(284, 6)
        '
        'printSheetToolStripMenuItem
        '
        Me.printSheetToolStripMenuItem.Name = "printSheetToolStripMenuItem"
        Me.printSheetToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.printSheetToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.printSheetToolStripMenuItem.Text = "Print Sheet"
        AddHandler Me.printSheetToolStripMenuItem.Click, AddressOf Me.PrintSheetToolStripMenuItemClick
        '
        'printSubjectClassListToolStripMenuItem
        '
        Me.printSubjectClassListToolStripMenuItem.Name = "printSubjectClassListToolStripMenuItem"
        Me.printSubjectClassListToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.printSubjectClassListToolStripMenuItem.Text = "Print Subject Class List"
        AddHandler Me.printSubjectClassListToolStripMenuItem.Click, AddressOf Me.PrintSubjectClassListToolStripMenuItemClick
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(284, 6)
        '
        'importMarksToolStripMenuItem
        '
        Me.importMarksToolStripMenuItem.Name = "importMarksToolStripMenuItem"
        Me.importMarksToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
        Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.importMarksToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.importMarksToolStripMenuItem.Text = "Import Marks"
        AddHandler Me.importMarksToolStripMenuItem.Click, AddressOf Me.ImportMarksToolStripMenuItemClick
        '
        'importMarksFromExcelWorkbookToolStripMenuItem
        '
        Me.importMarksFromExcelWorkbookToolStripMenuItem.Name = "importMarksFromExcelWorkbookToolStripMenuItem"
        Me.importMarksFromExcelWorkbookToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.importMarksFromExcelWorkbookToolStripMenuItem.Text = "Import Marks from Excel Workbook"
        AddHandler Me.importMarksFromExcelWorkbookToolStripMenuItem.Click, AddressOf Me.ImportMarksFromExcelWorkbookToolStripMenuItemClick
        '
        'advancedMarksEntryToolStripMenuItem
        '
        Me.advancedMarksEntryToolStripMenuItem.Name = "advancedMarksEntryToolStripMenuItem"
        Me.advancedMarksEntryToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.advancedMarksEntryToolStripMenuItem.Text = "Advanced Marks Entry"
        AddHandler Me.advancedMarksEntryToolStripMenuItem.Click, AddressOf Me.AdvancedMarksEntryToolStripMenuItemClick
        '
        'toolStripSeparator11
        '
        Me.toolStripSeparator11.Name = "toolStripSeparator11"
        Me.toolStripSeparator11.Size = New System.Drawing.Size(284, 6)
        '
        'saveChangesToolStripMenuItem
        '
        Me.saveChangesToolStripMenuItem.Name = "saveChangesToolStripMenuItem"
        Me.saveChangesToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.saveChangesToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.saveChangesToolStripMenuItem.Text = "Save Changes"
        AddHandler Me.saveChangesToolStripMenuItem.Click, AddressOf Me.SaveChangesToolStripMenuItemClick
        '
        'toolStripSeparator7
        '
        Me.toolStripSeparator7.Name = "toolStripSeparator7"
        Me.toolStripSeparator7.Size = New System.Drawing.Size(284, 6)
        '
        'exportListToolStripMenuItem
        '
        Me.exportListToolStripMenuItem.Name = "exportListToolStripMenuItem"
        Me.exportListToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
        Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.exportListToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.exportListToolStripMenuItem.Text = "Export List"
        AddHandler Me.exportListToolStripMenuItem.Click, AddressOf Me.ExportListToolStripMenuItemClick
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.comboBox1)
        Me.panel1.Controls.Add(Me.label1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel1.Location = New System.Drawing.Point(0, 42)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(762, 33)
        Me.panel1.TabIndex = 3
        Me.panel1.Visible = False
        '
        'comboBox1
        '
        Me.comboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.ForeColor = System.Drawing.Color.Maroon
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Location = New System.Drawing.Point(131, 2)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(628, 28)
        Me.comboBox1.TabIndex = 1
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.label1.Location = New System.Drawing.Point(5, 6)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(108, 20)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Competency"
        '
        'panel18
        '
        Me.panel18.Controls.Add(Me.linkLabel45)
        Me.panel18.Controls.Add(Me.label44)
        Me.panel18.Controls.Add(Me.flatProgressBar1)
        Me.panel18.Controls.Add(Me.label79)
        Me.panel18.Controls.Add(Me.label80)
        Me.panel18.Controls.Add(Me.label36)
        Me.panel18.Controls.Add(Me.label34)
        Me.panel18.Controls.Add(Me.label33)
        Me.panel18.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel18.Location = New System.Drawing.Point(0, 479)
        Me.panel18.Name = "panel18"
        Me.panel18.Size = New System.Drawing.Size(762, 56)
        Me.panel18.TabIndex = 1
        '
        'linkLabel45
        '
        Me.linkLabel45.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linkLabel45.Location = New System.Drawing.Point(331, 26)
        Me.linkLabel45.Name = "linkLabel45"
        Me.linkLabel45.Size = New System.Drawing.Size(99, 23)
        Me.linkLabel45.TabIndex = 10
        Me.linkLabel45.TabStop = True
        Me.linkLabel45.Text = "[Not set]"
        AddHandler Me.linkLabel45.LinkClicked, AddressOf Me.LinkLabel45LinkClicked
        '
        'label44
        '
        Me.label44.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label44.AutoSize = True
        Me.label44.Location = New System.Drawing.Point(329, 6)
        Me.label44.Name = "label44"
        Me.label44.Size = New System.Drawing.Size(71, 20)
        Me.label44.TabIndex = 8
        Me.label44.Text = "Teacher:"
        '
        'flatProgressBar1
        '
        Me.flatProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flatProgressBar1.BackColor = System.Drawing.Color.Green
        Me.flatProgressBar1.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.flatProgressBar1.BorderWidth = 2
        Me.flatProgressBar1.Location = New System.Drawing.Point(451, 25)
        Me.flatProgressBar1.Maximum = 100
        Me.flatProgressBar1.Name = "flatProgressBar1"
        Me.flatProgressBar1.ProgessColor = System.Drawing.Color.Green
        Me.flatProgressBar1.Size = New System.Drawing.Size(297, 19)
        Me.flatProgressBar1.TabIndex = 7
        Me.flatProgressBar1.Value = 10
        '
        'label79
        '
        Me.label79.Dock = System.Windows.Forms.DockStyle.Left
        Me.label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label79.ForeColor = System.Drawing.Color.Maroon
        Me.label79.Location = New System.Drawing.Point(272, 0)
        Me.label79.Name = "label79"
        Me.label79.Size = New System.Drawing.Size(62, 56)
        Me.label79.TabIndex = 6
        Me.label79.Text = "0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "0"
        Me.label79.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label80
        '
        Me.label80.Dock = System.Windows.Forms.DockStyle.Left
        Me.label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label80.Location = New System.Drawing.Point(185, 0)
        Me.label80.Name = "label80"
        Me.label80.Size = New System.Drawing.Size(87, 56)
        Me.label80.TabIndex = 5
        Me.label80.Text = "Passed: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Failed: "
        Me.label80.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label36
        '
        Me.label36.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label36.Location = New System.Drawing.Point(451, 3)
        Me.label36.Name = "label36"
        Me.label36.Size = New System.Drawing.Size(297, 20)
        Me.label36.TabIndex = 4
        Me.label36.Text = "Percentage Passed: 0%"
        Me.label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label34
        '
        Me.label34.Dock = System.Windows.Forms.DockStyle.Left
        Me.label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label34.ForeColor = System.Drawing.Color.Maroon
        Me.label34.Location = New System.Drawing.Point(114, 0)
        Me.label34.Name = "label34"
        Me.label34.Size = New System.Drawing.Size(71, 56)
        Me.label34.TabIndex = 2
        Me.label34.Text = "0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "0"
        Me.label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label33
        '
        Me.label33.Dock = System.Windows.Forms.DockStyle.Left
        Me.label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label33.Location = New System.Drawing.Point(0, 0)
        Me.label33.Name = "label33"
        Me.label33.Size = New System.Drawing.Size(114, 56)
        Me.label33.TabIndex = 0
        Me.label33.Text = "Enrolement: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sat: "
        Me.label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panel17
        '
        Me.panel17.Controls.Add(Me.label30)
        Me.panel17.Controls.Add(Me.label29)
        Me.panel17.Controls.Add(Me.panel26)
        Me.panel17.Controls.Add(Me.label32)
        Me.panel17.Controls.Add(Me.label31)
        Me.panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel17.Location = New System.Drawing.Point(0, 0)
        Me.panel17.Name = "panel17"
        Me.panel17.Size = New System.Drawing.Size(762, 42)
        Me.panel17.TabIndex = 0
        '
        'label30
        '
        Me.label30.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label30.AutoEllipsis = True
        Me.label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label30.ForeColor = System.Drawing.Color.Maroon
        Me.label30.Location = New System.Drawing.Point(170, 0)
        Me.label30.Name = "label30"
        Me.label30.Size = New System.Drawing.Size(330, 42)
        Me.label30.TabIndex = 1
        Me.label30.Text = "label30"
        Me.label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label29
        '
        Me.label29.AutoEllipsis = True
        Me.label29.Dock = System.Windows.Forms.DockStyle.Left
        Me.label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label29.Location = New System.Drawing.Point(79, 0)
        Me.label29.Name = "label29"
        Me.label29.Size = New System.Drawing.Size(91, 42)
        Me.label29.TabIndex = 0
        Me.label29.Text = "Class: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Subject: "
        Me.label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panel26
        '
        Me.panel26.Controls.Add(Me.button46)
        Me.panel26.Controls.Add(Me.button47)
        Me.panel26.Dock = System.Windows.Forms.DockStyle.Left
        Me.panel26.Location = New System.Drawing.Point(0, 0)
        Me.panel26.Name = "panel26"
        Me.panel26.Size = New System.Drawing.Size(79, 42)
        Me.panel26.TabIndex = 4
        '
        'button46
        '
        Me.button46.BackgroundImage = CType(resources.GetObject("button46.BackgroundImage"), System.Drawing.Image)
        Me.button46.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button46.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button46.ImageIndex = 0
        Me.button46.Location = New System.Drawing.Point(37, 0)
        Me.button46.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.button46.Name = "button46"
        Me.button46.Size = New System.Drawing.Size(38, 35)
        Me.button46.TabIndex = 8
        Me.button46.UseVisualStyleBackColor = True
        AddHandler Me.button46.Click, AddressOf Me.Button46Click
        '
        'button47
        '
        Me.button47.BackgroundImage = CType(resources.GetObject("button47.BackgroundImage"), System.Drawing.Image)
        Me.button47.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button47.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button47.ImageKey = "appbar.arrow.left.png"
        Me.button47.Location = New System.Drawing.Point(1, 0)
        Me.button47.Margin = New System.Windows.Forms.Padding(0)
        Me.button47.Name = "button47"
        Me.button47.Size = New System.Drawing.Size(37, 35)
        Me.button47.TabIndex = 7
        Me.button47.UseVisualStyleBackColor = True
        AddHandler Me.button47.Click, AddressOf Me.Button47Click
        '
        'label32
        '
        Me.label32.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label32.Location = New System.Drawing.Point(525, 0)
        Me.label32.Name = "label32"
        Me.label32.Size = New System.Drawing.Size(72, 42)
        Me.label32.TabIndex = 3
        Me.label32.Text = "Status:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Coef:"
        Me.label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label31
        '
        Me.label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label31.ForeColor = System.Drawing.Color.Maroon
        Me.label31.Location = New System.Drawing.Point(597, 0)
        Me.label31.Name = "label31"
        Me.label31.Size = New System.Drawing.Size(153, 42)
        Me.label31.TabIndex = 2
        Me.label31.Text = "label31"
        Me.label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AcadMarksPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Acadpanel3)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "AcadMarksPanel"
        Me.Size = New System.Drawing.Size(762, 535)
        AddHandler Me.Load, AddressOf Me.AcadMarksPanelLoad
        Me.Acadpanel3.ResumeLayout(False)
        CType(Me.MS2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip4.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.panel18.ResumeLayout(False)
        Me.panel18.PerformLayout()
        Me.panel17.ResumeLayout(False)
        Me.panel26.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private contextMenuStrip4 As System.Windows.Forms.ContextMenuStrip
    Private forAllExamsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private forThisExamToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private clearMarksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private deleteCompetencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private copyMarksFromSequenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private editCompetencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addCompetencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private linkLabel45 As System.Windows.Forms.LinkLabel
    Private label1 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private panel1 As System.Windows.Forms.Panel
    Private exportListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Private saveChangesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Private advancedMarksEntryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private importMarksFromExcelWorkbookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private importMarksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Private printSubjectClassListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Private deleteStudentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addStudentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private label31 As System.Windows.Forms.Label
    Private label32 As System.Windows.Forms.Label
    Private button47 As System.Windows.Forms.Button
    Private button46 As System.Windows.Forms.Button
    Private panel26 As System.Windows.Forms.Panel
    Private label29 As System.Windows.Forms.Label
    Private label30 As System.Windows.Forms.Label
    Private panel17 As System.Windows.Forms.Panel
    Private label33 As System.Windows.Forms.Label
    Private label34 As System.Windows.Forms.Label
    Private label36 As System.Windows.Forms.Label
    Private label80 As System.Windows.Forms.Label
    Private label79 As System.Windows.Forms.Label
    Private flatProgressBar1 As FlatProgressBar
    Private label44 As System.Windows.Forms.Label
    Private panel18 As System.Windows.Forms.Panel
    Private AnualAvg As System.Windows.Forms.DataGridViewTextBoxColumn
    Private avg3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private avg2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private avg1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private exam3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private exam2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private exam1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private col4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private col3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private col1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private MS2 As System.Windows.Forms.DataGridView
    Private Acadpanel3 As System.Windows.Forms.Panel

End Class
