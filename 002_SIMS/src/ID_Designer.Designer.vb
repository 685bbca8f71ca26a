Partial Class ID_Designer
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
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
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node0")
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.button4 = New System.Windows.Forms.Button()
        Me.panel8 = New System.Windows.Forms.Panel()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.treeView1 = New System.Windows.Forms.TreeView()
        Me.panel6 = New System.Windows.Forms.Panel()
        Me.panel3 = New System.Windows.Forms.Panel()
        Me.propertyname = New System.Windows.Forms.Label()
        Me.propertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.panel4 = New System.Windows.Forms.Panel()
        Me.panel7 = New System.Windows.Forms.Panel()
        Me.pictureBox3 = New System.Windows.Forms.PictureBox()
        Me.pictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.panel5 = New System.Windows.Forms.Panel()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.saveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.importToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.exportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panel1.SuspendLayout
        Me.panel2.SuspendLayout
        Me.panel3.SuspendLayout
        Me.panel4.SuspendLayout
        Me.panel7.SuspendLayout
        CType(Me.pictureBox3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pictureBox2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panel5.SuspendLayout
        Me.contextMenuStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'panel1
        '
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Controls.Add(Me.button4)
        Me.panel1.Controls.Add(Me.panel8)
        Me.panel1.Controls.Add(Me.button3)
        Me.panel1.Controls.Add(Me.button2)
        Me.panel1.Controls.Add(Me.button1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(1184, 55)
        Me.panel1.TabIndex = 0
        '
        'button4
        '
        Me.button4.Font = New System.Drawing.Font("Wingdings 3", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2,Byte))
        Me.button4.Location = New System.Drawing.Point(116, 8)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(30, 35)
        Me.button4.TabIndex = 3
        Me.button4.Text = ChrW(&HF071)
        Me.button4.UseVisualStyleBackColor = true
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'panel8
        '
        Me.panel8.BackColor = System.Drawing.Color.White
        Me.panel8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel8.Location = New System.Drawing.Point(0, 48)
        Me.panel8.Name = "panel8"
        Me.panel8.Size = New System.Drawing.Size(1182, 5)
        Me.panel8.TabIndex = 2
        '
        'button3
        '
        Me.button3.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.button3.Location = New System.Drawing.Point(329, 11)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(140, 38)
        Me.button3.TabIndex = 1
        Me.button3.Text = "Back"
        Me.button3.UseVisualStyleBackColor = false
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button2
        '
        Me.button2.BackColor = System.Drawing.Color.White
        Me.button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.button2.Location = New System.Drawing.Point(190, 11)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(140, 38)
        Me.button2.TabIndex = 1
        Me.button2.Text = "Front"
        Me.button2.UseVisualStyleBackColor = false
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button1
        '
        Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.button1.Location = New System.Drawing.Point(7, 8)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(110, 35)
        Me.button1.TabIndex = 0
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = true
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'panel2
        '
        Me.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel2.Controls.Add(Me.treeView1)
        Me.panel2.Controls.Add(Me.panel6)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.panel2.Location = New System.Drawing.Point(0, 55)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(186, 607)
        Me.panel2.TabIndex = 1
        '
        'treeView1
        '
        Me.treeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.treeView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.treeView1.Location = New System.Drawing.Point(6, 18)
        Me.treeView1.Name = "treeView1"
        TreeNode1.Name = "Node0"
        TreeNode1.Text = "Node0"
        Me.treeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.treeView1.Size = New System.Drawing.Size(172, 321)
        Me.treeView1.TabIndex = 1
        AddHandler Me.treeView1.NodeMouseClick, AddressOf Me.TreeView1NodeMouseClick
        '
        'panel6
        '
        Me.panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.panel6.Location = New System.Drawing.Point(3, 359)
        Me.panel6.Name = "panel6"
        Me.panel6.Size = New System.Drawing.Size(176, 243)
        Me.panel6.TabIndex = 0
        '
        'panel3
        '
        Me.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel3.Controls.Add(Me.propertyname)
        Me.panel3.Controls.Add(Me.propertyGrid1)
        Me.panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.panel3.Location = New System.Drawing.Point(983, 55)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(201, 607)
        Me.panel3.TabIndex = 2
        '
        'propertyname
        '
        Me.propertyname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.propertyname.Location = New System.Drawing.Point(6, 13)
        Me.propertyname.Name = "propertyname"
        Me.propertyname.Size = New System.Drawing.Size(190, 23)
        Me.propertyname.TabIndex = 1
        Me.propertyname.Text = "label1"
        '
        'propertyGrid1
        '
        Me.propertyGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.propertyGrid1.Location = New System.Drawing.Point(5, 40)
        Me.propertyGrid1.Name = "propertyGrid1"
        Me.propertyGrid1.Size = New System.Drawing.Size(191, 554)
        Me.propertyGrid1.TabIndex = 0
        '
        'panel4
        '
        Me.panel4.AllowDrop = true
        Me.panel4.BackColor = System.Drawing.Color.Transparent
        Me.panel4.Controls.Add(Me.panel7)
        Me.panel4.Controls.Add(Me.pictureBox2)
        Me.panel4.Controls.Add(Me.pictureBox1)
        Me.panel4.Location = New System.Drawing.Point(5, 6)
        Me.panel4.Name = "panel4"
        Me.panel4.Size = New System.Drawing.Size(524, 322)
        Me.panel4.TabIndex = 3
        '
        'panel7
        '
        Me.panel7.AllowDrop = true
        Me.panel7.AutoSize = true
        Me.panel7.Controls.Add(Me.pictureBox3)
        Me.panel7.Location = New System.Drawing.Point(28, 28)
        Me.panel7.Name = "panel7"
        Me.panel7.Size = New System.Drawing.Size(52, 33)
        Me.panel7.TabIndex = 3
        AddHandler Me.panel7.DragDrop, AddressOf Me.Panel7DragDrop
        AddHandler Me.panel7.DragEnter, AddressOf Me.Panel7DragEnter
        '
        'pictureBox3
        '
        Me.pictureBox3.BackColor = System.Drawing.Color.White
        Me.pictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.pictureBox3.Name = "pictureBox3"
        Me.pictureBox3.Size = New System.Drawing.Size(41, 20)
        Me.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox3.TabIndex = 2
        Me.pictureBox3.TabStop = false
        AddHandler Me.pictureBox3.MouseMove, AddressOf Me.PictureBox3MouseMove
        AddHandler Me.pictureBox3.DragDrop, AddressOf Me.PictureBox3DragDrop
        AddHandler Me.pictureBox3.MouseClick, AddressOf Me.PictureBox3MouseClick
        AddHandler Me.pictureBox3.MouseDown, AddressOf Me.PictureBox3MouseDown
        AddHandler Me.pictureBox3.Paint, AddressOf Me.PictureBox3Paint
        AddHandler Me.pictureBox3.MouseUp, AddressOf Me.PictureBox3MouseUp
        AddHandler Me.pictureBox3.DragEnter, AddressOf Me.PictureBox3DragEnter
        '
        'pictureBox2
        '
        Me.pictureBox2.BackColor = System.Drawing.Color.White
        Me.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.pictureBox2.Location = New System.Drawing.Point(0, 28)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(28, 294)
        Me.pictureBox2.TabIndex = 1
        Me.pictureBox2.TabStop = false
        AddHandler Me.pictureBox2.Click, AddressOf Me.PictureBox2Click
        AddHandler Me.pictureBox2.Paint, AddressOf Me.PictureBox2Paint
        '
        'pictureBox1
        '
        Me.pictureBox1.BackColor = System.Drawing.Color.White
        Me.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(524, 28)
        Me.pictureBox1.TabIndex = 0
        Me.pictureBox1.TabStop = false
        AddHandler Me.pictureBox1.Paint, AddressOf Me.PictureBox1Paint
        '
        'panel5
        '
        Me.panel5.AutoScroll = true
        Me.panel5.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.panel5.Controls.Add(Me.panel4)
        Me.panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel5.Location = New System.Drawing.Point(186, 55)
        Me.panel5.Name = "panel5"
        Me.panel5.Size = New System.Drawing.Size(797, 607)
        Me.panel5.TabIndex = 4
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 13!)
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.saveToolStripMenuItem, Me.importToolStripMenuItem, Me.exportToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = false
        Me.contextMenuStrip1.Size = New System.Drawing.Size(115, 94)
        '
        'saveToolStripMenuItem
        '
        Me.saveToolStripMenuItem.Name = "saveToolStripMenuItem"
        Me.saveToolStripMenuItem.Size = New System.Drawing.Size(114, 30)
        Me.saveToolStripMenuItem.Text = "Save"
        AddHandler Me.saveToolStripMenuItem.Click, AddressOf Me.SaveToolStripMenuItemClick
        '
        'importToolStripMenuItem
        '
        Me.importToolStripMenuItem.Name = "importToolStripMenuItem"
        Me.importToolStripMenuItem.Size = New System.Drawing.Size(114, 30)
        Me.importToolStripMenuItem.Text = "Import"
        AddHandler Me.importToolStripMenuItem.Click, AddressOf Me.ImportToolStripMenuItemClick
        '
        'exportToolStripMenuItem
        '
        Me.exportToolStripMenuItem.Name = "exportToolStripMenuItem"
        Me.exportToolStripMenuItem.Size = New System.Drawing.Size(114, 30)
        Me.exportToolStripMenuItem.Text = "Export"
        AddHandler Me.exportToolStripMenuItem.Click, AddressOf Me.ExportToolStripMenuItemClick
        '
        'ID_Designer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 662)
        Me.Controls.Add(Me.panel5)
        Me.Controls.Add(Me.panel3)
        Me.Controls.Add(Me.panel2)
        Me.Controls.Add(Me.panel1)
        Me.Name = "ID_Designer"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ID Designer"
        AddHandler Load, AddressOf Me.ID_DesignerLoad
        Me.panel1.ResumeLayout(false)
        Me.panel2.ResumeLayout(false)
        Me.panel3.ResumeLayout(false)
        Me.panel4.ResumeLayout(false)
        Me.panel4.PerformLayout
        Me.panel7.ResumeLayout(false)
        CType(Me.pictureBox3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pictureBox2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pictureBox1,System.ComponentModel.ISupportInitialize).EndInit
        Me.panel5.ResumeLayout(false)
        Me.contextMenuStrip1.ResumeLayout(false)
        Me.ResumeLayout(false)
    End Sub
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private exportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private importToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private saveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private button4 As System.Windows.Forms.Button
	Private button2 As System.Windows.Forms.Button
	Private button3 As System.Windows.Forms.Button
	Private panel8 As System.Windows.Forms.Panel
	Private treeView1 As System.Windows.Forms.TreeView
	Private button1 As System.Windows.Forms.Button
	Private panel7 As System.Windows.Forms.Panel
	Private panel6 As System.Windows.Forms.Panel
	Private panel5 As System.Windows.Forms.Panel
	Public propertyname As System.Windows.Forms.Label
	Public propertyGrid1 As System.Windows.Forms.PropertyGrid
	Private pictureBox3 As System.Windows.Forms.PictureBox
	Private pictureBox1 As System.Windows.Forms.PictureBox
	Private pictureBox2 As System.Windows.Forms.PictureBox
	Private panel4 As System.Windows.Forms.Panel
	Private panel3 As System.Windows.Forms.Panel
	Private panel2 As System.Windows.Forms.Panel
	Private panel1 As System.Windows.Forms.Panel
End Class
