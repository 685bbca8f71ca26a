<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.richTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'richTextBox1
        '
        Me.richTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.richTextBox1.Font = New System.Drawing.Font("Segoe UI Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.richTextBox1.Location = New System.Drawing.Point(4, 4)
        Me.richTextBox1.Multiline = False
        Me.richTextBox1.Name = "richTextBox1"
        Me.richTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.richTextBox1.Size = New System.Drawing.Size(294, 30)
        Me.richTextBox1.TabIndex = 0
        Me.richTextBox1.Text = ""
        Me.richTextBox1.WordWrap = False
        AddHandler Me.richTextBox1.Enter, New System.EventHandler(AddressOf Me.RichTextBox1Enter)
        AddHandler Me.richTextBox1.Leave, New System.EventHandler(AddressOf Me.RichTextBox1Leave)
        '
        'UserControl1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.richTextBox1)
        Me.Name = "UserControl1"
        Me.Size = New System.Drawing.Size(308, 37)
        AddHandler Me.Paint, New System.Windows.Forms.PaintEventHandler(AddressOf Me.UserControl1Paint)
        AddHandler Me.Load, New System.EventHandler(AddressOf Me.UserControl1Load)
        Me.ResumeLayout(False)

    End Sub
    Public richTextBox1 As System.Windows.Forms.RichTextBox
End Class
