Partial Class Database_user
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
   Me.checkBox1 = New System.Windows.Forms.CheckBox()
   Me.dataGridView2 = New System.Windows.Forms.DataGridView()
   Me.Column5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
   Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
   Me.textBox4 = New System.Windows.Forms.TextBox()
   Me.textBox3 = New System.Windows.Forms.TextBox()
   Me.label5 = New System.Windows.Forms.Label()
   Me.label4 = New System.Windows.Forms.Label()
   Me.label3 = New System.Windows.Forms.Label()
   Me.textBox2 = New System.Windows.Forms.TextBox()
   Me.label2 = New System.Windows.Forms.Label()
   Me.textBox1 = New System.Windows.Forms.TextBox()
   Me.label1 = New System.Windows.Forms.Label()
   Me.button3 = New System.Windows.Forms.Button()
   Me.button1 = New System.Windows.Forms.Button()
   CType(Me.dataGridView2, System.ComponentModel.ISupportInitialize).BeginInit
   Me.SuspendLayout
   '
   'checkBox1
   '
   Me.checkBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.checkBox1.Location = New System.Drawing.Point(132, 224)
   Me.checkBox1.Name = "checkBox1"
   Me.checkBox1.Size = New System.Drawing.Size(128, 21)
   Me.checkBox1.TabIndex = 25
   Me.checkBox1.Text = "Select All"
   Me.checkBox1.UseVisualStyleBackColor = true
   AddHandler Me.checkBox1.MouseClick, AddressOf Me.CheckBox1MouseClick
   '
   'dataGridView2
   '
   Me.dataGridView2.AllowUserToAddRows = false
   Me.dataGridView2.AllowUserToDeleteRows = false
   Me.dataGridView2.AllowUserToResizeColumns = false
   Me.dataGridView2.AllowUserToResizeRows = false
   Me.dataGridView2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
         Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.dataGridView2.BackgroundColor = System.Drawing.Color.White
   Me.dataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
   Me.dataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
   Me.dataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column5, Me.Column6})
   Me.dataGridView2.EnableHeadersVisualStyles = false
   Me.dataGridView2.Location = New System.Drawing.Point(13, 247)
   Me.dataGridView2.MultiSelect = false
   Me.dataGridView2.Name = "dataGridView2"
   Me.dataGridView2.RowHeadersVisible = false
   Me.dataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
   Me.dataGridView2.Size = New System.Drawing.Size(260, 121)
   Me.dataGridView2.TabIndex = 21
   AddHandler Me.dataGridView2.CellMouseClick, AddressOf Me.DataGridView2CellMouseClick
   '
   'Column5
   '
   Me.Column5.HeaderText = ""
   Me.Column5.Name = "Column5"
   Me.Column5.ReadOnly = true
   Me.Column5.Width = 40
   '
   'Column6
   '
   Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
   Me.Column6.HeaderText = "Privilege Name"
   Me.Column6.Name = "Column6"
   Me.Column6.ReadOnly = true
   '
   'textBox4
   '
   Me.textBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.textBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
   Me.textBox4.Location = New System.Drawing.Point(14, 190)
   Me.textBox4.MaxLength = 20
   Me.textBox4.Name = "textBox4"
   Me.textBox4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
   Me.textBox4.Size = New System.Drawing.Size(260, 29)
   Me.textBox4.TabIndex = 20
   '
   'textBox3
   '
   Me.textBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.textBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
   Me.textBox3.Location = New System.Drawing.Point(13, 136)
   Me.textBox3.MaxLength = 20
   Me.textBox3.Name = "textBox3"
   Me.textBox3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
   Me.textBox3.Size = New System.Drawing.Size(260, 29)
   Me.textBox3.TabIndex = 18
   '
   'label5
   '
   Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.label5.AutoSize = true
   Me.label5.Location = New System.Drawing.Point(17, 226)
   Me.label5.Name = "label5"
   Me.label5.Size = New System.Drawing.Size(71, 18)
   Me.label5.TabIndex = 19
   Me.label5.Text = "Privileges"
   '
   'label4
   '
   Me.label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.label4.AutoSize = true
   Me.label4.Location = New System.Drawing.Point(17, 168)
   Me.label4.Name = "label4"
   Me.label4.Size = New System.Drawing.Size(126, 18)
   Me.label4.TabIndex = 17
   Me.label4.Text = "Repeat Password"
   '
   'label3
   '
   Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.label3.AutoSize = true
   Me.label3.Location = New System.Drawing.Point(16, 114)
   Me.label3.Name = "label3"
   Me.label3.Size = New System.Drawing.Size(75, 18)
   Me.label3.TabIndex = 15
   Me.label3.Text = "Password"
   '
   'textBox2
   '
   Me.textBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.textBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
   Me.textBox2.Location = New System.Drawing.Point(13, 80)
   Me.textBox2.MaxLength = 20
   Me.textBox2.Name = "textBox2"
   Me.textBox2.Size = New System.Drawing.Size(260, 29)
   Me.textBox2.TabIndex = 13
   '
   'label2
   '
   Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.label2.AutoSize = true
   Me.label2.Location = New System.Drawing.Point(16, 58)
   Me.label2.Name = "label2"
   Me.label2.Size = New System.Drawing.Size(80, 18)
   Me.label2.TabIndex = 16
   Me.label2.Text = "From Host"
   '
   'textBox1
   '
   Me.textBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.textBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
   Me.textBox1.Location = New System.Drawing.Point(13, 25)
   Me.textBox1.MaxLength = 16
   Me.textBox1.Name = "textBox1"
   Me.textBox1.Size = New System.Drawing.Size(260, 29)
   Me.textBox1.TabIndex = 12
   '
   'label1
   '
   Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.label1.AutoSize = true
   Me.label1.Location = New System.Drawing.Point(16, 3)
   Me.label1.Name = "label1"
   Me.label1.Size = New System.Drawing.Size(81, 18)
   Me.label1.TabIndex = 14
   Me.label1.Text = "User name"
   '
   'button3
   '
   Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.button3.Location = New System.Drawing.Point(193, 377)
   Me.button3.Name = "button3"
   Me.button3.Size = New System.Drawing.Size(81, 31)
   Me.button3.TabIndex = 24
   Me.button3.Text = "Close"
   Me.button3.UseVisualStyleBackColor = true
   AddHandler Me.button3.Click, AddressOf Me.Button3Click
   '
   'button1
   '
   Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
   Me.button1.Location = New System.Drawing.Point(106, 377)
   Me.button1.Name = "button1"
   Me.button1.Size = New System.Drawing.Size(81, 31)
   Me.button1.TabIndex = 22
   Me.button1.Text = "Save"
   Me.button1.UseVisualStyleBackColor = true
   AddHandler Me.button1.Click, AddressOf Me.Button1Click
   '
   'Database_user
   '
   Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
   Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
   Me.ClientSize = New System.Drawing.Size(287, 417)
   Me.Controls.Add(Me.checkBox1)
   Me.Controls.Add(Me.dataGridView2)
   Me.Controls.Add(Me.textBox4)
   Me.Controls.Add(Me.textBox3)
   Me.Controls.Add(Me.label5)
   Me.Controls.Add(Me.label4)
   Me.Controls.Add(Me.label3)
   Me.Controls.Add(Me.textBox2)
   Me.Controls.Add(Me.label2)
   Me.Controls.Add(Me.textBox1)
   Me.Controls.Add(Me.label1)
   Me.Controls.Add(Me.button3)
   Me.Controls.Add(Me.button1)
   Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
   Me.Margin = New System.Windows.Forms.Padding(4)
   Me.MaximizeBox = false
   Me.MinimizeBox = false
   Me.Name = "Database_user"
   Me.ShowIcon = false
   Me.ShowInTaskbar = false
   Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
   Me.Text = "Database User"
   AddHandler Load, AddressOf Me.Database_userLoad
   CType(Me.dataGridView2, System.ComponentModel.ISupportInitialize).EndInit
   Me.ResumeLayout(false)
   Me.PerformLayout
End Sub
   Private checkBox1 As System.Windows.Forms.CheckBox
   Private dataGridView2 As System.Windows.Forms.DataGridView
   Private Column5 As System.Windows.Forms.DataGridViewCheckBoxColumn
   Private Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
   Private textBox4 As System.Windows.Forms.TextBox
   Private textBox3 As System.Windows.Forms.TextBox
   Private label5 As System.Windows.Forms.Label
   Private label4 As System.Windows.Forms.Label
   Private textBox2 As System.Windows.Forms.TextBox
   Private textBox1 As System.Windows.Forms.TextBox
   Private label3 As System.Windows.Forms.Label
   Private label1 As System.Windows.Forms.Label
   Private label2 As System.Windows.Forms.Label
   Private button1 As System.Windows.Forms.Button
   Private button3 As System.Windows.Forms.Button
End Class
