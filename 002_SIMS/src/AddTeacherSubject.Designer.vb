Partial Class AddTeacherSubject
	Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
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
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.ComboBox1 = New System.Windows.Forms.ComboBox()
		Me.ComboBox2 = New System.Windows.Forms.ComboBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.label3 = New System.Windows.Forms.Label()
		Me.comboBox3 = New System.Windows.Forms.ComboBox()
		Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.TableLayoutPanel1.SuspendLayout
		Me.SuspendLayout
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.TableLayoutPanel1.ColumnCount = 2
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
		Me.TableLayoutPanel1.Controls.Add(Me.Button1, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.Button2, 1, 0)
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(150, 145)
		Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 1
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(245, 45)
		Me.TableLayoutPanel1.TabIndex = 0
		'
		'Button1
		'
		Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Button1.Location = New System.Drawing.Point(10, 6)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(101, 33)
		Me.Button1.TabIndex = 0
		Me.Button1.Text = "Add"
		Me.Button1.UseVisualStyleBackColor = true
		AddHandler Me.Button1.Click, AddressOf Me.Button1Click
		'
		'Button2
		'
		Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Button2.Location = New System.Drawing.Point(133, 6)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(101, 33)
		Me.Button2.TabIndex = 0
		Me.Button2.Text = "Cancel"
		Me.Button2.UseVisualStyleBackColor = true
		AddHandler Me.Button2.Click, AddressOf Me.Button2Click
		'
		'ComboBox1
		'
		Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox1.FormattingEnabled = true
		Me.ComboBox1.Location = New System.Drawing.Point(89, 57)
		Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.Size = New System.Drawing.Size(306, 28)
		Me.ComboBox1.TabIndex = 1
		Me.toolTip1.SetToolTip(Me.ComboBox1, "Class having the subject")
		AddHandler Me.ComboBox1.SelectedIndexChanged, AddressOf Me.ComboBox1SelectedIndexChanged
		AddHandler Me.ComboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
		'
		'ComboBox2
		'
		Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox2.FormattingEnabled = true
		Me.ComboBox2.Location = New System.Drawing.Point(89, 96)
		Me.ComboBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.ComboBox2.Name = "ComboBox2"
		Me.ComboBox2.Size = New System.Drawing.Size(306, 28)
		Me.ComboBox2.TabIndex = 2
		Me.toolTip1.SetToolTip(Me.ComboBox2, "The subject to be added")
		AddHandler Me.ComboBox2.SelectedIndexChanged, AddressOf Me.ComboBox2SelectedIndexChanged
		'
		'Label1
		'
		Me.Label1.AutoSize = true
		Me.Label1.Location = New System.Drawing.Point(23, 60)
		Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(48, 20)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "Class"
		'
		'Label2
		'
		Me.Label2.AutoSize = true
		Me.Label2.Location = New System.Drawing.Point(18, 99)
		Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(63, 20)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Subject"
		'
		'label3
		'
		Me.label3.AutoSize = true
		Me.label3.Location = New System.Drawing.Point(18, 21)
		Me.label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(63, 20)
		Me.label3.TabIndex = 3
		Me.label3.Text = "Section"
		'
		'comboBox3
		'
		Me.comboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboBox3.FormattingEnabled = true
		Me.comboBox3.Location = New System.Drawing.Point(92, 21)
		Me.comboBox3.Name = "comboBox3"
		Me.comboBox3.Size = New System.Drawing.Size(303, 28)
		Me.comboBox3.TabIndex = 5
		Me.toolTip1.SetToolTip(Me.comboBox3, "School section having the subject to be added")
		AddHandler Me.comboBox3.SelectedIndexChanged, AddressOf Me.ComboBox3SelectedIndexChanged
		AddHandler Me.comboBox3.SelectionChangeCommitted, AddressOf Me.ComboBox3SelectionChangeCommitted
		'
		'AddTeacherSubject
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 20!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.ClientSize = New System.Drawing.Size(413, 208)
		Me.ControlBox = false
		Me.Controls.Add(Me.comboBox3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.label3)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.ComboBox2)
		Me.Controls.Add(Me.ComboBox1)
		Me.Controls.Add(Me.TableLayoutPanel1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "AddTeacherSubject"
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Add Subject-Teacher"
		AddHandler Load, AddressOf Me.AddTeacherSubjectLoad
		Me.TableLayoutPanel1.ResumeLayout(false)
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Private toolTip1 As System.Windows.Forms.ToolTip
	Private comboBox3 As System.Windows.Forms.ComboBox
	Friend label3 As System.Windows.Forms.Label
End Class
