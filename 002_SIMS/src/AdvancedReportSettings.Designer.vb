Partial Class AdvancedReportSettings
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.table1 = New System.Windows.Forms.TableLayoutPanel()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.numericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.textBox3 = New System.Windows.Forms.TextBox()
        Me.button4 = New System.Windows.Forms.Button()
        CType(Me.numericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'table1
        '
        Me.table1.ColumnCount = 2
        Me.table1.Dock = System.Windows.Forms.DockStyle.Top
        Me.table1.Height = 230
        Me.table1.Name = "table1"
        Me.table1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.table1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Dim captions() As String = {"Passed marks colour", "Failed marks colour", "Subject font", "Watermark intensity", "Head of school title", "Class master title", "Discipline labels"}
        Dim ctls() As System.Windows.Forms.Control = {Me.button1, Me.button2, Me.button3, Me.numericUpDown1, Me.textBox1, Me.textBox2, Me.textBox3}
        For i As Integer = 0 To ctls.Length - 1
            Me.table1.Controls.Add(New System.Windows.Forms.Label() With {.Text = captions(i), .AutoSize = True, .Anchor = System.Windows.Forms.AnchorStyles.Left}, 0, i)
            ctls(i).Dock = System.Windows.Forms.DockStyle.Fill
            Me.table1.Controls.Add(ctls(i), 1, i)
        Next
        Me.numericUpDown1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        AddHandler Me.button1.Click, AddressOf Me.ColourClick
        AddHandler Me.button2.Click, AddressOf Me.ColourClick
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button4
        '
        Me.button4.Location = New System.Drawing.Point(330, 240)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(80, 28)
        Me.button4.Text = "Save"
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'AdvancedReportSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 280)
        Me.Controls.Add(Me.table1)
        Me.Controls.Add(Me.button4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AdvancedReportSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Standard report card settings"
        AddHandler Load, AddressOf Me.AdvancedReportSettingsLoad
        CType(Me.numericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Private table1 As System.Windows.Forms.TableLayoutPanel
    Private button1 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button
    Private numericUpDown1 As System.Windows.Forms.NumericUpDown
    Private textBox1 As System.Windows.Forms.TextBox
    Private textBox2 As System.Windows.Forms.TextBox
    Private textBox3 As System.Windows.Forms.TextBox
    Private button4 As System.Windows.Forms.Button
End Class
