<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InternalTabForm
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.btnLiveCollect = New System.Windows.Forms.Button()
        Me.Button81 = New System.Windows.Forms.Button()
        Me.GrpBoxPrinters = New System.Windows.Forms.GroupBox()
        Me.btnTicketTemplateManager = New System.Windows.Forms.Button()
        Me.btnProtocolMonitorVB = New System.Windows.Forms.Button()
        Me.btnSmartPayoutUtilities = New System.Windows.Forms.Button()
        Me.btnSSPEDemo = New System.Windows.Forms.Button()
        Me.btnDevOptions = New System.Windows.Forms.Button()
        Me.btnNVCardUtilites = New System.Windows.Forms.Button()
        Me.btnSmartData = New System.Windows.Forms.Button()
        Me.btnInterfaceSetup = New System.Windows.Forms.Button()
        Me.btnTebsDemo = New System.Windows.Forms.Button()
        Me.btnSPEL = New System.Windows.Forms.Button()
        Me.btnNRTools = New System.Windows.Forms.Button()
        Me.btnHyperSpectralCollect = New System.Windows.Forms.Button()
        Me.btnUPCUtilites = New System.Windows.Forms.Button()
        Me.GrpBoxValidators = New System.Windows.Forms.GroupBox()
        Me.btnCycleTest = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.btnDPS = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btnMemory_Reader = New System.Windows.Forms.Button()
        Me.btnNV11_CC1 = New System.Windows.Forms.Button()
        Me.btnNV9FraudReason = New System.Windows.Forms.Button()
        Me.btnNV201_ADP = New System.Windows.Forms.Button()
        Me.btnNoteFUtils = New System.Windows.Forms.Button()
        Me.btnDiagnosticsTool = New System.Windows.Forms.Button()
        Me.btnMNF = New System.Windows.Forms.Button()
        Me.btnNovaGreenManager = New System.Windows.Forms.Button()
        Me.btnNV7Tools = New System.Windows.Forms.Button()
        Me.btnSSPTester = New System.Windows.Forms.Button()
        Me.btnPIPS = New System.Windows.Forms.Button()
        Me.btnBCVTool = New System.Windows.Forms.Button()
        Me.btnSmartSystemConfig = New System.Windows.Forms.Button()
        Me.btnSmartSystemTools = New System.Windows.Forms.Button()
        Me.btnTwin_SCS_System_Tool = New System.Windows.Forms.Button()
        Me.btnCPIPSSCS = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnTwin_SCS_Configuration_Tool = New System.Windows.Forms.Button()
        Me.btnSmartHopper = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.GrpBoxHoppers = New System.Windows.Forms.GroupBox()
        Me.btnErrorCodes = New System.Windows.Forms.Button()
        Me.btnCPIPS = New System.Windows.Forms.Button()
        Me.chkNetworkOnly = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.btnPaylink = New System.Windows.Forms.Button()
        Me.btnUpdate_convert = New System.Windows.Forms.Button()
        Me.btnupdate_tool = New System.Windows.Forms.Button()
        Me.btnMDB_Note_recycler = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSSPProtMan = New System.Windows.Forms.Button()
        Me.btnFirmware = New System.Windows.Forms.Button()
        Me.btnSSPImp = New System.Windows.Forms.Button()
        Me.GrpBoxPrinters.SuspendLayout()
        Me.GrpBoxValidators.SuspendLayout()
        Me.GrpBoxHoppers.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(12, 564)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(928, 156)
        Me.Panel1.TabIndex = 48
        '
        'Button14
        '
        Me.Button14.Enabled = False
        Me.Button14.Location = New System.Drawing.Point(17, 102)
        Me.Button14.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(157, 31)
        Me.Button14.TabIndex = 3
        Me.Button14.Text = "asd"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'btnLiveCollect
        '
        Me.btnLiveCollect.Location = New System.Drawing.Point(17, 65)
        Me.btnLiveCollect.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnLiveCollect.Name = "btnLiveCollect"
        Me.btnLiveCollect.Size = New System.Drawing.Size(157, 31)
        Me.btnLiveCollect.TabIndex = 7
        Me.btnLiveCollect.Text = "Live Collect"
        Me.btnLiveCollect.UseVisualStyleBackColor = True
        '
        'Button81
        '
        Me.Button81.Enabled = False
        Me.Button81.Location = New System.Drawing.Point(17, 138)
        Me.Button81.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button81.Name = "Button81"
        Me.Button81.Size = New System.Drawing.Size(157, 31)
        Me.Button81.TabIndex = 15
        Me.Button81.Text = "asd"
        Me.Button81.UseVisualStyleBackColor = True
        '
        'GrpBoxPrinters
        '
        Me.GrpBoxPrinters.Controls.Add(Me.Button81)
        Me.GrpBoxPrinters.Controls.Add(Me.btnLiveCollect)
        Me.GrpBoxPrinters.Controls.Add(Me.Button14)
        Me.GrpBoxPrinters.Controls.Add(Me.btnTicketTemplateManager)
        Me.GrpBoxPrinters.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GrpBoxPrinters.Location = New System.Drawing.Point(753, 236)
        Me.GrpBoxPrinters.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GrpBoxPrinters.Name = "GrpBoxPrinters"
        Me.GrpBoxPrinters.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GrpBoxPrinters.Size = New System.Drawing.Size(187, 183)
        Me.GrpBoxPrinters.TabIndex = 50
        Me.GrpBoxPrinters.TabStop = False
        Me.GrpBoxPrinters.Text = "Printers && Others"
        '
        'btnTicketTemplateManager
        '
        Me.btnTicketTemplateManager.Location = New System.Drawing.Point(17, 31)
        Me.btnTicketTemplateManager.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnTicketTemplateManager.Name = "btnTicketTemplateManager"
        Me.btnTicketTemplateManager.Size = New System.Drawing.Size(157, 31)
        Me.btnTicketTemplateManager.TabIndex = 6
        Me.btnTicketTemplateManager.Text = "Ticket Temp Manager"
        Me.btnTicketTemplateManager.UseVisualStyleBackColor = True
        '
        'btnProtocolMonitorVB
        '
        Me.btnProtocolMonitorVB.Location = New System.Drawing.Point(17, 99)
        Me.btnProtocolMonitorVB.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnProtocolMonitorVB.Name = "btnProtocolMonitorVB"
        Me.btnProtocolMonitorVB.Size = New System.Drawing.Size(157, 31)
        Me.btnProtocolMonitorVB.TabIndex = 35
        Me.btnProtocolMonitorVB.Text = "Protocol Monitor"
        Me.btnProtocolMonitorVB.UseVisualStyleBackColor = True
        '
        'btnSmartPayoutUtilities
        '
        Me.btnSmartPayoutUtilities.Location = New System.Drawing.Point(18, 140)
        Me.btnSmartPayoutUtilities.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSmartPayoutUtilities.Name = "btnSmartPayoutUtilities"
        Me.btnSmartPayoutUtilities.Size = New System.Drawing.Size(157, 31)
        Me.btnSmartPayoutUtilities.TabIndex = 45
        Me.btnSmartPayoutUtilities.Text = "Smart Payout Utilities"
        Me.btnSmartPayoutUtilities.UseVisualStyleBackColor = True
        '
        'btnSSPEDemo
        '
        Me.btnSSPEDemo.Location = New System.Drawing.Point(181, 213)
        Me.btnSSPEDemo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSSPEDemo.Name = "btnSSPEDemo"
        Me.btnSSPEDemo.Size = New System.Drawing.Size(157, 31)
        Me.btnSSPEDemo.TabIndex = 44
        Me.btnSSPEDemo.Text = "ESSP Demo"
        Me.btnSSPEDemo.UseVisualStyleBackColor = True
        '
        'btnDevOptions
        '
        Me.btnDevOptions.Location = New System.Drawing.Point(18, 31)
        Me.btnDevOptions.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnDevOptions.Name = "btnDevOptions"
        Me.btnDevOptions.Size = New System.Drawing.Size(157, 31)
        Me.btnDevOptions.TabIndex = 46
        Me.btnDevOptions.Text = "Device Options"
        Me.btnDevOptions.UseVisualStyleBackColor = True
        '
        'btnNVCardUtilites
        '
        Me.btnNVCardUtilites.Location = New System.Drawing.Point(18, 286)
        Me.btnNVCardUtilites.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNVCardUtilites.Name = "btnNVCardUtilites"
        Me.btnNVCardUtilites.Size = New System.Drawing.Size(157, 31)
        Me.btnNVCardUtilites.TabIndex = 59
        Me.btnNVCardUtilites.Text = "Mem Card Utilities"
        Me.btnNVCardUtilites.UseVisualStyleBackColor = True
        '
        'btnSmartData
        '
        Me.btnSmartData.Location = New System.Drawing.Point(181, 286)
        Me.btnSmartData.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSmartData.Name = "btnSmartData"
        Me.btnSmartData.Size = New System.Drawing.Size(157, 31)
        Me.btnSmartData.TabIndex = 58
        Me.btnSmartData.Text = "Smart Data"
        Me.btnSmartData.UseVisualStyleBackColor = True
        '
        'btnInterfaceSetup
        '
        Me.btnInterfaceSetup.Location = New System.Drawing.Point(180, 99)
        Me.btnInterfaceSetup.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnInterfaceSetup.Name = "btnInterfaceSetup"
        Me.btnInterfaceSetup.Size = New System.Drawing.Size(157, 31)
        Me.btnInterfaceSetup.TabIndex = 60
        Me.btnInterfaceSetup.Text = "Interface Setup"
        Me.btnInterfaceSetup.UseVisualStyleBackColor = True
        '
        'btnTebsDemo
        '
        Me.btnTebsDemo.Location = New System.Drawing.Point(18, 250)
        Me.btnTebsDemo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnTebsDemo.Name = "btnTebsDemo"
        Me.btnTebsDemo.Size = New System.Drawing.Size(157, 31)
        Me.btnTebsDemo.TabIndex = 57
        Me.btnTebsDemo.Text = "TEBS Demo"
        Me.btnTebsDemo.UseVisualStyleBackColor = True
        '
        'btnSPEL
        '
        Me.btnSPEL.Location = New System.Drawing.Point(181, 249)
        Me.btnSPEL.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSPEL.Name = "btnSPEL"
        Me.btnSPEL.Size = New System.Drawing.Size(157, 31)
        Me.btnSPEL.TabIndex = 56
        Me.btnSPEL.Text = "Spectral Event Logger"
        Me.btnSPEL.UseVisualStyleBackColor = True
        '
        'btnNRTools
        '
        Me.btnNRTools.Location = New System.Drawing.Point(181, 65)
        Me.btnNRTools.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNRTools.Name = "btnNRTools"
        Me.btnNRTools.Size = New System.Drawing.Size(157, 31)
        Me.btnNRTools.TabIndex = 61
        Me.btnNRTools.Text = "NR Tools"
        Me.btnNRTools.UseVisualStyleBackColor = True
        '
        'btnHyperSpectralCollect
        '
        Me.btnHyperSpectralCollect.Location = New System.Drawing.Point(18, 213)
        Me.btnHyperSpectralCollect.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnHyperSpectralCollect.Name = "btnHyperSpectralCollect"
        Me.btnHyperSpectralCollect.Size = New System.Drawing.Size(157, 31)
        Me.btnHyperSpectralCollect.TabIndex = 55
        Me.btnHyperSpectralCollect.Text = "Spectral Data Collect"
        Me.btnHyperSpectralCollect.UseVisualStyleBackColor = True
        '
        'btnUPCUtilites
        '
        Me.btnUPCUtilites.Location = New System.Drawing.Point(181, 322)
        Me.btnUPCUtilites.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnUPCUtilites.Name = "btnUPCUtilites"
        Me.btnUPCUtilites.Size = New System.Drawing.Size(157, 31)
        Me.btnUPCUtilites.TabIndex = 62
        Me.btnUPCUtilites.Text = "UPC Utilities"
        Me.btnUPCUtilites.UseVisualStyleBackColor = True
        '
        'GrpBoxValidators
        '
        Me.GrpBoxValidators.Controls.Add(Me.btnCycleTest)
        Me.GrpBoxValidators.Controls.Add(Me.Button6)
        Me.GrpBoxValidators.Controls.Add(Me.Button7)
        Me.GrpBoxValidators.Controls.Add(Me.btnDPS)
        Me.GrpBoxValidators.Controls.Add(Me.Button2)
        Me.GrpBoxValidators.Controls.Add(Me.btnMemory_Reader)
        Me.GrpBoxValidators.Controls.Add(Me.btnNV11_CC1)
        Me.GrpBoxValidators.Controls.Add(Me.btnNV9FraudReason)
        Me.GrpBoxValidators.Controls.Add(Me.btnNV201_ADP)
        Me.GrpBoxValidators.Controls.Add(Me.btnUPCUtilites)
        Me.GrpBoxValidators.Controls.Add(Me.btnHyperSpectralCollect)
        Me.GrpBoxValidators.Controls.Add(Me.btnNRTools)
        Me.GrpBoxValidators.Controls.Add(Me.btnSPEL)
        Me.GrpBoxValidators.Controls.Add(Me.btnTebsDemo)
        Me.GrpBoxValidators.Controls.Add(Me.btnSmartData)
        Me.GrpBoxValidators.Controls.Add(Me.btnNVCardUtilites)
        Me.GrpBoxValidators.Controls.Add(Me.btnDevOptions)
        Me.GrpBoxValidators.Controls.Add(Me.btnSSPEDemo)
        Me.GrpBoxValidators.Controls.Add(Me.btnSmartPayoutUtilities)
        Me.GrpBoxValidators.Controls.Add(Me.btnNoteFUtils)
        Me.GrpBoxValidators.Controls.Add(Me.btnDiagnosticsTool)
        Me.GrpBoxValidators.Controls.Add(Me.btnMNF)
        Me.GrpBoxValidators.Controls.Add(Me.btnNovaGreenManager)
        Me.GrpBoxValidators.Controls.Add(Me.btnNV7Tools)
        Me.GrpBoxValidators.Controls.Add(Me.btnSSPTester)
        Me.GrpBoxValidators.Controls.Add(Me.btnPIPS)
        Me.GrpBoxValidators.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GrpBoxValidators.Location = New System.Drawing.Point(12, 13)
        Me.GrpBoxValidators.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GrpBoxValidators.Name = "GrpBoxValidators"
        Me.GrpBoxValidators.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GrpBoxValidators.Size = New System.Drawing.Size(353, 510)
        Me.GrpBoxValidators.TabIndex = 51
        Me.GrpBoxValidators.TabStop = False
        Me.GrpBoxValidators.Text = "Note Validators"
        '
        'btnCycleTest
        '
        Me.btnCycleTest.Location = New System.Drawing.Point(18, 394)
        Me.btnCycleTest.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCycleTest.Name = "btnCycleTest"
        Me.btnCycleTest.Size = New System.Drawing.Size(157, 31)
        Me.btnCycleTest.TabIndex = 73
        Me.btnCycleTest.Text = "Spectral Cycle Test"
        Me.btnCycleTest.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Enabled = False
        Me.Button6.Location = New System.Drawing.Point(181, 430)
        Me.Button6.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(157, 31)
        Me.Button6.TabIndex = 76
        Me.Button6.Text = "asd"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Location = New System.Drawing.Point(18, 465)
        Me.Button7.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(157, 31)
        Me.Button7.TabIndex = 75
        Me.Button7.Text = "asdf"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'btnDPS
        '
        Me.btnDPS.Location = New System.Drawing.Point(18, 430)
        Me.btnDPS.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnDPS.Name = "btnDPS"
        Me.btnDPS.Size = New System.Drawing.Size(157, 31)
        Me.btnDPS.TabIndex = 74
        Me.btnDPS.Text = "DPS"
        Me.btnDPS.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(181, 465)
        Me.Button2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(157, 31)
        Me.Button2.TabIndex = 70
        Me.Button2.Text = "asd"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btnMemory_Reader
        '
        Me.btnMemory_Reader.Location = New System.Drawing.Point(18, 357)
        Me.btnMemory_Reader.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnMemory_Reader.Name = "btnMemory_Reader"
        Me.btnMemory_Reader.Size = New System.Drawing.Size(157, 31)
        Me.btnMemory_Reader.TabIndex = 69
        Me.btnMemory_Reader.Text = "Flash Reader"
        Me.btnMemory_Reader.UseVisualStyleBackColor = True
        '
        'btnNV11_CC1
        '
        Me.btnNV11_CC1.Location = New System.Drawing.Point(181, 394)
        Me.btnNV11_CC1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNV11_CC1.Name = "btnNV11_CC1"
        Me.btnNV11_CC1.Size = New System.Drawing.Size(157, 31)
        Me.btnNV11_CC1.TabIndex = 68
        Me.btnNV11_CC1.Text = "NV11 CC1"
        Me.btnNV11_CC1.UseVisualStyleBackColor = True
        '
        'btnNV9FraudReason
        '
        Me.btnNV9FraudReason.Location = New System.Drawing.Point(18, 322)
        Me.btnNV9FraudReason.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNV9FraudReason.Name = "btnNV9FraudReason"
        Me.btnNV9FraudReason.Size = New System.Drawing.Size(157, 31)
        Me.btnNV9FraudReason.TabIndex = 67
        Me.btnNV9FraudReason.Text = "NV9 Fraud Reason"
        Me.btnNV9FraudReason.UseVisualStyleBackColor = True
        '
        'btnNV201_ADP
        '
        Me.btnNV201_ADP.Location = New System.Drawing.Point(181, 358)
        Me.btnNV201_ADP.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNV201_ADP.Name = "btnNV201_ADP"
        Me.btnNV201_ADP.Size = New System.Drawing.Size(157, 31)
        Me.btnNV201_ADP.TabIndex = 64
        Me.btnNV201_ADP.Text = "NV201 ADP"
        Me.btnNV201_ADP.UseVisualStyleBackColor = True
        '
        'btnNoteFUtils
        '
        Me.btnNoteFUtils.Location = New System.Drawing.Point(18, 177)
        Me.btnNoteFUtils.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNoteFUtils.Name = "btnNoteFUtils"
        Me.btnNoteFUtils.Size = New System.Drawing.Size(157, 31)
        Me.btnNoteFUtils.TabIndex = 43
        Me.btnNoteFUtils.Text = "Note Float Utilities"
        Me.btnNoteFUtils.UseVisualStyleBackColor = True
        '
        'btnDiagnosticsTool
        '
        Me.btnDiagnosticsTool.Location = New System.Drawing.Point(181, 176)
        Me.btnDiagnosticsTool.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnDiagnosticsTool.Name = "btnDiagnosticsTool"
        Me.btnDiagnosticsTool.Size = New System.Drawing.Size(157, 31)
        Me.btnDiagnosticsTool.TabIndex = 42
        Me.btnDiagnosticsTool.Text = "Diagnostics Tool"
        Me.btnDiagnosticsTool.UseVisualStyleBackColor = True
        '
        'btnMNF
        '
        Me.btnMNF.Location = New System.Drawing.Point(181, 138)
        Me.btnMNF.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnMNF.Name = "btnMNF"
        Me.btnMNF.Size = New System.Drawing.Size(157, 31)
        Me.btnMNF.TabIndex = 40
        Me.btnMNF.Text = "MNF Tester"
        Me.btnMNF.UseVisualStyleBackColor = True
        '
        'btnNovaGreenManager
        '
        Me.btnNovaGreenManager.Location = New System.Drawing.Point(18, 102)
        Me.btnNovaGreenManager.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNovaGreenManager.Name = "btnNovaGreenManager"
        Me.btnNovaGreenManager.Size = New System.Drawing.Size(157, 31)
        Me.btnNovaGreenManager.TabIndex = 39
        Me.btnNovaGreenManager.Text = "Nova Green Manager"
        Me.btnNovaGreenManager.UseVisualStyleBackColor = True
        '
        'btnNV7Tools
        '
        Me.btnNV7Tools.Location = New System.Drawing.Point(181, 31)
        Me.btnNV7Tools.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNV7Tools.Name = "btnNV7Tools"
        Me.btnNV7Tools.Size = New System.Drawing.Size(157, 31)
        Me.btnNV7Tools.TabIndex = 38
        Me.btnNV7Tools.Text = "NV Tools"
        Me.btnNV7Tools.UseVisualStyleBackColor = True
        '
        'btnSSPTester
        '
        Me.btnSSPTester.Location = New System.Drawing.Point(181, 102)
        Me.btnSSPTester.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSSPTester.Name = "btnSSPTester"
        Me.btnSSPTester.Size = New System.Drawing.Size(157, 31)
        Me.btnSSPTester.TabIndex = 36
        Me.btnSSPTester.Text = "SSP Tester"
        Me.btnSSPTester.UseVisualStyleBackColor = True
        '
        'btnPIPS
        '
        Me.btnPIPS.Location = New System.Drawing.Point(18, 65)
        Me.btnPIPS.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnPIPS.Name = "btnPIPS"
        Me.btnPIPS.Size = New System.Drawing.Size(157, 31)
        Me.btnPIPS.TabIndex = 37
        Me.btnPIPS.Text = "PIPS"
        Me.btnPIPS.UseVisualStyleBackColor = True
        '
        'btnBCVTool
        '
        Me.btnBCVTool.Location = New System.Drawing.Point(17, 65)
        Me.btnBCVTool.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnBCVTool.Name = "btnBCVTool"
        Me.btnBCVTool.Size = New System.Drawing.Size(157, 31)
        Me.btnBCVTool.TabIndex = 2
        Me.btnBCVTool.Text = "BCV"
        Me.btnBCVTool.UseVisualStyleBackColor = True
        '
        'btnSmartSystemConfig
        '
        Me.btnSmartSystemConfig.Location = New System.Drawing.Point(180, 102)
        Me.btnSmartSystemConfig.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSmartSystemConfig.Name = "btnSmartSystemConfig"
        Me.btnSmartSystemConfig.Size = New System.Drawing.Size(157, 31)
        Me.btnSmartSystemConfig.TabIndex = 3
        Me.btnSmartSystemConfig.Text = "Smart System Config"
        Me.btnSmartSystemConfig.UseVisualStyleBackColor = True
        '
        'btnSmartSystemTools
        '
        Me.btnSmartSystemTools.Location = New System.Drawing.Point(17, 104)
        Me.btnSmartSystemTools.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSmartSystemTools.Name = "btnSmartSystemTools"
        Me.btnSmartSystemTools.Size = New System.Drawing.Size(157, 31)
        Me.btnSmartSystemTools.TabIndex = 7
        Me.btnSmartSystemTools.Text = "Smart System Tools"
        Me.btnSmartSystemTools.UseVisualStyleBackColor = True
        '
        'btnTwin_SCS_System_Tool
        '
        Me.btnTwin_SCS_System_Tool.Location = New System.Drawing.Point(17, 140)
        Me.btnTwin_SCS_System_Tool.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnTwin_SCS_System_Tool.Name = "btnTwin_SCS_System_Tool"
        Me.btnTwin_SCS_System_Tool.Size = New System.Drawing.Size(157, 31)
        Me.btnTwin_SCS_System_Tool.TabIndex = 4
        Me.btnTwin_SCS_System_Tool.Text = "Twin Smart System"
        Me.btnTwin_SCS_System_Tool.UseVisualStyleBackColor = True
        '
        'btnCPIPSSCS
        '
        Me.btnCPIPSSCS.Location = New System.Drawing.Point(180, 31)
        Me.btnCPIPSSCS.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCPIPSSCS.Name = "btnCPIPSSCS"
        Me.btnCPIPSSCS.Size = New System.Drawing.Size(157, 31)
        Me.btnCPIPSSCS.TabIndex = 8
        Me.btnCPIPSSCS.Text = "CPIPS (SCS)"
        Me.btnCPIPSSCS.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(180, 65)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(157, 31)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "asdf"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnTwin_SCS_Configuration_Tool
        '
        Me.btnTwin_SCS_Configuration_Tool.Location = New System.Drawing.Point(180, 140)
        Me.btnTwin_SCS_Configuration_Tool.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnTwin_SCS_Configuration_Tool.Name = "btnTwin_SCS_Configuration_Tool"
        Me.btnTwin_SCS_Configuration_Tool.Size = New System.Drawing.Size(157, 31)
        Me.btnTwin_SCS_Configuration_Tool.TabIndex = 16
        Me.btnTwin_SCS_Configuration_Tool.Text = "Twin Smart Config"
        Me.btnTwin_SCS_Configuration_Tool.UseVisualStyleBackColor = True
        '
        'btnSmartHopper
        '
        Me.btnSmartHopper.Location = New System.Drawing.Point(17, 31)
        Me.btnSmartHopper.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSmartHopper.Name = "btnSmartHopper"
        Me.btnSmartHopper.Size = New System.Drawing.Size(157, 31)
        Me.btnSmartHopper.TabIndex = 17
        Me.btnSmartHopper.Text = "Smart Hopper Tools"
        Me.btnSmartHopper.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Enabled = False
        Me.Button23.Location = New System.Drawing.Point(180, 176)
        Me.Button23.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(157, 31)
        Me.Button23.TabIndex = 18
        Me.Button23.Text = "asd"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Enabled = False
        Me.Button21.Location = New System.Drawing.Point(17, 176)
        Me.Button21.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(157, 31)
        Me.Button21.TabIndex = 21
        Me.Button21.Text = "asdf"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'GrpBoxHoppers
        '
        Me.GrpBoxHoppers.Controls.Add(Me.Button21)
        Me.GrpBoxHoppers.Controls.Add(Me.Button23)
        Me.GrpBoxHoppers.Controls.Add(Me.btnSmartHopper)
        Me.GrpBoxHoppers.Controls.Add(Me.btnTwin_SCS_Configuration_Tool)
        Me.GrpBoxHoppers.Controls.Add(Me.Button1)
        Me.GrpBoxHoppers.Controls.Add(Me.btnCPIPSSCS)
        Me.GrpBoxHoppers.Controls.Add(Me.btnTwin_SCS_System_Tool)
        Me.GrpBoxHoppers.Controls.Add(Me.btnSmartSystemTools)
        Me.GrpBoxHoppers.Controls.Add(Me.btnSmartSystemConfig)
        Me.GrpBoxHoppers.Controls.Add(Me.btnBCVTool)
        Me.GrpBoxHoppers.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GrpBoxHoppers.Location = New System.Drawing.Point(375, 13)
        Me.GrpBoxHoppers.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GrpBoxHoppers.Name = "GrpBoxHoppers"
        Me.GrpBoxHoppers.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GrpBoxHoppers.Size = New System.Drawing.Size(353, 215)
        Me.GrpBoxHoppers.TabIndex = 49
        Me.GrpBoxHoppers.TabStop = False
        Me.GrpBoxHoppers.Text = "Hoppers and SMART Range"
        '
        'btnErrorCodes
        '
        Me.btnErrorCodes.ForeColor = System.Drawing.Color.DarkRed
        Me.btnErrorCodes.Location = New System.Drawing.Point(17, 26)
        Me.btnErrorCodes.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnErrorCodes.Name = "btnErrorCodes"
        Me.btnErrorCodes.Size = New System.Drawing.Size(157, 31)
        Me.btnErrorCodes.TabIndex = 52
        Me.btnErrorCodes.Text = "Error Codes"
        Me.btnErrorCodes.UseVisualStyleBackColor = True
        '
        'btnCPIPS
        '
        Me.btnCPIPS.Location = New System.Drawing.Point(180, 26)
        Me.btnCPIPS.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCPIPS.Name = "btnCPIPS"
        Me.btnCPIPS.Size = New System.Drawing.Size(157, 31)
        Me.btnCPIPS.TabIndex = 41
        Me.btnCPIPS.Text = "CPIPS"
        Me.btnCPIPS.UseVisualStyleBackColor = True
        '
        'chkNetworkOnly
        '
        Me.chkNetworkOnly.AutoSize = True
        Me.chkNetworkOnly.Location = New System.Drawing.Point(751, 13)
        Me.chkNetworkOnly.Name = "chkNetworkOnly"
        Me.chkNetworkOnly.Size = New System.Drawing.Size(118, 21)
        Me.chkNetworkOnly.TabIndex = 53
        Me.chkNetworkOnly.Text = "Network Only "
        Me.chkNetworkOnly.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.btnPaylink)
        Me.GroupBox1.Controls.Add(Me.btnUpdate_convert)
        Me.GroupBox1.Controls.Add(Me.btnupdate_tool)
        Me.GroupBox1.Controls.Add(Me.btnMDB_Note_recycler)
        Me.GroupBox1.Controls.Add(Me.btnCPIPS)
        Me.GroupBox1.Controls.Add(Me.btnInterfaceSetup)
        Me.GroupBox1.Controls.Add(Me.btnProtocolMonitorVB)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox1.Location = New System.Drawing.Point(375, 236)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(353, 183)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Other Interfaces"
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.Location = New System.Drawing.Point(180, 135)
        Me.Button4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(157, 31)
        Me.Button4.TabIndex = 72
        Me.Button4.Text = "asd"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'btnPaylink
        '
        Me.btnPaylink.Location = New System.Drawing.Point(17, 135)
        Me.btnPaylink.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnPaylink.Name = "btnPaylink"
        Me.btnPaylink.Size = New System.Drawing.Size(157, 31)
        Me.btnPaylink.TabIndex = 71
        Me.btnPaylink.Text = "Paylink"
        Me.btnPaylink.UseVisualStyleBackColor = True
        '
        'btnUpdate_convert
        '
        Me.btnUpdate_convert.Location = New System.Drawing.Point(180, 63)
        Me.btnUpdate_convert.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnUpdate_convert.Name = "btnUpdate_convert"
        Me.btnUpdate_convert.Size = New System.Drawing.Size(157, 31)
        Me.btnUpdate_convert.TabIndex = 69
        Me.btnUpdate_convert.Text = "CCT File Convert"
        Me.btnUpdate_convert.UseVisualStyleBackColor = True
        '
        'btnupdate_tool
        '
        Me.btnupdate_tool.Location = New System.Drawing.Point(17, 63)
        Me.btnupdate_tool.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnupdate_tool.Name = "btnupdate_tool"
        Me.btnupdate_tool.Size = New System.Drawing.Size(157, 31)
        Me.btnupdate_tool.TabIndex = 68
        Me.btnupdate_tool.Text = "CCT Update Tool"
        Me.btnupdate_tool.UseVisualStyleBackColor = True
        '
        'btnMDB_Note_recycler
        '
        Me.btnMDB_Note_recycler.Location = New System.Drawing.Point(17, 26)
        Me.btnMDB_Note_recycler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnMDB_Note_recycler.Name = "btnMDB_Note_recycler"
        Me.btnMDB_Note_recycler.Size = New System.Drawing.Size(157, 31)
        Me.btnMDB_Note_recycler.TabIndex = 67
        Me.btnMDB_Note_recycler.Text = "MDB Note Recycler"
        Me.btnMDB_Note_recycler.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSSPImp)
        Me.GroupBox2.Controls.Add(Me.btnSSPProtMan)
        Me.GroupBox2.Controls.Add(Me.btnFirmware)
        Me.GroupBox2.Controls.Add(Me.btnErrorCodes)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox2.Location = New System.Drawing.Point(753, 45)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(187, 183)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Documents"
        '
        'btnSSPProtMan
        '
        Me.btnSSPProtMan.Location = New System.Drawing.Point(17, 103)
        Me.btnSSPProtMan.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSSPProtMan.Name = "btnSSPProtMan"
        Me.btnSSPProtMan.Size = New System.Drawing.Size(157, 31)
        Me.btnSSPProtMan.TabIndex = 15
        Me.btnSSPProtMan.Text = "SSP Protocol "
        Me.btnSSPProtMan.UseVisualStyleBackColor = True
        '
        'btnFirmware
        '
        Me.btnFirmware.Location = New System.Drawing.Point(17, 142)
        Me.btnFirmware.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnFirmware.Name = "btnFirmware"
        Me.btnFirmware.Size = New System.Drawing.Size(157, 31)
        Me.btnFirmware.TabIndex = 3
        Me.btnFirmware.Text = "Firmware Naming"
        Me.btnFirmware.UseVisualStyleBackColor = True
        '
        'btnSSPImp
        '
        Me.btnSSPImp.ForeColor = System.Drawing.Color.Black
        Me.btnSSPImp.Location = New System.Drawing.Point(17, 64)
        Me.btnSSPImp.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSSPImp.Name = "btnSSPImp"
        Me.btnSSPImp.Size = New System.Drawing.Size(157, 31)
        Me.btnSSPImp.TabIndex = 53
        Me.btnSSPImp.Text = "SSP Implementation"
        Me.btnSSPImp.UseVisualStyleBackColor = True
        '
        'InternalTabForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(986, 754)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkNetworkOnly)
        Me.Controls.Add(Me.GrpBoxHoppers)
        Me.Controls.Add(Me.GrpBoxValidators)
        Me.Controls.Add(Me.GrpBoxPrinters)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "InternalTabForm"
        Me.Text = "Internal Software Links"
        Me.GrpBoxPrinters.ResumeLayout(False)
        Me.GrpBoxValidators.ResumeLayout(False)
        Me.GrpBoxHoppers.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridViewUserControl1 As GridViewUserControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents btnLiveCollect As System.Windows.Forms.Button
    Friend WithEvents Button81 As System.Windows.Forms.Button
    Friend WithEvents GrpBoxPrinters As System.Windows.Forms.GroupBox
    Friend WithEvents btnTicketTemplateManager As System.Windows.Forms.Button
    Friend WithEvents btnProtocolMonitorVB As System.Windows.Forms.Button
    Friend WithEvents btnSmartPayoutUtilities As System.Windows.Forms.Button
    Friend WithEvents btnSSPEDemo As System.Windows.Forms.Button
    Friend WithEvents btnDevOptions As System.Windows.Forms.Button
    Friend WithEvents btnNVCardUtilites As System.Windows.Forms.Button
    Friend WithEvents btnSmartData As System.Windows.Forms.Button
    Friend WithEvents btnInterfaceSetup As System.Windows.Forms.Button
    Friend WithEvents btnTebsDemo As System.Windows.Forms.Button
    Friend WithEvents btnSPEL As System.Windows.Forms.Button
    Friend WithEvents btnNRTools As System.Windows.Forms.Button
    Friend WithEvents btnHyperSpectralCollect As System.Windows.Forms.Button
    Friend WithEvents btnUPCUtilites As System.Windows.Forms.Button
    Friend WithEvents btnNoteFUtils As System.Windows.Forms.Button
    Friend WithEvents btnDiagnosticsTool As System.Windows.Forms.Button
    Friend WithEvents btnCPIPS As System.Windows.Forms.Button
    Friend WithEvents btnMNF As System.Windows.Forms.Button
    Friend WithEvents btnNovaGreenManager As System.Windows.Forms.Button
    Friend WithEvents btnNV7Tools As System.Windows.Forms.Button
    Friend WithEvents btnSSPTester As System.Windows.Forms.Button
    Friend WithEvents btnPIPS As System.Windows.Forms.Button
    Friend WithEvents btnBCVTool As System.Windows.Forms.Button
    Friend WithEvents btnSmartSystemConfig As System.Windows.Forms.Button
    Friend WithEvents btnSmartSystemTools As System.Windows.Forms.Button
    Friend WithEvents btnTwin_SCS_System_Tool As System.Windows.Forms.Button
    Friend WithEvents btnCPIPSSCS As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnTwin_SCS_Configuration_Tool As System.Windows.Forms.Button
    Friend WithEvents btnSmartHopper As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents GrpBoxHoppers As System.Windows.Forms.GroupBox
    Friend WithEvents btnErrorCodes As System.Windows.Forms.Button
    Friend WithEvents chkNetworkOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnNV201_ADP As System.Windows.Forms.Button
    Private WithEvents GrpBoxValidators As System.Windows.Forms.GroupBox
    Friend WithEvents btnNV11_CC1 As System.Windows.Forms.Button
    Friend WithEvents btnNV9FraudReason As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnMemory_Reader As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnUpdate_convert As System.Windows.Forms.Button
    Friend WithEvents btnupdate_tool As System.Windows.Forms.Button
    Friend WithEvents btnMDB_Note_recycler As System.Windows.Forms.Button
    Friend WithEvents btnCycleTest As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents btnPaylink As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents btnDPS As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSSPImp As System.Windows.Forms.Button
    Friend WithEvents btnSSPProtMan As System.Windows.Forms.Button
    Friend WithEvents btnFirmware As System.Windows.Forms.Button
End Class
