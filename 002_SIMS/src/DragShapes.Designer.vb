Partial Class DragShapes
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.flow1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(180, 40)
        Me.label1.Text = "Drag an item onto the card"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'flow1
        '
        Me.flow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flow1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flow1.Name = "flow1"
        For Each t As String() In New String()() {New String() {"Label", "Text"}, New String() {"Shape", "Shape"}, New String() {"Image", "Image"}, New String() {"DataLabel", "Student field"}, New String() {"DataImage", "Photo / code"}, New String() {"FeeCard", "Fee table"}}
            Dim b As New System.Windows.Forms.Button()
            b.Name = "button" & t(0)
            b.Tag = t(0)
            b.Text = t(1)
            b.Size = New System.Drawing.Size(170, 32)
            AddHandler b.MouseDown, AddressOf Me.ItemMouseDown
            Me.flow1.Controls.Add(b)
        Next
        '
        'DragShapes
        '
        Me.Controls.Add(Me.flow1)
        Me.Controls.Add(Me.label1)
        Me.Name = "DragShapes"
        Me.Size = New System.Drawing.Size(180, 300)
        Me.ResumeLayout(False)
    End Sub
    Private label1 As System.Windows.Forms.Label
    Private flow1 As System.Windows.Forms.FlowLayoutPanel
End Class
