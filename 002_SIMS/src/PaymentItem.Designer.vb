<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentItem
	Inherits System.Windows.Forms.UserControl
	
	'UserControl overrides dispose to clean up the component list.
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
		Me.label1 = New System.Windows.Forms.Label()
		Me.label2 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.textBox1 = New System.Windows.Forms.TextBox()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.label4 = New System.Windows.Forms.Label()
		Me.textBox2 = New System.Windows.Forms.TextBox()
		Me.panel1.SuspendLayout
		Me.SuspendLayout
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button1.BackColor = System.Drawing.Color.Silver
		Me.button1.Enabled = false
		Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.button1.ForeColor = System.Drawing.Color.Black
		Me.button1.Location = New System.Drawing.Point(848, 2)
		Me.button1.Margin = New System.Windows.Forms.Padding(5)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(145, 34)
		Me.button1.TabIndex = 0
		Me.button1.Text = "Accept Payment"
		Me.button1.UseVisualStyleBackColor = false
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		AddHandler Me.button1.EnabledChanged, AddressOf Me.Button1EnabledChanged
		'
		'label1
		'
		Me.label1.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.label1.Location = New System.Drawing.Point(5, 2)
		Me.label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(35, 33)
		Me.label1.TabIndex = 1
		Me.label1.Text = "#"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'label2
		'
		Me.label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label2.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.label2.Location = New System.Drawing.Point(41, 2)
		Me.label2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(406, 33)
		Me.label2.TabIndex = 1
		Me.label2.Text = "label1"
		Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'label3
		'
		Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label3.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.label3.Font = New System.Drawing.Font("Century Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label3.Location = New System.Drawing.Point(449, 2)
		Me.label3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(120, 33)
		Me.label3.TabIndex = 1
		Me.label3.Text = "# ###"
		Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'textBox1
		'
		Me.textBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.textBox1.Font = New System.Drawing.Font("Century Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.textBox1.Location = New System.Drawing.Point(2, 0)
		Me.textBox1.Margin = New System.Windows.Forms.Padding(4)
		Me.textBox1.Name = "textBox1"
		Me.textBox1.Size = New System.Drawing.Size(147, 33)
		Me.textBox1.TabIndex = 2
		AddHandler Me.textBox1.TextChanged, AddressOf Me.TextBox1TextChanged
		AddHandler Me.textBox1.KeyPress, AddressOf Me.TextBox1KeyPress
		AddHandler Me.textBox1.Enter, AddressOf Me.TextBox1Enter
		'
		'panel1
		'
		Me.panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.panel1.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.panel1.Controls.Add(Me.textBox1)
		Me.panel1.Location = New System.Drawing.Point(694, 2)
		Me.panel1.Margin = New System.Windows.Forms.Padding(4)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(152, 33)
		Me.panel1.TabIndex = 3
		'
		'label4
		'
		Me.label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.label4.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.label4.Font = New System.Drawing.Font("Century Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label4.Location = New System.Drawing.Point(570, 2)
		Me.label4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(122, 33)
		Me.label4.TabIndex = 4
		Me.label4.Text = "# ###"
		Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'textBox2
		'
		Me.textBox2.Location = New System.Drawing.Point(538, 43)
		Me.textBox2.Margin = New System.Windows.Forms.Padding(4)
		Me.textBox2.Name = "textBox2"
		Me.textBox2.Size = New System.Drawing.Size(60, 31)
		Me.textBox2.TabIndex = 5
		Me.textBox2.Visible = false
		'
		'PaymentItem
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(11!, 22!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.textBox2)
		Me.Controls.Add(Me.label4)
		Me.Controls.Add(Me.panel1)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.button1)
		Me.Font = New System.Drawing.Font("Century Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(5)
		Me.Name = "PaymentItem"
		Me.Size = New System.Drawing.Size(995, 83)
		AddHandler Me.Leave, AddressOf Me.PaymentItemLeave
		Me.panel1.ResumeLayout(false)
		Me.panel1.PerformLayout
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Public textBox2 As System.Windows.Forms.TextBox
	Public label4 As System.Windows.Forms.Label
	Private panel1 As System.Windows.Forms.Panel
	Public textBox1 As System.Windows.Forms.TextBox
	Public label3 As System.Windows.Forms.Label
	Public label2 As System.Windows.Forms.Label
	Public label1 As System.Windows.Forms.Label
	Public button1 As System.Windows.Forms.Button
End Class
