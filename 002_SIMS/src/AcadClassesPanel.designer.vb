Partial Class AcadClassesPanel
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("fgf")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AcadClassesPanel))
        Me.Acadpanel1 = New System.Windows.Forms.Panel()
        Me.panel24 = New System.Windows.Forms.Panel()
        Me.linkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.label67 = New System.Windows.Forms.Label()
        Me.listView3 = New System.Windows.Forms.ListView()
        Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.openToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.editToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.addClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.addStreamToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.viewEditSubjectListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.viewEditBroadsheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.viewUnsubmittedMarksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.termToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.summaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Class_Council_toolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceSisciplinaryRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalClassCouncilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalClassCouncilForSelectecClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalClassCouncilSheetForWholeSchoolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.nextYearPropectiveClassListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.exportForCarteScholaireToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.forSelectedClassToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.forSchoolSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.subjectTeachersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.printClassListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.forSelectedClassToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.forAllClassInCurrentSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.forAllClassesInWholeSchoolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintBokletCoversStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.forSelectedClassToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.forAllClassesInSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.printReportCardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.forSelectedClassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.forAllClassesToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.printSubjectListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.forToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.forAllClassesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.printResultSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.formToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.annualToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.forAllClassesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.annualToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.generalStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.annualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.generalStatisticsWholeSchoolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.annualToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.generalConsolidatedStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.annualToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.departmentalStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.annualToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.studentResultSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.printMasterSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sequenceMasterSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.terminalMasterSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.annualMasterSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.annualMasterSheetPerSubjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.premockResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mockResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.printToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.broadSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.syllabusCoverageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.honourRollToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.perClassToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.perSubjectToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.showHideClassesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.exportPicturesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.sendReportCardsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.imageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.panel15 = New System.Windows.Forms.Panel()
        Me.label23 = New System.Windows.Forms.Label()
        Me.button43 = New System.Windows.Forms.Button()
        Me.button41 = New System.Windows.Forms.Button()
        Me.label24 = New System.Windows.Forms.Label()
        Me.comboBox5 = New System.Windows.Forms.ComboBox()
        Me.panel32 = New System.Windows.Forms.Panel()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button51 = New System.Windows.Forms.Button()
        Me.button50 = New System.Windows.Forms.Button()
        Me.Acadpanel1.SuspendLayout
        Me.panel24.SuspendLayout
        Me.contextMenuStrip2.SuspendLayout
        Me.panel15.SuspendLayout
        Me.panel32.SuspendLayout
        Me.SuspendLayout
        '
        'Acadpanel1
        '
        Me.Acadpanel1.Controls.Add(Me.panel24)
        Me.Acadpanel1.Controls.Add(Me.listView3)
        Me.Acadpanel1.Controls.Add(Me.panel15)
        Me.Acadpanel1.Controls.Add(Me.panel32)
        Me.Acadpanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Acadpanel1.Location = New System.Drawing.Point(0, 0)
        Me.Acadpanel1.Name = "Acadpanel1"
        Me.Acadpanel1.Size = New System.Drawing.Size(666, 525)
        Me.Acadpanel1.TabIndex = 13
        '
        'panel24
        '
        Me.panel24.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.panel24.Controls.Add(Me.linkLabel4)
        Me.panel24.Controls.Add(Me.label67)
        Me.panel24.Location = New System.Drawing.Point(194, 197)
        Me.panel24.Name = "panel24"
        Me.panel24.Size = New System.Drawing.Size(293, 113)
        Me.panel24.TabIndex = 2
        Me.panel24.Visible = false
        '
        'linkLabel4
        '
        Me.linkLabel4.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.linkLabel4.Location = New System.Drawing.Point(16, 78)
        Me.linkLabel4.Name = "linkLabel4"
        Me.linkLabel4.Size = New System.Drawing.Size(265, 28)
        Me.linkLabel4.TabIndex = 0
        Me.linkLabel4.TabStop = true
        Me.linkLabel4.Text = "Add Class"
        Me.linkLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.linkLabel4.LinkClicked, AddressOf Me.LinkLabel4LinkClicked
        '
        'label67
        '
        Me.label67.Font = New System.Drawing.Font("Calibri Light", 13.0!)
        Me.label67.Location = New System.Drawing.Point(14, 8)
        Me.label67.Name = "label67"
        Me.label67.Size = New System.Drawing.Size(265, 79)
        Me.label67.TabIndex = 1
        Me.label67.Text = "The School Section Currently logged into does not have classes accessible by you"& _ 
    "r account."
        '
        'listView3
        '
        Me.listView3.ContextMenuStrip = Me.contextMenuStrip2
        Me.listView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listView3.HideSelection = false
        Me.listView3.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.listView3.LargeImageList = Me.imageList1
        Me.listView3.Location = New System.Drawing.Point(0, 35)
        Me.listView3.Name = "listView3"
        Me.listView3.ShowItemToolTips = true
        Me.listView3.Size = New System.Drawing.Size(666, 448)
        Me.listView3.SmallImageList = Me.imageList2
        Me.listView3.TabIndex = 1
        Me.listView3.UseCompatibleStateImageBehavior = false
        AddHandler Me.listView3.ItemActivate, AddressOf Me.ListView3ItemActivate
        AddHandler Me.listView3.SelectedIndexChanged, AddressOf Me.ListView3SelectedIndexChanged
        AddHandler Me.listView3.MouseDown, AddressOf Me.ListView3MouseDown
        '
        'contextMenuStrip2
        '
        Me.contextMenuStrip2.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.contextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.openToolStripMenuItem1, Me.editToolStripMenuItem1, Me.addClassToolStripMenuItem, Me.addStreamToolStripMenuItem, Me.viewEditSubjectListToolStripMenuItem, Me.viewEditBroadsheetToolStripMenuItem, Me.deleteToolStripMenuItem1, Me.toolStripSeparator3, Me.viewUnsubmittedMarksToolStripMenuItem, Me.Class_Council_toolStripMenuItem, Me.toolStripSeparator5, Me.subjectTeachersToolStripMenuItem, Me.toolStripSeparator12, Me.printClassListToolStripMenuItem1, Me.PrintBokletCoversStripMenuItem1, Me.printReportCardToolStripMenuItem, Me.printSubjectListToolStripMenuItem, Me.printResultSummaryToolStripMenuItem, Me.printMasterSheetToolStripMenuItem, Me.printToolStripMenuItem, Me.toolStripMenuItem1, Me.toolStripSeparator17})
        Me.contextMenuStrip2.Name = "contextMenuStrip2"
        Me.contextMenuStrip2.ShowImageMargin = false
        Me.contextMenuStrip2.Size = New System.Drawing.Size(271, 482)
        AddHandler Me.contextMenuStrip2.Opening, AddressOf Me.ContextMenuStrip2Opening
        '
        'openToolStripMenuItem1
        '
        Me.openToolStripMenuItem1.Name = "openToolStripMenuItem1"
        Me.openToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O),System.Windows.Forms.Keys)
        Me.openToolStripMenuItem1.Size = New System.Drawing.Size(270, 24)
        Me.openToolStripMenuItem1.Text = "Open Class"
        AddHandler Me.openToolStripMenuItem1.Click, AddressOf Me.OpenToolStripMenuItem1Click
        '
        'editToolStripMenuItem1
        '
        Me.editToolStripMenuItem1.Name = "editToolStripMenuItem1"
        Me.editToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E),System.Windows.Forms.Keys)
        Me.editToolStripMenuItem1.Size = New System.Drawing.Size(270, 24)
        Me.editToolStripMenuItem1.Text = "Edit Class"
        AddHandler Me.editToolStripMenuItem1.Click, AddressOf Me.EditToolStripMenuItem1Click
        '
        'addClassToolStripMenuItem
        '
        Me.addClassToolStripMenuItem.Name = "addClassToolStripMenuItem"
        Me.addClassToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N),System.Windows.Forms.Keys)
        Me.addClassToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.addClassToolStripMenuItem.Text = "Add Class"
        AddHandler Me.addClassToolStripMenuItem.Click, AddressOf Me.AddClassToolStripMenuItemClick
        '
        'addStreamToolStripMenuItem
        '
        Me.addStreamToolStripMenuItem.Name = "addStreamToolStripMenuItem"
        Me.addStreamToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.addStreamToolStripMenuItem.Text = "Add Stream to Class"
        AddHandler Me.addStreamToolStripMenuItem.Click, AddressOf Me.AddStreamToolStripMenuItemClick
        '
        'viewEditSubjectListToolStripMenuItem
        '
        Me.viewEditSubjectListToolStripMenuItem.Name = "viewEditSubjectListToolStripMenuItem"
        Me.viewEditSubjectListToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.viewEditSubjectListToolStripMenuItem.Text = "View/Edit Subject List"
        AddHandler Me.viewEditSubjectListToolStripMenuItem.Click, AddressOf Me.ViewEditSubjectListToolStripMenuItemClick
        '
        'viewEditBroadsheetToolStripMenuItem
        '
        Me.viewEditBroadsheetToolStripMenuItem.Name = "viewEditBroadsheetToolStripMenuItem"
        Me.viewEditBroadsheetToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.viewEditBroadsheetToolStripMenuItem.Text = "View/Edit Broadsheet"
        AddHandler Me.viewEditBroadsheetToolStripMenuItem.Click, AddressOf Me.ViewEditBroadsheetToolStripMenuItemClick
        '
        'deleteToolStripMenuItem1
        '
        Me.deleteToolStripMenuItem1.Name = "deleteToolStripMenuItem1"
        Me.deleteToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete),System.Windows.Forms.Keys)
        Me.deleteToolStripMenuItem1.Size = New System.Drawing.Size(270, 24)
        Me.deleteToolStripMenuItem1.Text = "Delete"
        AddHandler Me.deleteToolStripMenuItem1.Click, AddressOf Me.DeleteToolStripMenuItem1Click
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(267, 6)
        '
        'viewUnsubmittedMarksToolStripMenuItem
        '
        Me.viewUnsubmittedMarksToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceToolStripMenuItem5, Me.termToolStripMenuItem, Me.summaryToolStripMenuItem})
        Me.viewUnsubmittedMarksToolStripMenuItem.Name = "viewUnsubmittedMarksToolStripMenuItem"
        Me.viewUnsubmittedMarksToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.viewUnsubmittedMarksToolStripMenuItem.Text = "View Unsubmitted Marks"
        AddHandler Me.viewUnsubmittedMarksToolStripMenuItem.Click, AddressOf Me.ViewUnsubmittedMarksToolStripMenuItemClick
        '
        'sequenceToolStripMenuItem5
        '
        Me.sequenceToolStripMenuItem5.Name = "sequenceToolStripMenuItem5"
        Me.sequenceToolStripMenuItem5.Size = New System.Drawing.Size(142, 24)
        Me.sequenceToolStripMenuItem5.Text = "Sequence"
        AddHandler Me.sequenceToolStripMenuItem5.Click, AddressOf Me.SequenceToolStripMenuItem5Click
        '
        'termToolStripMenuItem
        '
        Me.termToolStripMenuItem.Name = "termToolStripMenuItem"
        Me.termToolStripMenuItem.Size = New System.Drawing.Size(142, 24)
        Me.termToolStripMenuItem.Text = "Term"
        AddHandler Me.termToolStripMenuItem.Click, AddressOf Me.TermToolStripMenuItemClick
        '
        'summaryToolStripMenuItem
        '
        Me.summaryToolStripMenuItem.Name = "summaryToolStripMenuItem"
        Me.summaryToolStripMenuItem.Size = New System.Drawing.Size(142, 24)
        Me.summaryToolStripMenuItem.Text = "Summary"
        AddHandler Me.summaryToolStripMenuItem.Click, AddressOf Me.SummaryToolStripMenuItemClick
        '
        'Class_Council_toolStripMenuItem
        '
        Me.Class_Council_toolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceSisciplinaryRecordsToolStripMenuItem, Me.terminalClassCouncilToolStripMenuItem, Me.terminalClassCouncilForSelectecClassToolStripMenuItem, Me.terminalClassCouncilSheetForWholeSchoolToolStripMenuItem, Me.nextYearPropectiveClassListToolStripMenuItem, Me.exportForCarteScholaireToolStripMenuItem})
        Me.Class_Council_toolStripMenuItem.Name = "Class_Council_toolStripMenuItem"
        Me.Class_Council_toolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.Class_Council_toolStripMenuItem.Text = "Class Council"
        '
        'sequenceSisciplinaryRecordsToolStripMenuItem
        '
        Me.sequenceSisciplinaryRecordsToolStripMenuItem.Name = "sequenceSisciplinaryRecordsToolStripMenuItem"
        Me.sequenceSisciplinaryRecordsToolStripMenuItem.Size = New System.Drawing.Size(387, 24)
        Me.sequenceSisciplinaryRecordsToolStripMenuItem.Text = "Sequence Disciplinary Records"
        AddHandler Me.sequenceSisciplinaryRecordsToolStripMenuItem.Click, AddressOf Me.SequenceSisciplinaryRecordsToolStripMenuItemClick
        '
        'terminalClassCouncilToolStripMenuItem
        '
        Me.terminalClassCouncilToolStripMenuItem.Name = "terminalClassCouncilToolStripMenuItem"
        Me.terminalClassCouncilToolStripMenuItem.Size = New System.Drawing.Size(387, 24)
        Me.terminalClassCouncilToolStripMenuItem.Text = "Terminal Class Council"
        AddHandler Me.terminalClassCouncilToolStripMenuItem.Click, AddressOf Me.TerminalClassCouncilToolStripMenuItemClick
        '
        'terminalClassCouncilForSelectecClassToolStripMenuItem
        '
        Me.terminalClassCouncilForSelectecClassToolStripMenuItem.Name = "terminalClassCouncilForSelectecClassToolStripMenuItem"
        Me.terminalClassCouncilForSelectecClassToolStripMenuItem.Size = New System.Drawing.Size(387, 24)
        Me.terminalClassCouncilForSelectecClassToolStripMenuItem.Text = "Terminal Class Council Sheet for Selected Class"
        AddHandler Me.terminalClassCouncilForSelectecClassToolStripMenuItem.Click, AddressOf Me.TerminalClassCouncilForSelectecClassToolStripMenuItemClick
        '
        'terminalClassCouncilSheetForWholeSchoolToolStripMenuItem
        '
        Me.terminalClassCouncilSheetForWholeSchoolToolStripMenuItem.Name = "terminalClassCouncilSheetForWholeSchoolToolStripMenuItem"
        Me.terminalClassCouncilSheetForWholeSchoolToolStripMenuItem.Size = New System.Drawing.Size(387, 24)
        Me.terminalClassCouncilSheetForWholeSchoolToolStripMenuItem.Text = "Terminal Class Council Sheet for Whole School"
        AddHandler Me.terminalClassCouncilSheetForWholeSchoolToolStripMenuItem.Click, AddressOf Me.TerminalClassCouncilSheetForWholeSchoolToolStripMenuItemClick
        '
        'nextYearPropectiveClassListToolStripMenuItem
        '
        Me.nextYearPropectiveClassListToolStripMenuItem.Name = "nextYearPropectiveClassListToolStripMenuItem"
        Me.nextYearPropectiveClassListToolStripMenuItem.Size = New System.Drawing.Size(387, 24)
        Me.nextYearPropectiveClassListToolStripMenuItem.Text = "Next Year Prospective Class List"
        AddHandler Me.nextYearPropectiveClassListToolStripMenuItem.Click, AddressOf Me.NextYearPropectiveClassListToolStripMenuItemClick
        '
        'exportForCarteScholaireToolStripMenuItem
        '
        Me.exportForCarteScholaireToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.forSelectedClassToolStripMenuItem3, Me.forSchoolSectionToolStripMenuItem})
        Me.exportForCarteScholaireToolStripMenuItem.Name = "exportForCarteScholaireToolStripMenuItem"
        Me.exportForCarteScholaireToolStripMenuItem.Size = New System.Drawing.Size(387, 24)
        Me.exportForCarteScholaireToolStripMenuItem.Text = "Export for Carte Scolaire"
        AddHandler Me.exportForCarteScholaireToolStripMenuItem.Click, AddressOf Me.ExportForCarteScholaireToolStripMenuItemClick
        '
        'forSelectedClassToolStripMenuItem3
        '
        Me.forSelectedClassToolStripMenuItem3.Name = "forSelectedClassToolStripMenuItem3"
        Me.forSelectedClassToolStripMenuItem3.Size = New System.Drawing.Size(201, 24)
        Me.forSelectedClassToolStripMenuItem3.Text = "For Selected Class"
        AddHandler Me.forSelectedClassToolStripMenuItem3.Click, AddressOf Me.ForSelectedClassToolStripMenuItem3Click
        '
        'forSchoolSectionToolStripMenuItem
        '
        Me.forSchoolSectionToolStripMenuItem.Name = "forSchoolSectionToolStripMenuItem"
        Me.forSchoolSectionToolStripMenuItem.Size = New System.Drawing.Size(201, 24)
        Me.forSchoolSectionToolStripMenuItem.Text = "For School Section"
        AddHandler Me.forSchoolSectionToolStripMenuItem.Click, AddressOf Me.ForSchoolSectionToolStripMenuItemClick
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(267, 6)
        '
        'subjectTeachersToolStripMenuItem
        '
        Me.subjectTeachersToolStripMenuItem.Name = "subjectTeachersToolStripMenuItem"
        Me.subjectTeachersToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.subjectTeachersToolStripMenuItem.Text = "Subject Teachers"
        AddHandler Me.subjectTeachersToolStripMenuItem.Click, AddressOf Me.SubjectTeachersToolStripMenuItemClick
        '
        'toolStripSeparator12
        '
        Me.toolStripSeparator12.Name = "toolStripSeparator12"
        Me.toolStripSeparator12.Size = New System.Drawing.Size(267, 6)
        '
        'printClassListToolStripMenuItem1
        '
        Me.printClassListToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.forSelectedClassToolStripMenuItem1, Me.forAllClassInCurrentSectionToolStripMenuItem, Me.forAllClassesInWholeSchoolToolStripMenuItem})
        Me.printClassListToolStripMenuItem1.Name = "printClassListToolStripMenuItem1"
        Me.printClassListToolStripMenuItem1.Size = New System.Drawing.Size(270, 24)
        Me.printClassListToolStripMenuItem1.Text = "Print Class List"
        AddHandler Me.printClassListToolStripMenuItem1.Click, AddressOf Me.PrintClassListToolStripMenuItem1Click
        '
        'forSelectedClassToolStripMenuItem1
        '
        Me.forSelectedClassToolStripMenuItem1.Name = "forSelectedClassToolStripMenuItem1"
        Me.forSelectedClassToolStripMenuItem1.Size = New System.Drawing.Size(287, 24)
        Me.forSelectedClassToolStripMenuItem1.Text = "For selected class"
        AddHandler Me.forSelectedClassToolStripMenuItem1.Click, AddressOf Me.ForSelectedClassToolStripMenuItem1Click
        '
        'forAllClassInCurrentSectionToolStripMenuItem
        '
        Me.forAllClassInCurrentSectionToolStripMenuItem.Name = "forAllClassInCurrentSectionToolStripMenuItem"
        Me.forAllClassInCurrentSectionToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.forAllClassInCurrentSectionToolStripMenuItem.Text = "For All classes in current section"
        AddHandler Me.forAllClassInCurrentSectionToolStripMenuItem.Click, AddressOf Me.ForAllClassInCurrentSectionToolStripMenuItemClick
        '
        'forAllClassesInWholeSchoolToolStripMenuItem
        '
        Me.forAllClassesInWholeSchoolToolStripMenuItem.Name = "forAllClassesInWholeSchoolToolStripMenuItem"
        Me.forAllClassesInWholeSchoolToolStripMenuItem.Size = New System.Drawing.Size(287, 24)
        Me.forAllClassesInWholeSchoolToolStripMenuItem.Text = "For All classes in whole school"
        AddHandler Me.forAllClassesInWholeSchoolToolStripMenuItem.Click, AddressOf Me.ForAllClassesInWholeSchoolToolStripMenuItemClick
        '
        'PrintBokletCoversStripMenuItem1
        '
        Me.PrintBokletCoversStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.forSelectedClassToolStripMenuItem2, Me.forAllClassesInSectionToolStripMenuItem})
        Me.PrintBokletCoversStripMenuItem1.Name = "PrintBokletCoversStripMenuItem1"
        Me.PrintBokletCoversStripMenuItem1.Size = New System.Drawing.Size(270, 24)
        Me.PrintBokletCoversStripMenuItem1.Text = "Print Report Card Booklet Covers"
        '
        'forSelectedClassToolStripMenuItem2
        '
        Me.forSelectedClassToolStripMenuItem2.Name = "forSelectedClassToolStripMenuItem2"
        Me.forSelectedClassToolStripMenuItem2.Size = New System.Drawing.Size(235, 24)
        Me.forSelectedClassToolStripMenuItem2.Text = "For selected class"
        AddHandler Me.forSelectedClassToolStripMenuItem2.Click, AddressOf Me.ForSelectedClassToolStripMenuItem2Click
        '
        'forAllClassesInSectionToolStripMenuItem
        '
        Me.forAllClassesInSectionToolStripMenuItem.Name = "forAllClassesInSectionToolStripMenuItem"
        Me.forAllClassesInSectionToolStripMenuItem.Size = New System.Drawing.Size(235, 24)
        Me.forAllClassesInSectionToolStripMenuItem.Text = "For all classes in section"
        AddHandler Me.forAllClassesInSectionToolStripMenuItem.Click, AddressOf Me.ForAllClassesInSectionToolStripMenuItemClick
        '
        'printReportCardToolStripMenuItem
        '
        Me.printReportCardToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.forSelectedClassToolStripMenuItem, Me.forAllClassesToolStripMenuItem2})
        Me.printReportCardToolStripMenuItem.Name = "printReportCardToolStripMenuItem"
        Me.printReportCardToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.printReportCardToolStripMenuItem.Text = "Print Report Card"
        AddHandler Me.printReportCardToolStripMenuItem.Click, AddressOf Me.PrintReportCardToolStripMenuItemClick
        '
        'forSelectedClassToolStripMenuItem
        '
        Me.forSelectedClassToolStripMenuItem.Name = "forSelectedClassToolStripMenuItem"
        Me.forSelectedClassToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.forSelectedClassToolStripMenuItem.Text = "For Selected Class"
        AddHandler Me.forSelectedClassToolStripMenuItem.Click, AddressOf Me.ForSelectedClassToolStripMenuItemClick
        '
        'forAllClassesToolStripMenuItem2
        '
        Me.forAllClassesToolStripMenuItem2.Name = "forAllClassesToolStripMenuItem2"
        Me.forAllClassesToolStripMenuItem2.Size = New System.Drawing.Size(197, 24)
        Me.forAllClassesToolStripMenuItem2.Text = "For All Classes"
        AddHandler Me.forAllClassesToolStripMenuItem2.Click, AddressOf Me.ForAllClassesToolStripMenuItem2Click
        '
        'printSubjectListToolStripMenuItem
        '
        Me.printSubjectListToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.forToolStripMenuItem, Me.forAllClassesToolStripMenuItem1})
        Me.printSubjectListToolStripMenuItem.Name = "printSubjectListToolStripMenuItem"
        Me.printSubjectListToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.printSubjectListToolStripMenuItem.Text = "Print Subject List"
        '
        'forToolStripMenuItem
        '
        Me.forToolStripMenuItem.Name = "forToolStripMenuItem"
        Me.forToolStripMenuItem.Size = New System.Drawing.Size(172, 24)
        Me.forToolStripMenuItem.Text = "For Form"
        AddHandler Me.forToolStripMenuItem.Click, AddressOf Me.ForToolStripMenuItemClick
        '
        'forAllClassesToolStripMenuItem1
        '
        Me.forAllClassesToolStripMenuItem1.Name = "forAllClassesToolStripMenuItem1"
        Me.forAllClassesToolStripMenuItem1.Size = New System.Drawing.Size(172, 24)
        Me.forAllClassesToolStripMenuItem1.Text = "For All Classes"
        AddHandler Me.forAllClassesToolStripMenuItem1.Click, AddressOf Me.ForAllClassesToolStripMenuItem1Click
        '
        'printResultSummaryToolStripMenuItem
        '
        Me.printResultSummaryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.formToolStripMenuItem, Me.forAllClassesToolStripMenuItem, Me.generalStatisticsToolStripMenuItem, Me.generalStatisticsWholeSchoolToolStripMenuItem, Me.generalConsolidatedStatisticsToolStripMenuItem, Me.departmentalStatisticsToolStripMenuItem, Me.studentResultSummaryToolStripMenuItem})
        Me.printResultSummaryToolStripMenuItem.Name = "printResultSummaryToolStripMenuItem"
        Me.printResultSummaryToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.printResultSummaryToolStripMenuItem.Text = "Print Result Statistics"
        '
        'formToolStripMenuItem
        '
        Me.formToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceToolStripMenuItem2, Me.terminalToolStripMenuItem2, Me.annualToolStripMenuItem2})
        Me.formToolStripMenuItem.Name = "formToolStripMenuItem"
        Me.formToolStripMenuItem.Size = New System.Drawing.Size(295, 24)
        Me.formToolStripMenuItem.Text = "Form Form"
        AddHandler Me.formToolStripMenuItem.Click, AddressOf Me.FormToolStripMenuItemClick
        '
        'sequenceToolStripMenuItem2
        '
        Me.sequenceToolStripMenuItem2.Name = "sequenceToolStripMenuItem2"
        Me.sequenceToolStripMenuItem2.Size = New System.Drawing.Size(142, 24)
        Me.sequenceToolStripMenuItem2.Text = "Sequence"
        AddHandler Me.sequenceToolStripMenuItem2.Click, AddressOf Me.SequenceToolStripMenuItem2Click
        '
        'terminalToolStripMenuItem2
        '
        Me.terminalToolStripMenuItem2.Name = "terminalToolStripMenuItem2"
        Me.terminalToolStripMenuItem2.Size = New System.Drawing.Size(142, 24)
        Me.terminalToolStripMenuItem2.Text = "Terminal"
        AddHandler Me.terminalToolStripMenuItem2.Click, AddressOf Me.TerminalToolStripMenuItem2Click
        '
        'annualToolStripMenuItem2
        '
        Me.annualToolStripMenuItem2.Name = "annualToolStripMenuItem2"
        Me.annualToolStripMenuItem2.Size = New System.Drawing.Size(142, 24)
        Me.annualToolStripMenuItem2.Text = "Annual"
        Me.annualToolStripMenuItem2.Visible = false
        AddHandler Me.annualToolStripMenuItem2.Click, AddressOf Me.AnnualToolStripMenuItem2Click
        '
        'forAllClassesToolStripMenuItem
        '
        Me.forAllClassesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceToolStripMenuItem3, Me.terminalToolStripMenuItem3, Me.annualToolStripMenuItem3})
        Me.forAllClassesToolStripMenuItem.Name = "forAllClassesToolStripMenuItem"
        Me.forAllClassesToolStripMenuItem.Size = New System.Drawing.Size(295, 24)
        Me.forAllClassesToolStripMenuItem.Text = "For All Classes"
        '
        'sequenceToolStripMenuItem3
        '
        Me.sequenceToolStripMenuItem3.Name = "sequenceToolStripMenuItem3"
        Me.sequenceToolStripMenuItem3.Size = New System.Drawing.Size(142, 24)
        Me.sequenceToolStripMenuItem3.Text = "Sequence"
        AddHandler Me.sequenceToolStripMenuItem3.Click, AddressOf Me.SequenceToolStripMenuItem3Click
        '
        'terminalToolStripMenuItem3
        '
        Me.terminalToolStripMenuItem3.Name = "terminalToolStripMenuItem3"
        Me.terminalToolStripMenuItem3.Size = New System.Drawing.Size(142, 24)
        Me.terminalToolStripMenuItem3.Text = "Terminal"
        AddHandler Me.terminalToolStripMenuItem3.Click, AddressOf Me.TerminalToolStripMenuItem3Click
        '
        'annualToolStripMenuItem3
        '
        Me.annualToolStripMenuItem3.Name = "annualToolStripMenuItem3"
        Me.annualToolStripMenuItem3.Size = New System.Drawing.Size(142, 24)
        Me.annualToolStripMenuItem3.Text = "Annual"
        Me.annualToolStripMenuItem3.Visible = false
        AddHandler Me.annualToolStripMenuItem3.Click, AddressOf Me.AnnualToolStripMenuItem3Click
        '
        'generalStatisticsToolStripMenuItem
        '
        Me.generalStatisticsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceToolStripMenuItem, Me.terminalToolStripMenuItem, Me.annualToolStripMenuItem})
        Me.generalStatisticsToolStripMenuItem.Name = "generalStatisticsToolStripMenuItem"
        Me.generalStatisticsToolStripMenuItem.Size = New System.Drawing.Size(295, 24)
        Me.generalStatisticsToolStripMenuItem.Text = "General Statistics"
        AddHandler Me.generalStatisticsToolStripMenuItem.Click, AddressOf Me.GeneralStatisticsToolStripMenuItemClick
        '
        'sequenceToolStripMenuItem
        '
        Me.sequenceToolStripMenuItem.Name = "sequenceToolStripMenuItem"
        Me.sequenceToolStripMenuItem.Size = New System.Drawing.Size(142, 24)
        Me.sequenceToolStripMenuItem.Text = "Sequence"
        AddHandler Me.sequenceToolStripMenuItem.Click, AddressOf Me.SequenceToolStripMenuItemClick
        '
        'terminalToolStripMenuItem
        '
        Me.terminalToolStripMenuItem.Name = "terminalToolStripMenuItem"
        Me.terminalToolStripMenuItem.Size = New System.Drawing.Size(142, 24)
        Me.terminalToolStripMenuItem.Text = "Terminal"
        AddHandler Me.terminalToolStripMenuItem.Click, AddressOf Me.TerminalToolStripMenuItemClick
        '
        'annualToolStripMenuItem
        '
        Me.annualToolStripMenuItem.Name = "annualToolStripMenuItem"
        Me.annualToolStripMenuItem.Size = New System.Drawing.Size(142, 24)
        Me.annualToolStripMenuItem.Text = "Annual"
        AddHandler Me.annualToolStripMenuItem.Click, AddressOf Me.AnnualToolStripMenuItemClick
        '
        'generalStatisticsWholeSchoolToolStripMenuItem
        '
        Me.generalStatisticsWholeSchoolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceToolStripMenuItem1, Me.terminalToolStripMenuItem1, Me.annualToolStripMenuItem1})
        Me.generalStatisticsWholeSchoolToolStripMenuItem.Name = "generalStatisticsWholeSchoolToolStripMenuItem"
        Me.generalStatisticsWholeSchoolToolStripMenuItem.Size = New System.Drawing.Size(295, 24)
        Me.generalStatisticsWholeSchoolToolStripMenuItem.Text = "General Statistics (Whole school)"
        '
        'sequenceToolStripMenuItem1
        '
        Me.sequenceToolStripMenuItem1.Name = "sequenceToolStripMenuItem1"
        Me.sequenceToolStripMenuItem1.Size = New System.Drawing.Size(142, 24)
        Me.sequenceToolStripMenuItem1.Text = "Sequence"
        AddHandler Me.sequenceToolStripMenuItem1.Click, AddressOf Me.SequenceToolStripMenuItem1Click
        '
        'terminalToolStripMenuItem1
        '
        Me.terminalToolStripMenuItem1.Name = "terminalToolStripMenuItem1"
        Me.terminalToolStripMenuItem1.Size = New System.Drawing.Size(142, 24)
        Me.terminalToolStripMenuItem1.Text = "Terminal"
        AddHandler Me.terminalToolStripMenuItem1.Click, AddressOf Me.TerminalToolStripMenuItem1Click
        '
        'annualToolStripMenuItem1
        '
        Me.annualToolStripMenuItem1.Name = "annualToolStripMenuItem1"
        Me.annualToolStripMenuItem1.Size = New System.Drawing.Size(142, 24)
        Me.annualToolStripMenuItem1.Text = "Annual"
        AddHandler Me.annualToolStripMenuItem1.Click, AddressOf Me.AnnualToolStripMenuItem1Click
        '
        'generalConsolidatedStatisticsToolStripMenuItem
        '
        Me.generalConsolidatedStatisticsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceToolStripMenuItem6, Me.terminalToolStripMenuItem5, Me.annualToolStripMenuItem5})
        Me.generalConsolidatedStatisticsToolStripMenuItem.Name = "generalConsolidatedStatisticsToolStripMenuItem"
        Me.generalConsolidatedStatisticsToolStripMenuItem.Size = New System.Drawing.Size(295, 24)
        Me.generalConsolidatedStatisticsToolStripMenuItem.Text = "General Consolidated Statistics"
        '
        'sequenceToolStripMenuItem6
        '
        Me.sequenceToolStripMenuItem6.Name = "sequenceToolStripMenuItem6"
        Me.sequenceToolStripMenuItem6.Size = New System.Drawing.Size(142, 24)
        Me.sequenceToolStripMenuItem6.Text = "Sequence"
        AddHandler Me.sequenceToolStripMenuItem6.Click, AddressOf Me.SequenceToolStripMenuItem6Click
        '
        'terminalToolStripMenuItem5
        '
        Me.terminalToolStripMenuItem5.Name = "terminalToolStripMenuItem5"
        Me.terminalToolStripMenuItem5.Size = New System.Drawing.Size(142, 24)
        Me.terminalToolStripMenuItem5.Text = "Terminal"
        AddHandler Me.terminalToolStripMenuItem5.Click, AddressOf Me.TerminalToolStripMenuItem5Click
        '
        'annualToolStripMenuItem5
        '
        Me.annualToolStripMenuItem5.Name = "annualToolStripMenuItem5"
        Me.annualToolStripMenuItem5.Size = New System.Drawing.Size(142, 24)
        Me.annualToolStripMenuItem5.Text = "Annual"
        AddHandler Me.annualToolStripMenuItem5.Click, AddressOf Me.AnnualToolStripMenuItem5Click
        '
        'departmentalStatisticsToolStripMenuItem
        '
        Me.departmentalStatisticsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceToolStripMenuItem4, Me.terminalToolStripMenuItem4, Me.annualToolStripMenuItem4, Me.toolStripMenuItem3})
        Me.departmentalStatisticsToolStripMenuItem.Name = "departmentalStatisticsToolStripMenuItem"
        Me.departmentalStatisticsToolStripMenuItem.Size = New System.Drawing.Size(295, 24)
        Me.departmentalStatisticsToolStripMenuItem.Text = "Departmental Statistics"
        '
        'sequenceToolStripMenuItem4
        '
        Me.sequenceToolStripMenuItem4.Name = "sequenceToolStripMenuItem4"
        Me.sequenceToolStripMenuItem4.Size = New System.Drawing.Size(148, 24)
        Me.sequenceToolStripMenuItem4.Text = "Sequence"
        AddHandler Me.sequenceToolStripMenuItem4.Click, AddressOf Me.SequenceToolStripMenuItem4Click
        '
        'terminalToolStripMenuItem4
        '
        Me.terminalToolStripMenuItem4.Name = "terminalToolStripMenuItem4"
        Me.terminalToolStripMenuItem4.Size = New System.Drawing.Size(148, 24)
        Me.terminalToolStripMenuItem4.Text = "Terminal"
        AddHandler Me.terminalToolStripMenuItem4.Click, AddressOf Me.TerminalToolStripMenuItem4Click
        '
        'annualToolStripMenuItem4
        '
        Me.annualToolStripMenuItem4.Name = "annualToolStripMenuItem4"
        Me.annualToolStripMenuItem4.Size = New System.Drawing.Size(148, 24)
        Me.annualToolStripMenuItem4.Text = "Annual"
        AddHandler Me.annualToolStripMenuItem4.Click, AddressOf Me.AnnualToolStripMenuItem4Click
        '
        'toolStripMenuItem3
        '
        Me.toolStripMenuItem3.Name = "toolStripMenuItem3"
        Me.toolStripMenuItem3.Size = New System.Drawing.Size(148, 24)
        Me.toolStripMenuItem3.Text = "Sequential"
        AddHandler Me.toolStripMenuItem3.Click, AddressOf Me.ToolStripMenuItem3Click
        '
        'studentResultSummaryToolStripMenuItem
        '
        Me.studentResultSummaryToolStripMenuItem.Name = "studentResultSummaryToolStripMenuItem"
        Me.studentResultSummaryToolStripMenuItem.Size = New System.Drawing.Size(295, 24)
        Me.studentResultSummaryToolStripMenuItem.Text = "Student Result Summary"
        AddHandler Me.studentResultSummaryToolStripMenuItem.Click, AddressOf Me.StudentResultSummaryToolStripMenuItemClick
        '
        'printMasterSheetToolStripMenuItem
        '
        Me.printMasterSheetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sequenceMasterSheetToolStripMenuItem, Me.terminalMasterSheetToolStripMenuItem, Me.annualMasterSheetToolStripMenuItem, Me.annualMasterSheetPerSubjectToolStripMenuItem, Me.premockResultsToolStripMenuItem, Me.mockResultsToolStripMenuItem, Me.toolStripMenuItem5})
        Me.printMasterSheetToolStripMenuItem.Name = "printMasterSheetToolStripMenuItem"
        Me.printMasterSheetToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.printMasterSheetToolStripMenuItem.Text = "Print Master Sheet"
        '
        'sequenceMasterSheetToolStripMenuItem
        '
        Me.sequenceMasterSheetToolStripMenuItem.Name = "sequenceMasterSheetToolStripMenuItem"
        Me.sequenceMasterSheetToolStripMenuItem.Size = New System.Drawing.Size(301, 24)
        Me.sequenceMasterSheetToolStripMenuItem.Tag = "1"
        Me.sequenceMasterSheetToolStripMenuItem.Text = "Sequence Master Sheet"
        AddHandler Me.sequenceMasterSheetToolStripMenuItem.Click, AddressOf Me.SequenceMasterSheetToolStripMenuItemClick
        '
        'terminalMasterSheetToolStripMenuItem
        '
        Me.terminalMasterSheetToolStripMenuItem.Name = "terminalMasterSheetToolStripMenuItem"
        Me.terminalMasterSheetToolStripMenuItem.Size = New System.Drawing.Size(301, 24)
        Me.terminalMasterSheetToolStripMenuItem.Tag = "2"
        Me.terminalMasterSheetToolStripMenuItem.Text = "Terminal Master Sheet"
        AddHandler Me.terminalMasterSheetToolStripMenuItem.Click, AddressOf Me.TerminalMasterSheetToolStripMenuItemClick
        '
        'annualMasterSheetToolStripMenuItem
        '
        Me.annualMasterSheetToolStripMenuItem.Name = "annualMasterSheetToolStripMenuItem"
        Me.annualMasterSheetToolStripMenuItem.Size = New System.Drawing.Size(301, 24)
        Me.annualMasterSheetToolStripMenuItem.Tag = "3"
        Me.annualMasterSheetToolStripMenuItem.Text = "Annual Master Sheet"
        AddHandler Me.annualMasterSheetToolStripMenuItem.Click, AddressOf Me.AnnualMasterSheetToolStripMenuItemClick
        '
        'annualMasterSheetPerSubjectToolStripMenuItem
        '
        Me.annualMasterSheetPerSubjectToolStripMenuItem.Name = "annualMasterSheetPerSubjectToolStripMenuItem"
        Me.annualMasterSheetPerSubjectToolStripMenuItem.Size = New System.Drawing.Size(301, 24)
        Me.annualMasterSheetPerSubjectToolStripMenuItem.Tag = "6"
        Me.annualMasterSheetPerSubjectToolStripMenuItem.Text = "Annual Master Sheet (Per Subject)"
        AddHandler Me.annualMasterSheetPerSubjectToolStripMenuItem.Click, AddressOf Me.AnnualMasterSheetPerSubjectToolStripMenuItemClick
        '
        'premockResultsToolStripMenuItem
        '
        Me.premockResultsToolStripMenuItem.Name = "premockResultsToolStripMenuItem"
        Me.premockResultsToolStripMenuItem.Size = New System.Drawing.Size(301, 24)
        Me.premockResultsToolStripMenuItem.Text = "Premock Results"
        AddHandler Me.premockResultsToolStripMenuItem.Click, AddressOf Me.PremockResultsToolStripMenuItemClick
        '
        'mockResultsToolStripMenuItem
        '
        Me.mockResultsToolStripMenuItem.Name = "mockResultsToolStripMenuItem"
        Me.mockResultsToolStripMenuItem.Size = New System.Drawing.Size(301, 24)
        Me.mockResultsToolStripMenuItem.Text = "Mock Results"
        AddHandler Me.mockResultsToolStripMenuItem.Click, AddressOf Me.MockResultsToolStripMenuItemClick
        '
        'toolStripMenuItem5
        '
        Me.toolStripMenuItem5.Name = "toolStripMenuItem5"
        Me.toolStripMenuItem5.Size = New System.Drawing.Size(301, 24)
        Me.toolStripMenuItem5.Text = "Export to SPIDER excel file"
        AddHandler Me.toolStripMenuItem5.Click, AddressOf Me.ToolStripMenuItem5Click
        '
        'printToolStripMenuItem
        '
        Me.printToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.broadSheetToolStripMenuItem, Me.syllabusCoverageToolStripMenuItem, Me.honourRollToolStripMenuItem})
        Me.printToolStripMenuItem.Name = "printToolStripMenuItem"
        Me.printToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.printToolStripMenuItem.Text = "Print ..."
        '
        'broadSheetToolStripMenuItem
        '
        Me.broadSheetToolStripMenuItem.Name = "broadSheetToolStripMenuItem"
        Me.broadSheetToolStripMenuItem.Size = New System.Drawing.Size(199, 24)
        Me.broadSheetToolStripMenuItem.Text = "BroadSheet"
        AddHandler Me.broadSheetToolStripMenuItem.Click, AddressOf Me.BroadSheetToolStripMenuItemClick
        '
        'syllabusCoverageToolStripMenuItem
        '
        Me.syllabusCoverageToolStripMenuItem.Name = "syllabusCoverageToolStripMenuItem"
        Me.syllabusCoverageToolStripMenuItem.Size = New System.Drawing.Size(199, 24)
        Me.syllabusCoverageToolStripMenuItem.Text = "Syllabus Coverage"
        AddHandler Me.syllabusCoverageToolStripMenuItem.Click, AddressOf Me.SyllabusCoverageToolStripMenuItemClick
        '
        'honourRollToolStripMenuItem
        '
        Me.honourRollToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.perClassToolStripMenuItem1, Me.perSubjectToolStripMenuItem1})
        Me.honourRollToolStripMenuItem.Name = "honourRollToolStripMenuItem"
        Me.honourRollToolStripMenuItem.Size = New System.Drawing.Size(199, 24)
        Me.honourRollToolStripMenuItem.Text = "Honour Roll"
        '
        'perClassToolStripMenuItem1
        '
        Me.perClassToolStripMenuItem1.Name = "perClassToolStripMenuItem1"
        Me.perClassToolStripMenuItem1.Size = New System.Drawing.Size(151, 24)
        Me.perClassToolStripMenuItem1.Text = "Per Class"
        AddHandler Me.perClassToolStripMenuItem1.Click, AddressOf Me.PerClassToolStripMenuItem1Click
        '
        'perSubjectToolStripMenuItem1
        '
        Me.perSubjectToolStripMenuItem1.Name = "perSubjectToolStripMenuItem1"
        Me.perSubjectToolStripMenuItem1.Size = New System.Drawing.Size(151, 24)
        Me.perSubjectToolStripMenuItem1.Text = "Per Subject"
        AddHandler Me.perSubjectToolStripMenuItem1.Click, AddressOf Me.PerSubjectToolStripMenuItem1Click
        '
        'toolStripMenuItem1
        '
        Me.toolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem2, Me.toolStripMenuItem4, Me.showHideClassesToolStripMenuItem, Me.exportPicturesToolStripMenuItem1, Me.toolStripSeparator1, Me.sendReportCardsToolStripMenuItem})
        Me.toolStripMenuItem1.Name = "toolStripMenuItem1"
        Me.toolStripMenuItem1.Size = New System.Drawing.Size(270, 24)
        Me.toolStripMenuItem1.Text = "More ..."
        '
        'toolStripMenuItem2
        '
        Me.toolStripMenuItem2.Name = "toolStripMenuItem2"
        Me.toolStripMenuItem2.Size = New System.Drawing.Size(273, 24)
        Me.toolStripMenuItem2.Text = "Clear Students Without Marks"
        AddHandler Me.toolStripMenuItem2.Click, AddressOf Me.ToolStripMenuItem2Click
        '
        'toolStripMenuItem4
        '
        Me.toolStripMenuItem4.Name = "toolStripMenuItem4"
        Me.toolStripMenuItem4.Size = New System.Drawing.Size(273, 24)
        Me.toolStripMenuItem4.Text = "Check Marks Inconsistency"
        AddHandler Me.toolStripMenuItem4.Click, AddressOf Me.ToolStripMenuItem4Click
        '
        'showHideClassesToolStripMenuItem
        '
        Me.showHideClassesToolStripMenuItem.Name = "showHideClassesToolStripMenuItem"
        Me.showHideClassesToolStripMenuItem.Size = New System.Drawing.Size(273, 24)
        Me.showHideClassesToolStripMenuItem.Text = "Show/Hide Classes"
        AddHandler Me.showHideClassesToolStripMenuItem.Click, AddressOf Me.ShowHideClassesToolStripMenuItemClick
        '
        'exportPicturesToolStripMenuItem1
        '
        Me.exportPicturesToolStripMenuItem1.Name = "exportPicturesToolStripMenuItem1"
        Me.exportPicturesToolStripMenuItem1.Size = New System.Drawing.Size(273, 24)
        Me.exportPicturesToolStripMenuItem1.Text = "Export Pictures"
        AddHandler Me.exportPicturesToolStripMenuItem1.Click, AddressOf Me.ExportPicturesToolStripMenuItem1Click
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(270, 6)
        '
        'sendReportCardsToolStripMenuItem
        '
        Me.sendReportCardsToolStripMenuItem.Name = "sendReportCardsToolStripMenuItem"
        Me.sendReportCardsToolStripMenuItem.Size = New System.Drawing.Size(273, 24)
        Me.sendReportCardsToolStripMenuItem.Text = "Send Report Cards"
        AddHandler Me.sendReportCardsToolStripMenuItem.Click, AddressOf Me.SendReportCardsToolStripMenuItemClick
        '
        'toolStripSeparator17
        '
        Me.toolStripSeparator17.Name = "toolStripSeparator17"
        Me.toolStripSeparator17.Size = New System.Drawing.Size(267, 6)
        '
        'imageList1
        '
        Me.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imageList1.ImageSize = New System.Drawing.Size(86, 86)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'imageList2
        '
        Me.imageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imageList2.ImageSize = New System.Drawing.Size(40, 40)
        Me.imageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'panel15
        '
        Me.panel15.Controls.Add(Me.label23)
        Me.panel15.Controls.Add(Me.button43)
        Me.panel15.Controls.Add(Me.button41)
        Me.panel15.Controls.Add(Me.label24)
        Me.panel15.Controls.Add(Me.comboBox5)
        Me.panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel15.Location = New System.Drawing.Point(0, 0)
        Me.panel15.Name = "panel15"
        Me.panel15.Size = New System.Drawing.Size(666, 35)
        Me.panel15.TabIndex = 0
        '
        'label23
        '
        Me.label23.Dock = System.Windows.Forms.DockStyle.Left
        Me.label23.Font = New System.Drawing.Font("Segoe UI Semilight", 17.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label23.Location = New System.Drawing.Point(75, 0)
        Me.label23.Name = "label23"
        Me.label23.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.label23.Size = New System.Drawing.Size(147, 35)
        Me.label23.TabIndex = 0
        Me.label23.Text = "Classes"
        Me.label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'button43
        '
        Me.button43.BackgroundImage = CType(resources.GetObject("button43.BackgroundImage"),System.Drawing.Image)
        Me.button43.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button43.Dock = System.Windows.Forms.DockStyle.Left
        Me.button43.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button43.ImageIndex = 0
        Me.button43.Location = New System.Drawing.Point(37, 0)
        Me.button43.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.button43.Name = "button43"
        Me.button43.Size = New System.Drawing.Size(38, 35)
        Me.button43.TabIndex = 4
        Me.button43.UseVisualStyleBackColor = true
        AddHandler Me.button43.Click, AddressOf Me.Button43Click
        '
        'button41
        '
        Me.button41.BackgroundImage = CType(resources.GetObject("button41.BackgroundImage"),System.Drawing.Image)
        Me.button41.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button41.Dock = System.Windows.Forms.DockStyle.Left
        Me.button41.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button41.ImageKey = "(none)"
        Me.button41.Location = New System.Drawing.Point(0, 0)
        Me.button41.Margin = New System.Windows.Forms.Padding(0)
        Me.button41.Name = "button41"
        Me.button41.Size = New System.Drawing.Size(37, 35)
        Me.button41.TabIndex = 3
        Me.button41.UseVisualStyleBackColor = true
        Me.button41.Visible = false
        '
        'label24
        '
        Me.label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.label24.Font = New System.Drawing.Font("Calibri Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.label24.Location = New System.Drawing.Point(411, 4)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(99, 26)
        Me.label24.TabIndex = 2
        Me.label24.Text = "Views"
        Me.label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'comboBox5
        '
        Me.comboBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.comboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox5.Font = New System.Drawing.Font("Calibri Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.comboBox5.FormattingEnabled = true
        Me.comboBox5.Location = New System.Drawing.Point(517, 4)
        Me.comboBox5.Name = "comboBox5"
        Me.comboBox5.Size = New System.Drawing.Size(143, 27)
        Me.comboBox5.TabIndex = 1
        AddHandler Me.comboBox5.SelectionChangeCommitted, AddressOf Me.ComboBox5SelectionChangeCommitted
        '
        'panel32
        '
        Me.panel32.BackColor = System.Drawing.Color.FromArgb(CType(CType(100,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.panel32.Controls.Add(Me.label1)
        Me.panel32.Controls.Add(Me.button51)
        Me.panel32.Controls.Add(Me.button50)
        Me.panel32.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel32.Location = New System.Drawing.Point(0, 483)
        Me.panel32.Name = "panel32"
        Me.panel32.Size = New System.Drawing.Size(666, 42)
        Me.panel32.TabIndex = 3
        '
        'label1
        '
        Me.label1.AutoSize = true
        Me.label1.BackColor = System.Drawing.Color.Transparent
        Me.label1.ForeColor = System.Drawing.Color.White
        Me.label1.Location = New System.Drawing.Point(16, 13)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(109, 16)
        Me.label1.TabIndex = 1
        Me.label1.Text = "0 hidden classes"
        AddHandler Me.label1.Click, AddressOf Me.Label1Click
        '
        'button51
        '
        Me.button51.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.button51.Location = New System.Drawing.Point(500, 4)
        Me.button51.Name = "button51"
        Me.button51.Size = New System.Drawing.Size(155, 34)
        Me.button51.TabIndex = 0
        Me.button51.Text = "Syllabus Coverage"
        Me.button51.UseVisualStyleBackColor = true
        AddHandler Me.button51.Click, AddressOf Me.Button51Click
        '
        'button50
        '
        Me.button50.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.button50.Location = New System.Drawing.Point(323, 4)
        Me.button50.Name = "button50"
        Me.button50.Size = New System.Drawing.Size(171, 34)
        Me.button50.TabIndex = 0
        Me.button50.Text = "Syllabus Plan"
        Me.button50.UseVisualStyleBackColor = true
        AddHandler Me.button50.Click, AddressOf Me.Button50Click
        '
        'AcadClassesPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Acadpanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "AcadClassesPanel"
        Me.Size = New System.Drawing.Size(666, 525)
        AddHandler Load, AddressOf Me.AcadClassesPanelLoad
        Me.Acadpanel1.ResumeLayout(false)
        Me.panel24.ResumeLayout(false)
        Me.contextMenuStrip2.ResumeLayout(false)
        Me.panel15.ResumeLayout(false)
        Me.panel32.ResumeLayout(false)
        Me.panel32.PerformLayout
        Me.ResumeLayout(false)
    End Sub
End Class
