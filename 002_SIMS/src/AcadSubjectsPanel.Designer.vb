Partial Class AcadSubjectsPanel
	Inherits System.Windows.Forms.UserControl
	
	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Private mergeDataAndDeleteSubjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addManySubjectsAtOnceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private syllabusCoverageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Public imageList2 As System.Windows.Forms.ImageList
	Public imageList1 As System.Windows.Forms.ImageList
	Private comboBox6 As System.Windows.Forms.ComboBox
	Private label25 As System.Windows.Forms.Label
	Private button45 As System.Windows.Forms.Button
	Private button44 As System.Windows.Forms.Button
	Private label26 As System.Windows.Forms.Label
	Private panel16 As System.Windows.Forms.Panel
	Private linkLabel5 As System.Windows.Forms.LinkLabel
	Private label68 As System.Windows.Forms.Label
	Private panel25 As System.Windows.Forms.Panel
	Private label77 As System.Windows.Forms.Label
	Private label78 As System.Windows.Forms.Label
	Private panel30 As System.Windows.Forms.Panel
	Private listView4 As System.Windows.Forms.ListView
	Private linkLabel8 As System.Windows.Forms.LinkLabel
	Private linkLabel9 As System.Windows.Forms.LinkLabel
	Private panel31 As System.Windows.Forms.Panel
	Private Acadpanel2 As System.Windows.Forms.Panel
	Private deleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private copySubjectToToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private copySubjectsFromToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private editToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private openToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
	
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim listViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("fgf")
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AcadSubjectsPanel))
		Me.contextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.openToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.editToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.addToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.addManySubjectsAtOnceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.copySubjectsFromToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.copySubjectToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.deleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.syllabusCoverageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.Acadpanel2 = New System.Windows.Forms.Panel()
		Me.panel31 = New System.Windows.Forms.Panel()
		Me.linkLabel9 = New System.Windows.Forms.LinkLabel()
		Me.linkLabel8 = New System.Windows.Forms.LinkLabel()
		Me.listView4 = New System.Windows.Forms.ListView()
		Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.imageList2 = New System.Windows.Forms.ImageList(Me.components)
		Me.panel30 = New System.Windows.Forms.Panel()
		Me.label78 = New System.Windows.Forms.Label()
		Me.label77 = New System.Windows.Forms.Label()
		Me.panel25 = New System.Windows.Forms.Panel()
		Me.label68 = New System.Windows.Forms.Label()
		Me.linkLabel5 = New System.Windows.Forms.LinkLabel()
		Me.panel16 = New System.Windows.Forms.Panel()
		Me.label26 = New System.Windows.Forms.Label()
		Me.button44 = New System.Windows.Forms.Button()
		Me.button45 = New System.Windows.Forms.Button()
		Me.label25 = New System.Windows.Forms.Label()
		Me.comboBox6 = New System.Windows.Forms.ComboBox()
		Me.mergeDataAndDeleteSubjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.contextMenuStrip3.SuspendLayout()
		Me.Acadpanel2.SuspendLayout()
		Me.panel31.SuspendLayout()
		Me.panel30.SuspendLayout()
		Me.panel25.SuspendLayout()
		Me.panel16.SuspendLayout()
		Me.SuspendLayout()
		'
		'contextMenuStrip3
		'
		Me.contextMenuStrip3.Font = New System.Drawing.Font("Segoe UI", 11.0!)
		Me.contextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.openToolStripMenuItem, Me.editToolStripMenuItem, Me.addToolStripMenuItem, Me.addManySubjectsAtOnceToolStripMenuItem, Me.copySubjectsFromToolStripMenuItem, Me.copySubjectToToolStripMenuItem, Me.mergeDataAndDeleteSubjectToolStripMenuItem, Me.deleteToolStripMenuItem, Me.syllabusCoverageToolStripMenuItem})
		Me.contextMenuStrip3.Name = "contextMenuStrip3"
		Me.contextMenuStrip3.ShowImageMargin = false
		Me.contextMenuStrip3.Size = New System.Drawing.Size(232, 242)
		AddHandler Me.contextMenuStrip3.Opening, AddressOf Me.ContextMenuStrip3Opening
		'
		'openToolStripMenuItem
		'
		Me.openToolStripMenuItem.AutoToolTip = true
		Me.openToolStripMenuItem.Name = "openToolStripMenuItem"
		Me.openToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O),System.Windows.Forms.Keys)
		Me.openToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.openToolStripMenuItem.Text = "Open Subject"
		Me.openToolStripMenuItem.ToolTipText = "Open Subject to view/edit marks"
		AddHandler Me.openToolStripMenuItem.Click, AddressOf Me.OpenToolStripMenuItemClick
		'
		'editToolStripMenuItem
		'
		Me.editToolStripMenuItem.Name = "editToolStripMenuItem"
		Me.editToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E),System.Windows.Forms.Keys)
		Me.editToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.editToolStripMenuItem.Text = "Edit Subject"
		Me.editToolStripMenuItem.ToolTipText = "Edit selected subject"
		AddHandler Me.editToolStripMenuItem.Click, AddressOf Me.EditToolStripMenuItemClick
		'
		'addToolStripMenuItem
		'
		Me.addToolStripMenuItem.Name = "addToolStripMenuItem"
		Me.addToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N),System.Windows.Forms.Keys)
		Me.addToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.addToolStripMenuItem.Text = "Add subject"
		Me.addToolStripMenuItem.ToolTipText = "Add a new Subject to current class"
		AddHandler Me.addToolStripMenuItem.Click, AddressOf Me.AddToolStripMenuItemClick
		'
		'addManySubjectsAtOnceToolStripMenuItem
		'
		Me.addManySubjectsAtOnceToolStripMenuItem.Name = "addManySubjectsAtOnceToolStripMenuItem"
		Me.addManySubjectsAtOnceToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.addManySubjectsAtOnceToolStripMenuItem.Text = "Add many subjects at once"
		AddHandler Me.addManySubjectsAtOnceToolStripMenuItem.Click, AddressOf Me.AddManySubjectsAtOnceToolStripMenuItemClick
		'
		'copySubjectsFromToolStripMenuItem
		'
		Me.copySubjectsFromToolStripMenuItem.Name = "copySubjectsFromToolStripMenuItem"
		Me.copySubjectsFromToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.copySubjectsFromToolStripMenuItem.Text = "Copy Subjects From . . ."
		AddHandler Me.copySubjectsFromToolStripMenuItem.Click, AddressOf Me.CopySubjectsFromToolStripMenuItemClick
		'
		'copySubjectToToolStripMenuItem
		'
		Me.copySubjectToToolStripMenuItem.Name = "copySubjectToToolStripMenuItem"
		Me.copySubjectToToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.copySubjectToToolStripMenuItem.Text = "Copy Subject to . . ."
		AddHandler Me.copySubjectToToolStripMenuItem.Click, AddressOf Me.CopySubjectToToolStripMenuItemClick
		'
		'deleteToolStripMenuItem
		'
		Me.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem"
		Me.deleteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete),System.Windows.Forms.Keys)
		Me.deleteToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.deleteToolStripMenuItem.Text = "Delete Subject"
		Me.deleteToolStripMenuItem.ToolTipText = "Delete selected subject"
		AddHandler Me.deleteToolStripMenuItem.Click, AddressOf Me.DeleteToolStripMenuItemClick
		'
		'syllabusCoverageToolStripMenuItem
		'
		Me.syllabusCoverageToolStripMenuItem.Name = "syllabusCoverageToolStripMenuItem"
		Me.syllabusCoverageToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.syllabusCoverageToolStripMenuItem.Text = "Syllabus Coverage"
		AddHandler Me.syllabusCoverageToolStripMenuItem.Click, AddressOf Me.SyllabusCoverageToolStripMenuItemClick
		'
		'Acadpanel2
		'
		Me.Acadpanel2.Controls.Add(Me.panel31)
		Me.Acadpanel2.Controls.Add(Me.listView4)
		Me.Acadpanel2.Controls.Add(Me.panel30)
		Me.Acadpanel2.Controls.Add(Me.panel25)
		Me.Acadpanel2.Controls.Add(Me.panel16)
		Me.Acadpanel2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Acadpanel2.Location = New System.Drawing.Point(0, 0)
		Me.Acadpanel2.Name = "Acadpanel2"
		Me.Acadpanel2.Size = New System.Drawing.Size(666, 502)
		Me.Acadpanel2.TabIndex = 14
		'
		'panel31
		'
		Me.panel31.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.panel31.Controls.Add(Me.linkLabel9)
		Me.panel31.Controls.Add(Me.linkLabel8)
		Me.panel31.Location = New System.Drawing.Point(174, 198)
		Me.panel31.Name = "panel31"
		Me.panel31.Size = New System.Drawing.Size(340, 103)
		Me.panel31.TabIndex = 4
		Me.panel31.Visible = false
		'
		'linkLabel9
		'
		Me.linkLabel9.Font = New System.Drawing.Font("Calibri Light", 14.75!)
		Me.linkLabel9.Location = New System.Drawing.Point(19, 17)
		Me.linkLabel9.Name = "linkLabel9"
		Me.linkLabel9.Size = New System.Drawing.Size(308, 30)
		Me.linkLabel9.TabIndex = 0
		Me.linkLabel9.TabStop = true
		Me.linkLabel9.Text = "Add Subject"
		Me.linkLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		AddHandler Me.linkLabel9.LinkClicked, AddressOf Me.LinkLabel9LinkClicked
		'
		'linkLabel8
		'
		Me.linkLabel8.Font = New System.Drawing.Font("Calibri Light", 14.75!)
		Me.linkLabel8.Location = New System.Drawing.Point(19, 55)
		Me.linkLabel8.Name = "linkLabel8"
		Me.linkLabel8.Size = New System.Drawing.Size(307, 30)
		Me.linkLabel8.TabIndex = 0
		Me.linkLabel8.TabStop = true
		Me.linkLabel8.Text = "Copy Subjects From Another Class"
		Me.linkLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		AddHandler Me.linkLabel8.LinkClicked, AddressOf Me.LinkLabel8LinkClicked
		'
		'listView4
		'
		Me.listView4.ContextMenuStrip = Me.contextMenuStrip3
		Me.listView4.Dock = System.Windows.Forms.DockStyle.Fill
		Me.listView4.Items.AddRange(New System.Windows.Forms.ListViewItem() {listViewItem2})
		Me.listView4.LargeImageList = Me.imageList1
		Me.listView4.Location = New System.Drawing.Point(0, 35)
		Me.listView4.Name = "listView4"
		Me.listView4.ShowItemToolTips = true
		Me.listView4.Size = New System.Drawing.Size(666, 427)
		Me.listView4.SmallImageList = Me.imageList2
		Me.listView4.TabIndex = 1
		Me.listView4.UseCompatibleStateImageBehavior = false
		AddHandler Me.listView4.ItemActivate, AddressOf Me.ListView4ItemActivate
		AddHandler Me.listView4.SelectedIndexChanged, AddressOf Me.ListView4SelectedIndexChanged
		AddHandler Me.listView4.MouseDown, AddressOf Me.ListView4MouseDown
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
		'panel30
		'
		Me.panel30.Controls.Add(Me.label78)
		Me.panel30.Controls.Add(Me.label77)
		Me.panel30.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.panel30.Location = New System.Drawing.Point(0, 462)
		Me.panel30.Name = "panel30"
		Me.panel30.Size = New System.Drawing.Size(666, 40)
		Me.panel30.TabIndex = 3
		'
		'label78
		'
		Me.label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label78.Location = New System.Drawing.Point(193, 8)
		Me.label78.Name = "label78"
		Me.label78.Size = New System.Drawing.Size(235, 25)
		Me.label78.TabIndex = 1
		Me.label78.Text = "0"
		Me.label78.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label77
		'
		Me.label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label77.Location = New System.Drawing.Point(3, 6)
		Me.label77.Name = "label77"
		Me.label77.Size = New System.Drawing.Size(175, 28)
		Me.label77.TabIndex = 0
		Me.label77.Text = "Number of Subjects:"
		Me.label77.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'panel25
		'
		Me.panel25.Controls.Add(Me.label68)
		Me.panel25.Controls.Add(Me.linkLabel5)
		Me.panel25.Location = New System.Drawing.Point(212, 220)
		Me.panel25.Name = "panel25"
		Me.panel25.Size = New System.Drawing.Size(334, 110)
		Me.panel25.TabIndex = 2
		'
		'label68
		'
		Me.label68.Location = New System.Drawing.Point(18, 15)
		Me.label68.Name = "label68"
		Me.label68.Size = New System.Drawing.Size(325, 43)
		Me.label68.TabIndex = 1
		Me.label68.Text = "There are no Subjects currently allocated for this class."
		'
		'linkLabel5
		'
		Me.linkLabel5.Location = New System.Drawing.Point(76, 58)
		Me.linkLabel5.Name = "linkLabel5"
		Me.linkLabel5.Size = New System.Drawing.Size(221, 27)
		Me.linkLabel5.TabIndex = 0
		Me.linkLabel5.TabStop = true
		Me.linkLabel5.Text = "Add Subject"
		AddHandler Me.linkLabel5.LinkClicked, AddressOf Me.LinkLabel9LinkClicked
		'
		'panel16
		'
		Me.panel16.Controls.Add(Me.label26)
		Me.panel16.Controls.Add(Me.button44)
		Me.panel16.Controls.Add(Me.button45)
		Me.panel16.Controls.Add(Me.label25)
		Me.panel16.Controls.Add(Me.comboBox6)
		Me.panel16.Dock = System.Windows.Forms.DockStyle.Top
		Me.panel16.Location = New System.Drawing.Point(0, 0)
		Me.panel16.Name = "panel16"
		Me.panel16.Size = New System.Drawing.Size(666, 35)
		Me.panel16.TabIndex = 0
		'
		'label26
		'
		Me.label26.Dock = System.Windows.Forms.DockStyle.Left
		Me.label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label26.Location = New System.Drawing.Point(75, 0)
		Me.label26.Name = "label26"
		Me.label26.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
		Me.label26.Size = New System.Drawing.Size(198, 35)
		Me.label26.TabIndex = 0
		Me.label26.Text = "Subjects"
		Me.label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'button44
		'
		Me.button44.BackgroundImage = CType(resources.GetObject("button44.BackgroundImage"),System.Drawing.Image)
		Me.button44.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
		Me.button44.Dock = System.Windows.Forms.DockStyle.Left
		Me.button44.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button44.ImageIndex = 0
		Me.button44.Location = New System.Drawing.Point(37, 0)
		Me.button44.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
		Me.button44.Name = "button44"
		Me.button44.Size = New System.Drawing.Size(38, 35)
		Me.button44.TabIndex = 6
		Me.button44.UseVisualStyleBackColor = true
		AddHandler Me.button44.Click, AddressOf Me.Button44Click
		'
		'button45
		'
		Me.button45.BackgroundImage = CType(resources.GetObject("button45.BackgroundImage"),System.Drawing.Image)
		Me.button45.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
		Me.button45.Dock = System.Windows.Forms.DockStyle.Left
		Me.button45.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button45.ImageKey = "appbar.arrow.left.png"
		Me.button45.Location = New System.Drawing.Point(0, 0)
		Me.button45.Margin = New System.Windows.Forms.Padding(0)
		Me.button45.Name = "button45"
		Me.button45.Size = New System.Drawing.Size(37, 35)
		Me.button45.TabIndex = 5
		Me.button45.UseVisualStyleBackColor = true
		AddHandler Me.button45.Click, AddressOf Me.Button45Click
		'
		'label25
		'
		Me.label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label25.AutoSize = true
		Me.label25.Font = New System.Drawing.Font("Calibri", 12.25!)
		Me.label25.Location = New System.Drawing.Point(461, 7)
		Me.label25.Name = "label25"
		Me.label25.Size = New System.Drawing.Size(51, 21)
		Me.label25.TabIndex = 2
		Me.label25.Text = "Views"
		'
		'comboBox6
		'
		Me.comboBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.comboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox6.Font = New System.Drawing.Font("Calibri", 12.25!)
		Me.comboBox6.FormattingEnabled = true
		Me.comboBox6.Location = New System.Drawing.Point(523, 4)
		Me.comboBox6.Name = "comboBox6"
		Me.comboBox6.Size = New System.Drawing.Size(136, 27)
		Me.comboBox6.TabIndex = 1
		AddHandler Me.comboBox6.SelectionChangeCommitted, AddressOf Me.ComboBox6SelectionChangeCommitted
		'
		'mergeDataAndDeleteSubjectToolStripMenuItem
		'
		Me.mergeDataAndDeleteSubjectToolStripMenuItem.Name = "mergeDataAndDeleteSubjectToolStripMenuItem"
		Me.mergeDataAndDeleteSubjectToolStripMenuItem.Size = New System.Drawing.Size(231, 24)
		Me.mergeDataAndDeleteSubjectToolStripMenuItem.Text = "Merge Subject data"
		AddHandler Me.mergeDataAndDeleteSubjectToolStripMenuItem.Click, AddressOf Me.MergeDataAndDeleteSubjectToolStripMenuItemClick
		'
		'AcadSubjectsPanel
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.Acadpanel2)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "AcadSubjectsPanel"
		Me.Size = New System.Drawing.Size(666, 502)
		AddHandler Load, AddressOf Me.AcadSubjectsPanelLoad
		Me.contextMenuStrip3.ResumeLayout(false)
		Me.Acadpanel2.ResumeLayout(false)
		Me.panel31.ResumeLayout(false)
		Me.panel30.ResumeLayout(false)
		Me.panel25.ResumeLayout(false)
		Me.panel16.ResumeLayout(false)
		Me.panel16.PerformLayout
		Me.ResumeLayout(false)
	End Sub
End Class
