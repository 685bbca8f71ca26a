<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddConcurrentGroup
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
		Me.comboBox3 = New System.Windows.Forms.ComboBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.ComboBox2 = New System.Windows.Forms.ComboBox()
		Me.ComboBox1 = New System.Windows.Forms.ComboBox()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.SuspendLayout
		'
		'comboBox3
		'
		Me.comboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox3.FormattingEnabled = true
		Me.comboBox3.Location = New System.Drawing.Point(95, 14)
		Me.comboBox3.Name = "comboBox3"
		Me.comboBox3.Size = New System.Drawing.Size(296, 28)
		Me.comboBox3.TabIndex = 11
		AddHandler Me.comboBox3.SelectionChangeCommitted, AddressOf Me.ComboBox3SelectionChangeCommitted
		'
		'Label2
		'
		Me.Label2.AutoSize = true
		Me.Label2.Location = New System.Drawing.Point(14, 88)
		Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(63, 20)
		Me.Label2.TabIndex = 10
		Me.Label2.Text = "Subject"
		'
		'label3
		'
		Me.label3.AutoSize = true
		Me.label3.Location = New System.Drawing.Point(14, 14)
		Me.label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(63, 20)
		Me.label3.TabIndex = 9
		Me.label3.Text = "Section"
		'
		'Label1
		'
		Me.Label1.AutoSize = true
		Me.Label1.Location = New System.Drawing.Point(14, 53)
		Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(48, 20)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Class"
		'
		'ComboBox2
		'
		Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox2.FormattingEnabled = true
		Me.ComboBox2.Location = New System.Drawing.Point(95, 85)
		Me.ComboBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ComboBox2.Name = "ComboBox2"
		Me.ComboBox2.Size = New System.Drawing.Size(296, 28)
		Me.ComboBox2.TabIndex = 7
		AddHandler Me.ComboBox2.SelectionChangeCommitted, AddressOf Me.ComboBox2SelectionChangeCommitted
		'
		'ComboBox1
		'
		Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox1.FormattingEnabled = true
		Me.ComboBox1.Location = New System.Drawing.Point(95, 50)
		Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.Size = New System.Drawing.Size(296, 28)
		Me.ComboBox1.TabIndex = 6
		AddHandler Me.ComboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
		'
		'Button1
		'
		Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Button1.Enabled = false
		Me.Button1.Location = New System.Drawing.Point(180, 124)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(101, 41)
		Me.Button1.TabIndex = 13
		Me.Button1.Text = "Add"
		Me.Button1.UseVisualStyleBackColor = true
		AddHandler Me.Button1.Click, AddressOf Me.Button1Click
		'
		'Button2
		'
		Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom  _
					Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.Button2.Location = New System.Drawing.Point(290, 124)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(101, 41)
		Me.Button2.TabIndex = 12
		Me.Button2.Text = "Cancel"
		Me.Button2.UseVisualStyleBackColor = true
		AddHandler Me.Button2.Click, AddressOf Me.Button2Click
		'
		'AddConcurrentGroup
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 20!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(403, 176)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.comboBox3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.ComboBox2)
		Me.Controls.Add(Me.ComboBox1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!)
		Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.Name = "AddConcurrentGroup"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Add Concurrency Group"
		AddHandler Load, AddressOf Me.AddConcurrentGroupLoad
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Friend ComboBox1 As System.Windows.Forms.ComboBox
	Friend ComboBox2 As System.Windows.Forms.ComboBox
	Friend Label1 As System.Windows.Forms.Label
	Friend label3 As System.Windows.Forms.Label
	Friend Label2 As System.Windows.Forms.Label
	Friend Button2 As System.Windows.Forms.Button
	Friend Button1 As System.Windows.Forms.Button
	Private comboBox3 As System.Windows.Forms.ComboBox
End Class
