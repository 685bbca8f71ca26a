Partial Class Test_Add
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private saveInAllSequenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private saveInSelectedSequenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private button3 As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button1 = New System.Windows.Forms.Button()
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button3 = New System.Windows.Forms.Button()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.saveInSelectedSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.saveInAllSequenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.numericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(343, 101)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(83, 41)
        Me.button2.TabIndex = 8
        Me.button2.Text = "Cancel"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(222, 101)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(83, 41)
        Me.button1.TabIndex = 9
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'numericUpDown1
        '
        Me.numericUpDown1.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numericUpDown1.Location = New System.Drawing.Point(114, 52)
        Me.numericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numericUpDown1.Name = "numericUpDown1"
        Me.numericUpDown1.ReadOnly = True
        Me.numericUpDown1.Size = New System.Drawing.Size(120, 31)
        Me.numericUpDown1.TabIndex = 7
        Me.numericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'textBox1
        '
        Me.textBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBox1.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBox1.Location = New System.Drawing.Point(113, 12)
        Me.textBox1.MaxLength = 100
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(303, 31)
        Me.textBox1.TabIndex = 6
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(19, 59)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(50, 16)
        Me.label2.TabIndex = 4
        Me.label2.Text = "Weight"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(19, 20)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(75, 16)
        Me.label1.TabIndex = 5
        Me.label1.Text = "Test Name"
        '
        'button3
        '
        Me.button3.Font = New System.Drawing.Font("Wingdings 3", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.button3.Location = New System.Drawing.Point(304, 101)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(20, 41)
        Me.button3.TabIndex = 10
        Me.button3.Text = ChrW(61570)
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 14.0!)
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.saveInSelectedSequenceToolStripMenuItem, Me.saveInAllSequenceToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(279, 64)
        '
        'saveInSelectedSequenceToolStripMenuItem
        '
        Me.saveInSelectedSequenceToolStripMenuItem.Name = "saveInSelectedSequenceToolStripMenuItem"
        Me.saveInSelectedSequenceToolStripMenuItem.Size = New System.Drawing.Size(278, 30)
        Me.saveInSelectedSequenceToolStripMenuItem.Text = "Save in selected sequence"
        AddHandler Me.saveInSelectedSequenceToolStripMenuItem.Click, AddressOf Me.SaveInSelectedSequenceToolStripMenuItemClick
        '
        'saveInAllSequenceToolStripMenuItem
        '
        Me.saveInAllSequenceToolStripMenuItem.Name = "saveInAllSequenceToolStripMenuItem"
        Me.saveInAllSequenceToolStripMenuItem.Size = New System.Drawing.Size(278, 30)
        Me.saveInAllSequenceToolStripMenuItem.Text = "Save in all sequence"
        AddHandler Me.saveInAllSequenceToolStripMenuItem.Click, AddressOf Me.SaveInAllSequenceToolStripMenuItemClick
        '
        'Test_Add
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 154)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.numericUpDown1)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Test_Add"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Test Add"
        AddHandler Load, AddressOf Me.Test_AddLoad
        CType(Me.numericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
