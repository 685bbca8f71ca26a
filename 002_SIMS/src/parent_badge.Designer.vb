<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class parent_badge
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.linkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'label1 (relationship), label2 (name), label3 (phones), label4 (email), label5 (address)
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.label1.Location = New System.Drawing.Point(6, 4)
        Me.label1.Size = New System.Drawing.Size(200, 22)
        Me.label2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.label2.Location = New System.Drawing.Point(6, 26)
        Me.label2.Size = New System.Drawing.Size(440, 24)
        Me.label3.Location = New System.Drawing.Point(6, 52)
        Me.label3.Size = New System.Drawing.Size(220, 22)
        Me.label4.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.label4.Location = New System.Drawing.Point(230, 52)
        Me.label4.Size = New System.Drawing.Size(216, 22)
        Me.label5.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.label5.Location = New System.Drawing.Point(6, 76)
        Me.label5.Size = New System.Drawing.Size(440, 22)
        '
        'linkLabel1
        '
        Me.linkLabel1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.linkLabel1.Location = New System.Drawing.Point(346, 4)
        Me.linkLabel1.Name = "linkLabel1"
        Me.linkLabel1.Size = New System.Drawing.Size(100, 22)
        Me.linkLabel1.TabStop = True
        Me.linkLabel1.Text = "Remove"
        Me.linkLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        AddHandler Me.linkLabel1.LinkClicked, AddressOf Me.LinkLabel1LinkClicked
        '
        'parent_badge
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.linkLabel1, Me.label5, Me.label4, Me.label3, Me.label2, Me.label1})
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Name = "parent_badge"
        Me.Size = New System.Drawing.Size(452, 104)
        Me.ResumeLayout(False)

    End Sub
    Private label1 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private label5 As System.Windows.Forms.Label
    Private linkLabel1 As System.Windows.Forms.LinkLabel
End Class
