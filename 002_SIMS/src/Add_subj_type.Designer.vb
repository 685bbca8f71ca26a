<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Add_subj_type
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Name = "label1"
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(20, 25)
        Me.label1.Text = "Subject type"
        '
        'textBox1
        '
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Location = New System.Drawing.Point(130, 22)
        Me.textBox1.Size = New System.Drawing.Size(260, 24)
        '
        'button1
        '
        Me.button1.Name = "button1"
        Me.button1.Location = New System.Drawing.Point(200, 75)
        Me.button1.Size = New System.Drawing.Size(90, 34)
        Me.button1.Text = "Save"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Name = "button2"
        Me.button2.Location = New System.Drawing.Point(300, 75)
        Me.button2.Size = New System.Drawing.Size(90, 34)
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Add_subj_type
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 130)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.button2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add/Edit Subject Type"
        Me.AcceptButton = Me.button1
        Me.CancelButton = Me.button2
        Me.Name = "Add_subj_type"
        AddHandler Load, AddressOf Me.Add_subj_typeLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Private label1 As System.Windows.Forms.Label
    Public textBox1 As System.Windows.Forms.TextBox
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
