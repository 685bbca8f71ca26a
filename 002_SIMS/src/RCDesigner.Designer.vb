<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RCDesigner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RCDesigner))
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.removePictureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.bringForwardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sendBackwardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.removeShapeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.propertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.label1 = New System.Windows.Forms.Label()
        Me.panel3 = New System.Windows.Forms.Panel()
        Me.button17 = New System.Windows.Forms.Button()
        Me.button16 = New System.Windows.Forms.Button()
        Me.button15 = New System.Windows.Forms.Button()
        Me.button14 = New System.Windows.Forms.Button()
        Me.button13 = New System.Windows.Forms.Button()
        Me.button12 = New System.Windows.Forms.Button()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.trackBar1 = New System.Windows.Forms.TrackBar()
        Me.pictureBox2 = New System.Windows.Forms.PictureBox()
        Me.button10 = New System.Windows.Forms.Button()
        Me.button8 = New System.Windows.Forms.Button()
        Me.button9 = New System.Windows.Forms.Button()
        Me.button18 = New System.Windows.Forms.Button()
        Me.button7 = New System.Windows.Forms.Button()
        Me.button6 = New System.Windows.Forms.Button()
        Me.button5 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.button3 = New System.Windows.Forms.Button()
        Me.button11 = New System.Windows.Forms.Button()
        Me.label5 = New System.Windows.Forms.Label()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.label3 = New System.Windows.Forms.Label()
        Me.CustomObjects = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.gradingTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.richTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.button19 = New System.Windows.Forms.Button()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMenuStrip1.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.panel3.SuspendLayout()
        CType(Me.trackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CustomObjects.SuspendLayout()
        Me.SuspendLayout()
        '
        'pictureBox1
        '
        Me.pictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictureBox1.BackColor = System.Drawing.Color.White
        Me.pictureBox1.Location = New System.Drawing.Point(13, 13)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(739, 373)
        Me.pictureBox1.TabIndex = 0
        Me.pictureBox1.TabStop = False
        AddHandler Me.pictureBox1.DoubleClick, AddressOf Me.PictureBox1DoubleClick
        AddHandler Me.pictureBox1.MouseLeave, AddressOf Me.PictureBox1MouseLeave
        AddHandler Me.pictureBox1.MouseMove, AddressOf Me.PictureBox1MouseMove
        AddHandler Me.pictureBox1.Click, AddressOf Me.PictureBox1Click
        AddHandler Me.pictureBox1.MouseDown, AddressOf Me.PictureBox1MouseDown
        AddHandler Me.pictureBox1.Paint, AddressOf Me.PictureBox1Paint
        AddHandler Me.pictureBox1.MouseUp, AddressOf Me.PictureBox1MouseUp
        '
        'contextMenuStrip1
        '
        Me.contextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.removePictureToolStripMenuItem, Me.bringForwardToolStripMenuItem, Me.sendBackwardToolStripMenuItem, Me.removeShapeToolStripMenuItem})
        Me.contextMenuStrip1.Name = "contextMenuStrip1"
        Me.contextMenuStrip1.ShowImageMargin = False
        Me.contextMenuStrip1.Size = New System.Drawing.Size(133, 92)
        '
        'removePictureToolStripMenuItem
        '
        Me.removePictureToolStripMenuItem.Name = "removePictureToolStripMenuItem"
        Me.removePictureToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.removePictureToolStripMenuItem.Text = "Remove Picture"
        Me.removePictureToolStripMenuItem.Visible = False
        AddHandler Me.removePictureToolStripMenuItem.Click, AddressOf Me.RemovePictureToolStripMenuItemClick
        '
        'bringForwardToolStripMenuItem
        '
        Me.bringForwardToolStripMenuItem.Name = "bringForwardToolStripMenuItem"
        Me.bringForwardToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.bringForwardToolStripMenuItem.Text = "Bring Forward"
        AddHandler Me.bringForwardToolStripMenuItem.Click, AddressOf Me.BringForwardToolStripMenuItemClick
        '
        'sendBackwardToolStripMenuItem
        '
        Me.sendBackwardToolStripMenuItem.Name = "sendBackwardToolStripMenuItem"
        Me.sendBackwardToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.sendBackwardToolStripMenuItem.Text = "Send Backward"
        '
        'removeShapeToolStripMenuItem
        '
        Me.removeShapeToolStripMenuItem.Name = "removeShapeToolStripMenuItem"
        Me.removeShapeToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.removeShapeToolStripMenuItem.Text = "Remove Shape"
        '
        'panel1
        '
        Me.panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel1.AutoScroll = True
        Me.panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.panel1.Controls.Add(Me.panel2)
        Me.panel1.Location = New System.Drawing.Point(1, 35)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(814, 423)
        Me.panel1.TabIndex = 1
        AddHandler Me.panel1.Click, AddressOf Me.Panel1Click
        AddHandler Me.panel1.Leave, AddressOf Me.Panel1Leave
        AddHandler Me.panel1.Resize, AddressOf Me.Panel1Resize
        '
        'panel2
        '
        Me.panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panel2.Controls.Add(Me.textBox1)
        Me.panel2.Controls.Add(Me.pictureBox1)
        Me.panel2.Location = New System.Drawing.Point(3, 3)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(767, 399)
        Me.panel2.TabIndex = 1
        AddHandler Me.panel2.Click, AddressOf Me.Panel2Click
        '
        'textBox1
        '
        Me.textBox1.Location = New System.Drawing.Point(26, 25)
        Me.textBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.textBox1.Multiline = True
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(106, 72)
        Me.textBox1.TabIndex = 1
        Me.textBox1.Visible = False
        AddHandler Me.textBox1.TextChanged, AddressOf Me.TextBox1TextChanged
        AddHandler Me.textBox1.Leave, AddressOf Me.TextBox1Leave
        '
        'button1
        '
        Me.button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button1.Location = New System.Drawing.Point(985, 25)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(87, 25)
        Me.button1.TabIndex = 2
        Me.button1.Text = "Page Setup"
        Me.button1.UseVisualStyleBackColor = True
        Me.button1.Visible = False
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button2.Location = New System.Drawing.Point(821, 442)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(97, 37)
        Me.button2.TabIndex = 3
        Me.button2.Text = "Save"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'propertyGrid1
        '
        Me.propertyGrid1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.propertyGrid1.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.propertyGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.propertyGrid1.HelpVisible = False
        Me.propertyGrid1.LineColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.propertyGrid1.Location = New System.Drawing.Point(817, 25)
        Me.propertyGrid1.Name = "propertyGrid1"
        Me.propertyGrid1.Size = New System.Drawing.Size(257, 411)
        Me.propertyGrid1.TabIndex = 4
        Me.propertyGrid1.ViewBackColor = System.Drawing.Color.White
        AddHandler Me.propertyGrid1.MouseClick, AddressOf Me.PropertyGrid1MouseClick
        AddHandler Me.propertyGrid1.Click, AddressOf Me.PropertyGrid1Click
        AddHandler Me.propertyGrid1.Leave, AddressOf Me.PropertyGrid1Leave
        AddHandler Me.propertyGrid1.Enter, AddressOf Me.PropertyGrid1Enter
        '
        'label1
        '
        Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label1.ForeColor = System.Drawing.Color.White
        Me.label1.Location = New System.Drawing.Point(817, 2)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(257, 22)
        Me.label1.TabIndex = 6
        Me.label1.Text = "label1"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panel3
        '
        Me.panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.panel3.Controls.Add(Me.button17)
        Me.panel3.Controls.Add(Me.button16)
        Me.panel3.Controls.Add(Me.button15)
        Me.panel3.Controls.Add(Me.button14)
        Me.panel3.Controls.Add(Me.button13)
        Me.panel3.Controls.Add(Me.button12)
        Me.panel3.Controls.Add(Me.label4)
        Me.panel3.Controls.Add(Me.label2)
        Me.panel3.Controls.Add(Me.trackBar1)
        Me.panel3.Controls.Add(Me.pictureBox2)
        Me.panel3.Controls.Add(Me.button10)
        Me.panel3.Controls.Add(Me.button8)
        Me.panel3.Controls.Add(Me.button9)
        Me.panel3.Controls.Add(Me.button18)
        Me.panel3.Controls.Add(Me.button7)
        Me.panel3.Controls.Add(Me.button6)
        Me.panel3.Controls.Add(Me.button5)
        Me.panel3.Controls.Add(Me.button4)
        Me.panel3.Location = New System.Drawing.Point(1, 0)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(814, 34)
        Me.panel3.TabIndex = 7
        '
        'button17
        '
        Me.button17.BackgroundImage = CType(resources.GetObject("button17.BackgroundImage"), System.Drawing.Image)
        Me.button17.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button17.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.button17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button17.Location = New System.Drawing.Point(405, 7)
        Me.button17.Name = "button17"
        Me.button17.Size = New System.Drawing.Size(20, 20)
        Me.button17.TabIndex = 6
        Me.button17.Tag = "4"
        Me.toolTip1.SetToolTip(Me.button17, "Send to Back")
        Me.button17.UseVisualStyleBackColor = True
        AddHandler Me.button17.Click, AddressOf Me.Button14Click
        '
        'button16
        '
        Me.button16.BackgroundImage = CType(resources.GetObject("button16.BackgroundImage"), System.Drawing.Image)
        Me.button16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button16.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.button16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button16.Location = New System.Drawing.Point(382, 7)
        Me.button16.Name = "button16"
        Me.button16.Size = New System.Drawing.Size(20, 20)
        Me.button16.TabIndex = 6
        Me.button16.Tag = "3"
        Me.toolTip1.SetToolTip(Me.button16, "Bring to Front")
        Me.button16.UseVisualStyleBackColor = True
        AddHandler Me.button16.Click, AddressOf Me.Button14Click
        '
        'button15
        '
        Me.button15.BackgroundImage = CType(resources.GetObject("button15.BackgroundImage"), System.Drawing.Image)
        Me.button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button15.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button15.Location = New System.Drawing.Point(356, 7)
        Me.button15.Name = "button15"
        Me.button15.Size = New System.Drawing.Size(20, 20)
        Me.button15.TabIndex = 6
        Me.button15.Tag = "2"
        Me.toolTip1.SetToolTip(Me.button15, "Send Backward")
        Me.button15.UseVisualStyleBackColor = True
        AddHandler Me.button15.Click, AddressOf Me.Button14Click
        '
        'button14
        '
        Me.button14.BackgroundImage = CType(resources.GetObject("button14.BackgroundImage"), System.Drawing.Image)
        Me.button14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button14.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.button14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button14.Location = New System.Drawing.Point(331, 7)
        Me.button14.Name = "button14"
        Me.button14.Size = New System.Drawing.Size(20, 20)
        Me.button14.TabIndex = 6
        Me.button14.Tag = "1"
        Me.toolTip1.SetToolTip(Me.button14, "Bring Forward")
        Me.button14.UseVisualStyleBackColor = True
        AddHandler Me.button14.Click, AddressOf Me.Button14Click
        '
        'button13
        '
        Me.button13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button13.Enabled = False
        Me.button13.FlatAppearance.BorderSize = 0
        Me.button13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button13.Image = CType(resources.GetObject("button13.Image"), System.Drawing.Image)
        Me.button13.Location = New System.Drawing.Point(301, 7)
        Me.button13.Name = "button13"
        Me.button13.Size = New System.Drawing.Size(20, 20)
        Me.button13.TabIndex = 6
        Me.toolTip1.SetToolTip(Me.button13, "Redo Action")
        Me.button13.UseVisualStyleBackColor = True
        AddHandler Me.button13.Click, AddressOf Me.Button13Click
        '
        'button12
        '
        Me.button12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.button12.Enabled = False
        Me.button12.FlatAppearance.BorderSize = 0
        Me.button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button12.Image = CType(resources.GetObject("button12.Image"), System.Drawing.Image)
        Me.button12.Location = New System.Drawing.Point(278, 7)
        Me.button12.Name = "button12"
        Me.button12.Size = New System.Drawing.Size(20, 20)
        Me.button12.TabIndex = 6
        Me.toolTip1.SetToolTip(Me.button12, "Undo Action")
        Me.button12.UseVisualStyleBackColor = True
        AddHandler Me.button12.Click, AddressOf Me.Button12Click
        '
        'label4
        '
        Me.label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label4.Location = New System.Drawing.Point(485, 8)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(49, 21)
        Me.label4.TabIndex = 5
        Me.label4.Text = "Zoom"
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label2.Location = New System.Drawing.Point(759, 8)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(54, 21)
        Me.label2.TabIndex = 3
        Me.label2.Text = "100%"
        '
        'trackBar1
        '
        Me.trackBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trackBar1.AutoSize = False
        Me.trackBar1.LargeChange = 25
        Me.trackBar1.Location = New System.Drawing.Point(527, 7)
        Me.trackBar1.Maximum = 500
        Me.trackBar1.Minimum = 10
        Me.trackBar1.Name = "trackBar1"
        Me.trackBar1.Size = New System.Drawing.Size(232, 23)
        Me.trackBar1.TabIndex = 2
        Me.trackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        Me.toolTip1.SetToolTip(Me.trackBar1, "Zoom")
        Me.trackBar1.Value = 255
        AddHandler Me.trackBar1.ValueChanged, AddressOf Me.TrackBar1ValueChanged
        '
        'pictureBox2
        '
        Me.pictureBox2.Image = CType(resources.GetObject("pictureBox2.Image"), System.Drawing.Image)
        Me.pictureBox2.Location = New System.Drawing.Point(451, 6)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(21, 14)
        Me.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBox2.TabIndex = 1
        Me.pictureBox2.TabStop = False
        Me.pictureBox2.Visible = False
        '
        'button10
        '
        Me.button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button10.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button10.FlatAppearance.BorderSize = 0
        Me.button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button10.Image = CType(resources.GetObject("button10.Image"), System.Drawing.Image)
        Me.button10.Location = New System.Drawing.Point(173, 6)
        Me.button10.Name = "button10"
        Me.button10.Size = New System.Drawing.Size(22, 22)
        Me.button10.TabIndex = 0
        Me.button10.Tag = "Shape6"
        Me.toolTip1.SetToolTip(Me.button10, "Bound Image")
        Me.button10.UseVisualStyleBackColor = True
        AddHandler Me.button10.Click, AddressOf Me.Button4Click
        '
        'button8
        '
        Me.button8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button8.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button8.FlatAppearance.BorderSize = 0
        Me.button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button8.Image = CType(resources.GetObject("button8.Image"), System.Drawing.Image)
        Me.button8.Location = New System.Drawing.Point(145, 6)
        Me.button8.Name = "button8"
        Me.button8.Size = New System.Drawing.Size(22, 22)
        Me.button8.TabIndex = 0
        Me.button8.Tag = "Shape4"
        Me.toolTip1.SetToolTip(Me.button8, "Image")
        Me.button8.UseVisualStyleBackColor = True
        AddHandler Me.button8.Click, AddressOf Me.Button4Click
        '
        'button9
        '
        Me.button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button9.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button9.FlatAppearance.BorderSize = 0
        Me.button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button9.Image = CType(resources.GetObject("button9.Image"), System.Drawing.Image)
        Me.button9.Location = New System.Drawing.Point(117, 6)
        Me.button9.Name = "button9"
        Me.button9.Size = New System.Drawing.Size(22, 22)
        Me.button9.TabIndex = 0
        Me.button9.Tag = "Shape5"
        Me.toolTip1.SetToolTip(Me.button9, "Bound Label")
        Me.button9.UseVisualStyleBackColor = True
        AddHandler Me.button9.Click, AddressOf Me.Button4Click
        '
        'button18
        '
        Me.button18.BackgroundImage = CType(resources.GetObject("button18.BackgroundImage"), System.Drawing.Image)
        Me.button18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button18.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button18.FlatAppearance.BorderSize = 0
        Me.button18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button18.Location = New System.Drawing.Point(201, 8)
        Me.button18.Name = "button18"
        Me.button18.Size = New System.Drawing.Size(19, 19)
        Me.button18.TabIndex = 0
        Me.button18.Tag = ""
        Me.button18.UseVisualStyleBackColor = True
        AddHandler Me.button18.Click, AddressOf Me.Button18Click
        '
        'button7
        '
        Me.button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button7.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button7.FlatAppearance.BorderSize = 0
        Me.button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button7.Image = CType(resources.GetObject("button7.Image"), System.Drawing.Image)
        Me.button7.Location = New System.Drawing.Point(89, 5)
        Me.button7.Name = "button7"
        Me.button7.Size = New System.Drawing.Size(22, 22)
        Me.button7.TabIndex = 0
        Me.button7.Tag = "Shape3"
        Me.toolTip1.SetToolTip(Me.button7, "Label")
        Me.button7.UseVisualStyleBackColor = True
        AddHandler Me.button7.Click, AddressOf Me.Button4Click
        '
        'button6
        '
        Me.button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button6.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button6.FlatAppearance.BorderSize = 0
        Me.button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button6.Image = CType(resources.GetObject("button6.Image"), System.Drawing.Image)
        Me.button6.Location = New System.Drawing.Point(33, 7)
        Me.button6.Name = "button6"
        Me.button6.Size = New System.Drawing.Size(22, 22)
        Me.button6.TabIndex = 0
        Me.button6.Tag = "Shape2"
        Me.toolTip1.SetToolTip(Me.button6, "Ellipse")
        Me.button6.UseVisualStyleBackColor = True
        AddHandler Me.button6.Click, AddressOf Me.Button4Click
        '
        'button5
        '
        Me.button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button5.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button5.FlatAppearance.BorderSize = 0
        Me.button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button5.Image = CType(resources.GetObject("button5.Image"), System.Drawing.Image)
        Me.button5.Location = New System.Drawing.Point(61, 6)
        Me.button5.Name = "button5"
        Me.button5.Size = New System.Drawing.Size(22, 22)
        Me.button5.TabIndex = 0
        Me.button5.Tag = "Shape1"
        Me.toolTip1.SetToolTip(Me.button5, "Rectangle")
        Me.button5.UseVisualStyleBackColor = True
        AddHandler Me.button5.Click, AddressOf Me.Button4Click
        '
        'button4
        '
        Me.button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.button4.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button4.FlatAppearance.BorderSize = 0
        Me.button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button4.Image = CType(resources.GetObject("button4.Image"), System.Drawing.Image)
        Me.button4.Location = New System.Drawing.Point(4, 7)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(22, 22)
        Me.button4.TabIndex = 0
        Me.button4.Tag = "Shape0"
        Me.toolTip1.SetToolTip(Me.button4, "Line")
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "line.png")
        Me.imageList1.Images.SetKeyName(1, "rectangle.png")
        Me.imageList1.Images.SetKeyName(2, "circle.png")
        Me.imageList1.Images.SetKeyName(3, "text.png")
        Me.imageList1.Images.SetKeyName(4, "3033841-200.png")
        '
        'button3
        '
        Me.button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button3.Location = New System.Drawing.Point(922, 442)
        Me.button3.Name = "button3"
        Me.button3.Size = New System.Drawing.Size(74, 37)
        Me.button3.TabIndex = 8
        Me.button3.Text = "Import"
        Me.button3.UseVisualStyleBackColor = True
        AddHandler Me.button3.Click, AddressOf Me.Button3Click
        '
        'button11
        '
        Me.button11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button11.Location = New System.Drawing.Point(998, 442)
        Me.button11.Name = "button11"
        Me.button11.Size = New System.Drawing.Size(74, 37)
        Me.button11.TabIndex = 8
        Me.button11.Text = "Export"
        Me.button11.UseVisualStyleBackColor = True
        AddHandler Me.button11.Click, AddressOf Me.Button11Click
        '
        'label5
        '
        Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.label5.Location = New System.Drawing.Point(6, 461)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(106, 20)
        Me.label5.TabIndex = 9
        Me.label5.Text = "Status"
        '
        'timer1
        '
        Me.timer1.Interval = 500
        AddHandler Me.timer1.Tick, AddressOf Me.Timer1Tick
        '
        'label3
        '
        Me.label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ForeColor = System.Drawing.Color.Red
        Me.label3.Location = New System.Drawing.Point(112, 462)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(672, 18)
        Me.label3.TabIndex = 10
        Me.label3.Text = "Err"
        Me.label3.Visible = False
        AddHandler Me.label3.MouseEnter, AddressOf Me.Label3MouseEnter
        '
        'CustomObjects
        '
        Me.CustomObjects.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.gradingTableToolStripMenuItem})
        Me.CustomObjects.Name = "CustomObjects"
        Me.CustomObjects.Size = New System.Drawing.Size(147, 26)
        '
        'gradingTableToolStripMenuItem
        '
        Me.gradingTableToolStripMenuItem.Name = "gradingTableToolStripMenuItem"
        Me.gradingTableToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.gradingTableToolStripMenuItem.Tag = "Shape7"
        Me.gradingTableToolStripMenuItem.Text = "Grading Table"
        AddHandler Me.gradingTableToolStripMenuItem.Click, AddressOf Me.GradingTableToolStripMenuItemClick
        '
        'richTextBox1
        '
        Me.richTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.richTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.richTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.richTextBox1.Location = New System.Drawing.Point(113, 406)
        Me.richTextBox1.Margin = New System.Windows.Forms.Padding(10)
        Me.richTextBox1.Name = "richTextBox1"
        Me.richTextBox1.ReadOnly = True
        Me.richTextBox1.ShowSelectionMargin = True
        Me.richTextBox1.Size = New System.Drawing.Size(698, 52)
        Me.richTextBox1.TabIndex = 11
        Me.richTextBox1.Text = ""
        Me.richTextBox1.Visible = False
        AddHandler Me.richTextBox1.MouseEnter, AddressOf Me.RichTextBox1MouseEnter
        '
        'timer2
        '
        Me.timer2.Enabled = True
        Me.timer2.Interval = 2000
        AddHandler Me.timer2.Tick, AddressOf Me.Timer2Tick
        '
        'button19
        '
        Me.button19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button19.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.button19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button19.Location = New System.Drawing.Point(788, 460)
        Me.button19.Name = "button19"
        Me.button19.Size = New System.Drawing.Size(25, 23)
        Me.button19.TabIndex = 12
        Me.button19.Text = "?"
        Me.toolTip1.SetToolTip(Me.button19, "Help on build-in functions")
        Me.button19.UseVisualStyleBackColor = True
        AddHandler Me.button19.Click, AddressOf Me.Button19Click
        '
        'RCDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1078, 484)
        Me.Controls.Add(Me.button19)
        Me.Controls.Add(Me.richTextBox1)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.button11)
        Me.Controls.Add(Me.button3)
        Me.Controls.Add(Me.panel3)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.propertyGrid1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "RCDesigner"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MelreTra Report Card Designer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        AddHandler Me.Load, AddressOf Me.RCDesignerLoad
        AddHandler Me.FormClosing, AddressOf Me.RCDesignerFormClosing
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMenuStrip1.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        Me.panel2.PerformLayout()
        Me.panel3.ResumeLayout(False)
        CType(Me.trackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CustomObjects.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
    Private button19 As System.Windows.Forms.Button
    Private timer2 As System.Windows.Forms.Timer
    Private richTextBox1 As System.Windows.Forms.RichTextBox
    Private gradingTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private CustomObjects As System.Windows.Forms.ContextMenuStrip
    Private button18 As System.Windows.Forms.Button
    Private label3 As System.Windows.Forms.Label
    Private timer1 As System.Windows.Forms.Timer
    Private label5 As System.Windows.Forms.Label
    Private button14 As System.Windows.Forms.Button
    Private button15 As System.Windows.Forms.Button
    Private button16 As System.Windows.Forms.Button
    Private button17 As System.Windows.Forms.Button
    Private button12 As System.Windows.Forms.Button
    Private button13 As System.Windows.Forms.Button
    Private label4 As System.Windows.Forms.Label
    Private trackBar1 As System.Windows.Forms.TrackBar
    Private label2 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private pictureBox2 As System.Windows.Forms.PictureBox
    Private button11 As System.Windows.Forms.Button
    Private button3 As System.Windows.Forms.Button
    Private removeShapeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private sendBackwardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private bringForwardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private removePictureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private contextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private toolTip1 As System.Windows.Forms.ToolTip
    Private button9 As System.Windows.Forms.Button
    Private button10 As System.Windows.Forms.Button
    Private button7 As System.Windows.Forms.Button
    Private button8 As System.Windows.Forms.Button
    Private button5 As System.Windows.Forms.Button
    Private button6 As System.Windows.Forms.Button
    Private imageList1 As System.Windows.Forms.ImageList
    Private button4 As System.Windows.Forms.Button
    Private panel3 As System.Windows.Forms.Panel
    Private label1 As System.Windows.Forms.Label
    Private propertyGrid1 As System.Windows.Forms.PropertyGrid
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private panel2 As System.Windows.Forms.Panel
    Private panel1 As System.Windows.Forms.Panel
    Public pictureBox1 As System.Windows.Forms.PictureBox
End Class
