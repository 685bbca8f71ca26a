Partial Class Subjects_panel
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
        Me.toolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.flowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.button4 = New System.Windows.Forms.Button()
        Me.checkBox1 = New System.Windows.Forms.CheckBox()
        Me.removeSubjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.addSubjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.button3 = New System.Windows.Forms.Button()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.button2 = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.flp = New System.Windows.Forms.FlowLayoutPanel()
        Me.contextMenuStrip1.SuspendLayout()
        Me.flowLayoutPanel1.SuspendLayout()
        Me.contextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolStripMenuItem2
        '
        Me.toolStripMenuItem2.Name = "toolStripMenuItem2"
        Me.toolStripMenuItem2.Size = New System.Drawing.Size(128, 24)
        Me.toolStripMenuItem2.Text = "By Class"
        AddHandler Me.toolStripMenuItem2.Click, AddressOf Me.ToolStripMenuItem2Click
        '
        'toolStripMenuItem1
        '
        Me.toolStripMenuItem1.Name = "toolStripMenuItem1"
        Me.toolStripMenuItem1.Size = New System.Drawing.Size(128, 24)
        Me.toolStripMenuItem1.Text = "By Subjects"
        AddHandler Me.toolStripMenuItem1.Click, AddressOf Me.ToolStripMenuItem1Click
        '
        'contextMenuStrip2
        '
        Me.contextMenuStrip2.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.contextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem1, Me.toolStripMenuItem2})
        Me.contextMenuStrip2.Name = "contextMenuStrip1"
        Me.contextMenuStrip2.ShowImageMargin = False
        Me.contextMenuStrip2.Size = New System.Drawing.Size(129, 74)
        '
        'flowLayoutPanel1
        '
        Me.flowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flowLayoutPanel1.Controls.Add(Me.button1)
        Me.flowLayoutPanel1.Controls.Add(Me.button3)
        Me.flowLayoutPanel1.Controls.Add(Me.button2)
        Me.flowLayoutPanel1.Controls.Add(Me.button4)
        Me.flowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.flowLayoutPanel1.Location = New System.Drawing.Point(319, 292)
        Me.flowLayoutPanel1.Name = "flowLayoutPanel1"
        Me.flowLayoutPanel1.Size = New System.Drawing.Size(459, 47)
        Me.flowLayoutPanel1.TabIndex = 7
        '
        'button4
        '
        Me.button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button4.Location = New System.Drawing.Point(29, 4)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(100, 39)
        Me.button4.TabIndex = 6
        Me.button4.Text = "Settings"
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'checkBox1
        '
        Me.checkBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.checkBox1.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkBox1.Location = New System.Drawing.Point(18, 303)
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.Size = New System.Drawing.Size(173, 29)
        Me.checkBox1.TabIndex = 5
        Me.checkBox1.Text = "By Specialty"
        Me.checkBox1.UseVisualStyleBackColor = True
        AddHandler Me.checkBox1.Click, AddressOf Me.CheckBox1Click
        '
        'removeSubjectToolStripMenuItem
        '
        Me.removeSubjectToolStripMenuItem.Name = "removeSubjectToolStripMenuItem"
        Me.removeSubjectToolStripMenuItem.Size = New System.Drawing.Size(160, 24)
        Me.removeSubjectToolStripMenuItem.Text = "Remove Subject"
        Me.removeSubjectToolStripMenuItem.Visible = False
        AddHandler Me.removeSubjectToolStripMenuItem.Click, AddressOf Me.RemoveSubjectToolStripMenuItemClick
        '
        'addSubjectToolStripMenuItem
        '
        Me.addSubjectToolStripMenuItem.Enabled = False
        Me.addSubjectToolStripMenuItem.Name = "addSubjectToolStripMenuItem"
        Me.addSubjectToolStripMenuItem.Size = New System.Drawing.Size(160, 24)
        Me.addSubjectToolStripMenuItem.Text = "Add Subject"
        AddHandler Me.addSubjectToolStripMenuItem.Click, AddressOf Me.AddSubjectToolStripMenuItemClick
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addSubjectToolStripMenuItem, Me.removeSubjectToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(161, 52)
        '
        'linkLabel1
        '
        Me.linkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.linkLabel1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkLabel1.Location = New System.Drawing.Point(725, 8)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(50, 30)
        Me.linkLabel1.TabIndex = 4
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "Edit"
        Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button3.Location = New System.Drawing.Point(236, 3)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(119, 40)
        Me.button3.TabIndex = 1
        Me.button3.Text = "Add Subject"
        Me.button3.UseVisualStyleBackColor = True
        Me.button3.Visible = False
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'comboBox1
        '
        Me.comboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Location = New System.Drawing.Point(491, 7)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(224, 33)
        Me.comboBox1.TabIndex = 3
        AddHandler Me.comboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
        '
        'label2
        '
        Me.label2.BackColor = System.Drawing.Color.Transparent
        Me.label2.Font = New System.Drawing.Font("Segoe UI Semilight", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(343, 7)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(142, 34)
        Me.label2.TabIndex = 2
        Me.label2.Text = "Department"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(135, 3)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(95, 40)
        Me.button2.TabIndex = 1
        Me.button2.Text = "Print"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.Color.Transparent
        Me.label1.Font = New System.Drawing.Font("Segoe UI Semilight", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(19, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(209, 34)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Select Subject"
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(361, 3)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(95, 40)
        Me.button1.TabIndex = 1
        Me.button1.Text = "Close"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'flp
        '
        Me.flp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flp.AutoScroll = True
        Me.flp.BackColor = System.Drawing.Color.White
        Me.flp.Location = New System.Drawing.Point(15, 45)
        Me.flp.Name = "flp"
        Me.flp.Size = New System.Drawing.Size(761, 244)
        Me.flp.TabIndex = 0
        '
        'Subjects_panel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(793, 343)
        Me.ControlBox = False
        Me.Controls.Add(Me.flowLayoutPanel1)
        Me.Controls.Add(Me.linkLabel1)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.checkBox1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.flp)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Subjects_panel"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Subjects List"
        AddHandler Load, AddressOf Me.Subjects_panelLoad
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.flowLayoutPanel1.ResumeLayout(False)
        Me.contextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private toolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Private flowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Private button4 As System.Windows.Forms.Button
    Private checkBox1 As System.Windows.Forms.CheckBox
    Private removeSubjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addSubjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private linkLabel1 As System.Windows.Forms.LinkLabel
    Private button3 As System.Windows.Forms.Button
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private label2 As System.Windows.Forms.Label
    Private button2 As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private button1 As System.Windows.Forms.Button
    Private flp As System.Windows.Forms.FlowLayoutPanel
End Class
