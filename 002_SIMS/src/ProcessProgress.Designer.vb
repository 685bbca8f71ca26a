<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcessProgress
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProcessProgress))
		Me.button1 = New System.Windows.Forms.Button
		Me.pictureBox1 = New System.Windows.Forms.PictureBox
		Me.panel1 = New System.Windows.Forms.Panel
		Me.label2 = New System.Windows.Forms.Label
		Me.label1 = New System.Windows.Forms.Label
		CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'button1
		'
		Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.button1.Location = New System.Drawing.Point(436, 298)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(84, 40)
		Me.button1.TabIndex = 0
		Me.button1.Text = "Cancel"
		Me.button1.UseVisualStyleBackColor = True
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'pictureBox1
		'
		Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
		Me.pictureBox1.Location = New System.Drawing.Point(121, 37)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(180, 180)
		Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.pictureBox1.TabIndex = 1
		Me.pictureBox1.TabStop = False
		AddHandler Me.pictureBox1.Click, AddressOf Me.PictureBox1Click
		'
		'panel1
		'
		Me.panel1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.panel1.Controls.Add(Me.label2)
		Me.panel1.Controls.Add(Me.label1)
		Me.panel1.Controls.Add(Me.pictureBox1)
		Me.panel1.Location = New System.Drawing.Point(61, 47)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(437, 266)
		Me.panel1.TabIndex = 2
		'
		'label2
		'
		Me.label2.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label2.Location = New System.Drawing.Point(170, 97)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(84, 66)
		Me.label2.TabIndex = 3
		Me.label2.Text = "100%"
		Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'label1
		'
		Me.label1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.label1.Location = New System.Drawing.Point(0, 223)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(437, 43)
		Me.label1.TabIndex = 2
		Me.label1.Text = "label1"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'ProcessProgress
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.panel1)
		Me.Font = New System.Drawing.Font("Calibri Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "ProcessProgress"
		Me.Size = New System.Drawing.Size(556, 362)
		AddHandler Load, AddressOf Me.ProcessProgressLoad
		CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.panel1.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private button1 As System.Windows.Forms.Button
	Private pictureBox1 As System.Windows.Forms.PictureBox
	Private panel1 As System.Windows.Forms.Panel
	Private label1 As System.Windows.Forms.Label
	Private label2 As System.Windows.Forms.Label
End Class
