<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Shield_Finance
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
		Me.components = New System.ComponentModel.Container()
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.button1 = New System.Windows.Forms.Button()
		Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.button2 = New System.Windows.Forms.Button()
		Me.SuspendLayout
		'
		'checkBox1
		'
		Me.checkBox1.AutoSize = true
		Me.checkBox1.Location = New System.Drawing.Point(33, 22)
		Me.checkBox1.Margin = New System.Windows.Forms.Padding(4)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(293, 22)
		Me.checkBox1.TabIndex = 0
		Me.checkBox1.Text = "Disable Admin access to finance section"
		Me.toolTip1.SetToolTip(Me.checkBox1, "Checking this box will disable the administrator from viewing and modifying finan"& _ 
		"cial records")
		Me.checkBox1.UseVisualStyleBackColor = true
		AddHandler Me.checkBox1.Click, AddressOf Me.CheckBox1Click
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(124, 62)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(111, 37)
		Me.button1.TabIndex = 1
		Me.button1.Text = "Save"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button2.Location = New System.Drawing.Point(241, 62)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(111, 37)
		Me.button2.TabIndex = 1
		Me.button2.Text = "Close"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'Shield_Finance
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(364, 110)
		Me.ControlBox = false
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.checkBox1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "Shield_Finance"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Shield Finance Transaction"
		AddHandler Load, AddressOf Me.Shield_FinanceLoad
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private button2 As System.Windows.Forms.Button
	Private toolTip1 As System.Windows.Forms.ToolTip
	Private button1 As System.Windows.Forms.Button
	Private checkBox1 As System.Windows.Forms.CheckBox
	
End Class
