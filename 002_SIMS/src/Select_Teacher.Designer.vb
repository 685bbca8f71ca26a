<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Select_Teacher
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
        Me.listBox1 = New System.Windows.Forms.ListBox()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.addTeacherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.editTeacherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.button3 = New System.Windows.Forms.Button()
        Me.contextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'listBox1
        '
        Me.listBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listBox1.ContextMenuStrip = Me.contextMenuStrip1
        Me.listBox1.FormattingEnabled = True
        Me.listBox1.ItemHeight = 20
        Me.listBox1.Location = New System.Drawing.Point(7, 36)
        Me.listBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.listBox1.Name = "listBox1"
        Me.listBox1.Size = New System.Drawing.Size(370, 424)
        Me.listBox1.TabIndex = 0
        AddHandler Me.listBox1.DoubleClick, AddressOf Me.ListBox1DoubleClick
        AddHandler Me.listBox1.Click, AddressOf Me.ListBox1Click
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addTeacherToolStripMenuItem, Me.editTeacherToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(115, 48)
        '
        'addTeacherToolStripMenuItem
        '
        Me.addTeacherToolStripMenuItem.Name = "addTeacherToolStripMenuItem"
        Me.addTeacherToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.addTeacherToolStripMenuItem.Text = "Add Teacher"
        AddHandler Me.addTeacherToolStripMenuItem.Click, AddressOf Me.Button3Click
        '
        'editTeacherToolStripMenuItem
        '
        Me.editTeacherToolStripMenuItem.Name = "editTeacherToolStripMenuItem"
        Me.editTeacherToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.editTeacherToolStripMenuItem.Text = "Edit Teacher"
        AddHandler Me.editTeacherToolStripMenuItem.Click, AddressOf Me.EditTeacherToolStripMenuItemClick
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(9, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(219, 26)
        Me.label1.TabIndex = 1
        Me.label1.Text = "List of Teachers"
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(287, 494)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(86, 38)
        Me.button1.TabIndex = 2
        Me.button1.Text = "Close"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Enabled = False
        Me.button2.Location = New System.Drawing.Point(182, 494)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(94, 37)
        Me.button2.TabIndex = 3
        Me.button2.Text = "Select"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'textBox1
        '
        Me.textBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBox1.Location = New System.Drawing.Point(88, 463)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(258, 26)
        Me.textBox1.TabIndex = 4
        AddHandler Me.textBox1.KeyUp, AddressOf Me.TextBox1KeyUp
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(11, 466)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(60, 20)
        Me.label2.TabIndex = 5
        Me.label2.Text = "Search"
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button3.Location = New System.Drawing.Point(346, 462)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(29, 28)
        Me.button3.TabIndex = 6
        Me.button3.Text = "+"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'Select_Teacher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 546)
        Me.ControlBox = False
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.listBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Select_Teacher"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Teacher"
        AddHandler Load, AddressOf Me.Select_TeacherLoad
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private editTeacherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addTeacherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private button3 As System.Windows.Forms.Button
    Private label2 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private listBox1 As System.Windows.Forms.ListBox
End Class
