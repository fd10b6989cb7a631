<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigureFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpScanAddresses = New System.Windows.Forms.GroupBox()
        Me.tlpAddresses = New System.Windows.Forms.TableLayoutPanel()
        Me.txtNewAddress = New System.Windows.Forms.TextBox()
        Me.btnAddAddress = New System.Windows.Forms.Button()
        Me.lstAddresses = New System.Windows.Forms.ListBox()
        Me.btnRemoveAddress = New System.Windows.Forms.Button()
        Me.btnDefaultAddresses = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDefaultBauds = New System.Windows.Forms.Button()
        Me.cmbBauds = New System.Windows.Forms.ComboBox()
        Me.btnRemoveBaudRate = New System.Windows.Forms.Button()
        Me.btnAddBaudRate = New System.Windows.Forms.Button()
        Me.lstBauds = New System.Windows.Forms.ListBox()
        Me.grpDownloadSite = New System.Windows.Forms.GroupBox()
        Me.txtDownloadLinkLocation = New System.Windows.Forms.TextBox()
        Me.tlpConnection = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tlpBauds = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpHostEncryption = New System.Windows.Forms.TableLayoutPanel()
        Me.txtHostKey1 = New System.Windows.Forms.TextBox()
        Me.txtHostKey6 = New System.Windows.Forms.TextBox()
        Me.txtHostKey5 = New System.Windows.Forms.TextBox()
        Me.txtHostKey4 = New System.Windows.Forms.TextBox()
        Me.txtHostKey3 = New System.Windows.Forms.TextBox()
        Me.txtHostKey2 = New System.Windows.Forms.TextBox()
        Me.txtHostKey7 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtHostKey0 = New System.Windows.Forms.TextBox()
        Me.lblHostKey = New System.Windows.Forms.Label()
        Me.btnCheckUpdates = New System.Windows.Forms.Button()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tabConfigure = New System.Windows.Forms.TabControl()
        Me.tabConnection = New System.Windows.Forms.TabPage()
        Me.tabSettings = New System.Windows.Forms.TabPage()
        Me.tlpSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.tlpOptions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSetDirectory = New System.Windows.Forms.Button()
        Me.chkEnableComsLog = New System.Windows.Forms.CheckBox()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.chkCheckDeviceOnStart = New System.Windows.Forms.CheckBox()
        Me.chkShowComs = New System.Windows.Forms.CheckBox()
        Me.lblLogFilePath = New System.Windows.Forms.Label()
        Me.grpScanAddresses.SuspendLayout()
        Me.tlpAddresses.SuspendLayout()
        Me.grpDownloadSite.SuspendLayout()
        Me.tlpConnection.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tlpBauds.SuspendLayout()
        Me.tlpHostEncryption.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.tabConfigure.SuspendLayout()
        Me.tabConnection.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.tlpSettings.SuspendLayout()
        Me.pnlOptions.SuspendLayout()
        Me.tlpOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpScanAddresses
        '
        Me.grpScanAddresses.Controls.Add(Me.tlpAddresses)
        Me.grpScanAddresses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpScanAddresses.Location = New System.Drawing.Point(3, 3)
        Me.grpScanAddresses.Name = "grpScanAddresses"
        Me.grpScanAddresses.Size = New System.Drawing.Size(202, 169)
        Me.grpScanAddresses.TabIndex = 0
        Me.grpScanAddresses.TabStop = False
        Me.grpScanAddresses.Text = "Scanned Addresses"
        '
        'tlpAddresses
        '
        Me.tlpAddresses.ColumnCount = 2
        Me.tlpAddresses.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.tlpAddresses.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.tlpAddresses.Controls.Add(Me.txtNewAddress, 1, 0)
        Me.tlpAddresses.Controls.Add(Me.btnAddAddress, 1, 1)
        Me.tlpAddresses.Controls.Add(Me.lstAddresses, 0, 0)
        Me.tlpAddresses.Controls.Add(Me.btnRemoveAddress, 1, 2)
        Me.tlpAddresses.Controls.Add(Me.btnDefaultAddresses, 1, 3)
        Me.tlpAddresses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAddresses.Location = New System.Drawing.Point(3, 18)
        Me.tlpAddresses.Name = "tlpAddresses"
        Me.tlpAddresses.RowCount = 5
        Me.tlpAddresses.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpAddresses.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpAddresses.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpAddresses.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpAddresses.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.tlpAddresses.Size = New System.Drawing.Size(196, 148)
        Me.tlpAddresses.TabIndex = 8
        '
        'txtNewAddress
        '
        Me.txtNewAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNewAddress.Location = New System.Drawing.Point(130, 3)
        Me.txtNewAddress.Name = "txtNewAddress"
        Me.txtNewAddress.Size = New System.Drawing.Size(63, 22)
        Me.txtNewAddress.TabIndex = 9
        '
        'btnAddAddress
        '
        Me.btnAddAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddAddress.Location = New System.Drawing.Point(130, 29)
        Me.btnAddAddress.Name = "btnAddAddress"
        Me.btnAddAddress.Size = New System.Drawing.Size(63, 20)
        Me.btnAddAddress.TabIndex = 10
        Me.btnAddAddress.Text = "Add"
        Me.btnAddAddress.UseVisualStyleBackColor = True
        '
        'lstAddresses
        '
        Me.lstAddresses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAddresses.FormattingEnabled = True
        Me.lstAddresses.Location = New System.Drawing.Point(3, 3)
        Me.lstAddresses.Name = "lstAddresses"
        Me.tlpAddresses.SetRowSpan(Me.lstAddresses, 5)
        Me.lstAddresses.Size = New System.Drawing.Size(121, 142)
        Me.lstAddresses.TabIndex = 0
        '
        'btnRemoveAddress
        '
        Me.btnRemoveAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoveAddress.Location = New System.Drawing.Point(130, 55)
        Me.btnRemoveAddress.Name = "btnRemoveAddress"
        Me.btnRemoveAddress.Size = New System.Drawing.Size(63, 20)
        Me.btnRemoveAddress.TabIndex = 11
        Me.btnRemoveAddress.Text = "Remove"
        Me.btnRemoveAddress.UseVisualStyleBackColor = True
        '
        'btnDefaultAddresses
        '
        Me.btnDefaultAddresses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDefaultAddresses.Location = New System.Drawing.Point(130, 81)
        Me.btnDefaultAddresses.Name = "btnDefaultAddresses"
        Me.btnDefaultAddresses.Size = New System.Drawing.Size(63, 20)
        Me.btnDefaultAddresses.TabIndex = 12
        Me.btnDefaultAddresses.Text = "Default"
        Me.btnDefaultAddresses.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.Location = New System.Drawing.Point(17, 295)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(103, 23)
        Me.btnOK.TabIndex = 19
        Me.btnOK.Text = "Save"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancel.Location = New System.Drawing.Point(329, 295)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 23)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnDefaultBauds
        '
        Me.btnDefaultBauds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDefaultBauds.Location = New System.Drawing.Point(134, 81)
        Me.btnDefaultBauds.Name = "btnDefaultBauds"
        Me.btnDefaultBauds.Size = New System.Drawing.Size(65, 20)
        Me.btnDefaultBauds.TabIndex = 16
        Me.btnDefaultBauds.Text = "Default"
        Me.btnDefaultBauds.UseVisualStyleBackColor = True
        '
        'cmbBauds
        '
        Me.cmbBauds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbBauds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBauds.FormattingEnabled = True
        Me.cmbBauds.Items.AddRange(New Object() {"9600", "38400", "115200"})
        Me.cmbBauds.Location = New System.Drawing.Point(134, 3)
        Me.cmbBauds.Name = "cmbBauds"
        Me.cmbBauds.Size = New System.Drawing.Size(65, 21)
        Me.cmbBauds.TabIndex = 21
        Me.cmbBauds.Tag = "13"
        '
        'btnRemoveBaudRate
        '
        Me.btnRemoveBaudRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoveBaudRate.Location = New System.Drawing.Point(134, 55)
        Me.btnRemoveBaudRate.Name = "btnRemoveBaudRate"
        Me.btnRemoveBaudRate.Size = New System.Drawing.Size(65, 20)
        Me.btnRemoveBaudRate.TabIndex = 15
        Me.btnRemoveBaudRate.Text = "Remove"
        Me.btnRemoveBaudRate.UseVisualStyleBackColor = True
        '
        'btnAddBaudRate
        '
        Me.btnAddBaudRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddBaudRate.Location = New System.Drawing.Point(134, 29)
        Me.btnAddBaudRate.Name = "btnAddBaudRate"
        Me.btnAddBaudRate.Size = New System.Drawing.Size(65, 20)
        Me.btnAddBaudRate.TabIndex = 14
        Me.btnAddBaudRate.Text = "Add"
        Me.btnAddBaudRate.UseVisualStyleBackColor = True
        '
        'lstBauds
        '
        Me.lstBauds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstBauds.FormattingEnabled = True
        Me.lstBauds.Location = New System.Drawing.Point(3, 3)
        Me.lstBauds.Name = "lstBauds"
        Me.tlpBauds.SetRowSpan(Me.lstBauds, 5)
        Me.lstBauds.Size = New System.Drawing.Size(125, 142)
        Me.lstBauds.TabIndex = 22
        '
        'grpDownloadSite
        '
        Me.grpDownloadSite.Controls.Add(Me.txtDownloadLinkLocation)
        Me.grpDownloadSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDownloadSite.Location = New System.Drawing.Point(3, 3)
        Me.grpDownloadSite.Name = "grpDownloadSite"
        Me.grpDownloadSite.Size = New System.Drawing.Size(426, 62)
        Me.grpDownloadSite.TabIndex = 8
        Me.grpDownloadSite.TabStop = False
        Me.grpDownloadSite.Text = "Firmware Download Site Location"
        '
        'txtDownloadLinkLocation
        '
        Me.txtDownloadLinkLocation.Location = New System.Drawing.Point(6, 19)
        Me.txtDownloadLinkLocation.Name = "txtDownloadLinkLocation"
        Me.txtDownloadLinkLocation.Size = New System.Drawing.Size(399, 22)
        Me.txtDownloadLinkLocation.TabIndex = 0
        '
        'tlpConnection
        '
        Me.tlpConnection.ColumnCount = 3
        Me.tlpConnection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 208.0!))
        Me.tlpConnection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpConnection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 214.0!))
        Me.tlpConnection.Controls.Add(Me.GroupBox1, 2, 0)
        Me.tlpConnection.Controls.Add(Me.grpScanAddresses, 0, 0)
        Me.tlpConnection.Controls.Add(Me.tlpHostEncryption, 0, 1)
        Me.tlpConnection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpConnection.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpConnection.Location = New System.Drawing.Point(3, 3)
        Me.tlpConnection.Name = "tlpConnection"
        Me.tlpConnection.RowCount = 2
        Me.tlpConnection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 175.0!))
        Me.tlpConnection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpConnection.Size = New System.Drawing.Size(432, 237)
        Me.tlpConnection.TabIndex = 9
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tlpBauds)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(221, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 169)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Scanned Baud Rates"
        '
        'tlpBauds
        '
        Me.tlpBauds.ColumnCount = 2
        Me.tlpBauds.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.tlpBauds.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.tlpBauds.Controls.Add(Me.cmbBauds, 1, 0)
        Me.tlpBauds.Controls.Add(Me.btnDefaultBauds, 1, 3)
        Me.tlpBauds.Controls.Add(Me.btnAddBaudRate, 1, 1)
        Me.tlpBauds.Controls.Add(Me.btnRemoveBaudRate, 1, 2)
        Me.tlpBauds.Controls.Add(Me.lstBauds, 0, 0)
        Me.tlpBauds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBauds.Location = New System.Drawing.Point(3, 18)
        Me.tlpBauds.Name = "tlpBauds"
        Me.tlpBauds.RowCount = 5
        Me.tlpBauds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpBauds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpBauds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpBauds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpBauds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.tlpBauds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpBauds.Size = New System.Drawing.Size(202, 148)
        Me.tlpBauds.TabIndex = 8
        '
        'tlpHostEncryption
        '
        Me.tlpHostEncryption.ColumnCount = 10
        Me.tlpConnection.SetColumnSpan(Me.tlpHostEncryption, 3)
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tlpHostEncryption.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.tlpHostEncryption.Controls.Add(Me.txtHostKey1, 3, 0)
        Me.tlpHostEncryption.Controls.Add(Me.txtHostKey6, 8, 0)
        Me.tlpHostEncryption.Controls.Add(Me.txtHostKey5, 7, 0)
        Me.tlpHostEncryption.Controls.Add(Me.txtHostKey4, 6, 0)
        Me.tlpHostEncryption.Controls.Add(Me.txtHostKey3, 5, 0)
        Me.tlpHostEncryption.Controls.Add(Me.txtHostKey2, 4, 0)
        Me.tlpHostEncryption.Controls.Add(Me.txtHostKey7, 9, 0)
        Me.tlpHostEncryption.Controls.Add(Me.GroupBox2, 1, 0)
        Me.tlpHostEncryption.Controls.Add(Me.lblHostKey, 0, 0)
        Me.tlpHostEncryption.Location = New System.Drawing.Point(3, 178)
        Me.tlpHostEncryption.Name = "tlpHostEncryption"
        Me.tlpHostEncryption.RowCount = 1
        Me.tlpHostEncryption.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHostEncryption.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpHostEncryption.Size = New System.Drawing.Size(426, 50)
        Me.tlpHostEncryption.TabIndex = 0
        '
        'txtHostKey1
        '
        Me.txtHostKey1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHostKey1.Location = New System.Drawing.Point(159, 14)
        Me.txtHostKey1.MaxLength = 2
        Me.txtHostKey1.Name = "txtHostKey1"
        Me.txtHostKey1.Size = New System.Drawing.Size(32, 22)
        Me.txtHostKey1.TabIndex = 2
        '
        'txtHostKey6
        '
        Me.txtHostKey6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHostKey6.Location = New System.Drawing.Point(349, 14)
        Me.txtHostKey6.MaxLength = 2
        Me.txtHostKey6.Name = "txtHostKey6"
        Me.txtHostKey6.Size = New System.Drawing.Size(32, 22)
        Me.txtHostKey6.TabIndex = 7
        '
        'txtHostKey5
        '
        Me.txtHostKey5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHostKey5.Location = New System.Drawing.Point(311, 14)
        Me.txtHostKey5.MaxLength = 2
        Me.txtHostKey5.Name = "txtHostKey5"
        Me.txtHostKey5.Size = New System.Drawing.Size(32, 22)
        Me.txtHostKey5.TabIndex = 6
        '
        'txtHostKey4
        '
        Me.txtHostKey4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHostKey4.Location = New System.Drawing.Point(273, 14)
        Me.txtHostKey4.MaxLength = 2
        Me.txtHostKey4.Name = "txtHostKey4"
        Me.txtHostKey4.Size = New System.Drawing.Size(32, 22)
        Me.txtHostKey4.TabIndex = 5
        '
        'txtHostKey3
        '
        Me.txtHostKey3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHostKey3.Location = New System.Drawing.Point(235, 14)
        Me.txtHostKey3.MaxLength = 2
        Me.txtHostKey3.Name = "txtHostKey3"
        Me.txtHostKey3.Size = New System.Drawing.Size(32, 22)
        Me.txtHostKey3.TabIndex = 4
        '
        'txtHostKey2
        '
        Me.txtHostKey2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHostKey2.Location = New System.Drawing.Point(197, 14)
        Me.txtHostKey2.MaxLength = 2
        Me.txtHostKey2.Name = "txtHostKey2"
        Me.txtHostKey2.Size = New System.Drawing.Size(32, 22)
        Me.txtHostKey2.TabIndex = 3
        '
        'txtHostKey7
        '
        Me.txtHostKey7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHostKey7.Location = New System.Drawing.Point(387, 14)
        Me.txtHostKey7.MaxLength = 2
        Me.txtHostKey7.Name = "txtHostKey7"
        Me.txtHostKey7.Size = New System.Drawing.Size(32, 22)
        Me.txtHostKey7.TabIndex = 8
        '
        'GroupBox2
        '
        Me.tlpHostEncryption.SetColumnSpan(Me.GroupBox2, 2)
        Me.GroupBox2.Controls.Add(Me.txtHostKey0)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 6.0!)
        Me.GroupBox2.Location = New System.Drawing.Point(113, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(40, 44)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Start here"
        '
        'txtHostKey0
        '
        Me.txtHostKey0.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtHostKey0.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.txtHostKey0.Location = New System.Drawing.Point(2, 12)
        Me.txtHostKey0.MaxLength = 2
        Me.txtHostKey0.Name = "txtHostKey0"
        Me.txtHostKey0.Size = New System.Drawing.Size(32, 22)
        Me.txtHostKey0.TabIndex = 1
        '
        'lblHostKey
        '
        Me.lblHostKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHostKey.AutoSize = True
        Me.lblHostKey.Location = New System.Drawing.Point(3, 12)
        Me.lblHostKey.Name = "lblHostKey"
        Me.lblHostKey.Size = New System.Drawing.Size(104, 26)
        Me.lblHostKey.TabIndex = 0
        Me.lblHostKey.Text = "Host ESSP Key" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Hex [0-9 A-F]"
        '
        'btnCheckUpdates
        '
        Me.btnCheckUpdates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCheckUpdates.Location = New System.Drawing.Point(268, 29)
        Me.btnCheckUpdates.Name = "btnCheckUpdates"
        Me.btnCheckUpdates.Size = New System.Drawing.Size(123, 29)
        Me.btnCheckUpdates.TabIndex = 1
        Me.btnCheckUpdates.Text = "Check For Updates"
        Me.btnCheckUpdates.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 5
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 203.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 111.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Controls.Add(Me.btnCancel, 3, 1)
        Me.tlpMain.Controls.Add(Me.btnOK, 1, 1)
        Me.tlpMain.Controls.Add(Me.tabConfigure, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Size = New System.Drawing.Size(452, 321)
        Me.tlpMain.TabIndex = 11
        '
        'tabConfigure
        '
        Me.tlpMain.SetColumnSpan(Me.tabConfigure, 5)
        Me.tabConfigure.Controls.Add(Me.tabConnection)
        Me.tabConfigure.Controls.Add(Me.tabSettings)
        Me.tabConfigure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabConfigure.Location = New System.Drawing.Point(3, 3)
        Me.tabConfigure.Name = "tabConfigure"
        Me.tabConfigure.SelectedIndex = 0
        Me.tabConfigure.Size = New System.Drawing.Size(446, 286)
        Me.tabConfigure.TabIndex = 10
        '
        'tabConnection
        '
        Me.tabConnection.BackColor = System.Drawing.SystemColors.Control
        Me.tabConnection.Controls.Add(Me.tlpConnection)
        Me.tabConnection.Location = New System.Drawing.Point(4, 22)
        Me.tabConnection.Name = "tabConnection"
        Me.tabConnection.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConnection.Size = New System.Drawing.Size(438, 243)
        Me.tabConnection.TabIndex = 1
        Me.tabConnection.Text = "Connection"
        '
        'tabSettings
        '
        Me.tabSettings.BackColor = System.Drawing.SystemColors.Control
        Me.tabSettings.Controls.Add(Me.tlpSettings)
        Me.tabSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSettings.Size = New System.Drawing.Size(438, 260)
        Me.tabSettings.TabIndex = 2
        Me.tabSettings.Text = "Settings"
        '
        'tlpSettings
        '
        Me.tlpSettings.ColumnCount = 1
        Me.tlpSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSettings.Controls.Add(Me.grpDownloadSite, 0, 0)
        Me.tlpSettings.Controls.Add(Me.pnlOptions, 0, 1)
        Me.tlpSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSettings.Location = New System.Drawing.Point(3, 3)
        Me.tlpSettings.Name = "tlpSettings"
        Me.tlpSettings.RowCount = 2
        Me.tlpSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 27.00422!))
        Me.tlpSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 72.99578!))
        Me.tlpSettings.Size = New System.Drawing.Size(432, 254)
        Me.tlpSettings.TabIndex = 0
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.tlpOptions)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOptions.Location = New System.Drawing.Point(3, 71)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(426, 180)
        Me.pnlOptions.TabIndex = 0
        '
        'tlpOptions
        '
        Me.tlpOptions.ColumnCount = 5
        Me.tlpOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 4.0!))
        Me.tlpOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 57.51174!))
        Me.tlpOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.877934!))
        Me.tlpOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.75117!))
        Me.tlpOptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.042253!))
        Me.tlpOptions.Controls.Add(Me.btnCheckUpdates, 3, 1)
        Me.tlpOptions.Controls.Add(Me.btnSetDirectory, 3, 4)
        Me.tlpOptions.Controls.Add(Me.chkEnableComsLog, 1, 3)
        Me.tlpOptions.Controls.Add(Me.chkAutoUpdate, 1, 1)
        Me.tlpOptions.Controls.Add(Me.chkCheckDeviceOnStart, 1, 2)
        Me.tlpOptions.Controls.Add(Me.chkShowComs, 3, 3)
        Me.tlpOptions.Controls.Add(Me.lblLogFilePath, 1, 4)
        Me.tlpOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpOptions.Location = New System.Drawing.Point(0, 0)
        Me.tlpOptions.Name = "tlpOptions"
        Me.tlpOptions.RowCount = 6
        Me.tlpOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.11628!))
        Me.tlpOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.23809!))
        Me.tlpOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.23809!))
        Me.tlpOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.69048!))
        Me.tlpOptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpOptions.Size = New System.Drawing.Size(426, 180)
        Me.tlpOptions.TabIndex = 1
        '
        'btnSetDirectory
        '
        Me.btnSetDirectory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSetDirectory.Enabled = False
        Me.btnSetDirectory.Location = New System.Drawing.Point(268, 128)
        Me.btnSetDirectory.Name = "btnSetDirectory"
        Me.btnSetDirectory.Size = New System.Drawing.Size(123, 23)
        Me.btnSetDirectory.TabIndex = 5
        Me.btnSetDirectory.Text = "..."
        Me.btnSetDirectory.UseVisualStyleBackColor = True
        '
        'chkEnableComsLog
        '
        Me.chkEnableComsLog.AutoSize = True
        Me.tlpOptions.SetColumnSpan(Me.chkEnableComsLog, 2)
        Me.chkEnableComsLog.Location = New System.Drawing.Point(19, 93)
        Me.chkEnableComsLog.Name = "chkEnableComsLog"
        Me.chkEnableComsLog.Size = New System.Drawing.Size(167, 17)
        Me.chkEnableComsLog.TabIndex = 2
        Me.chkEnableComsLog.Text = "Enable Communication Log"
        Me.chkEnableComsLog.UseVisualStyleBackColor = True
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkAutoUpdate.AutoSize = True
        Me.tlpOptions.SetColumnSpan(Me.chkAutoUpdate, 2)
        Me.chkAutoUpdate.Location = New System.Drawing.Point(19, 35)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(187, 17)
        Me.chkAutoUpdate.TabIndex = 0
        Me.chkAutoUpdate.Text = "Check For Updates On Start Up"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        '
        'chkCheckDeviceOnStart
        '
        Me.chkCheckDeviceOnStart.AutoSize = True
        Me.tlpOptions.SetColumnSpan(Me.chkCheckDeviceOnStart, 3)
        Me.chkCheckDeviceOnStart.Location = New System.Drawing.Point(19, 64)
        Me.chkCheckDeviceOnStart.Name = "chkCheckDeviceOnStart"
        Me.chkCheckDeviceOnStart.Size = New System.Drawing.Size(219, 17)
        Me.chkCheckDeviceOnStart.TabIndex = 7
        Me.chkCheckDeviceOnStart.Text = "Auto-Detect Devices on Program Start"
        Me.chkCheckDeviceOnStart.UseVisualStyleBackColor = True
        '
        'chkShowComs
        '
        Me.chkShowComs.AutoSize = True
        Me.tlpOptions.SetColumnSpan(Me.chkShowComs, 2)
        Me.chkShowComs.Enabled = False
        Me.chkShowComs.Location = New System.Drawing.Point(268, 93)
        Me.chkShowComs.Name = "chkShowComs"
        Me.chkShowComs.Size = New System.Drawing.Size(146, 17)
        Me.chkShowComs.TabIndex = 9
        Me.chkShowComs.Text = "Show Coms in Window"
        Me.chkShowComs.UseVisualStyleBackColor = True
        Me.chkShowComs.Visible = False
        '
        'lblLogFilePath
        '
        Me.lblLogFilePath.AutoSize = True
        Me.lblLogFilePath.Location = New System.Drawing.Point(19, 125)
        Me.lblLogFilePath.MaximumSize = New System.Drawing.Size(500, 60)
        Me.lblLogFilePath.Name = "lblLogFilePath"
        Me.lblLogFilePath.Size = New System.Drawing.Size(94, 13)
        Me.lblLogFilePath.TabIndex = 10
        Me.lblLogFilePath.Text = "File Path for logs"
        '
        'ConfigureFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 321)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigureFrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration"
        Me.grpScanAddresses.ResumeLayout(False)
        Me.tlpAddresses.ResumeLayout(False)
        Me.tlpAddresses.PerformLayout()
        Me.grpDownloadSite.ResumeLayout(False)
        Me.grpDownloadSite.PerformLayout()
        Me.tlpConnection.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.tlpBauds.ResumeLayout(False)
        Me.tlpHostEncryption.ResumeLayout(False)
        Me.tlpHostEncryption.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tlpMain.ResumeLayout(False)
        Me.tabConfigure.ResumeLayout(False)
        Me.tabConnection.ResumeLayout(False)
        Me.tabSettings.ResumeLayout(False)
        Me.tlpSettings.ResumeLayout(False)
        Me.pnlOptions.ResumeLayout(False)
        Me.tlpOptions.ResumeLayout(False)
        Me.tlpOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpScanAddresses As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lstAddresses As System.Windows.Forms.ListBox
    Friend WithEvents txtNewAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnAddAddress As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAddress As System.Windows.Forms.Button
    Friend WithEvents btnRemoveBaudRate As System.Windows.Forms.Button
    Friend WithEvents btnAddBaudRate As System.Windows.Forms.Button
    Friend WithEvents lstBauds As System.Windows.Forms.ListBox
    Friend WithEvents cmbBauds As System.Windows.Forms.ComboBox
    Friend WithEvents btnDefaultBauds As System.Windows.Forms.Button
    Friend WithEvents btnDefaultAddresses As System.Windows.Forms.Button
    Friend WithEvents grpDownloadSite As System.Windows.Forms.GroupBox
    Friend WithEvents txtDownloadLinkLocation As System.Windows.Forms.TextBox
    Friend WithEvents tlpConnection As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCheckUpdates As System.Windows.Forms.Button
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tabConfigure As System.Windows.Forms.TabControl
    Friend WithEvents tabConnection As System.Windows.Forms.TabPage
    Friend WithEvents tabSettings As System.Windows.Forms.TabPage
    Friend WithEvents tlpAddresses As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tlpBauds As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpSettings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpHostEncryption As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtHostKey1 As System.Windows.Forms.TextBox
    Friend WithEvents lblHostKey As System.Windows.Forms.Label
    Friend WithEvents txtHostKey7 As System.Windows.Forms.TextBox
    Friend WithEvents txtHostKey6 As System.Windows.Forms.TextBox
    Friend WithEvents txtHostKey5 As System.Windows.Forms.TextBox
    Friend WithEvents txtHostKey4 As System.Windows.Forms.TextBox
    Friend WithEvents txtHostKey3 As System.Windows.Forms.TextBox
    Friend WithEvents txtHostKey2 As System.Windows.Forms.TextBox
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents tlpOptions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableComsLog As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetDirectory As System.Windows.Forms.Button
    Friend WithEvents chkCheckDeviceOnStart As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowComs As System.Windows.Forms.CheckBox
    Friend WithEvents lblLogFilePath As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtHostKey0 As System.Windows.Forms.TextBox

End Class
