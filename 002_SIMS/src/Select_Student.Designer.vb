Partial Class Select_Student
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
Me.label2 = New System.Windows.Forms.Label()
Me.textBox1 = New System.Windows.Forms.TextBox()
Me.button2 = New System.Windows.Forms.Button()
Me.button1 = New System.Windows.Forms.Button()
Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
Me.addTeacherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
Me.editTeacherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
Me.label1 = New System.Windows.Forms.Label()
Me.listBox1 = New System.Windows.Forms.ListBox()
Me.contextMenuStrip1.SuspendLayout
Me.SuspendLayout
'
'label2
'
Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
Me.label2.AutoSize = true
Me.label2.Location = New System.Drawing.Point(9, 469)
Me.label2.Name = "label2"
Me.label2.Size = New System.Drawing.Size(60, 20)
Me.label2.TabIndex = 12
Me.label2.Text = "Search"
'
'textBox1
'
Me.textBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.textBox1.Location = New System.Drawing.Point(86, 466)
Me.textBox1.Name = "textBox1"
Me.textBox1.Size = New System.Drawing.Size(289, 26)
Me.textBox1.TabIndex = 11
AddHandler Me.textBox1.KeyUp, AddressOf Me.TextBox1KeyUp
'
'button2
'
Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.button2.Enabled = false
Me.button2.Location = New System.Drawing.Point(180, 497)
Me.button2.Name = "button2"
Me.button2.Size = New System.Drawing.Size(94, 37)
Me.button2.TabIndex = 10
Me.button2.Text = "Select"
Me.button2.UseVisualStyleBackColor = true
AddHandler Me.button2.Click, AddressOf Me.Button2Click
'
'button1
'
Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.button1.Location = New System.Drawing.Point(285, 497)
Me.button1.Name = "button1"
Me.button1.Size = New System.Drawing.Size(86, 38)
Me.button1.TabIndex = 9
Me.button1.Text = "Close"
Me.button1.UseVisualStyleBackColor = true
AddHandler Me.button1.Click, AddressOf Me.Button1Click
'
'contextMenuStrip1
'
Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addTeacherToolStripMenuItem, Me.editTeacherToolStripMenuItem})
Me.contextMenuStrip1.Name = "contextMenuStrip1"
Me.contextMenuStrip1.ShowImageMargin = false
Me.contextMenuStrip1.Size = New System.Drawing.Size(115, 48)
'
'addTeacherToolStripMenuItem
'
Me.addTeacherToolStripMenuItem.Name = "addTeacherToolStripMenuItem"
Me.addTeacherToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
Me.addTeacherToolStripMenuItem.Text = "Add Teacher"
'
'editTeacherToolStripMenuItem
'
Me.editTeacherToolStripMenuItem.Name = "editTeacherToolStripMenuItem"
Me.editTeacherToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
Me.editTeacherToolStripMenuItem.Text = "Edit Teacher"
'
'label1
'
Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.label1.Location = New System.Drawing.Point(7, 11)
Me.label1.Name = "label1"
Me.label1.Size = New System.Drawing.Size(219, 26)
Me.label1.TabIndex = 8
Me.label1.Text = "List of Students"
'
'listBox1
'
Me.listBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right,System.Windows.Forms.AnchorStyles)
Me.listBox1.ContextMenuStrip = Me.contextMenuStrip1
Me.listBox1.FormattingEnabled = true
Me.listBox1.ItemHeight = 20
Me.listBox1.Location = New System.Drawing.Point(5, 39)
Me.listBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.listBox1.Name = "listBox1"
Me.listBox1.Size = New System.Drawing.Size(370, 424)
Me.listBox1.TabIndex = 7
AddHandler Me.listBox1.Click, AddressOf Me.ListBox1Click
AddHandler Me.listBox1.DoubleClick, AddressOf Me.ListBox1DoubleClick
'
'Select_Student
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 20!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(381, 546)
Me.Controls.Add(Me.label2)
Me.Controls.Add(Me.textBox1)
Me.Controls.Add(Me.button2)
Me.Controls.Add(Me.button1)
Me.Controls.Add(Me.label1)
Me.Controls.Add(Me.listBox1)
Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!)
Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
Me.MaximizeBox = false
Me.MinimizeBox = false
Me.Name = "Select_Student"
Me.ShowIcon = false
Me.ShowInTaskbar = false
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "Select Student"
AddHandler Load, AddressOf Me.Select_StudentLoad
Me.contextMenuStrip1.ResumeLayout(false)
Me.ResumeLayout(false)
Me.PerformLayout
End Sub
	Private label2 As System.Windows.Forms.Label
	Private textBox1 As System.Windows.Forms.TextBox
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private listBox1 As System.Windows.Forms.ListBox
	Private editTeacherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private addTeacherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Private label1 As System.Windows.Forms.Label
End Class
