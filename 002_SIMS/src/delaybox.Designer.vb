Partial Class delaybox
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.msg = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'msg
        '
        Me.msg.Location = New System.Drawing.Point(12, 12)
        Me.msg.Name = "msg"
        Me.msg.Size = New System.Drawing.Size(360, 90)
        Me.msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(150, 110)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(84, 28)
        Me.button1.Text = "OK"
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'timer1
        '
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'delaybox
        '
        Me.AcceptButton = Me.button1
        Me.ClientSize = New System.Drawing.Size(384, 150)
        Me.Controls.Add(Me.msg)
        Me.Controls.Add(Me.button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "delaybox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SIMS"
        AddHandler Me.Load, AddressOf Me.DelayboxLoad
        Me.ResumeLayout(False)
    End Sub

    Public msg As System.Windows.Forms.Label
    Private button1 As System.Windows.Forms.Button
    Private timer1 As System.Windows.Forms.Timer
End Class
