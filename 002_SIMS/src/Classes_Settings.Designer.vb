Partial Class Classes_Settings
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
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
		Me.components = New System.ComponentModel.Container()
		Me.dotNetBarTabcontrol1 = New SIMS.DotNetBarTabcontrol()
		Me.tabPage1 = New System.Windows.Forms.TabPage()
		Me.sections_control1 = New SIMS.Sections_control()
		Me.tabPage2 = New System.Windows.Forms.TabPage()
		Me.classes_control1 = New SIMS.Classes_control()
		Me.tabPage3 = New System.Windows.Forms.TabPage()
		Me.series_control1 = New SIMS.Series_control()
		Me.tabPage4 = New System.Windows.Forms.TabPage()
		Me.streams_control1 = New SIMS.Streams_control()
		Me.button5 = New System.Windows.Forms.Button()
		Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.dotNetBarTabcontrol1.SuspendLayout
		Me.tabPage1.SuspendLayout
		Me.tabPage2.SuspendLayout
		Me.tabPage3.SuspendLayout
		Me.tabPage4.SuspendLayout
		Me.SuspendLayout
		'
		'dotNetBarTabcontrol1
		'
		Me.dotNetBarTabcontrol1.Alignment = System.Windows.Forms.TabAlignment.Left
		Me.dotNetBarTabcontrol1.Controls.Add(Me.tabPage1)
		Me.dotNetBarTabcontrol1.Controls.Add(Me.tabPage2)
		Me.dotNetBarTabcontrol1.Controls.Add(Me.tabPage3)
		Me.dotNetBarTabcontrol1.Controls.Add(Me.tabPage4)
		Me.dotNetBarTabcontrol1.FlatButton = false
		Me.dotNetBarTabcontrol1.ItemBackColor = System.Drawing.Color.FromArgb(CType(CType(246,Byte),Integer), CType(CType(248,Byte),Integer), CType(CType(252,Byte),Integer))
		Me.dotNetBarTabcontrol1.ItemButtonColor = System.Drawing.Color.FromArgb(CType(CType(246,Byte),Integer), CType(CType(248,Byte),Integer), CType(CType(252,Byte),Integer))
		Me.dotNetBarTabcontrol1.ItemForecolor = System.Drawing.Color.DimGray
		Me.dotNetBarTabcontrol1.ItemSelectedButtonColor = System.Drawing.Color.SkyBlue
		Me.dotNetBarTabcontrol1.ItemSelectedForeColor = System.Drawing.Color.DimGray
		Me.dotNetBarTabcontrol1.ItemSize = New System.Drawing.Size(44, 136)
		Me.dotNetBarTabcontrol1.Location = New System.Drawing.Point(2, 1)
		Me.dotNetBarTabcontrol1.Multiline = true
		Me.dotNetBarTabcontrol1.Name = "dotNetBarTabcontrol1"
		Me.dotNetBarTabcontrol1.SelectedIndex = 0
		Me.dotNetBarTabcontrol1.SeperationColor = System.Drawing.Color.FromArgb(CType(CType(170,Byte),Integer), CType(CType(187,Byte),Integer), CType(CType(204,Byte),Integer))
		Me.dotNetBarTabcontrol1.Size = New System.Drawing.Size(630, 349)
		Me.dotNetBarTabcontrol1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
		Me.dotNetBarTabcontrol1.TabIndex = 0
		Me.dotNetBarTabcontrol1.TextAlignment = System.Drawing.StringAlignment.Center
		AddHandler Me.dotNetBarTabcontrol1.SelectedIndexChanged, AddressOf Me.DotNetBarTabcontrol1SelectedIndexChanged
		'
		'tabPage1
		'
		Me.tabPage1.BackColor = System.Drawing.Color.White
		Me.tabPage1.Controls.Add(Me.sections_control1)
		Me.tabPage1.Location = New System.Drawing.Point(140, 4)
		Me.tabPage1.Name = "tabPage1"
		Me.tabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.tabPage1.Size = New System.Drawing.Size(486, 341)
		Me.tabPage1.TabIndex = 0
		Me.tabPage1.Text = "Sections"
		'
		'sections_control1
		'
		Me.sections_control1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.sections_control1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.sections_control1.Location = New System.Drawing.Point(3, 3)
		Me.sections_control1.Margin = New System.Windows.Forms.Padding(4)
		Me.sections_control1.Name = "sections_control1"
		Me.sections_control1.Size = New System.Drawing.Size(480, 335)
		Me.sections_control1.TabIndex = 0
		'
		'tabPage2
		'
		Me.tabPage2.BackColor = System.Drawing.Color.White
		Me.tabPage2.Controls.Add(Me.classes_control1)
		Me.tabPage2.Location = New System.Drawing.Point(140, 4)
		Me.tabPage2.Name = "tabPage2"
		Me.tabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.tabPage2.Size = New System.Drawing.Size(486, 341)
		Me.tabPage2.TabIndex = 1
		Me.tabPage2.Text = "Classes"
		Me.tabPage2.ToolTipText = "All Classes for the current section"
		'
		'classes_control1
		'
		Me.classes_control1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.classes_control1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.classes_control1.Location = New System.Drawing.Point(3, 3)
		Me.classes_control1.Margin = New System.Windows.Forms.Padding(4)
		Me.classes_control1.Name = "classes_control1"
		Me.classes_control1.Size = New System.Drawing.Size(480, 335)
		Me.classes_control1.TabIndex = 0
		AddHandler Me.classes_control1.Load, AddressOf Me.Classes_control1Load
		'
		'tabPage3
		'
		Me.tabPage3.BackColor = System.Drawing.Color.White
		Me.tabPage3.Controls.Add(Me.series_control1)
		Me.tabPage3.Location = New System.Drawing.Point(140, 4)
		Me.tabPage3.Name = "tabPage3"
		Me.tabPage3.Padding = New System.Windows.Forms.Padding(3)
		Me.tabPage3.Size = New System.Drawing.Size(486, 341)
		Me.tabPage3.TabIndex = 2
		Me.tabPage3.Text = "Specialties"
		Me.tabPage3.ToolTipText = "All Posible Specialties or Series under the current section"
		'
		'series_control1
		'
		Me.series_control1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.series_control1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.series_control1.Location = New System.Drawing.Point(3, 3)
		Me.series_control1.Margin = New System.Windows.Forms.Padding(4)
		Me.series_control1.Name = "series_control1"
		Me.series_control1.Size = New System.Drawing.Size(480, 335)
		Me.series_control1.TabIndex = 0
		'
		'tabPage4
		'
		Me.tabPage4.BackColor = System.Drawing.Color.White
		Me.tabPage4.Controls.Add(Me.streams_control1)
		Me.tabPage4.Location = New System.Drawing.Point(140, 4)
		Me.tabPage4.Name = "tabPage4"
		Me.tabPage4.Padding = New System.Windows.Forms.Padding(3)
		Me.tabPage4.Size = New System.Drawing.Size(486, 341)
		Me.tabPage4.TabIndex = 3
		Me.tabPage4.Text = "Streams"
		Me.tabPage4.ToolTipText = "All Possible Streams for the current section "
		'
		'streams_control1
		'
		Me.streams_control1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.streams_control1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.streams_control1.Location = New System.Drawing.Point(3, 3)
		Me.streams_control1.Margin = New System.Windows.Forms.Padding(4)
		Me.streams_control1.Name = "streams_control1"
		Me.streams_control1.Size = New System.Drawing.Size(480, 335)
		Me.streams_control1.TabIndex = 0
		'
		'button5
		'
		Me.button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.button5.Location = New System.Drawing.Point(539, 352)
		Me.button5.Name = "button5"
		Me.button5.Size = New System.Drawing.Size(82, 34)
		Me.button5.TabIndex = 4
		Me.button5.Text = "Close"
		Me.button5.UseVisualStyleBackColor = true
		AddHandler Me.button5.Click, AddressOf Me.Button5Click
		'
		'Classes_Settings
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 16!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(633, 390)
		Me.Controls.Add(Me.button5)
		Me.Controls.Add(Me.dotNetBarTabcontrol1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "Classes_Settings"
		Me.ShowIcon = false
		Me.ShowInTaskbar = false
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Classes Settings"
		AddHandler Load, AddressOf Me.Classes_SettingsLoad
		Me.dotNetBarTabcontrol1.ResumeLayout(false)
		Me.tabPage1.ResumeLayout(false)
		Me.tabPage2.ResumeLayout(false)
		Me.tabPage3.ResumeLayout(false)
		Me.tabPage4.ResumeLayout(false)
		Me.ResumeLayout(false)
	End Sub
	Private tabPage4 As System.Windows.Forms.TabPage
	Private tabPage3 As System.Windows.Forms.TabPage
	Private tabPage2 As System.Windows.Forms.TabPage
	Private tabPage1 As System.Windows.Forms.TabPage
	
	Private button5 As System.Windows.Forms.Button
	Private dotNetBarTabcontrol1 As SIMS.DotNetBarTabcontrol
	Private sections_control1 As SIMS.Sections_control
	Private classes_control1 As SIMS.Classes_control
	Private series_control1 As SIMS.Series_control
	Private streams_control1 As SIMS.Streams_control
	Private toolTip1 As System.Windows.Forms.ToolTip
	
End Class
