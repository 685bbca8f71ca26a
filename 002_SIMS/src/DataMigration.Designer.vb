Partial Class DataMigration
    Inherits System.Windows.Forms.UserControl

    'DataMigration overrides dispose to clean up the component list.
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
    Private button2 As System.Windows.Forms.Button
    Private label2 As System.Windows.Forms.Label
    Private comboBox2 As System.Windows.Forms.ComboBox
    Private flowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Private label1 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private flowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Private groupBox2 As System.Windows.Forms.GroupBox
    Private groupBox1 As System.Windows.Forms.GroupBox
    Public button1 As System.Windows.Forms.Button
    Private Sub InitializeComponent()
        Me.button1 = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.flowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.flowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.comboBox2 = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.button2 = New System.Windows.Forms.Button()
        Me.groupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'button1
        '
        Me.button1.FlatAppearance.BorderColor = System.Drawing.Color.Lime
        Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button1.Location = New System.Drawing.Point(20, 16)
        Me.button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(89, 40)
        Me.button1.TabIndex = 0
        Me.button1.Text = "Login"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'groupBox1
        '
        Me.groupBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.groupBox1.Controls.Add(Me.flowLayoutPanel1)
        Me.groupBox1.Controls.Add(Me.comboBox1)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Location = New System.Drawing.Point(81, 90)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(302, 348)
        Me.groupBox1.TabIndex = 1
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Source Database"
        '
        'flowLayoutPanel1
        '
        Me.flowLayoutPanel1.Location = New System.Drawing.Point(6, 86)
        Me.flowLayoutPanel1.Name = "flowLayoutPanel1"
        Me.flowLayoutPanel1.Size = New System.Drawing.Size(290, 256)
        Me.flowLayoutPanel1.TabIndex = 2
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.FormattingEnabled = True
        Me.comboBox1.Location = New System.Drawing.Point(11, 46)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(285, 31)
        Me.comboBox1.TabIndex = 1
        AddHandler Me.comboBox1.SelectionChangeCommitted, AddressOf Me.ComboBox1SelectionChangeCommitted
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(13, 25)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(107, 18)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Database Type"
        '
        'groupBox2
        '
        Me.groupBox2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.groupBox2.Controls.Add(Me.flowLayoutPanel2)
        Me.groupBox2.Controls.Add(Me.comboBox2)
        Me.groupBox2.Controls.Add(Me.label2)
        Me.groupBox2.Location = New System.Drawing.Point(409, 90)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(302, 350)
        Me.groupBox2.TabIndex = 2
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Desctination"
        '
        'flowLayoutPanel2
        '
        Me.flowLayoutPanel2.Location = New System.Drawing.Point(6, 86)
        Me.flowLayoutPanel2.Name = "flowLayoutPanel2"
        Me.flowLayoutPanel2.Size = New System.Drawing.Size(290, 256)
        Me.flowLayoutPanel2.TabIndex = 2
        '
        'comboBox2
        '
        Me.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox2.FormattingEnabled = True
        Me.comboBox2.Location = New System.Drawing.Point(11, 46)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.Size = New System.Drawing.Size(285, 31)
        Me.comboBox2.TabIndex = 1
        AddHandler Me.comboBox2.SelectionChangeCommitted, AddressOf Me.ComboBox2SelectionChangeCommitted
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(13, 25)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(107, 18)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Database Type"
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.FlatAppearance.BorderColor = System.Drawing.Color.Lime
        Me.button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button2.Location = New System.Drawing.Point(669, 480)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(99, 39)
        Me.button2.TabIndex = 3
        Me.button2.Text = "Migrate"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'DataMigration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.button1)
        Me.Font = New System.Drawing.Font("Calibri Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "DataMigration"
        Me.Size = New System.Drawing.Size(779, 532)
        AddHandler Load, AddressOf Me.DataMigrationLoad
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.ResumeLayout(False)
    End Sub
End Class
