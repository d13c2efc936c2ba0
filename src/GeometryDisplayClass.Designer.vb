Partial Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GeometryDisplayClass))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CollapseButton = New System.Windows.Forms.Button()
        Me.GeometryDisplayBox = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripRunButton = New System.Windows.Forms.ToolStripButton()
        Me.AutoUpdateButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripFrontButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripRearButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TransmissionLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaperedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StraightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SealedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PortedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BandPassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.THButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.DriverLabel = New System.Windows.Forms.ToolStripLabel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.EnclosureDepthLabel = New System.Windows.Forms.Label()
        Me.VolumeLabel = New System.Windows.Forms.Label()
        Me.LengthLabel = New System.Windows.Forms.Label()
        Me.RearModelTitle = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EnclosureVolumeLabel = New System.Windows.Forms.Label()
        Me.TotalLengthLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.StartAreaUnitLabel = New System.Windows.Forms.Label()
        Me.EndAreaUnitLabel = New System.Windows.Forms.Label()
        Me.LengthUnitLabel = New System.Windows.Forms.Label()
        Me.EndAreaBox = New System.Windows.Forms.TextBox()
        Me.StartAreaBox = New System.Windows.Forms.TextBox()
        Me.ElementTitleLabel = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TaperRatioBox = New System.Windows.Forms.TextBox()
        Me.StartAreaCheck = New System.Windows.Forms.CheckBox()
        Me.EndAreaCheck = New System.Windows.Forms.CheckBox()
        Me.TaperRatioCheck = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LengthBox = New System.Windows.Forms.TextBox()
        Me.AngleBox = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TaperTypeBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.StuffingBox = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ElementVolumeLabel = New System.Windows.Forms.Label()
        Me.ElementVolumeUnitLabel = New System.Windows.Forms.Label()
        Me.FrontModelTitle = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.VolumeLabel1 = New System.Windows.Forms.Label()
        Me.LengthLabel1 = New System.Windows.Forms.Label()
        Me.EnclosureVolumeLabel1 = New System.Windows.Forms.Label()
        Me.TotalLengthLabel1 = New System.Windows.Forms.Label()
        Me.WidthBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.OpenCheckBox = New System.Windows.Forms.CheckBox()
        Me.DriverPositionUnitLabel = New System.Windows.Forms.Label()
        Me.DriverPositionBox = New System.Windows.Forms.TextBox()
        Me.DensityUnitLabel = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TapPositionBox = New System.Windows.Forms.TextBox()
        Me.TapPositionUnitLabel = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.HypExpTBox = New System.Windows.Forms.TextBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.GeometryDisplayBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CollapseButton)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GeometryDisplayBox)
        Me.SplitContainer1.Panel1.Controls.Add(Me.StatusStrip1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(729, 454)
        Me.SplitContainer1.SplitterDistance = 572
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 3
        '
        'CollapseButton
        '
        Me.CollapseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CollapseButton.BackColor = System.Drawing.SystemColors.Control
        Me.CollapseButton.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.CollapseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CollapseButton.Location = New System.Drawing.Point(494, 140)
        Me.CollapseButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CollapseButton.Name = "CollapseButton"
        Me.CollapseButton.Size = New System.Drawing.Size(16, 51)
        Me.CollapseButton.TabIndex = 26
        Me.CollapseButton.Text = ">"
        Me.CollapseButton.UseVisualStyleBackColor = False
        '
        'GeometryDisplayBox
        '
        Me.GeometryDisplayBox.BackColor = System.Drawing.Color.White
        Me.GeometryDisplayBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GeometryDisplayBox.Location = New System.Drawing.Point(0, 25)
        Me.GeometryDisplayBox.Name = "GeometryDisplayBox"
        Me.GeometryDisplayBox.Size = New System.Drawing.Size(570, 405)
        Me.GeometryDisplayBox.TabIndex = 24
        Me.GeometryDisplayBox.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 430)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(570, 22)
        Me.StatusStrip1.TabIndex = 23
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripRunButton, Me.AutoUpdateButton, Me.ToolStripSeparator1, Me.ToolStripFrontButton, Me.ToolStripRearButton, Me.ToolStripSeparator4, Me.ToolStripDropDownButton1, Me.ToolStripSeparator2, Me.THButton, Me.ToolStripSeparator3, Me.DriverLabel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.Size = New System.Drawing.Size(570, 25)
        Me.ToolStrip1.TabIndex = 22
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripRunButton
        '
        Me.ToolStripRunButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripRunButton.Image = My.Resources.Resources._0run
        Me.ToolStripRunButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripRunButton.Name = "ToolStripRunButton"
        Me.ToolStripRunButton.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripRunButton.Text = "Update Model"
        '
        'AutoUpdateButton
        '
        Me.AutoUpdateButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AutoUpdateButton.Image = My.Resources.Resources.tools
        Me.AutoUpdateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AutoUpdateButton.Name = "AutoUpdateButton"
        Me.AutoUpdateButton.Size = New System.Drawing.Size(23, 22)
        Me.AutoUpdateButton.Text = "Auto Update on Changes"
        Me.AutoUpdateButton.ToolTipText = "Auto Update on Changes"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripFrontButton
        '
        Me.ToolStripFrontButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripFrontButton.Image = CType(resources.GetObject("ToolStripFrontButton.Image"), System.Drawing.Image)
        Me.ToolStripFrontButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripFrontButton.Name = "ToolStripFrontButton"
        Me.ToolStripFrontButton.Size = New System.Drawing.Size(39, 22)
        Me.ToolStripFrontButton.Text = "Front"
        Me.ToolStripFrontButton.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.ToolStripFrontButton.ToolTipText = "Show Front Enclosure"
        '
        'ToolStripRearButton
        '
        Me.ToolStripRearButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripRearButton.Image = CType(resources.GetObject("ToolStripRearButton.Image"), System.Drawing.Image)
        Me.ToolStripRearButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripRearButton.Name = "ToolStripRearButton"
        Me.ToolStripRearButton.Size = New System.Drawing.Size(34, 22)
        Me.ToolStripRearButton.Text = "Rear"
        Me.ToolStripRearButton.ToolTipText = "Show Rear Enclosure"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransmissionLineToolStripMenuItem, Me.SealedToolStripMenuItem, Me.PortedToolStripMenuItem, Me.BandPassToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(56, 22)
        Me.ToolStripDropDownButton1.Text = "Wizard"
        '
        'TransmissionLineToolStripMenuItem
        '
        Me.TransmissionLineToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TaperedToolStripMenuItem, Me.StraightToolStripMenuItem, Me.ExpandingToolStripMenuItem})
        Me.TransmissionLineToolStripMenuItem.Name = "TransmissionLineToolStripMenuItem"
        Me.TransmissionLineToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.TransmissionLineToolStripMenuItem.Text = "Transmission Line"
        '
        'TaperedToolStripMenuItem
        '
        Me.TaperedToolStripMenuItem.Name = "TaperedToolStripMenuItem"
        Me.TaperedToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.TaperedToolStripMenuItem.Text = "Tapered"
        '
        'StraightToolStripMenuItem
        '
        Me.StraightToolStripMenuItem.Name = "StraightToolStripMenuItem"
        Me.StraightToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.StraightToolStripMenuItem.Text = "Straight"
        '
        'ExpandingToolStripMenuItem
        '
        Me.ExpandingToolStripMenuItem.Name = "ExpandingToolStripMenuItem"
        Me.ExpandingToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.ExpandingToolStripMenuItem.Text = "Expanding"
        '
        'SealedToolStripMenuItem
        '
        Me.SealedToolStripMenuItem.Name = "SealedToolStripMenuItem"
        Me.SealedToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.SealedToolStripMenuItem.Text = "Sealed"
        '
        'PortedToolStripMenuItem
        '
        Me.PortedToolStripMenuItem.Name = "PortedToolStripMenuItem"
        Me.PortedToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.PortedToolStripMenuItem.Text = "Ported"
        '
        'BandPassToolStripMenuItem
        '
        Me.BandPassToolStripMenuItem.Name = "BandPassToolStripMenuItem"
        Me.BandPassToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.BandPassToolStripMenuItem.Text = "Band-Pass"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'THButton
        '
        Me.THButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.THButton.Image = CType(resources.GetObject("THButton.Image"), System.Drawing.Image)
        Me.THButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.THButton.Name = "THButton"
        Me.THButton.Size = New System.Drawing.Size(81, 22)
        Me.THButton.Text = "Tapped Horn"
        Me.THButton.ToolTipText = "Toggle Tapped Horn Link"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'DriverLabel
        '
        Me.DriverLabel.Name = "DriverLabel"
        Me.DriverLabel.Size = New System.Drawing.Size(0, 22)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 63.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.EnclosureDepthLabel, 3, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.VolumeLabel, 1, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.LengthLabel, 1, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.RearModelTitle, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EnclosureVolumeLabel, 3, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.TotalLengthLabel, 3, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.StartAreaUnitLabel, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.EndAreaUnitLabel, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LengthUnitLabel, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.EndAreaBox, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.StartAreaBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ElementTitleLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TaperRatioBox, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.StartAreaCheck, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.EndAreaCheck, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TaperRatioCheck, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.LengthBox, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.AngleBox, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TaperTypeBox, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.StuffingBox, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.ElementVolumeLabel, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.ElementVolumeUnitLabel, 3, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.FrontModelTitle, 0, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 0, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.Label16, 0, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.VolumeLabel1, 1, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.LengthLabel1, 1, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.EnclosureVolumeLabel1, 3, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.TotalLengthLabel1, 3, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.WidthBox, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.DriverPositionUnitLabel, 3, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.DriverPositionBox, 1, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.DensityUnitLabel, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 0, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.TapPositionBox, 1, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.TapPositionUnitLabel, 3, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label18, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.HypExpTBox, 1, 5)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 20
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(208, 440)
        Me.TableLayoutPanel1.TabIndex = 21
        '
        'EnclosureDepthLabel
        '
        Me.EnclosureDepthLabel.AutoSize = True
        Me.EnclosureDepthLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EnclosureDepthLabel.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnclosureDepthLabel.Location = New System.Drawing.Point(122, 264)
        Me.EnclosureDepthLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.EnclosureDepthLabel.Name = "EnclosureDepthLabel"
        Me.EnclosureDepthLabel.Size = New System.Drawing.Size(86, 22)
        Me.EnclosureDepthLabel.TabIndex = 3
        Me.EnclosureDepthLabel.Text = "m"
        Me.EnclosureDepthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VolumeLabel
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.VolumeLabel, 2)
        Me.VolumeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VolumeLabel.Location = New System.Drawing.Point(63, 286)
        Me.VolumeLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.VolumeLabel.Name = "VolumeLabel"
        Me.VolumeLabel.Size = New System.Drawing.Size(59, 22)
        Me.VolumeLabel.TabIndex = 13
        Me.VolumeLabel.Text = "Label2"
        Me.VolumeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LengthLabel
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.LengthLabel, 2)
        Me.LengthLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LengthLabel.Location = New System.Drawing.Point(63, 308)
        Me.LengthLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.LengthLabel.Name = "LengthLabel"
        Me.LengthLabel.Size = New System.Drawing.Size(59, 22)
        Me.LengthLabel.TabIndex = 14
        Me.LengthLabel.Text = "Label2"
        Me.LengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RearModelTitle
        '
        Me.RearModelTitle.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.SetColumnSpan(Me.RearModelTitle, 4)
        Me.RearModelTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RearModelTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RearModelTitle.Image = My.Resources.Resources.blue_arrow_down
        Me.RearModelTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RearModelTitle.Location = New System.Drawing.Point(0, 242)
        Me.RearModelTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.RearModelTitle.Name = "RearModelTitle"
        Me.RearModelTitle.Size = New System.Drawing.Size(208, 22)
        Me.RearModelTitle.TabIndex = 28
        Me.RearModelTitle.Text = "    Model Info - Rear"
        Me.RearModelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(0, 44)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 22)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "End Area"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EnclosureVolumeLabel
        '
        Me.EnclosureVolumeLabel.AutoSize = True
        Me.EnclosureVolumeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EnclosureVolumeLabel.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnclosureVolumeLabel.Location = New System.Drawing.Point(122, 286)
        Me.EnclosureVolumeLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.EnclosureVolumeLabel.Name = "EnclosureVolumeLabel"
        Me.EnclosureVolumeLabel.Size = New System.Drawing.Size(86, 22)
        Me.EnclosureVolumeLabel.TabIndex = 3
        Me.EnclosureVolumeLabel.Text = "m³"
        Me.EnclosureVolumeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TotalLengthLabel
        '
        Me.TotalLengthLabel.AutoSize = True
        Me.TotalLengthLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TotalLengthLabel.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalLengthLabel.Location = New System.Drawing.Point(122, 308)
        Me.TotalLengthLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.TotalLengthLabel.Name = "TotalLengthLabel"
        Me.TotalLengthLabel.Size = New System.Drawing.Size(86, 22)
        Me.TotalLengthLabel.TabIndex = 3
        Me.TotalLengthLabel.Text = "m"
        Me.TotalLengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(0, 22)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 22)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Start Area"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StartAreaUnitLabel
        '
        Me.StartAreaUnitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartAreaUnitLabel.Location = New System.Drawing.Point(122, 22)
        Me.StartAreaUnitLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.StartAreaUnitLabel.Name = "StartAreaUnitLabel"
        Me.StartAreaUnitLabel.Size = New System.Drawing.Size(86, 22)
        Me.StartAreaUnitLabel.TabIndex = 22
        Me.StartAreaUnitLabel.Text = "m²"
        Me.StartAreaUnitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EndAreaUnitLabel
        '
        Me.EndAreaUnitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EndAreaUnitLabel.Location = New System.Drawing.Point(122, 44)
        Me.EndAreaUnitLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.EndAreaUnitLabel.Name = "EndAreaUnitLabel"
        Me.EndAreaUnitLabel.Size = New System.Drawing.Size(86, 22)
        Me.EndAreaUnitLabel.TabIndex = 22
        Me.EndAreaUnitLabel.Text = "m²"
        Me.EndAreaUnitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LengthUnitLabel
        '
        Me.LengthUnitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LengthUnitLabel.Location = New System.Drawing.Point(122, 132)
        Me.LengthUnitLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.LengthUnitLabel.Name = "LengthUnitLabel"
        Me.LengthUnitLabel.Size = New System.Drawing.Size(86, 22)
        Me.LengthUnitLabel.TabIndex = 22
        Me.LengthUnitLabel.Text = "m"
        Me.LengthUnitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EndAreaBox
        '
        Me.EndAreaBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EndAreaBox.Location = New System.Drawing.Point(63, 44)
        Me.EndAreaBox.Margin = New System.Windows.Forms.Padding(0)
        Me.EndAreaBox.Name = "EndAreaBox"
        Me.EndAreaBox.Size = New System.Drawing.Size(39, 20)
        Me.EndAreaBox.TabIndex = 2
        '
        'StartAreaBox
        '
        Me.StartAreaBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartAreaBox.Location = New System.Drawing.Point(63, 22)
        Me.StartAreaBox.Margin = New System.Windows.Forms.Padding(0)
        Me.StartAreaBox.Name = "StartAreaBox"
        Me.StartAreaBox.Size = New System.Drawing.Size(39, 20)
        Me.StartAreaBox.TabIndex = 0
        '
        'ElementTitleLabel
        '
        Me.ElementTitleLabel.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElementTitleLabel, 4)
        Me.ElementTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElementTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementTitleLabel.Image = My.Resources.Resources.blue_arrow_down
        Me.ElementTitleLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElementTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.ElementTitleLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ElementTitleLabel.Name = "ElementTitleLabel"
        Me.ElementTitleLabel.Size = New System.Drawing.Size(208, 22)
        Me.ElementTitleLabel.TabIndex = 23
        Me.ElementTitleLabel.Text = "    Element:"
        Me.ElementTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(0, 66)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 22)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Taper Ratio"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TaperRatioBox
        '
        Me.TaperRatioBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TaperRatioBox.Location = New System.Drawing.Point(63, 66)
        Me.TaperRatioBox.Margin = New System.Windows.Forms.Padding(0)
        Me.TaperRatioBox.Name = "TaperRatioBox"
        Me.TaperRatioBox.Size = New System.Drawing.Size(39, 20)
        Me.TaperRatioBox.TabIndex = 4
        '
        'StartAreaCheck
        '
        Me.StartAreaCheck.AutoSize = True
        Me.StartAreaCheck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartAreaCheck.Location = New System.Drawing.Point(105, 22)
        Me.StartAreaCheck.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.StartAreaCheck.Name = "StartAreaCheck"
        Me.StartAreaCheck.Size = New System.Drawing.Size(17, 22)
        Me.StartAreaCheck.TabIndex = 1
        Me.StartAreaCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.StartAreaCheck.UseVisualStyleBackColor = True
        '
        'EndAreaCheck
        '
        Me.EndAreaCheck.AutoSize = True
        Me.EndAreaCheck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EndAreaCheck.Location = New System.Drawing.Point(105, 44)
        Me.EndAreaCheck.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.EndAreaCheck.Name = "EndAreaCheck"
        Me.EndAreaCheck.Size = New System.Drawing.Size(17, 22)
        Me.EndAreaCheck.TabIndex = 3
        Me.EndAreaCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.EndAreaCheck.UseVisualStyleBackColor = True
        '
        'TaperRatioCheck
        '
        Me.TaperRatioCheck.AutoSize = True
        Me.TaperRatioCheck.Checked = True
        Me.TaperRatioCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TaperRatioCheck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TaperRatioCheck.Location = New System.Drawing.Point(105, 66)
        Me.TaperRatioCheck.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TaperRatioCheck.Name = "TaperRatioCheck"
        Me.TaperRatioCheck.Size = New System.Drawing.Size(17, 22)
        Me.TaperRatioCheck.TabIndex = 5
        Me.TaperRatioCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TaperRatioCheck.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(122, 154)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(86, 22)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Deg"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(0, 264)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 22)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Depth"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(0, 286)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(63, 22)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Volume"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(0, 308)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 22)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Length"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LengthBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.LengthBox, 2)
        Me.LengthBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LengthBox.Location = New System.Drawing.Point(63, 132)
        Me.LengthBox.Margin = New System.Windows.Forms.Padding(0)
        Me.LengthBox.Name = "LengthBox"
        Me.LengthBox.Size = New System.Drawing.Size(59, 20)
        Me.LengthBox.TabIndex = 7
        '
        'AngleBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.AngleBox, 2)
        Me.AngleBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AngleBox.Location = New System.Drawing.Point(63, 154)
        Me.AngleBox.Margin = New System.Windows.Forms.Padding(0)
        Me.AngleBox.Name = "AngleBox"
        Me.AngleBox.Size = New System.Drawing.Size(59, 20)
        Me.AngleBox.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.Location = New System.Drawing.Point(0, 88)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 22)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Taper Type"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TaperTypeBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TaperTypeBox, 2)
        Me.TaperTypeBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TaperTypeBox.FormattingEnabled = True
        Me.TaperTypeBox.Items.AddRange(New Object() {"Parabolic", "Exponential", "Conical", "Hyp-Exp"})
        Me.TaperTypeBox.Location = New System.Drawing.Point(63, 88)
        Me.TaperTypeBox.Margin = New System.Windows.Forms.Padding(0)
        Me.TaperTypeBox.Name = "TaperTypeBox"
        Me.TaperTypeBox.Size = New System.Drawing.Size(59, 21)
        Me.TaperTypeBox.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 154)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 22)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Angle"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Location = New System.Drawing.Point(0, 198)
        Me.Label13.Margin = New System.Windows.Forms.Padding(0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 22)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Stuffing"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StuffingBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.StuffingBox, 2)
        Me.StuffingBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StuffingBox.Location = New System.Drawing.Point(63, 198)
        Me.StuffingBox.Margin = New System.Windows.Forms.Padding(0)
        Me.StuffingBox.Name = "StuffingBox"
        Me.StuffingBox.Size = New System.Drawing.Size(59, 20)
        Me.StuffingBox.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.Location = New System.Drawing.Point(0, 220)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 22)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Volume"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ElementVolumeLabel
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElementVolumeLabel, 2)
        Me.ElementVolumeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElementVolumeLabel.Location = New System.Drawing.Point(63, 220)
        Me.ElementVolumeLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ElementVolumeLabel.Name = "ElementVolumeLabel"
        Me.ElementVolumeLabel.Size = New System.Drawing.Size(59, 22)
        Me.ElementVolumeLabel.TabIndex = 11
        Me.ElementVolumeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ElementVolumeUnitLabel
        '
        Me.ElementVolumeUnitLabel.AutoSize = True
        Me.ElementVolumeUnitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElementVolumeUnitLabel.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElementVolumeUnitLabel.Location = New System.Drawing.Point(122, 220)
        Me.ElementVolumeUnitLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ElementVolumeUnitLabel.Name = "ElementVolumeUnitLabel"
        Me.ElementVolumeUnitLabel.Size = New System.Drawing.Size(86, 22)
        Me.ElementVolumeUnitLabel.TabIndex = 3
        Me.ElementVolumeUnitLabel.Text = "m³"
        Me.ElementVolumeUnitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrontModelTitle
        '
        Me.FrontModelTitle.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.SetColumnSpan(Me.FrontModelTitle, 4)
        Me.FrontModelTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FrontModelTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrontModelTitle.Image = My.Resources.Resources.blue_arrow_down
        Me.FrontModelTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FrontModelTitle.Location = New System.Drawing.Point(0, 374)
        Me.FrontModelTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.FrontModelTitle.Name = "FrontModelTitle"
        Me.FrontModelTitle.Size = New System.Drawing.Size(208, 22)
        Me.FrontModelTitle.TabIndex = 28
        Me.FrontModelTitle.Text = "    Model Info - Front"
        Me.FrontModelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Location = New System.Drawing.Point(0, 396)
        Me.Label15.Margin = New System.Windows.Forms.Padding(0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 22)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Volume"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.Location = New System.Drawing.Point(0, 418)
        Me.Label16.Margin = New System.Windows.Forms.Padding(0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(63, 22)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Length"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VolumeLabel1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.VolumeLabel1, 2)
        Me.VolumeLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VolumeLabel1.Location = New System.Drawing.Point(63, 396)
        Me.VolumeLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.VolumeLabel1.Name = "VolumeLabel1"
        Me.VolumeLabel1.Size = New System.Drawing.Size(59, 22)
        Me.VolumeLabel1.TabIndex = 15
        Me.VolumeLabel1.Text = "Label2"
        Me.VolumeLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LengthLabel1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.LengthLabel1, 2)
        Me.LengthLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LengthLabel1.Location = New System.Drawing.Point(63, 418)
        Me.LengthLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.LengthLabel1.Name = "LengthLabel1"
        Me.LengthLabel1.Size = New System.Drawing.Size(59, 22)
        Me.LengthLabel1.TabIndex = 15
        Me.LengthLabel1.Text = "Label2"
        Me.LengthLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EnclosureVolumeLabel1
        '
        Me.EnclosureVolumeLabel1.AutoSize = True
        Me.EnclosureVolumeLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EnclosureVolumeLabel1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnclosureVolumeLabel1.Location = New System.Drawing.Point(122, 396)
        Me.EnclosureVolumeLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.EnclosureVolumeLabel1.Name = "EnclosureVolumeLabel1"
        Me.EnclosureVolumeLabel1.Size = New System.Drawing.Size(86, 22)
        Me.EnclosureVolumeLabel1.TabIndex = 3
        Me.EnclosureVolumeLabel1.Text = "m³"
        Me.EnclosureVolumeLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TotalLengthLabel1
        '
        Me.TotalLengthLabel1.AutoSize = True
        Me.TotalLengthLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TotalLengthLabel1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalLengthLabel1.Location = New System.Drawing.Point(122, 418)
        Me.TotalLengthLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TotalLengthLabel1.Name = "TotalLengthLabel1"
        Me.TotalLengthLabel1.Size = New System.Drawing.Size(86, 22)
        Me.TotalLengthLabel1.TabIndex = 3
        Me.TotalLengthLabel1.Text = "m"
        Me.TotalLengthLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WidthBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.WidthBox, 2)
        Me.WidthBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WidthBox.Location = New System.Drawing.Point(63, 264)
        Me.WidthBox.Margin = New System.Windows.Forms.Padding(0)
        Me.WidthBox.Name = "WidthBox"
        Me.WidthBox.Size = New System.Drawing.Size(59, 20)
        Me.WidthBox.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(0, 176)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 22)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Boundary"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 3)
        Me.Panel1.Controls.Add(Me.OpenCheckBox)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(63, 176)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(145, 22)
        Me.Panel1.TabIndex = 29
        '
        'OpenCheckBox
        '
        Me.OpenCheckBox.AutoSize = True
        Me.OpenCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenCheckBox.Location = New System.Drawing.Point(0, 0)
        Me.OpenCheckBox.Margin = New System.Windows.Forms.Padding(0)
        Me.OpenCheckBox.Name = "OpenCheckBox"
        Me.OpenCheckBox.Size = New System.Drawing.Size(145, 22)
        Me.OpenCheckBox.TabIndex = 9
        Me.OpenCheckBox.Text = "Open"
        Me.OpenCheckBox.UseVisualStyleBackColor = True
        '
        'DriverPositionUnitLabel
        '
        Me.DriverPositionUnitLabel.AutoSize = True
        Me.DriverPositionUnitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DriverPositionUnitLabel.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DriverPositionUnitLabel.Location = New System.Drawing.Point(122, 352)
        Me.DriverPositionUnitLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.DriverPositionUnitLabel.Name = "DriverPositionUnitLabel"
        Me.DriverPositionUnitLabel.Size = New System.Drawing.Size(86, 22)
        Me.DriverPositionUnitLabel.TabIndex = 3
        Me.DriverPositionUnitLabel.Text = "m"
        Me.DriverPositionUnitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DriverPositionBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.DriverPositionBox, 2)
        Me.DriverPositionBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DriverPositionBox.Location = New System.Drawing.Point(63, 352)
        Me.DriverPositionBox.Margin = New System.Windows.Forms.Padding(0)
        Me.DriverPositionBox.Name = "DriverPositionBox"
        Me.DriverPositionBox.Size = New System.Drawing.Size(59, 20)
        Me.DriverPositionBox.TabIndex = 15
        '
        'DensityUnitLabel
        '
        Me.DensityUnitLabel.AutoSize = True
        Me.DensityUnitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DensityUnitLabel.Location = New System.Drawing.Point(122, 198)
        Me.DensityUnitLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.DensityUnitLabel.Name = "DensityUnitLabel"
        Me.DensityUnitLabel.Size = New System.Drawing.Size(86, 22)
        Me.DensityUnitLabel.TabIndex = 30
        Me.DensityUnitLabel.Text = "kg/m³"
        Me.DensityUnitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 352)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 22)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Driver Pos."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(0, 330)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 20)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Tap Pos."
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TapPositionBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TapPositionBox, 2)
        Me.TapPositionBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TapPositionBox.Location = New System.Drawing.Point(63, 330)
        Me.TapPositionBox.Margin = New System.Windows.Forms.Padding(0)
        Me.TapPositionBox.Name = "TapPositionBox"
        Me.TapPositionBox.Size = New System.Drawing.Size(59, 20)
        Me.TapPositionBox.TabIndex = 31
        '
        'TapPositionUnitLabel
        '
        Me.TapPositionUnitLabel.AutoSize = True
        Me.TapPositionUnitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TapPositionUnitLabel.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TapPositionUnitLabel.Location = New System.Drawing.Point(122, 330)
        Me.TapPositionUnitLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.TapPositionUnitLabel.Name = "TapPositionUnitLabel"
        Me.TapPositionUnitLabel.Size = New System.Drawing.Size(86, 22)
        Me.TapPositionUnitLabel.TabIndex = 32
        Me.TapPositionUnitLabel.Text = "m"
        Me.TapPositionUnitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(0, 110)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 22)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Hyp-Exp T"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.Location = New System.Drawing.Point(0, 132)
        Me.Label18.Margin = New System.Windows.Forms.Padding(0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(63, 22)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Length"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HypExpTBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.HypExpTBox, 2)
        Me.HypExpTBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HypExpTBox.Location = New System.Drawing.Point(63, 110)
        Me.HypExpTBox.Margin = New System.Windows.Forms.Padding(0)
        Me.HypExpTBox.Name = "HypExpTBox"
        Me.HypExpTBox.Size = New System.Drawing.Size(59, 20)
        Me.HypExpTBox.TabIndex = 34
        '
        'GeometryDisplayClass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(729, 454)
        Me.Controls.Add(Me.SplitContainer1)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "GeometryDisplayLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Location = My.MySettings.Default.GeometryDisplayLocation
        Me.Name = "GeometryDisplayClass"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Enclosure"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.GeometryDisplayBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
