<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PayoutControlStandard
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.grpPayoutControls = New System.Windows.Forms.GroupBox()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPayout = New System.Windows.Forms.Button()
        Me.picResult = New System.Windows.Forms.PictureBox()
        Me.txtPayoutAmount = New System.Windows.Forms.TextBox()
        Me.lblPayoutAmout = New System.Windows.Forms.Label()
        Me.cmbCountryPayout = New System.Windows.Forms.ComboBox()
        Me.lblCountryCodePayout = New System.Windows.Forms.Label()
        Me.rdoAmount = New System.Windows.Forms.RadioButton()
        Me.rdoValue = New System.Windows.Forms.RadioButton()
        Me.chkRouteToTray = New System.Windows.Forms.CheckBox()
        Me.lblRouteToTray = New System.Windows.Forms.Label()
        Me.grpPayoutControls.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        CType(Me.picResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpPayoutControls
        '
        Me.grpPayoutControls.Controls.Add(Me.tlpMain)
        Me.grpPayoutControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPayoutControls.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPayoutControls.Location = New System.Drawing.Point(0, 0)
        Me.grpPayoutControls.Name = "grpPayoutControls"
        Me.grpPayoutControls.Size = New System.Drawing.Size(200, 180)
        Me.grpPayoutControls.TabIndex = 6
        Me.grpPayoutControls.TabStop = False
        Me.grpPayoutControls.Text = "Payout Controls"
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpMain.Controls.Add(Me.btnPayout, 2, 3)
        Me.tlpMain.Controls.Add(Me.picResult, 1, 3)
        Me.tlpMain.Controls.Add(Me.txtPayoutAmount, 2, 2)
        Me.tlpMain.Controls.Add(Me.lblPayoutAmout, 0, 2)
        Me.tlpMain.Controls.Add(Me.cmbCountryPayout, 2, 1)
        Me.tlpMain.Controls.Add(Me.lblCountryCodePayout, 0, 1)
        Me.tlpMain.Controls.Add(Me.rdoAmount, 0, 0)
        Me.tlpMain.Controls.Add(Me.rdoValue, 2, 0)
        Me.tlpMain.Controls.Add(Me.chkRouteToTray, 1, 4)
        Me.tlpMain.Controls.Add(Me.lblRouteToTray, 2, 4)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(3, 18)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.tlpMain.Size = New System.Drawing.Size(194, 159)
        Me.tlpMain.TabIndex = 0
        '
        'btnPayout
        '
        Me.btnPayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPayout.Location = New System.Drawing.Point(90, 93)
        Me.btnPayout.Name = "btnPayout"
        Me.btnPayout.Size = New System.Drawing.Size(101, 33)
        Me.btnPayout.TabIndex = 15
        Me.btnPayout.Text = "Payout"
        Me.btnPayout.UseVisualStyleBackColor = True
        '
        'picResult
        '
        Me.picResult.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picResult.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picResult.Location = New System.Drawing.Point(64, 101)
        Me.picResult.Name = "picResult"
        Me.picResult.Size = New System.Drawing.Size(16, 16)
        Me.picResult.TabIndex = 18
        Me.picResult.TabStop = False
        '
        'txtPayoutAmount
        '
        Me.txtPayoutAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPayoutAmount.Location = New System.Drawing.Point(90, 63)
        Me.txtPayoutAmount.Name = "txtPayoutAmount"
        Me.txtPayoutAmount.Size = New System.Drawing.Size(101, 22)
        Me.txtPayoutAmount.TabIndex = 19
        Me.txtPayoutAmount.Text = "0"
        '
        'lblPayoutAmout
        '
        Me.lblPayoutAmout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPayoutAmout.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblPayoutAmout, 2)
        Me.lblPayoutAmout.Location = New System.Drawing.Point(3, 60)
        Me.lblPayoutAmout.Name = "lblPayoutAmout"
        Me.lblPayoutAmout.Size = New System.Drawing.Size(81, 30)
        Me.lblPayoutAmout.TabIndex = 18
        Me.lblPayoutAmout.Text = "Amount"
        Me.lblPayoutAmout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbCountryPayout
        '
        Me.cmbCountryPayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCountryPayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCountryPayout.Location = New System.Drawing.Point(90, 33)
        Me.cmbCountryPayout.Name = "cmbCountryPayout"
        Me.cmbCountryPayout.Size = New System.Drawing.Size(101, 21)
        Me.cmbCountryPayout.TabIndex = 17
        '
        'lblCountryCodePayout
        '
        Me.lblCountryCodePayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCountryCodePayout.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblCountryCodePayout, 2)
        Me.lblCountryCodePayout.Location = New System.Drawing.Point(3, 30)
        Me.lblCountryCodePayout.Name = "lblCountryCodePayout"
        Me.lblCountryCodePayout.Size = New System.Drawing.Size(81, 30)
        Me.lblCountryCodePayout.TabIndex = 16
        Me.lblCountryCodePayout.Text = "Country"
        Me.lblCountryCodePayout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rdoAmount
        '
        Me.rdoAmount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoAmount.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.rdoAmount, 2)
        Me.rdoAmount.Location = New System.Drawing.Point(3, 6)
        Me.rdoAmount.Name = "rdoAmount"
        Me.rdoAmount.Size = New System.Drawing.Size(66, 17)
        Me.rdoAmount.TabIndex = 20
        Me.rdoAmount.Text = "Amount"
        Me.rdoAmount.UseVisualStyleBackColor = True
        '
        'rdoValue
        '
        Me.rdoValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoValue.AutoSize = True
        Me.rdoValue.Location = New System.Drawing.Point(90, 6)
        Me.rdoValue.Name = "rdoValue"
        Me.rdoValue.Size = New System.Drawing.Size(99, 17)
        Me.rdoValue.TabIndex = 21
        Me.rdoValue.TabStop = True
        Me.rdoValue.Text = "Denomination"
        Me.rdoValue.UseVisualStyleBackColor = True
        '
        'chkRouteToTray
        '
        Me.chkRouteToTray.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chkRouteToTray.AutoSize = True
        Me.chkRouteToTray.Checked = True
        Me.chkRouteToTray.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRouteToTray.Location = New System.Drawing.Point(65, 132)
        Me.chkRouteToTray.Name = "chkRouteToTray"
        Me.chkRouteToTray.Size = New System.Drawing.Size(15, 24)
        Me.chkRouteToTray.TabIndex = 25
        Me.chkRouteToTray.UseVisualStyleBackColor = True
        '
        'lblRouteToTray
        '
        Me.lblRouteToTray.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRouteToTray.AutoSize = True
        Me.lblRouteToTray.Location = New System.Drawing.Point(90, 137)
        Me.lblRouteToTray.Name = "lblRouteToTray"
        Me.lblRouteToTray.Size = New System.Drawing.Size(101, 13)
        Me.lblRouteToTray.TabIndex = 26
        Me.lblRouteToTray.Text = "Dispense to Tray"
        '
        'PayoutControlStandard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpPayoutControls)
        Me.Name = "PayoutControlStandard"
        Me.Size = New System.Drawing.Size(200, 180)
        Me.grpPayoutControls.ResumeLayout(False)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        CType(Me.picResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpPayoutControls As System.Windows.Forms.GroupBox
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picResult As System.Windows.Forms.PictureBox
    Friend WithEvents cmbCountryPayout As System.Windows.Forms.ComboBox
    Friend WithEvents txtPayoutAmount As System.Windows.Forms.TextBox
    Friend WithEvents btnPayout As System.Windows.Forms.Button
    Friend WithEvents lblPayoutAmout As System.Windows.Forms.Label
    Friend WithEvents lblCountryCodePayout As System.Windows.Forms.Label
    Friend WithEvents rdoAmount As RadioButton
    Friend WithEvents rdoValue As RadioButton
    Friend WithEvents chkRouteToTray As CheckBox
    Friend WithEvents lblRouteToTray As Label
End Class
