<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Carte_Scolaire_Class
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
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.label2 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Name = "label1"
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(10, 10)
        Me.label1.Text = "For each level, open the carte scolaire file and map its classes to the school's classes"
        '
        'panel1
        '
        Me.panel1.Name = "panel1"
        Me.panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel1.AutoScroll = True
        Me.panel1.Location = New System.Drawing.Point(10, 40)
        Me.panel1.Size = New System.Drawing.Size(820, 360)
        '
        'label2
        '
        Me.label2.Name = "label2"
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(10, 420)
        Me.label2.Text = ""
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        '
        'button1
        '
        Me.button1.Name = "button1"
        Me.button1.Location = New System.Drawing.Point(730, 412)
        Me.button1.Size = New System.Drawing.Size(90, 34)
        Me.button1.Text = "Close"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'Carte_Scolaire_Class
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(840, 460)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.button1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Carte Scolaire Classes"
        Me.CancelButton = Me.button1
        Me.Name = "Carte_Scolaire_Class"
        AddHandler Load, AddressOf Me.Carte_Scolaire_ClassLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Private label1 As System.Windows.Forms.Label
    Private panel1 As System.Windows.Forms.Panel
    Private label2 As System.Windows.Forms.Label
    Private button1 As System.Windows.Forms.Button
End Class
