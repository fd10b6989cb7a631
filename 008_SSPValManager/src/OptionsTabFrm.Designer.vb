Partial Class OptionsTabFrm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsTabFrm))
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.grpInterfaces = New System.Windows.Forms.GroupBox()
        Me.dgvInterfaces = New System.Windows.Forms.DataGridView()
        Me.dgvcolInterface = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolInterfaceName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpESSPKey = New System.Windows.Forms.GroupBox()
        Me.lblHexNoteSSP = New System.Windows.Forms.Label()
        Me.tlpCCTKey = New System.Windows.Forms.TableLayoutPanel()
        Me.pcxLoading = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblESSPKey = New System.Windows.Forms.Label()
        Me.txtESSPKey0 = New System.Windows.Forms.TextBox()
        Me.txtESSPKey1 = New System.Windows.Forms.TextBox()
        Me.txtESSPKey2 = New System.Windows.Forms.TextBox()
        Me.txtESSPKey3 = New System.Windows.Forms.TextBox()
        Me.txtESSPKey4 = New System.Windows.Forms.TextBox()
        Me.txtESSPKey5 = New System.Windows.Forms.TextBox()
        Me.txtESSPKey6 = New System.Windows.Forms.TextBox()
        Me.txtESSPKey7 = New System.Windows.Forms.TextBox()
        Me.grpCCTKeys = New System.Windows.Forms.GroupBox()
        Me.tlpCCTKeys = New System.Windows.Forms.TableLayoutPanel()
        Me.txtUserBNVKey4 = New System.Windows.Forms.TextBox()
        Me.txtUserBNVKey3 = New System.Windows.Forms.TextBox()
        Me.txtDefaultBNVKey5 = New System.Windows.Forms.TextBox()
        Me.lblUserBNVKey = New System.Windows.Forms.Label()
        Me.lblDefaultBNVKey = New System.Windows.Forms.Label()
        Me.lblHexNoteCCT = New System.Windows.Forms.Label()
        Me.txtDESKey0 = New System.Windows.Forms.TextBox()
        Me.txtDESKey1 = New System.Windows.Forms.TextBox()
        Me.txtDESKey2 = New System.Windows.Forms.TextBox()
        Me.txtDESKey3 = New System.Windows.Forms.TextBox()
        Me.txtDESKey4 = New System.Windows.Forms.TextBox()
        Me.txtDESKey5 = New System.Windows.Forms.TextBox()
        Me.txtDESKey7 = New System.Windows.Forms.TextBox()
        Me.txtDESKey6 = New System.Windows.Forms.TextBox()
        Me.lblDESKey = New System.Windows.Forms.Label()
        Me.txtDefaultBNVKey0 = New System.Windows.Forms.TextBox()
        Me.txtDefaultBNVKey1 = New System.Windows.Forms.TextBox()
        Me.txtDefaultBNVKey2 = New System.Windows.Forms.TextBox()
        Me.txtDefaultBNVKey3 = New System.Windows.Forms.TextBox()
        Me.txtDefaultBNVKey4 = New System.Windows.Forms.TextBox()
        Me.txtUserBNVKey0 = New System.Windows.Forms.TextBox()
        Me.txtUserBNVKey1 = New System.Windows.Forms.TextBox()
        Me.txtUserBNVKey2 = New System.Windows.Forms.TextBox()
        Me.txtUserBNVKey5 = New System.Windows.Forms.TextBox()
        Me.grpBezelColor = New System.Windows.Forms.GroupBox()
        Me.tlpBezelColor = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlBzlColourPreview = New System.Windows.Forms.Panel()
        Me.lblBezel = New System.Windows.Forms.Label()
        Me.tbarGreenAmount = New System.Windows.Forms.TrackBar()
        Me.tbarRedAmount = New System.Windows.Forms.TrackBar()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.lblRed = New System.Windows.Forms.Label()
        Me.lblBlue = New System.Windows.Forms.Label()
        Me.nudRedValue = New System.Windows.Forms.NumericUpDown()
        Me.nudGreenValue = New System.Windows.Forms.NumericUpDown()
        Me.nudBlueValue = New System.Windows.Forms.NumericUpDown()
        Me.tbarBlueAmount = New System.Windows.Forms.TrackBar()
        Me.btnTestBezel = New System.Windows.Forms.Button()
        Me.btn_Current = New System.Windows.Forms.Button()
        Me.grpBezelType = New System.Windows.Forms.GroupBox()
        Me.rdoBezelDisabled = New System.Windows.Forms.RadioButton()
        Me.rdoBezelEnabled = New System.Windows.Forms.RadioButton()
        Me.grpBezelMode = New System.Windows.Forms.GroupBox()
        Me.chkRestoreRainbow = New System.Windows.Forms.RadioButton()
        Me.chkRestoreDefault = New System.Windows.Forms.RadioButton()
        Me.chkFlashMode = New System.Windows.Forms.RadioButton()
        Me.grpColourValues = New System.Windows.Forms.GroupBox()
        Me.lblMaxRGB = New System.Windows.Forms.Label()
        Me.lblMidRGB = New System.Windows.Forms.Label()
        Me.lblZeroRGB = New System.Windows.Forms.Label()
        Me.btn_setColour = New System.Windows.Forms.Button()
        Me.grpCardPin = New System.Windows.Forms.GroupBox()
        Me.tlpCardPin = New System.Windows.Forms.TableLayoutPanel()
        Me.txtCardPin = New System.Windows.Forms.TextBox()
        Me.btnSetPin = New System.Windows.Forms.Button()
        Me.grpOptionControls = New System.Windows.Forms.GroupBox()
        Me.tlpControlButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.btnApplyChanges = New System.Windows.Forms.Button()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.dgvOptions = New System.Windows.Forms.DataGridView()
        Me.dgvcolOptionName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolOptionValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InhibitFlipContextStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OptionHelpToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpMain.SuspendLayout()
        Me.grpInterfaces.SuspendLayout()
        CType(Me.dgvInterfaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpESSPKey.SuspendLayout()
        Me.tlpCCTKey.SuspendLayout()
        CType(Me.pcxLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCCTKeys.SuspendLayout()
        Me.tlpCCTKeys.SuspendLayout()
        Me.grpBezelColor.SuspendLayout()
        Me.tlpBezelColor.SuspendLayout()
        Me.pnlBzlColourPreview.SuspendLayout()
        CType(Me.tbarGreenAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarRedAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGreenValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBlueValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarBlueAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBezelType.SuspendLayout()
        Me.grpBezelMode.SuspendLayout()
        Me.grpColourValues.SuspendLayout()
        Me.grpCardPin.SuspendLayout()
        Me.tlpCardPin.SuspendLayout()
        Me.grpOptionControls.SuspendLayout()
        Me.tlpControlButtons.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        CType(Me.dgvOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 4
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.49879!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.369272!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.74932!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.Controls.Add(Me.grpInterfaces, 0, 0)
        Me.tlpMain.Controls.Add(Me.grpESSPKey, 0, 2)
        Me.tlpMain.Controls.Add(Me.grpCCTKeys, 0, 3)
        Me.tlpMain.Controls.Add(Me.grpBezelColor, 2, 2)
        Me.tlpMain.Controls.Add(Me.grpCardPin, 2, 4)
        Me.tlpMain.Controls.Add(Me.grpOptionControls, 3, 4)
        Me.tlpMain.Controls.Add(Me.grpOptions, 1, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.04792!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.26266!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 23.07692!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.69606!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.75797!))
        Me.tlpMain.Size = New System.Drawing.Size(742, 567)
        Me.tlpMain.TabIndex = 0
        '
        'grpInterfaces
        '
        Me.grpInterfaces.Controls.Add(Me.dgvInterfaces)
        Me.grpInterfaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpInterfaces.Location = New System.Drawing.Point(3, 3)
        Me.grpInterfaces.Name = "grpInterfaces"
        Me.tlpMain.SetRowSpan(Me.grpInterfaces, 2)
        Me.grpInterfaces.Size = New System.Drawing.Size(280, 279)
        Me.grpInterfaces.TabIndex = 0
        Me.grpInterfaces.TabStop = False
        Me.grpInterfaces.Text = "Interface"
        '
        'dgvInterfaces
        '
        Me.dgvInterfaces.AllowUserToAddRows = False
        Me.dgvInterfaces.AllowUserToDeleteRows = False
        Me.dgvInterfaces.AllowUserToResizeRows = False
        Me.dgvInterfaces.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvInterfaces.BackgroundColor = System.Drawing.Color.White
        Me.dgvInterfaces.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvInterfaces.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvInterfaces.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvInterfaces.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvInterfaces.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcolInterface, Me.dgvcolInterfaceName})
        Me.dgvInterfaces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInterfaces.GridColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgvInterfaces.Location = New System.Drawing.Point(3, 18)
        Me.dgvInterfaces.MultiSelect = False
        Me.dgvInterfaces.Name = "dgvInterfaces"
        Me.dgvInterfaces.RowHeadersVisible = False
        Me.dgvInterfaces.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvInterfaces.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInterfaces.ShowCellErrors = False
        Me.dgvInterfaces.ShowRowErrors = False
        Me.dgvInterfaces.Size = New System.Drawing.Size(274, 258)
        Me.dgvInterfaces.TabIndex = 2
        '
        'dgvcolInterface
        '
        Me.dgvcolInterface.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvcolInterface.HeaderText = "Interface"
        Me.dgvcolInterface.Name = "dgvcolInterface"
        Me.dgvcolInterface.ReadOnly = True
        Me.dgvcolInterface.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolInterface.Width = 58
        '
        'dgvcolInterfaceName
        '
        Me.dgvcolInterfaceName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvcolInterfaceName.HeaderText = "Name"
        Me.dgvcolInterfaceName.Name = "dgvcolInterfaceName"
        Me.dgvcolInterfaceName.ReadOnly = True
        Me.dgvcolInterfaceName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'grpESSPKey
        '
        Me.tlpMain.SetColumnSpan(Me.grpESSPKey, 2)
        Me.grpESSPKey.Controls.Add(Me.lblHexNoteSSP)
        Me.grpESSPKey.Controls.Add(Me.tlpCCTKey)
        Me.grpESSPKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpESSPKey.Location = New System.Drawing.Point(3, 288)
        Me.grpESSPKey.Name = "grpESSPKey"
        Me.grpESSPKey.Size = New System.Drawing.Size(305, 125)
        Me.grpESSPKey.TabIndex = 2
        Me.grpESSPKey.TabStop = False
        Me.grpESSPKey.Text = "eSSP Key"
        '
        'lblHexNoteSSP
        '
        Me.lblHexNoteSSP.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblHexNoteSSP.AutoSize = True
        Me.lblHexNoteSSP.Location = New System.Drawing.Point(6, 23)
        Me.lblHexNoteSSP.Name = "lblHexNoteSSP"
        Me.lblHexNoteSSP.Size = New System.Drawing.Size(184, 13)
        Me.lblHexNoteSSP.TabIndex = 24
        Me.lblHexNoteSSP.Text = "Note: Use only Hex digits [0-9 A-F]."
        '
        'tlpCCTKey
        '
        Me.tlpCCTKey.ColumnCount = 9
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKey.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCCTKey.Controls.Add(Me.pcxLoading, 8, 0)
        Me.tlpCCTKey.Controls.Add(Me.Label1, 1, 0)
        Me.tlpCCTKey.Controls.Add(Me.lblESSPKey, 0, 1)
        Me.tlpCCTKey.Controls.Add(Me.txtESSPKey0, 1, 1)
        Me.tlpCCTKey.Controls.Add(Me.txtESSPKey1, 2, 1)
        Me.tlpCCTKey.Controls.Add(Me.txtESSPKey2, 3, 1)
        Me.tlpCCTKey.Controls.Add(Me.txtESSPKey3, 4, 1)
        Me.tlpCCTKey.Controls.Add(Me.txtESSPKey4, 5, 1)
        Me.tlpCCTKey.Controls.Add(Me.txtESSPKey5, 6, 1)
        Me.tlpCCTKey.Controls.Add(Me.txtESSPKey6, 7, 1)
        Me.tlpCCTKey.Controls.Add(Me.txtESSPKey7, 8, 1)
        Me.tlpCCTKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCCTKey.Location = New System.Drawing.Point(3, 18)
        Me.tlpCCTKey.Name = "tlpCCTKey"
        Me.tlpCCTKey.RowCount = 3
        Me.tlpCCTKey.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 47.36842!))
        Me.tlpCCTKey.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 32.63158!))
        Me.tlpCCTKey.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpCCTKey.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCCTKey.Size = New System.Drawing.Size(299, 104)
        Me.tlpCCTKey.TabIndex = 0
        '
        'pcxLoading
        '
        Me.pcxLoading.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pcxLoading.BackColor = System.Drawing.Color.White
        Me.pcxLoading.Image = CType(resources.GetObject("pcxLoading.Image"), System.Drawing.Image)
        Me.pcxLoading.Location = New System.Drawing.Point(265, 11)
        Me.pcxLoading.Name = "pcxLoading"
        Me.pcxLoading.Size = New System.Drawing.Size(31, 35)
        Me.pcxLoading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pcxLoading.TabIndex = 19
        Me.pcxLoading.TabStop = False
        Me.pcxLoading.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.tlpCCTKey.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(62, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 12)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Start"
        '
        'lblESSPKey
        '
        Me.lblESSPKey.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblESSPKey.AutoSize = True
        Me.lblESSPKey.Location = New System.Drawing.Point(3, 59)
        Me.lblESSPKey.Name = "lblESSPKey"
        Me.lblESSPKey.Size = New System.Drawing.Size(51, 13)
        Me.lblESSPKey.TabIndex = 8
        Me.lblESSPKey.Text = "eSSP Key"
        '
        'txtESSPKey0
        '
        Me.txtESSPKey0.Location = New System.Drawing.Point(62, 52)
        Me.txtESSPKey0.MaxLength = 2
        Me.txtESSPKey0.Name = "txtESSPKey0"
        Me.txtESSPKey0.Size = New System.Drawing.Size(22, 22)
        Me.txtESSPKey0.TabIndex = 0
        '
        'txtESSPKey1
        '
        Me.txtESSPKey1.Location = New System.Drawing.Point(91, 52)
        Me.txtESSPKey1.MaxLength = 2
        Me.txtESSPKey1.Name = "txtESSPKey1"
        Me.txtESSPKey1.Size = New System.Drawing.Size(21, 22)
        Me.txtESSPKey1.TabIndex = 1
        '
        'txtESSPKey2
        '
        Me.txtESSPKey2.Location = New System.Drawing.Point(120, 52)
        Me.txtESSPKey2.MaxLength = 2
        Me.txtESSPKey2.Name = "txtESSPKey2"
        Me.txtESSPKey2.Size = New System.Drawing.Size(22, 22)
        Me.txtESSPKey2.TabIndex = 2
        '
        'txtESSPKey3
        '
        Me.txtESSPKey3.Location = New System.Drawing.Point(149, 52)
        Me.txtESSPKey3.MaxLength = 2
        Me.txtESSPKey3.Name = "txtESSPKey3"
        Me.txtESSPKey3.Size = New System.Drawing.Size(22, 22)
        Me.txtESSPKey3.TabIndex = 3
        '
        'txtESSPKey4
        '
        Me.txtESSPKey4.Location = New System.Drawing.Point(178, 52)
        Me.txtESSPKey4.MaxLength = 2
        Me.txtESSPKey4.Name = "txtESSPKey4"
        Me.txtESSPKey4.Size = New System.Drawing.Size(22, 22)
        Me.txtESSPKey4.TabIndex = 4
        '
        'txtESSPKey5
        '
        Me.txtESSPKey5.Location = New System.Drawing.Point(207, 52)
        Me.txtESSPKey5.MaxLength = 2
        Me.txtESSPKey5.Name = "txtESSPKey5"
        Me.txtESSPKey5.Size = New System.Drawing.Size(22, 22)
        Me.txtESSPKey5.TabIndex = 5
        '
        'txtESSPKey6
        '
        Me.txtESSPKey6.Location = New System.Drawing.Point(236, 52)
        Me.txtESSPKey6.MaxLength = 2
        Me.txtESSPKey6.Name = "txtESSPKey6"
        Me.txtESSPKey6.Size = New System.Drawing.Size(22, 22)
        Me.txtESSPKey6.TabIndex = 6
        '
        'txtESSPKey7
        '
        Me.txtESSPKey7.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.txtESSPKey7.Location = New System.Drawing.Point(265, 52)
        Me.txtESSPKey7.MaxLength = 2
        Me.txtESSPKey7.Name = "txtESSPKey7"
        Me.txtESSPKey7.Size = New System.Drawing.Size(22, 22)
        Me.txtESSPKey7.TabIndex = 7
        '
        'grpCCTKeys
        '
        Me.tlpMain.SetColumnSpan(Me.grpCCTKeys, 2)
        Me.grpCCTKeys.Controls.Add(Me.tlpCCTKeys)
        Me.grpCCTKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCCTKeys.Location = New System.Drawing.Point(3, 419)
        Me.grpCCTKeys.Name = "grpCCTKeys"
        Me.tlpMain.SetRowSpan(Me.grpCCTKeys, 2)
        Me.grpCCTKeys.Size = New System.Drawing.Size(305, 145)
        Me.grpCCTKeys.TabIndex = 3
        Me.grpCCTKeys.TabStop = False
        Me.grpCCTKeys.Text = "ccTalk Keys"
        '
        'tlpCCTKeys
        '
        Me.tlpCCTKeys.ColumnCount = 9
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKeys.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpCCTKeys.Controls.Add(Me.txtUserBNVKey4, 7, 3)
        Me.tlpCCTKeys.Controls.Add(Me.txtUserBNVKey3, 6, 3)
        Me.tlpCCTKeys.Controls.Add(Me.txtDefaultBNVKey5, 8, 2)
        Me.tlpCCTKeys.Controls.Add(Me.lblUserBNVKey, 0, 3)
        Me.tlpCCTKeys.Controls.Add(Me.lblDefaultBNVKey, 0, 2)
        Me.tlpCCTKeys.Controls.Add(Me.lblHexNoteCCT, 0, 0)
        Me.tlpCCTKeys.Controls.Add(Me.txtDESKey0, 1, 1)
        Me.tlpCCTKeys.Controls.Add(Me.txtDESKey1, 2, 1)
        Me.tlpCCTKeys.Controls.Add(Me.txtDESKey2, 3, 1)
        Me.tlpCCTKeys.Controls.Add(Me.txtDESKey3, 4, 1)
        Me.tlpCCTKeys.Controls.Add(Me.txtDESKey4, 5, 1)
        Me.tlpCCTKeys.Controls.Add(Me.txtDESKey5, 6, 1)
        Me.tlpCCTKeys.Controls.Add(Me.txtDESKey7, 8, 1)
        Me.tlpCCTKeys.Controls.Add(Me.txtDESKey6, 7, 1)
        Me.tlpCCTKeys.Controls.Add(Me.lblDESKey, 0, 1)
        Me.tlpCCTKeys.Controls.Add(Me.txtDefaultBNVKey0, 3, 2)
        Me.tlpCCTKeys.Controls.Add(Me.txtDefaultBNVKey1, 4, 2)
        Me.tlpCCTKeys.Controls.Add(Me.txtDefaultBNVKey2, 5, 2)
        Me.tlpCCTKeys.Controls.Add(Me.txtDefaultBNVKey3, 6, 2)
        Me.tlpCCTKeys.Controls.Add(Me.txtDefaultBNVKey4, 7, 2)
        Me.tlpCCTKeys.Controls.Add(Me.txtUserBNVKey0, 3, 3)
        Me.tlpCCTKeys.Controls.Add(Me.txtUserBNVKey1, 4, 3)
        Me.tlpCCTKeys.Controls.Add(Me.txtUserBNVKey2, 5, 3)
        Me.tlpCCTKeys.Controls.Add(Me.txtUserBNVKey5, 8, 3)
        Me.tlpCCTKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCCTKeys.Location = New System.Drawing.Point(3, 18)
        Me.tlpCCTKeys.Name = "tlpCCTKeys"
        Me.tlpCCTKeys.RowCount = 4
        Me.tlpCCTKeys.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.tlpCCTKeys.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.tlpCCTKeys.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.tlpCCTKeys.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.tlpCCTKeys.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCCTKeys.Size = New System.Drawing.Size(299, 124)
        Me.tlpCCTKeys.TabIndex = 1
        '
        'txtUserBNVKey4
        '
        Me.txtUserBNVKey4.Location = New System.Drawing.Point(236, 94)
        Me.txtUserBNVKey4.MaxLength = 2
        Me.txtUserBNVKey4.Name = "txtUserBNVKey4"
        Me.txtUserBNVKey4.Size = New System.Drawing.Size(22, 22)
        Me.txtUserBNVKey4.TabIndex = 26
        '
        'txtUserBNVKey3
        '
        Me.txtUserBNVKey3.Location = New System.Drawing.Point(207, 94)
        Me.txtUserBNVKey3.MaxLength = 2
        Me.txtUserBNVKey3.Name = "txtUserBNVKey3"
        Me.txtUserBNVKey3.Size = New System.Drawing.Size(22, 22)
        Me.txtUserBNVKey3.TabIndex = 25
        '
        'txtDefaultBNVKey5
        '
        Me.txtDefaultBNVKey5.Enabled = False
        Me.txtDefaultBNVKey5.Location = New System.Drawing.Point(265, 62)
        Me.txtDefaultBNVKey5.MaxLength = 2
        Me.txtDefaultBNVKey5.Name = "txtDefaultBNVKey5"
        Me.txtDefaultBNVKey5.Size = New System.Drawing.Size(22, 22)
        Me.txtDefaultBNVKey5.TabIndex = 21
        '
        'lblUserBNVKey
        '
        Me.lblUserBNVKey.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblUserBNVKey.AutoSize = True
        Me.tlpCCTKeys.SetColumnSpan(Me.lblUserBNVKey, 3)
        Me.lblUserBNVKey.Location = New System.Drawing.Point(3, 101)
        Me.lblUserBNVKey.Name = "lblUserBNVKey"
        Me.lblUserBNVKey.Size = New System.Drawing.Size(90, 13)
        Me.lblUserBNVKey.TabIndex = 25
        Me.lblUserBNVKey.Text = "Custom BNV Key"
        Me.lblUserBNVKey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDefaultBNVKey
        '
        Me.lblDefaultBNVKey.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDefaultBNVKey.AutoSize = True
        Me.tlpCCTKeys.SetColumnSpan(Me.lblDefaultBNVKey, 3)
        Me.lblDefaultBNVKey.Location = New System.Drawing.Point(3, 68)
        Me.lblDefaultBNVKey.Name = "lblDefaultBNVKey"
        Me.lblDefaultBNVKey.Size = New System.Drawing.Size(89, 13)
        Me.lblDefaultBNVKey.TabIndex = 24
        Me.lblDefaultBNVKey.Text = "Default BNV Key"
        Me.lblDefaultBNVKey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHexNoteCCT
        '
        Me.lblHexNoteCCT.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblHexNoteCCT.AutoSize = True
        Me.tlpCCTKeys.SetColumnSpan(Me.lblHexNoteCCT, 8)
        Me.lblHexNoteCCT.Location = New System.Drawing.Point(3, 7)
        Me.lblHexNoteCCT.Name = "lblHexNoteCCT"
        Me.lblHexNoteCCT.Size = New System.Drawing.Size(184, 13)
        Me.lblHexNoteCCT.TabIndex = 25
        Me.lblHexNoteCCT.Text = "Note: Use only Hex digits [0-9 A-F]."
        '
        'txtDESKey0
        '
        Me.txtDESKey0.Location = New System.Drawing.Point(62, 30)
        Me.txtDESKey0.MaxLength = 2
        Me.txtDESKey0.Name = "txtDESKey0"
        Me.txtDESKey0.Size = New System.Drawing.Size(22, 22)
        Me.txtDESKey0.TabIndex = 8
        '
        'txtDESKey1
        '
        Me.txtDESKey1.Location = New System.Drawing.Point(91, 30)
        Me.txtDESKey1.MaxLength = 2
        Me.txtDESKey1.Name = "txtDESKey1"
        Me.txtDESKey1.Size = New System.Drawing.Size(22, 22)
        Me.txtDESKey1.TabIndex = 9
        '
        'txtDESKey2
        '
        Me.txtDESKey2.Location = New System.Drawing.Point(120, 30)
        Me.txtDESKey2.MaxLength = 2
        Me.txtDESKey2.Name = "txtDESKey2"
        Me.txtDESKey2.Size = New System.Drawing.Size(21, 22)
        Me.txtDESKey2.TabIndex = 10
        '
        'txtDESKey3
        '
        Me.txtDESKey3.Location = New System.Drawing.Point(149, 30)
        Me.txtDESKey3.MaxLength = 2
        Me.txtDESKey3.Name = "txtDESKey3"
        Me.txtDESKey3.Size = New System.Drawing.Size(21, 22)
        Me.txtDESKey3.TabIndex = 11
        '
        'txtDESKey4
        '
        Me.txtDESKey4.Location = New System.Drawing.Point(178, 30)
        Me.txtDESKey4.MaxLength = 2
        Me.txtDESKey4.Name = "txtDESKey4"
        Me.txtDESKey4.Size = New System.Drawing.Size(22, 22)
        Me.txtDESKey4.TabIndex = 12
        '
        'txtDESKey5
        '
        Me.txtDESKey5.Location = New System.Drawing.Point(207, 30)
        Me.txtDESKey5.MaxLength = 2
        Me.txtDESKey5.Name = "txtDESKey5"
        Me.txtDESKey5.Size = New System.Drawing.Size(22, 22)
        Me.txtDESKey5.TabIndex = 13
        '
        'txtDESKey7
        '
        Me.txtDESKey7.Location = New System.Drawing.Point(265, 30)
        Me.txtDESKey7.MaxLength = 2
        Me.txtDESKey7.Name = "txtDESKey7"
        Me.txtDESKey7.Size = New System.Drawing.Size(22, 22)
        Me.txtDESKey7.TabIndex = 15
        '
        'txtDESKey6
        '
        Me.txtDESKey6.Location = New System.Drawing.Point(236, 30)
        Me.txtDESKey6.MaxLength = 2
        Me.txtDESKey6.Name = "txtDESKey6"
        Me.txtDESKey6.Size = New System.Drawing.Size(22, 22)
        Me.txtDESKey6.TabIndex = 14
        '
        'lblDESKey
        '
        Me.lblDESKey.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDESKey.AutoSize = True
        Me.lblDESKey.Location = New System.Drawing.Point(3, 36)
        Me.lblDESKey.Name = "lblDESKey"
        Me.lblDESKey.Size = New System.Drawing.Size(47, 13)
        Me.lblDESKey.TabIndex = 22
        Me.lblDESKey.Text = "DES Key"
        Me.lblDESKey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDefaultBNVKey0
        '
        Me.txtDefaultBNVKey0.Enabled = False
        Me.txtDefaultBNVKey0.Location = New System.Drawing.Point(120, 62)
        Me.txtDefaultBNVKey0.MaxLength = 2
        Me.txtDefaultBNVKey0.Name = "txtDefaultBNVKey0"
        Me.txtDefaultBNVKey0.Size = New System.Drawing.Size(22, 22)
        Me.txtDefaultBNVKey0.TabIndex = 16
        '
        'txtDefaultBNVKey1
        '
        Me.txtDefaultBNVKey1.Enabled = False
        Me.txtDefaultBNVKey1.Location = New System.Drawing.Point(149, 62)
        Me.txtDefaultBNVKey1.MaxLength = 2
        Me.txtDefaultBNVKey1.Name = "txtDefaultBNVKey1"
        Me.txtDefaultBNVKey1.Size = New System.Drawing.Size(22, 22)
        Me.txtDefaultBNVKey1.TabIndex = 17
        '
        'txtDefaultBNVKey2
        '
        Me.txtDefaultBNVKey2.Enabled = False
        Me.txtDefaultBNVKey2.Location = New System.Drawing.Point(178, 62)
        Me.txtDefaultBNVKey2.MaxLength = 2
        Me.txtDefaultBNVKey2.Name = "txtDefaultBNVKey2"
        Me.txtDefaultBNVKey2.Size = New System.Drawing.Size(22, 22)
        Me.txtDefaultBNVKey2.TabIndex = 18
        '
        'txtDefaultBNVKey3
        '
        Me.txtDefaultBNVKey3.Enabled = False
        Me.txtDefaultBNVKey3.Location = New System.Drawing.Point(207, 62)
        Me.txtDefaultBNVKey3.MaxLength = 2
        Me.txtDefaultBNVKey3.Name = "txtDefaultBNVKey3"
        Me.txtDefaultBNVKey3.Size = New System.Drawing.Size(22, 22)
        Me.txtDefaultBNVKey3.TabIndex = 19
        '
        'txtDefaultBNVKey4
        '
        Me.txtDefaultBNVKey4.Enabled = False
        Me.txtDefaultBNVKey4.Location = New System.Drawing.Point(236, 62)
        Me.txtDefaultBNVKey4.MaxLength = 2
        Me.txtDefaultBNVKey4.Name = "txtDefaultBNVKey4"
        Me.txtDefaultBNVKey4.Size = New System.Drawing.Size(22, 22)
        Me.txtDefaultBNVKey4.TabIndex = 20
        '
        'txtUserBNVKey0
        '
        Me.txtUserBNVKey0.Location = New System.Drawing.Point(120, 94)
        Me.txtUserBNVKey0.MaxLength = 2
        Me.txtUserBNVKey0.Name = "txtUserBNVKey0"
        Me.txtUserBNVKey0.Size = New System.Drawing.Size(22, 22)
        Me.txtUserBNVKey0.TabIndex = 22
        '
        'txtUserBNVKey1
        '
        Me.txtUserBNVKey1.Location = New System.Drawing.Point(149, 94)
        Me.txtUserBNVKey1.MaxLength = 2
        Me.txtUserBNVKey1.Name = "txtUserBNVKey1"
        Me.txtUserBNVKey1.Size = New System.Drawing.Size(22, 22)
        Me.txtUserBNVKey1.TabIndex = 23
        '
        'txtUserBNVKey2
        '
        Me.txtUserBNVKey2.Location = New System.Drawing.Point(178, 94)
        Me.txtUserBNVKey2.MaxLength = 2
        Me.txtUserBNVKey2.Name = "txtUserBNVKey2"
        Me.txtUserBNVKey2.Size = New System.Drawing.Size(22, 22)
        Me.txtUserBNVKey2.TabIndex = 24
        '
        'txtUserBNVKey5
        '
        Me.txtUserBNVKey5.Location = New System.Drawing.Point(265, 94)
        Me.txtUserBNVKey5.MaxLength = 2
        Me.txtUserBNVKey5.Name = "txtUserBNVKey5"
        Me.txtUserBNVKey5.Size = New System.Drawing.Size(22, 22)
        Me.txtUserBNVKey5.TabIndex = 27
        '
        'grpBezelColor
        '
        Me.tlpMain.SetColumnSpan(Me.grpBezelColor, 2)
        Me.grpBezelColor.Controls.Add(Me.tlpBezelColor)
        Me.grpBezelColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBezelColor.Location = New System.Drawing.Point(314, 288)
        Me.grpBezelColor.Name = "grpBezelColor"
        Me.tlpMain.SetRowSpan(Me.grpBezelColor, 2)
        Me.grpBezelColor.Size = New System.Drawing.Size(425, 202)
        Me.grpBezelColor.TabIndex = 4
        Me.grpBezelColor.TabStop = False
        Me.grpBezelColor.Text = "Bezel Color"
        '
        'tlpBezelColor
        '
        Me.tlpBezelColor.ColumnCount = 6
        Me.tlpBezelColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpBezelColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpBezelColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpBezelColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpBezelColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpBezelColor.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.0!))
        Me.tlpBezelColor.Controls.Add(Me.pnlBzlColourPreview, 5, 0)
        Me.tlpBezelColor.Controls.Add(Me.tbarGreenAmount, 3, 0)
        Me.tlpBezelColor.Controls.Add(Me.tbarRedAmount, 2, 0)
        Me.tlpBezelColor.Controls.Add(Me.lblGreen, 3, 4)
        Me.tlpBezelColor.Controls.Add(Me.lblRed, 2, 4)
        Me.tlpBezelColor.Controls.Add(Me.lblBlue, 4, 4)
        Me.tlpBezelColor.Controls.Add(Me.nudRedValue, 2, 5)
        Me.tlpBezelColor.Controls.Add(Me.nudGreenValue, 3, 5)
        Me.tlpBezelColor.Controls.Add(Me.nudBlueValue, 4, 5)
        Me.tlpBezelColor.Controls.Add(Me.tbarBlueAmount, 4, 0)
        Me.tlpBezelColor.Controls.Add(Me.btnTestBezel, 5, 3)
        Me.tlpBezelColor.Controls.Add(Me.btn_Current, 5, 4)
        Me.tlpBezelColor.Controls.Add(Me.grpBezelType, 0, 0)
        Me.tlpBezelColor.Controls.Add(Me.grpBezelMode, 0, 3)
        Me.tlpBezelColor.Controls.Add(Me.grpColourValues, 1, 0)
        Me.tlpBezelColor.Controls.Add(Me.btn_setColour, 5, 5)
        Me.tlpBezelColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBezelColor.Location = New System.Drawing.Point(3, 18)
        Me.tlpBezelColor.Name = "tlpBezelColor"
        Me.tlpBezelColor.RowCount = 6
        Me.tlpBezelColor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpBezelColor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpBezelColor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpBezelColor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpBezelColor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpBezelColor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpBezelColor.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpBezelColor.Size = New System.Drawing.Size(419, 181)
        Me.tlpBezelColor.TabIndex = 1
        '
        'pnlBzlColourPreview
        '
        Me.pnlBzlColourPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBzlColourPreview.Controls.Add(Me.lblBezel)
        Me.pnlBzlColourPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBzlColourPreview.Location = New System.Drawing.Point(319, 3)
        Me.pnlBzlColourPreview.Name = "pnlBzlColourPreview"
        Me.tlpBezelColor.SetRowSpan(Me.pnlBzlColourPreview, 3)
        Me.pnlBzlColourPreview.Size = New System.Drawing.Size(97, 84)
        Me.pnlBzlColourPreview.TabIndex = 32
        '
        'lblBezel
        '
        Me.lblBezel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBezel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBezel.Location = New System.Drawing.Point(11, 22)
        Me.lblBezel.Name = "lblBezel"
        Me.lblBezel.Size = New System.Drawing.Size(72, 38)
        Me.lblBezel.TabIndex = 10
        Me.lblBezel.Text = "Firmware" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Default"
        Me.lblBezel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBezel.Visible = False
        '
        'tbarGreenAmount
        '
        Me.tbarGreenAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbarGreenAmount.Location = New System.Drawing.Point(219, 3)
        Me.tbarGreenAmount.Maximum = 255
        Me.tbarGreenAmount.Name = "tbarGreenAmount"
        Me.tbarGreenAmount.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tlpBezelColor.SetRowSpan(Me.tbarGreenAmount, 4)
        Me.tbarGreenAmount.Size = New System.Drawing.Size(44, 114)
        Me.tbarGreenAmount.TabIndex = 30
        Me.tbarGreenAmount.TickFrequency = 127
        Me.tbarGreenAmount.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'tbarRedAmount
        '
        Me.tbarRedAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbarRedAmount.Location = New System.Drawing.Point(169, 3)
        Me.tbarRedAmount.Maximum = 255
        Me.tbarRedAmount.Name = "tbarRedAmount"
        Me.tbarRedAmount.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tlpBezelColor.SetRowSpan(Me.tbarRedAmount, 4)
        Me.tbarRedAmount.Size = New System.Drawing.Size(44, 114)
        Me.tbarRedAmount.TabIndex = 29
        Me.tbarRedAmount.TickFrequency = 127
        Me.tbarRedAmount.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'lblGreen
        '
        Me.lblGreen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblGreen.AutoSize = True
        Me.lblGreen.Location = New System.Drawing.Point(222, 128)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(38, 13)
        Me.lblGreen.TabIndex = 37
        Me.lblGreen.Text = "Green"
        '
        'lblRed
        '
        Me.lblRed.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblRed.AutoSize = True
        Me.lblRed.Location = New System.Drawing.Point(177, 128)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(27, 13)
        Me.lblRed.TabIndex = 36
        Me.lblRed.Text = "Red"
        '
        'lblBlue
        '
        Me.lblBlue.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblBlue.AutoSize = True
        Me.lblBlue.Location = New System.Drawing.Point(276, 128)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(29, 13)
        Me.lblBlue.TabIndex = 38
        Me.lblBlue.Text = "Blue"
        '
        'nudRedValue
        '
        Me.nudRedValue.Location = New System.Drawing.Point(169, 153)
        Me.nudRedValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudRedValue.Name = "nudRedValue"
        Me.nudRedValue.Size = New System.Drawing.Size(42, 22)
        Me.nudRedValue.TabIndex = 39
        Me.nudRedValue.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'nudGreenValue
        '
        Me.nudGreenValue.Location = New System.Drawing.Point(219, 153)
        Me.nudGreenValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudGreenValue.Name = "nudGreenValue"
        Me.nudGreenValue.Size = New System.Drawing.Size(40, 22)
        Me.nudGreenValue.TabIndex = 40
        Me.nudGreenValue.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'nudBlueValue
        '
        Me.nudBlueValue.Location = New System.Drawing.Point(269, 153)
        Me.nudBlueValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudBlueValue.Name = "nudBlueValue"
        Me.nudBlueValue.Size = New System.Drawing.Size(42, 22)
        Me.nudBlueValue.TabIndex = 41
        Me.nudBlueValue.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'tbarBlueAmount
        '
        Me.tbarBlueAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbarBlueAmount.Location = New System.Drawing.Point(269, 3)
        Me.tbarBlueAmount.Maximum = 255
        Me.tbarBlueAmount.Name = "tbarBlueAmount"
        Me.tbarBlueAmount.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tlpBezelColor.SetRowSpan(Me.tbarBlueAmount, 4)
        Me.tbarBlueAmount.Size = New System.Drawing.Size(44, 114)
        Me.tbarBlueAmount.TabIndex = 31
        Me.tbarBlueAmount.TickFrequency = 127
        Me.tbarBlueAmount.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'btnTestBezel
        '
        Me.btnTestBezel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTestBezel.Location = New System.Drawing.Point(319, 93)
        Me.btnTestBezel.Name = "btnTestBezel"
        Me.btnTestBezel.Size = New System.Drawing.Size(97, 24)
        Me.btnTestBezel.TabIndex = 33
        Me.btnTestBezel.Text = "Test"
        Me.btnTestBezel.UseVisualStyleBackColor = True
        '
        'btn_Current
        '
        Me.btn_Current.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_Current.Location = New System.Drawing.Point(319, 123)
        Me.btn_Current.Name = "btn_Current"
        Me.btn_Current.Size = New System.Drawing.Size(97, 24)
        Me.btn_Current.TabIndex = 43
        Me.btn_Current.Text = "Current Colour"
        Me.btn_Current.UseVisualStyleBackColor = True
        '
        'grpBezelType
        '
        Me.grpBezelType.Controls.Add(Me.rdoBezelDisabled)
        Me.grpBezelType.Controls.Add(Me.rdoBezelEnabled)
        Me.grpBezelType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBezelType.Location = New System.Drawing.Point(3, 3)
        Me.grpBezelType.Name = "grpBezelType"
        Me.tlpBezelColor.SetRowSpan(Me.grpBezelType, 3)
        Me.grpBezelType.Size = New System.Drawing.Size(119, 84)
        Me.grpBezelType.TabIndex = 45
        Me.grpBezelType.TabStop = False
        Me.grpBezelType.Text = "Bezel Type"
        '
        'rdoBezelDisabled
        '
        Me.rdoBezelDisabled.AutoSize = True
        Me.rdoBezelDisabled.Location = New System.Drawing.Point(6, 50)
        Me.rdoBezelDisabled.Name = "rdoBezelDisabled"
        Me.rdoBezelDisabled.Size = New System.Drawing.Size(99, 17)
        Me.rdoBezelDisabled.TabIndex = 1
        Me.rdoBezelDisabled.Text = "Bezel Disabled"
        Me.rdoBezelDisabled.UseVisualStyleBackColor = True
        '
        'rdoBezelEnabled
        '
        Me.rdoBezelEnabled.AutoSize = True
        Me.rdoBezelEnabled.Checked = True
        Me.rdoBezelEnabled.Location = New System.Drawing.Point(6, 26)
        Me.rdoBezelEnabled.Name = "rdoBezelEnabled"
        Me.rdoBezelEnabled.Size = New System.Drawing.Size(96, 17)
        Me.rdoBezelEnabled.TabIndex = 0
        Me.rdoBezelEnabled.TabStop = True
        Me.rdoBezelEnabled.Text = "Bezel Enabled"
        Me.rdoBezelEnabled.UseVisualStyleBackColor = True
        '
        'grpBezelMode
        '
        Me.grpBezelMode.Controls.Add(Me.chkRestoreRainbow)
        Me.grpBezelMode.Controls.Add(Me.chkRestoreDefault)
        Me.grpBezelMode.Controls.Add(Me.chkFlashMode)
        Me.grpBezelMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBezelMode.Location = New System.Drawing.Point(0, 93)
        Me.grpBezelMode.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.grpBezelMode.Name = "grpBezelMode"
        Me.grpBezelMode.Padding = New System.Windows.Forms.Padding(0)
        Me.tlpBezelColor.SetRowSpan(Me.grpBezelMode, 3)
        Me.grpBezelMode.Size = New System.Drawing.Size(122, 85)
        Me.grpBezelMode.TabIndex = 46
        Me.grpBezelMode.TabStop = False
        Me.grpBezelMode.Text = "Bezel Mode"
        '
        'chkRestoreRainbow
        '
        Me.chkRestoreRainbow.AutoSize = True
        Me.chkRestoreRainbow.Location = New System.Drawing.Point(9, 43)
        Me.chkRestoreRainbow.Name = "chkRestoreRainbow"
        Me.chkRestoreRainbow.Size = New System.Drawing.Size(113, 17)
        Me.chkRestoreRainbow.TabIndex = 13
        Me.chkRestoreRainbow.TabStop = True
        Me.chkRestoreRainbow.Text = "Restore Rainbow"
        Me.chkRestoreRainbow.UseVisualStyleBackColor = True
        '
        'chkRestoreDefault
        '
        Me.chkRestoreDefault.AutoSize = True
        Me.chkRestoreDefault.Location = New System.Drawing.Point(9, 64)
        Me.chkRestoreDefault.Name = "chkRestoreDefault"
        Me.chkRestoreDefault.Size = New System.Drawing.Size(105, 17)
        Me.chkRestoreDefault.TabIndex = 12
        Me.chkRestoreDefault.TabStop = True
        Me.chkRestoreDefault.Text = "Restore Default"
        Me.chkRestoreDefault.UseVisualStyleBackColor = True
        '
        'chkFlashMode
        '
        Me.chkFlashMode.AutoSize = True
        Me.chkFlashMode.Location = New System.Drawing.Point(9, 22)
        Me.chkFlashMode.Name = "chkFlashMode"
        Me.chkFlashMode.Size = New System.Drawing.Size(90, 17)
        Me.chkFlashMode.TabIndex = 11
        Me.chkFlashMode.TabStop = True
        Me.chkFlashMode.Text = "Enable Flash"
        Me.chkFlashMode.UseVisualStyleBackColor = True
        '
        'grpColourValues
        '
        Me.grpColourValues.Controls.Add(Me.lblMaxRGB)
        Me.grpColourValues.Controls.Add(Me.lblMidRGB)
        Me.grpColourValues.Controls.Add(Me.lblZeroRGB)
        Me.grpColourValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpColourValues.Location = New System.Drawing.Point(128, 3)
        Me.grpColourValues.Name = "grpColourValues"
        Me.tlpBezelColor.SetRowSpan(Me.grpColourValues, 6)
        Me.grpColourValues.Size = New System.Drawing.Size(35, 175)
        Me.grpColourValues.TabIndex = 47
        Me.grpColourValues.TabStop = False
        '
        'lblMaxRGB
        '
        Me.lblMaxRGB.AutoSize = True
        Me.lblMaxRGB.Location = New System.Drawing.Point(11, 6)
        Me.lblMaxRGB.Name = "lblMaxRGB"
        Me.lblMaxRGB.Size = New System.Drawing.Size(25, 13)
        Me.lblMaxRGB.TabIndex = 2
        Me.lblMaxRGB.Text = "255"
        '
        'lblMidRGB
        '
        Me.lblMidRGB.AutoSize = True
        Me.lblMidRGB.Location = New System.Drawing.Point(11, 49)
        Me.lblMidRGB.Name = "lblMidRGB"
        Me.lblMidRGB.Size = New System.Drawing.Size(25, 13)
        Me.lblMidRGB.TabIndex = 1
        Me.lblMidRGB.Text = "127"
        '
        'lblZeroRGB
        '
        Me.lblZeroRGB.AutoSize = True
        Me.lblZeroRGB.Location = New System.Drawing.Point(22, 94)
        Me.lblZeroRGB.Name = "lblZeroRGB"
        Me.lblZeroRGB.Size = New System.Drawing.Size(13, 13)
        Me.lblZeroRGB.TabIndex = 0
        Me.lblZeroRGB.Text = "0"
        '
        'btn_setColour
        '
        Me.btn_setColour.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_setColour.Location = New System.Drawing.Point(319, 153)
        Me.btn_setColour.Name = "btn_setColour"
        Me.btn_setColour.Size = New System.Drawing.Size(97, 25)
        Me.btn_setColour.TabIndex = 48
        Me.btn_setColour.Text = "Set Colour"
        Me.btn_setColour.UseVisualStyleBackColor = True
        '
        'grpCardPin
        '
        Me.grpCardPin.Controls.Add(Me.tlpCardPin)
        Me.grpCardPin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCardPin.Location = New System.Drawing.Point(314, 496)
        Me.grpCardPin.Name = "grpCardPin"
        Me.grpCardPin.Size = New System.Drawing.Size(237, 68)
        Me.grpCardPin.TabIndex = 6
        Me.grpCardPin.TabStop = False
        Me.grpCardPin.Text = "Card Pin"
        Me.grpCardPin.Visible = False
        '
        'tlpCardPin
        '
        Me.tlpCardPin.ColumnCount = 2
        Me.tlpCardPin.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 58.20895!))
        Me.tlpCardPin.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 41.79105!))
        Me.tlpCardPin.Controls.Add(Me.txtCardPin, 0, 0)
        Me.tlpCardPin.Controls.Add(Me.btnSetPin, 1, 0)
        Me.tlpCardPin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCardPin.Location = New System.Drawing.Point(3, 18)
        Me.tlpCardPin.Name = "tlpCardPin"
        Me.tlpCardPin.RowCount = 1
        Me.tlpCardPin.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCardPin.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.tlpCardPin.Size = New System.Drawing.Size(231, 47)
        Me.tlpCardPin.TabIndex = 0
        '
        'txtCardPin
        '
        Me.txtCardPin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCardPin.Location = New System.Drawing.Point(3, 3)
        Me.txtCardPin.Name = "txtCardPin"
        Me.txtCardPin.Size = New System.Drawing.Size(128, 22)
        Me.txtCardPin.TabIndex = 0
        Me.txtCardPin.Text = "<Enter Pin>"
        '
        'btnSetPin
        '
        Me.btnSetPin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSetPin.Location = New System.Drawing.Point(137, 3)
        Me.btnSetPin.Name = "btnSetPin"
        Me.btnSetPin.Size = New System.Drawing.Size(91, 41)
        Me.btnSetPin.TabIndex = 1
        Me.btnSetPin.Text = "Set"
        Me.btnSetPin.UseVisualStyleBackColor = True
        '
        'grpOptionControls
        '
        Me.grpOptionControls.Controls.Add(Me.tlpControlButtons)
        Me.grpOptionControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpOptionControls.Location = New System.Drawing.Point(557, 496)
        Me.grpOptionControls.Name = "grpOptionControls"
        Me.grpOptionControls.Size = New System.Drawing.Size(182, 68)
        Me.grpOptionControls.TabIndex = 7
        Me.grpOptionControls.TabStop = False
        '
        'tlpControlButtons
        '
        Me.tlpControlButtons.ColumnCount = 2
        Me.tlpControlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpControlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpControlButtons.Controls.Add(Me.btnReload, 0, 0)
        Me.tlpControlButtons.Controls.Add(Me.btnApplyChanges, 1, 0)
        Me.tlpControlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpControlButtons.Location = New System.Drawing.Point(3, 18)
        Me.tlpControlButtons.Name = "tlpControlButtons"
        Me.tlpControlButtons.RowCount = 1
        Me.tlpControlButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpControlButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.tlpControlButtons.Size = New System.Drawing.Size(176, 47)
        Me.tlpControlButtons.TabIndex = 0
        '
        'btnReload
        '
        Me.btnReload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnReload.Location = New System.Drawing.Point(3, 3)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(82, 41)
        Me.btnReload.TabIndex = 0
        Me.btnReload.Text = "Reload Options"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'btnApplyChanges
        '
        Me.btnApplyChanges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnApplyChanges.Location = New System.Drawing.Point(91, 3)
        Me.btnApplyChanges.Name = "btnApplyChanges"
        Me.btnApplyChanges.Size = New System.Drawing.Size(82, 41)
        Me.btnApplyChanges.TabIndex = 1
        Me.btnApplyChanges.Text = "Apply Changes"
        Me.btnApplyChanges.UseVisualStyleBackColor = True
        '
        'grpOptions
        '
        Me.tlpMain.SetColumnSpan(Me.grpOptions, 3)
        Me.grpOptions.Controls.Add(Me.dgvOptions)
        Me.grpOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpOptions.Location = New System.Drawing.Point(289, 3)
        Me.grpOptions.Name = "grpOptions"
        Me.tlpMain.SetRowSpan(Me.grpOptions, 2)
        Me.grpOptions.Size = New System.Drawing.Size(450, 279)
        Me.grpOptions.TabIndex = 1
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'dgvOptions
        '
        Me.dgvOptions.AllowUserToAddRows = False
        Me.dgvOptions.AllowUserToDeleteRows = False
        Me.dgvOptions.AllowUserToResizeColumns = False
        Me.dgvOptions.AllowUserToResizeRows = False
        Me.dgvOptions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvOptions.BackgroundColor = System.Drawing.Color.White
        Me.dgvOptions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvOptions.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvOptions.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvOptions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvOptions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcolOptionName, Me.dgvcolOptionValue})
        Me.dgvOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOptions.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvOptions.GridColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgvOptions.Location = New System.Drawing.Point(3, 18)
        Me.dgvOptions.MultiSelect = False
        Me.dgvOptions.Name = "dgvOptions"
        Me.dgvOptions.RowHeadersVisible = False
        Me.dgvOptions.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvOptions.RowTemplate.Height = 15
        Me.dgvOptions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOptions.ShowCellErrors = False
        Me.dgvOptions.ShowRowErrors = False
        Me.dgvOptions.Size = New System.Drawing.Size(444, 258)
        Me.dgvOptions.TabIndex = 1
        '
        'dgvcolOptionName
        '
        Me.dgvcolOptionName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgvcolOptionName.HeaderText = "Option"
        Me.dgvcolOptionName.Name = "dgvcolOptionName"
        Me.dgvcolOptionName.ReadOnly = True
        Me.dgvcolOptionName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolOptionName.Width = 50
        '
        'dgvcolOptionValue
        '
        Me.dgvcolOptionValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvcolOptionValue.HeaderText = "Value"
        Me.dgvcolOptionValue.Name = "dgvcolOptionValue"
        Me.dgvcolOptionValue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'InhibitFlipContextStrip
        '
        Me.InhibitFlipContextStrip.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.InhibitFlipContextStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.InhibitFlipContextStrip.Name = "InhibitFlipContextStrip"
        Me.InhibitFlipContextStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.InhibitFlipContextStrip.ShowCheckMargin = True
        Me.InhibitFlipContextStrip.ShowImageMargin = False
        Me.InhibitFlipContextStrip.ShowItemToolTips = False
        Me.InhibitFlipContextStrip.Size = New System.Drawing.Size(61, 4)
        '
        'OptionHelpToolTip
        '
        Me.OptionHelpToolTip.AutoPopDelay = 10000
        Me.OptionHelpToolTip.InitialDelay = 500
        Me.OptionHelpToolTip.ReshowDelay = 100
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn1.HeaderText = "Interface"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn3.HeaderText = "Option"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'OptionsTabFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 567)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "OptionsTabFrm"
        Me.Text = "OptionsTabFormNew"
        Me.tlpMain.ResumeLayout(False)
        Me.grpInterfaces.ResumeLayout(False)
        CType(Me.dgvInterfaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpESSPKey.ResumeLayout(False)
        Me.grpESSPKey.PerformLayout()
        Me.tlpCCTKey.ResumeLayout(False)
        Me.tlpCCTKey.PerformLayout()
        CType(Me.pcxLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCCTKeys.ResumeLayout(False)
        Me.tlpCCTKeys.ResumeLayout(False)
        Me.tlpCCTKeys.PerformLayout()
        Me.grpBezelColor.ResumeLayout(False)
        Me.tlpBezelColor.ResumeLayout(False)
        Me.tlpBezelColor.PerformLayout()
        Me.pnlBzlColourPreview.ResumeLayout(False)
        CType(Me.tbarGreenAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarRedAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGreenValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBlueValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarBlueAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBezelType.ResumeLayout(False)
        Me.grpBezelType.PerformLayout()
        Me.grpBezelMode.ResumeLayout(False)
        Me.grpBezelMode.PerformLayout()
        Me.grpColourValues.ResumeLayout(False)
        Me.grpColourValues.PerformLayout()
        Me.grpCardPin.ResumeLayout(False)
        Me.tlpCardPin.ResumeLayout(False)
        Me.tlpCardPin.PerformLayout()
        Me.grpOptionControls.ResumeLayout(False)
        Me.tlpControlButtons.ResumeLayout(False)
        Me.grpOptions.ResumeLayout(False)
        CType(Me.dgvOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
