<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Add_Fee_Item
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

    Public radioButton1 As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.radioButton2 = New System.Windows.Forms.RadioButton()
        Me.radioButton1 = New System.Windows.Forms.RadioButton()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(26, 78)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(126, 28)
        Me.label2.TabIndex = 11
        Me.label2.Text = "Default Amount"
        '
        'textBox2
        '
        Me.textBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBox2.Location = New System.Drawing.Point(161, 77)
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Size = New System.Drawing.Size(251, 29)
        Me.textBox2.TabIndex = 10
        '
        'textBox1
        '
        Me.textBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textBox1.Location = New System.Drawing.Point(161, 38)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(353, 29)
        Me.textBox1.TabIndex = 9
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(26, 42)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(129, 23)
        Me.label1.TabIndex = 8
        Me.label1.Text = "Fee Description"
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(310, 236)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(101, 46)
        Me.button1.TabIndex = 13
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, New System.EventHandler(AddressOf Me.Button1Click)
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(451, 236)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(101, 46)
        Me.button2.TabIndex = 13
        Me.button2.Text = "Save"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, New System.EventHandler(AddressOf Me.Button2Click)
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.radioButton2)
        Me.groupBox1.Controls.Add(Me.radioButton1)
        Me.groupBox1.Location = New System.Drawing.Point(161, 113)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(374, 108)
        Me.groupBox1.TabIndex = 14
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Account Type"
        '
        'radioButton2
        '
        Me.radioButton2.Location = New System.Drawing.Point(16, 67)
        Me.radioButton2.Name = "radioButton2"
        Me.radioButton2.Size = New System.Drawing.Size(337, 24)
        Me.radioButton2.TabIndex = 1
        Me.radioButton2.TabStop = True
        Me.radioButton2.Text = "Student Account (Student Expenses Source)"
        Me.radioButton2.UseVisualStyleBackColor = True
        '
        'radioButton1
        '
        Me.radioButton1.Checked = True
        Me.radioButton1.Location = New System.Drawing.Point(16, 34)
        Me.radioButton1.Name = "radioButton1"
        Me.radioButton1.Size = New System.Drawing.Size(337, 22)
        Me.radioButton1.TabIndex = 0
        Me.radioButton1.TabStop = True
        Me.radioButton1.Text = "School Account"
        Me.radioButton1.UseVisualStyleBackColor = True
        AddHandler Me.radioButton1.CheckedChanged, New System.EventHandler(AddressOf Me.RadioButton1CheckedChanged)
        '
        'Add_Fee_Item
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 303)
        Me.ControlBox = False
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.textBox2)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Add_Fee_Item"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fee Item"
        AddHandler Load, New System.EventHandler(AddressOf Me.Add_Fee_ItemLoad)
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private radioButton2 As System.Windows.Forms.RadioButton
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Public textBox1 As System.Windows.Forms.TextBox
    Public textBox2 As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
End Class
