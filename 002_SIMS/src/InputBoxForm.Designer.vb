Partial Class InputBoxForm
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Public label1 As System.Windows.Forms.Label
    Public textBox1 As System.Windows.Forms.TextBox


    ''' <summary>
    ''' Disposes resources used by the form.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub


    ''' <summary>
    ''' This method is required for Windows Forms designer support.
    ''' Do not change the method contents inside the source code editor. The Forms designer might
    ''' not be able to load this method if it was changed manually.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'textBox1
        '
        Me.textBox1.Location = New System.Drawing.Point(35, 60)
        Me.textBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textBox1.Size = New System.Drawing.Size(463, 33)
        Me.textBox1.TabIndex = 0
        AddHandler Me.textBox1.KeyPress, AddressOf Me.TextBox1KeyPress
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Segoe UI Semilight", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(35, 28)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(447, 30)
        Me.label1.TabIndex = 1
        Me.label1.Text = "label1"
        '
        'button1
        '
        Me.button1.Font = New System.Drawing.Font("Segoe UI Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button1.Location = New System.Drawing.Point(265, 119)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(104, 40)
        Me.button1.TabIndex = 2
        Me.button1.Text = "OK"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Font = New System.Drawing.Font("Segoe UI Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button2.Location = New System.Drawing.Point(394, 119)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(104, 40)
        Me.button2.TabIndex = 2
        Me.button2.Text = "Cancel"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'InputBoxForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(533, 188)
        Me.ControlBox = False
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.textBox1)
        Me.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "InputBoxForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "InputBoxForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	
End Class
