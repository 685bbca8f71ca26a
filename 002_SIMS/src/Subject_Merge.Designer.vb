<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Subject_Merge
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
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.comboBox2 = New System.Windows.Forms.ComboBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mergeSubjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(135, 16)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Merge Subject Marks"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(12, 40)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(51, 16)
        Me.label2.TabIndex = 1
        Me.label2.Text = "Source"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(12, 67)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(75, 16)
        Me.label3.TabIndex = 1
        Me.label3.Text = "Destination"
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Location = New System.Drawing.Point(103, 37)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(315, 24)
        Me.comboBox1.TabIndex = 2
        '
        'comboBox2
        '
        Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox2.FormattingEnabled = True
        Me.comboBox2.Location = New System.Drawing.Point(103, 67)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.Size = New System.Drawing.Size(315, 24)
        Me.comboBox2.TabIndex = 3
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(333, 101)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(84, 34)
        Me.button1.TabIndex = 4
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(215, 101)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(84, 34)
        Me.button2.TabIndex = 4
        Me.button2.Text = "Merge"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button3.Location = New System.Drawing.Point(299, 101)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(28, 34)
        Me.button3.TabIndex = 4
        Me.button3.Text = "▼"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mergeSubjectsToolStripMenuItem, Me.mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(270, 70)
        '
        'mergeSubjectsToolStripMenuItem
        '
        Me.mergeSubjectsToolStripMenuItem.Name = "mergeSubjectsToolStripMenuItem"
        Me.mergeSubjectsToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.mergeSubjectsToolStripMenuItem.Text = "Merge Subjects"
        AddHandler Me.mergeSubjectsToolStripMenuItem.Click, AddressOf Me.Button2Click
        '
        'mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem
        '
        Me.mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem.Name = "mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem"
        Me.mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem.Text = "Merge Subjects and Delete Source subject"
        AddHandler Me.mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem.Click, AddressOf Me.MergeSubjectsAndDeleteSouceSubjectToolStripMenuItemClick
        '
        'Subject_Merge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(433, 147)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.comboBox2)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Subject_Merge"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Subjects Merge"
        AddHandler Load, AddressOf Me.Subject_MergeLoad
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout
    End Sub
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private mergeSubjectsAndDeleteSouceSubjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private mergeSubjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private button3 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private comboBox2 As System.Windows.Forms.ComboBox
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private label3 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private label1 As System.Windows.Forms.Label
End Class
