<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.menuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanDevices = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigure = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSupportedDevices = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContact = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolMain = New System.Windows.Forms.ToolStrip()
        Me.btnScanDevices = New System.Windows.Forms.ToolStripButton()
        Me.btnAddDevice = New System.Windows.Forms.ToolStripButton()
        Me.btnRemoveDevices = New System.Windows.Forms.ToolStripButton()
        Me.lblDevice = New System.Windows.Forms.ToolStripLabel()
        Me.tabsMain = New System.Windows.Forms.TabControl()
        Me.menuMain.SuspendLayout()
        Me.toolMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuMain
        '
        Me.menuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDevice, Me.mnuTools, Me.mnuHelp})
        Me.menuMain.Location = New System.Drawing.Point(0, 0)
        Me.menuMain.Name = "menuMain"
        Me.menuMain.Size = New System.Drawing.Size(984, 24)
        Me.menuMain.TabIndex = 0
        '
        'mnuDevice
        '
        Me.mnuDevice.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScanDevices, Me.mnuAddDevice, Me.mnuRemoveDevice})
        Me.mnuDevice.Name = "mnuDevice"
        Me.mnuDevice.Text = "&Device"
        '
        'mnuScanDevices
        '
        Me.mnuScanDevices.Name = "mnuScanDevices"
        Me.mnuScanDevices.Text = "&Scan for Device..."
        '
        'mnuAddDevice
        '
        Me.mnuAddDevice.Name = "mnuAddDevice"
        Me.mnuAddDevice.Text = "&Add Device..."
        '
        'mnuRemoveDevice
        '
        Me.mnuRemoveDevice.Name = "mnuRemoveDevice"
        Me.mnuRemoveDevice.Text = "&Remove Device"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConfigure, Me.mnuSupportedDevices})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuConfigure
        '
        Me.mnuConfigure.Name = "mnuConfigure"
        Me.mnuConfigure.Text = "&Configure..."
        '
        'mnuSupportedDevices
        '
        Me.mnuSupportedDevices.Name = "mnuSupportedDevices"
        Me.mnuSupportedDevices.Text = "&Supported Devices..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInfo, Me.mnuContact, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'mnuInfo
        '
        Me.mnuInfo.Name = "mnuInfo"
        Me.mnuInfo.Text = "&Information..."
        '
        'mnuContact
        '
        Me.mnuContact.Name = "mnuContact"
        Me.mnuContact.Text = "&Contact Support..."
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&About..."
        '
        'toolMain
        '
        Me.toolMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnScanDevices, Me.btnAddDevice, Me.btnRemoveDevices, Me.lblDevice})
        Me.toolMain.Location = New System.Drawing.Point(0, 24)
        Me.toolMain.Name = "toolMain"
        Me.toolMain.Size = New System.Drawing.Size(984, 25)
        Me.toolMain.TabIndex = 1
        '
        'btnScanDevices
        '
        Me.btnScanDevices.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnScanDevices.Name = "btnScanDevices"
        Me.btnScanDevices.Text = "Scan"
        '
        'btnAddDevice
        '
        Me.btnAddDevice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAddDevice.Name = "btnAddDevice"
        Me.btnAddDevice.Text = "Add Device"
        '
        'btnRemoveDevices
        '
        Me.btnRemoveDevices.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRemoveDevices.Enabled = False
        Me.btnRemoveDevices.Name = "btnRemoveDevices"
        Me.btnRemoveDevices.Text = "Remove Device"
        '
        'lblDevice
        '
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.Text = "No device attached"
        '
        'tabsMain
        '
        Me.tabsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsMain.Location = New System.Drawing.Point(0, 49)
        Me.tabsMain.Name = "tabsMain"
        Me.tabsMain.SelectedIndex = 0
        Me.tabsMain.Size = New System.Drawing.Size(984, 612)
        Me.tabsMain.TabIndex = 2
        '
        'MainFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 661)
        Me.Controls.Add(Me.tabsMain)
        Me.Controls.Add(Me.toolMain)
        Me.Controls.Add(Me.menuMain)
        Me.MainMenuStrip = Me.menuMain
        Me.Name = "MainFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Validator Manager"
        Me.menuMain.ResumeLayout(False)
        Me.menuMain.PerformLayout()
        Me.toolMain.ResumeLayout(False)
        Me.toolMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents menuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuDevice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanDevices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddDevice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveDevice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConfigure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSupportedDevices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContact As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolMain As System.Windows.Forms.ToolStrip
    Friend WithEvents btnScanDevices As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddDevice As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRemoveDevices As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblDevice As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tabsMain As System.Windows.Forms.TabControl
End Class
