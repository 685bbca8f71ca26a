Partial Class ConfirmDelete
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 12)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(380, 60)
        Me.label1.Text = "To complete the delete, type 'OK' in the box below and click on Delete."
        '
        'textBox1
        '
        Me.textBox1.Location = New System.Drawing.Point(12, 78)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(380, 23)
        Me.textBox1.UseSystemPasswordChar = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(216, 112)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(84, 28)
        Me.Button1.Text = "Delete"
        AddHandler Me.Button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(308, 112)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(84, 28)
        Me.button2.Text = "Cancel"
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'ConfirmDelete
        '
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.button2
        Me.ClientSize = New System.Drawing.Size(404, 152)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfirmDelete"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public label1 As System.Windows.Forms.Label
    Public textBox1 As System.Windows.Forms.TextBox
    Public Button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
End Class
