<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Decision_Ranges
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
        Me.button1 = New System.Windows.Forms.Button
        Me.button2 = New System.Windows.Forms.Button
        Me.flowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.Location = New System.Drawing.Point(511, 239)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(93, 44)
        Me.button1.TabIndex = 0
        Me.button1.Text = "Cancel"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(615, 239)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(93, 44)
        Me.button2.TabIndex = 0
        Me.button2.Text = "Apply"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'flowLayoutPanel1
        '
        Me.flowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.flowLayoutPanel1.AutoScroll = True
        Me.flowLayoutPanel1.Location = New System.Drawing.Point(9, 12)
        Me.flowLayoutPanel1.Name = "flowLayoutPanel1"
        Me.flowLayoutPanel1.Size = New System.Drawing.Size(708, 211)
        Me.flowLayoutPanel1.TabIndex = 5
        '
        'linkLabel1
        '
        Me.linkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.linkLabel1.AutoSize = True
        Me.linkLabel1.Location = New System.Drawing.Point(22, 252)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(103, 18)
        Me.linkLabel1.TabIndex = 6
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "Edit Decisions"
        AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
        '
        'Decision_Ranges
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(723, 304)
        Me.ControlBox = False
        Me.Controls.Add(Me.linkLabel1)
        Me.Controls.Add(Me.flowLayoutPanel1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Decision_Ranges"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Decision Ranges"
        AddHandler Load, AddressOf Me.Decision_RangesLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private flowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Private linkLabel1 As System.Windows.Forms.LinkLabel

End Class
