<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetHopperOption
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
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.grpReportPayin = New System.Windows.Forms.GroupBox()
        Me.rdoValueAdded = New System.Windows.Forms.RadioButton()
        Me.rdoCoinAdded = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.grpPayMode = New System.Windows.Forms.GroupBox()
        Me.rdoFreePay = New System.Windows.Forms.RadioButton()
        Me.rdoHighSplit = New System.Windows.Forms.RadioButton()
        Me.grpMotorSpeed = New System.Windows.Forms.GroupBox()
        Me.rdoLowSpeed = New System.Windows.Forms.RadioButton()
        Me.rdoHighSpeed = New System.Windows.Forms.RadioButton()
        Me.grpUnknownCoinRoute = New System.Windows.Forms.GroupBox()
        Me.rdoU2Payout = New System.Windows.Forms.RadioButton()
        Me.rdoU2Cashbox = New System.Windows.Forms.RadioButton()
        Me.grpOtherOptions = New System.Windows.Forms.GroupBox()
        Me.chkRejectEvent = New System.Windows.Forms.CheckBox()
        Me.chkRejectEventFull = New System.Windows.Forms.CheckBox()
        Me.chkSmartEmptyRoute = New System.Windows.Forms.CheckBox()
        Me.chkFull2cashbox = New System.Windows.Forms.CheckBox()
        Me.chkLevelCheck = New System.Windows.Forms.CheckBox()
        Me.chkCashboxPay = New System.Windows.Forms.CheckBox()
        Me.chkHighSpeedSplit = New System.Windows.Forms.CheckBox()
        Me.chkLevel0Cashbox = New System.Windows.Forms.CheckBox()
        Me.grpHelp = New System.Windows.Forms.GroupBox()
        Me.wlblOptionHint = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.grpReportPayout = New System.Windows.Forms.GroupBox()
        Me.rdoValueAdded_out = New System.Windows.Forms.RadioButton()
        Me.rdoCoinAdded_out = New System.Windows.Forms.RadioButton()
        Me.tlpMain.SuspendLayout()
        Me.grpReportPayin.SuspendLayout()
        Me.grpPayMode.SuspendLayout()
        Me.grpMotorSpeed.SuspendLayout()
        Me.grpUnknownCoinRoute.SuspendLayout()
        Me.grpOtherOptions.SuspendLayout()
        Me.grpHelp.SuspendLayout()
        Me.grpReportPayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 4
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.Controls.Add(Me.grpReportPayin, 1, 4)
        Me.tlpMain.Controls.Add(Me.btnCancel, 2, 8)
        Me.tlpMain.Controls.Add(Me.btnSet, 1, 8)
        Me.tlpMain.Controls.Add(Me.grpPayMode, 1, 1)
        Me.tlpMain.Controls.Add(Me.grpMotorSpeed, 1, 2)
        Me.tlpMain.Controls.Add(Me.grpUnknownCoinRoute, 1, 3)
        Me.tlpMain.Controls.Add(Me.grpOtherOptions, 1, 6)
        Me.tlpMain.Controls.Add(Me.grpHelp, 1, 7)
        Me.tlpMain.Controls.Add(Me.grpReportPayout, 1, 5)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 10
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.798142!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.33931!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.33931!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.33931!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.33931!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.33803!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 23.40047!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.91355!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.293496!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 0.8990704!))
        Me.tlpMain.Size = New System.Drawing.Size(326, 480)
        Me.tlpMain.TabIndex = 0
        '
        'grpReportPayin
        '
        Me.tlpMain.SetColumnSpan(Me.grpReportPayin, 2)
        Me.grpReportPayin.Controls.Add(Me.rdoValueAdded)
        Me.grpReportPayin.Controls.Add(Me.rdoCoinAdded)
        Me.grpReportPayin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpReportPayin.Location = New System.Drawing.Point(19, 158)
        Me.grpReportPayin.Name = "grpReportPayin"
        Me.grpReportPayin.Size = New System.Drawing.Size(287, 43)
        Me.grpReportPayin.TabIndex = 4
        Me.grpReportPayin.TabStop = False
        Me.grpReportPayin.Tag = "7"
        Me.grpReportPayin.Text = "Pay_in Report Type"
        '
        'rdoValueAdded
        '
        Me.rdoValueAdded.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoValueAdded.AutoSize = True
        Me.rdoValueAdded.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoValueAdded.Location = New System.Drawing.Point(153, 19)
        Me.rdoValueAdded.Name = "rdoValueAdded"
        Me.rdoValueAdded.Size = New System.Drawing.Size(90, 17)
        Me.rdoValueAdded.TabIndex = 1
        Me.rdoValueAdded.TabStop = True
        Me.rdoValueAdded.Tag = "1"
        Me.rdoValueAdded.Text = "Value Added"
        Me.rdoValueAdded.UseVisualStyleBackColor = True
        '
        'rdoCoinAdded
        '
        Me.rdoCoinAdded.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoCoinAdded.AutoSize = True
        Me.rdoCoinAdded.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoCoinAdded.Location = New System.Drawing.Point(30, 19)
        Me.rdoCoinAdded.Name = "rdoCoinAdded"
        Me.rdoCoinAdded.Size = New System.Drawing.Size(86, 17)
        Me.rdoCoinAdded.TabIndex = 0
        Me.rdoCoinAdded.TabStop = True
        Me.rdoCoinAdded.Tag = "0"
        Me.rdoCoinAdded.Text = "Coin Added"
        Me.rdoCoinAdded.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(231, 444)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(19, 444)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(75, 23)
        Me.btnSet.TabIndex = 9
        Me.btnSet.Text = "Set"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'grpPayMode
        '
        Me.tlpMain.SetColumnSpan(Me.grpPayMode, 2)
        Me.grpPayMode.Controls.Add(Me.rdoFreePay)
        Me.grpPayMode.Controls.Add(Me.rdoHighSplit)
        Me.grpPayMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPayMode.Location = New System.Drawing.Point(19, 11)
        Me.grpPayMode.Name = "grpPayMode"
        Me.grpPayMode.Size = New System.Drawing.Size(287, 43)
        Me.grpPayMode.TabIndex = 1
        Me.grpPayMode.TabStop = False
        Me.grpPayMode.Tag = "0"
        Me.grpPayMode.Text = "Pay Mode"
        '
        'rdoFreePay
        '
        Me.rdoFreePay.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoFreePay.AutoSize = True
        Me.rdoFreePay.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoFreePay.Location = New System.Drawing.Point(153, 19)
        Me.rdoFreePay.Name = "rdoFreePay"
        Me.rdoFreePay.Size = New System.Drawing.Size(67, 17)
        Me.rdoFreePay.TabIndex = 1
        Me.rdoFreePay.TabStop = True
        Me.rdoFreePay.Tag = "1"
        Me.rdoFreePay.Text = "Free Pay"
        Me.rdoFreePay.UseVisualStyleBackColor = True
        '
        'rdoHighSplit
        '
        Me.rdoHighSplit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoHighSplit.AutoSize = True
        Me.rdoHighSplit.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoHighSplit.Location = New System.Drawing.Point(30, 17)
        Me.rdoHighSplit.Name = "rdoHighSplit"
        Me.rdoHighSplit.Size = New System.Drawing.Size(91, 17)
        Me.rdoHighSplit.TabIndex = 0
        Me.rdoHighSplit.TabStop = True
        Me.rdoHighSplit.Tag = "0"
        Me.rdoHighSplit.Text = "Highest Split"
        Me.rdoHighSplit.UseVisualStyleBackColor = True
        '
        'grpMotorSpeed
        '
        Me.tlpMain.SetColumnSpan(Me.grpMotorSpeed, 2)
        Me.grpMotorSpeed.Controls.Add(Me.rdoLowSpeed)
        Me.grpMotorSpeed.Controls.Add(Me.rdoHighSpeed)
        Me.grpMotorSpeed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMotorSpeed.Location = New System.Drawing.Point(19, 60)
        Me.grpMotorSpeed.Name = "grpMotorSpeed"
        Me.grpMotorSpeed.Size = New System.Drawing.Size(287, 43)
        Me.grpMotorSpeed.TabIndex = 2
        Me.grpMotorSpeed.TabStop = False
        Me.grpMotorSpeed.Tag = "2"
        Me.grpMotorSpeed.Text = "Motor Speed"
        '
        'rdoLowSpeed
        '
        Me.rdoLowSpeed.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoLowSpeed.AutoSize = True
        Me.rdoLowSpeed.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoLowSpeed.Location = New System.Drawing.Point(30, 19)
        Me.rdoLowSpeed.Name = "rdoLowSpeed"
        Me.rdoLowSpeed.Size = New System.Drawing.Size(81, 17)
        Me.rdoLowSpeed.TabIndex = 0
        Me.rdoLowSpeed.TabStop = True
        Me.rdoLowSpeed.Tag = "0"
        Me.rdoLowSpeed.Text = "Low Speed"
        Me.rdoLowSpeed.UseVisualStyleBackColor = True
        '
        'rdoHighSpeed
        '
        Me.rdoHighSpeed.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoHighSpeed.AutoSize = True
        Me.rdoHighSpeed.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoHighSpeed.Location = New System.Drawing.Point(153, 19)
        Me.rdoHighSpeed.Name = "rdoHighSpeed"
        Me.rdoHighSpeed.Size = New System.Drawing.Size(85, 17)
        Me.rdoHighSpeed.TabIndex = 1
        Me.rdoHighSpeed.TabStop = True
        Me.rdoHighSpeed.Tag = "1"
        Me.rdoHighSpeed.Text = "High Speed"
        Me.rdoHighSpeed.UseVisualStyleBackColor = True
        '
        'grpUnknownCoinRoute
        '
        Me.tlpMain.SetColumnSpan(Me.grpUnknownCoinRoute, 2)
        Me.grpUnknownCoinRoute.Controls.Add(Me.rdoU2Payout)
        Me.grpUnknownCoinRoute.Controls.Add(Me.rdoU2Cashbox)
        Me.grpUnknownCoinRoute.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpUnknownCoinRoute.Location = New System.Drawing.Point(19, 109)
        Me.grpUnknownCoinRoute.Name = "grpUnknownCoinRoute"
        Me.grpUnknownCoinRoute.Size = New System.Drawing.Size(287, 43)
        Me.grpUnknownCoinRoute.TabIndex = 3
        Me.grpUnknownCoinRoute.TabStop = False
        Me.grpUnknownCoinRoute.Tag = "6"
        Me.grpUnknownCoinRoute.Text = "Unknown Coin Route"
        '
        'rdoU2Payout
        '
        Me.rdoU2Payout.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoU2Payout.AutoSize = True
        Me.rdoU2Payout.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoU2Payout.Location = New System.Drawing.Point(153, 17)
        Me.rdoU2Payout.Name = "rdoU2Payout"
        Me.rdoU2Payout.Size = New System.Drawing.Size(75, 17)
        Me.rdoU2Payout.TabIndex = 1
        Me.rdoU2Payout.TabStop = True
        Me.rdoU2Payout.Tag = "1"
        Me.rdoU2Payout.Text = "To Payout"
        Me.rdoU2Payout.UseVisualStyleBackColor = True
        '
        'rdoU2Cashbox
        '
        Me.rdoU2Cashbox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoU2Cashbox.AutoSize = True
        Me.rdoU2Cashbox.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoU2Cashbox.Location = New System.Drawing.Point(30, 17)
        Me.rdoU2Cashbox.Name = "rdoU2Cashbox"
        Me.rdoU2Cashbox.Size = New System.Drawing.Size(84, 17)
        Me.rdoU2Cashbox.TabIndex = 0
        Me.rdoU2Cashbox.Tag = "0"
        Me.rdoU2Cashbox.Text = "To Cashbox"
        Me.rdoU2Cashbox.UseVisualStyleBackColor = True
        '
        'grpOtherOptions
        '
        Me.grpOtherOptions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpMain.SetColumnSpan(Me.grpOtherOptions, 2)
        Me.grpOtherOptions.Controls.Add(Me.chkRejectEvent)
        Me.grpOtherOptions.Controls.Add(Me.chkRejectEventFull)
        Me.grpOtherOptions.Controls.Add(Me.chkSmartEmptyRoute)
        Me.grpOtherOptions.Controls.Add(Me.chkFull2cashbox)
        Me.grpOtherOptions.Controls.Add(Me.chkLevelCheck)
        Me.grpOtherOptions.Controls.Add(Me.chkCashboxPay)
        Me.grpOtherOptions.Controls.Add(Me.chkHighSpeedSplit)
        Me.grpOtherOptions.Controls.Add(Me.chkLevel0Cashbox)
        Me.grpOtherOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpOtherOptions.Location = New System.Drawing.Point(19, 256)
        Me.grpOtherOptions.Name = "grpOtherOptions"
        Me.grpOtherOptions.Size = New System.Drawing.Size(287, 106)
        Me.grpOtherOptions.TabIndex = 6
        Me.grpOtherOptions.TabStop = False
        Me.grpOtherOptions.Text = "Other Options"
        '
        'chkRejectEvent
        '
        Me.chkRejectEvent.AutoSize = True
        Me.chkRejectEvent.Location = New System.Drawing.Point(153, 19)
        Me.chkRejectEvent.Name = "chkRejectEvent"
        Me.chkRejectEvent.Size = New System.Drawing.Size(88, 17)
        Me.chkRejectEvent.TabIndex = 26
        Me.chkRejectEvent.Tag = "3"
        Me.chkRejectEvent.Text = "Reject Event"
        Me.chkRejectEvent.UseVisualStyleBackColor = True
        '
        'chkRejectEventFull
        '
        Me.chkRejectEventFull.AutoSize = True
        Me.chkRejectEventFull.Location = New System.Drawing.Point(153, 42)
        Me.chkRejectEventFull.Name = "chkRejectEventFull"
        Me.chkRejectEventFull.Size = New System.Drawing.Size(107, 17)
        Me.chkRejectEventFull.TabIndex = 25
        Me.chkRejectEventFull.Tag = "3"
        Me.chkRejectEventFull.Text = "Reject Event Full"
        Me.chkRejectEventFull.UseVisualStyleBackColor = True
        '
        'chkSmartEmptyRoute
        '
        Me.chkSmartEmptyRoute.AutoSize = True
        Me.chkSmartEmptyRoute.Location = New System.Drawing.Point(153, 65)
        Me.chkSmartEmptyRoute.Name = "chkSmartEmptyRoute"
        Me.chkSmartEmptyRoute.Size = New System.Drawing.Size(117, 17)
        Me.chkSmartEmptyRoute.TabIndex = 23
        Me.chkSmartEmptyRoute.Tag = "5"
        Me.chkSmartEmptyRoute.Text = "Smart Empty Route"
        Me.chkSmartEmptyRoute.UseVisualStyleBackColor = True
        '
        'chkFull2cashbox
        '
        Me.chkFull2cashbox.AutoSize = True
        Me.chkFull2cashbox.Location = New System.Drawing.Point(153, 88)
        Me.chkFull2cashbox.Name = "chkFull2cashbox"
        Me.chkFull2cashbox.Size = New System.Drawing.Size(98, 17)
        Me.chkFull2cashbox.TabIndex = 24
        Me.chkFull2cashbox.Tag = "4"
        Me.chkFull2cashbox.Text = "Full to Cashbox"
        Me.chkFull2cashbox.UseVisualStyleBackColor = True
        '
        'chkLevelCheck
        '
        Me.chkLevelCheck.AutoSize = True
        Me.chkLevelCheck.Location = New System.Drawing.Point(25, 19)
        Me.chkLevelCheck.Name = "chkLevelCheck"
        Me.chkLevelCheck.Size = New System.Drawing.Size(86, 17)
        Me.chkLevelCheck.TabIndex = 22
        Me.chkLevelCheck.Tag = "1"
        Me.chkLevelCheck.Text = "Level Check"
        Me.chkLevelCheck.UseVisualStyleBackColor = True
        '
        'chkCashboxPay
        '
        Me.chkCashboxPay.AutoSize = True
        Me.chkCashboxPay.Location = New System.Drawing.Point(25, 42)
        Me.chkCashboxPay.Name = "chkCashboxPay"
        Me.chkCashboxPay.Size = New System.Drawing.Size(121, 17)
        Me.chkCashboxPay.TabIndex = 21
        Me.chkCashboxPay.Tag = "3"
        Me.chkCashboxPay.Text = "Cashbox Pay Active"
        Me.chkCashboxPay.UseVisualStyleBackColor = True
        '
        'chkHighSpeedSplit
        '
        Me.chkHighSpeedSplit.AutoSize = True
        Me.chkHighSpeedSplit.Location = New System.Drawing.Point(25, 65)
        Me.chkHighSpeedSplit.Name = "chkHighSpeedSplit"
        Me.chkHighSpeedSplit.Size = New System.Drawing.Size(105, 17)
        Me.chkHighSpeedSplit.TabIndex = 7
        Me.chkHighSpeedSplit.Tag = "5"
        Me.chkHighSpeedSplit.Text = "High Speed Split"
        Me.chkHighSpeedSplit.UseVisualStyleBackColor = True
        '
        'chkLevel0Cashbox
        '
        Me.chkLevel0Cashbox.AutoSize = True
        Me.chkLevel0Cashbox.Location = New System.Drawing.Point(25, 88)
        Me.chkLevel0Cashbox.Name = "chkLevel0Cashbox"
        Me.chkLevel0Cashbox.Size = New System.Drawing.Size(121, 17)
        Me.chkLevel0Cashbox.TabIndex = 11
        Me.chkLevel0Cashbox.Tag = "4"
        Me.chkLevel0Cashbox.Text = "Level 0 To Cashbox"
        Me.chkLevel0Cashbox.UseVisualStyleBackColor = True
        '
        'grpHelp
        '
        Me.tlpMain.SetColumnSpan(Me.grpHelp, 2)
        Me.grpHelp.Controls.Add(Me.wlblOptionHint)
        Me.grpHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpHelp.Location = New System.Drawing.Point(19, 368)
        Me.grpHelp.Name = "grpHelp"
        Me.grpHelp.Size = New System.Drawing.Size(287, 70)
        Me.grpHelp.TabIndex = 7
        Me.grpHelp.TabStop = False
        '
        'wlblOptionHint
        '
        Me.wlblOptionHint.AutoSize = True
        Me.wlblOptionHint.Location = New System.Drawing.Point(21, 19)
        Me.wlblOptionHint.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.wlblOptionHint.MaximumSize = New System.Drawing.Size(250, 50)
        Me.wlblOptionHint.Name = "wlblOptionHint"
        Me.wlblOptionHint.Size = New System.Drawing.Size(79, 13)
        Me.wlblOptionHint.TabIndex = 24
        Me.wlblOptionHint.Text = "Help Text Here"
        '
        'grpReportPayout
        '
        Me.tlpMain.SetColumnSpan(Me.grpReportPayout, 2)
        Me.grpReportPayout.Controls.Add(Me.rdoValueAdded_out)
        Me.grpReportPayout.Controls.Add(Me.rdoCoinAdded_out)
        Me.grpReportPayout.Location = New System.Drawing.Point(18, 206)
        Me.grpReportPayout.Margin = New System.Windows.Forms.Padding(2)
        Me.grpReportPayout.Name = "grpReportPayout"
        Me.grpReportPayout.Padding = New System.Windows.Forms.Padding(2)
        Me.grpReportPayout.Size = New System.Drawing.Size(286, 43)
        Me.grpReportPayout.TabIndex = 5
        Me.grpReportPayout.TabStop = False
        Me.grpReportPayout.Text = "Pay_out Report Type"
        '
        'rdoValueAdded_out
        '
        Me.rdoValueAdded_out.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoValueAdded_out.AutoSize = True
        Me.rdoValueAdded_out.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoValueAdded_out.Location = New System.Drawing.Point(154, 19)
        Me.rdoValueAdded_out.Name = "rdoValueAdded_out"
        Me.rdoValueAdded_out.Size = New System.Drawing.Size(90, 17)
        Me.rdoValueAdded_out.TabIndex = 0
        Me.rdoValueAdded_out.TabStop = True
        Me.rdoValueAdded_out.Tag = "0"
        Me.rdoValueAdded_out.Text = "Value Added"
        Me.rdoValueAdded_out.UseVisualStyleBackColor = True
        '
        'rdoCoinAdded_out
        '
        Me.rdoCoinAdded_out.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoCoinAdded_out.AutoSize = True
        Me.rdoCoinAdded_out.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoCoinAdded_out.Location = New System.Drawing.Point(31, 19)
        Me.rdoCoinAdded_out.Name = "rdoCoinAdded_out"
        Me.rdoCoinAdded_out.Size = New System.Drawing.Size(86, 17)
        Me.rdoCoinAdded_out.TabIndex = 1
        Me.rdoCoinAdded_out.TabStop = True
        Me.rdoCoinAdded_out.Tag = "1"
        Me.rdoCoinAdded_out.Text = "Coin Added"
        Me.rdoCoinAdded_out.UseVisualStyleBackColor = True
        '
        'SetHopperOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(326, 480)
        Me.Controls.Add(Me.tlpMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "SetHopperOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Hopper Option"
        Me.tlpMain.ResumeLayout(False)
        Me.grpReportPayin.ResumeLayout(False)
        Me.grpReportPayin.PerformLayout()
        Me.grpPayMode.ResumeLayout(False)
        Me.grpPayMode.PerformLayout()
        Me.grpMotorSpeed.ResumeLayout(False)
        Me.grpMotorSpeed.PerformLayout()
        Me.grpUnknownCoinRoute.ResumeLayout(False)
        Me.grpUnknownCoinRoute.PerformLayout()
        Me.grpOtherOptions.ResumeLayout(False)
        Me.grpOtherOptions.PerformLayout()
        Me.grpHelp.ResumeLayout(False)
        Me.grpHelp.PerformLayout()
        Me.grpReportPayout.ResumeLayout(False)
        Me.grpReportPayout.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rdoHighSplit As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFreePay As System.Windows.Forms.RadioButton
    Friend WithEvents chkHighSpeedSplit As System.Windows.Forms.CheckBox
    Friend WithEvents chkLevel0Cashbox As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents grpPayMode As System.Windows.Forms.GroupBox
    Friend WithEvents grpMotorSpeed As System.Windows.Forms.GroupBox
    Friend WithEvents rdoLowSpeed As System.Windows.Forms.RadioButton
    Friend WithEvents rdoHighSpeed As System.Windows.Forms.RadioButton
    Friend WithEvents grpUnknownCoinRoute As System.Windows.Forms.GroupBox
    Friend WithEvents rdoU2Payout As System.Windows.Forms.RadioButton
    Friend WithEvents rdoU2Cashbox As System.Windows.Forms.RadioButton
    Friend WithEvents chkCashboxPay As System.Windows.Forms.CheckBox
    Friend WithEvents grpOtherOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkLevelCheck As System.Windows.Forms.CheckBox
    Friend WithEvents wlblOptionHint As ZALTARO_Interface.WrappedLabel
    Friend WithEvents grpHelp As GroupBox
    Friend WithEvents chkRejectEventFull As CheckBox
    Friend WithEvents chkSmartEmptyRoute As CheckBox
    Friend WithEvents chkFull2cashbox As CheckBox
    Friend WithEvents chkRejectEvent As CheckBox
    Friend WithEvents grpReportPayin As GroupBox
    Friend WithEvents rdoValueAdded As RadioButton
    Friend WithEvents rdoCoinAdded As RadioButton
    Private WithEvents grpReportPayout As GroupBox
    Friend WithEvents rdoValueAdded_out As RadioButton
    Friend WithEvents rdoCoinAdded_out As RadioButton
End Class
