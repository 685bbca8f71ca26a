Partial Class Import_Export_Workbook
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
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.button3 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        Me.SuspendLayout
        '
        'button1
        '
        Me.button1.Enabled = false
        Me.button1.Location = New System.Drawing.Point(95, 38)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(292, 58)
        Me.button1.TabIndex = 0
        Me.button1.Text = "Export Class list to Excel WorkBook"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"(Dowdload All Class"& _ 
            " List)"
        Me.button1.UseVisualStyleBackColor = true
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(95, 102)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(292, 61)
        Me.button2.TabIndex = 0
        Me.button2.Text = "Import Marks From Excel WorkBook"
        Me.button2.UseVisualStyleBackColor = true
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'button3
        '
        Me.button3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.button3.Location = New System.Drawing.Point(190, 260)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(103, 39)
        Me.button3.TabIndex = 1
        Me.button3.Text = "Close"
        Me.button3.UseVisualStyleBackColor = true
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button4
        '
        Me.button4.Location = New System.Drawing.Point(95, 170)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(282, 55)
        Me.button4.TabIndex = 2
        Me.button4.Text = "Import From CSV (Phone)"
        Me.button4.UseVisualStyleBackColor = true
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'Import_Export_Workbook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 20!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.button3
        Me.ClientSize = New System.Drawing.Size(476, 319)
        Me.ControlBox = false
        Me.Controls.Add(Me.button4)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Import_Export_Workbook"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import/Export Workbook"
        AddHandler Load, AddressOf Me.Import_Export_WorkbookLoad
        Me.ResumeLayout(false)
    End Sub
    Private button4 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    
End Class
