Partial Class About2
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'textBox1
        '
        Me.textBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.textBox1.Multiline = True
        Me.textBox1.Name = "textBox1"
        Me.textBox1.ReadOnly = True
        '
        'About2
        '
        Me.ClientSize = New System.Drawing.Size(480, 200)
        Me.Controls.Add(Me.textBox1)
        Me.Name = "About2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Service"
        AddHandler Me.Load, AddressOf Me.About2Load
        Me.ResumeLayout(False)
    End Sub

    Private textBox1 As System.Windows.Forms.TextBox
End Class
