<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelDataControlNote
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
        Me.grpChannelInfo = New System.Windows.Forms.GroupBox()
        Me.tlpChannelInfoMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpChannelInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpChannelDataBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpChannelInfoBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPayoutRoute = New System.Windows.Forms.Label()
        Me.lblHostInhibit = New System.Windows.Forms.Label()
        Me.lblLevel = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tlpChannelInfoTop = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblChannelNo = New System.Windows.Forms.Label()
        Me.lblDenomination = New System.Windows.Forms.Label()
        Me.tlpChannelDataTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.cmbCountryFilter = New System.Windows.Forms.ComboBox()
        Me.wlblSessionCount = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.wlblRoute = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.wlblEnabled = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.grpChannelInfo.SuspendLayout()
        Me.tlpChannelInfoMain.SuspendLayout()
        Me.tlpChannelInfo.SuspendLayout()
        Me.tlpChannelInfoBottom.SuspendLayout()
        Me.tlpChannelInfoTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpChannelInfo
        '
        Me.grpChannelInfo.Controls.Add(Me.tlpChannelInfoMain)
        Me.grpChannelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpChannelInfo.Location = New System.Drawing.Point(0, 0)
        Me.grpChannelInfo.Name = "grpChannelInfo"
        Me.grpChannelInfo.Size = New System.Drawing.Size(736, 321)
        Me.grpChannelInfo.TabIndex = 18
        Me.grpChannelInfo.TabStop = False
        Me.grpChannelInfo.Text = "Channel Information"
        '
        'tlpChannelInfoMain
        '
        Me.tlpChannelInfoMain.ColumnCount = 7
        Me.tlpChannelInfoMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpChannelInfoMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpChannelInfoMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpChannelInfoMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpChannelInfoMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 13.0!))
        Me.tlpChannelInfoMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelInfoMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpChannelInfoMain.Controls.Add(Me.tlpChannelInfo, 0, 1)
        Me.tlpChannelInfoMain.Controls.Add(Me.lblCountry, 1, 0)
        Me.tlpChannelInfoMain.Controls.Add(Me.cmbCountryFilter, 2, 0)
        Me.tlpChannelInfoMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelInfoMain.Location = New System.Drawing.Point(3, 16)
        Me.tlpChannelInfoMain.Name = "tlpChannelInfoMain"
        Me.tlpChannelInfoMain.RowCount = 2
        Me.tlpChannelInfoMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.60265!))
        Me.tlpChannelInfoMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 90.39735!))
        Me.tlpChannelInfoMain.Size = New System.Drawing.Size(730, 302)
        Me.tlpChannelInfoMain.TabIndex = 0
        '
        'tlpChannelInfo
        '
        Me.tlpChannelInfo.ColumnCount = 3
        Me.tlpChannelInfoMain.SetColumnSpan(Me.tlpChannelInfo, 7)
        Me.tlpChannelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpChannelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.0!))
        Me.tlpChannelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 84.0!))
        Me.tlpChannelInfo.Controls.Add(Me.tlpChannelDataBottom, 2, 2)
        Me.tlpChannelInfo.Controls.Add(Me.tlpChannelInfoBottom, 0, 2)
        Me.tlpChannelInfo.Controls.Add(Me.Label1, 0, 1)
        Me.tlpChannelInfo.Controls.Add(Me.Label2, 2, 1)
        Me.tlpChannelInfo.Controls.Add(Me.Label3, 1, 0)
        Me.tlpChannelInfo.Controls.Add(Me.tlpChannelInfoTop, 0, 0)
        Me.tlpChannelInfo.Controls.Add(Me.tlpChannelDataTop, 2, 0)
        Me.tlpChannelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelInfo.Location = New System.Drawing.Point(3, 32)
        Me.tlpChannelInfo.MinimumSize = New System.Drawing.Size(500, 100)
        Me.tlpChannelInfo.Name = "tlpChannelInfo"
        Me.tlpChannelInfo.RowCount = 3
        Me.tlpChannelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 46.35762!))
        Me.tlpChannelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 2.980132!))
        Me.tlpChannelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.66225!))
        Me.tlpChannelInfo.Size = New System.Drawing.Size(724, 267)
        Me.tlpChannelInfo.TabIndex = 16
        '
        'tlpChannelDataBottom
        '
        Me.tlpChannelDataBottom.ColumnCount = 1
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelDataBottom.Location = New System.Drawing.Point(118, 133)
        Me.tlpChannelDataBottom.Name = "tlpChannelDataBottom"
        Me.tlpChannelDataBottom.RowCount = 4
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpChannelDataBottom.Size = New System.Drawing.Size(603, 131)
        Me.tlpChannelDataBottom.TabIndex = 17
        '
        'tlpChannelInfoBottom
        '
        Me.tlpChannelInfoBottom.ColumnCount = 1
        Me.tlpChannelInfoBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpChannelInfoBottom.Controls.Add(Me.lblPayoutRoute, 0, 3)
        Me.tlpChannelInfoBottom.Controls.Add(Me.lblHostInhibit, 0, 2)
        Me.tlpChannelInfoBottom.Controls.Add(Me.lblLevel, 0, 1)
        Me.tlpChannelInfoBottom.Controls.Add(Me.Label5, 0, 0)
        Me.tlpChannelInfoBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelInfoBottom.Location = New System.Drawing.Point(3, 133)
        Me.tlpChannelInfoBottom.Name = "tlpChannelInfoBottom"
        Me.tlpChannelInfoBottom.RowCount = 4
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpChannelInfoBottom.Size = New System.Drawing.Size(102, 131)
        Me.tlpChannelInfoBottom.TabIndex = 15
        '
        'lblPayoutRoute
        '
        Me.lblPayoutRoute.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPayoutRoute.AutoSize = True
        Me.lblPayoutRoute.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayoutRoute.Location = New System.Drawing.Point(8, 107)
        Me.lblPayoutRoute.Name = "lblPayoutRoute"
        Me.lblPayoutRoute.Size = New System.Drawing.Size(91, 13)
        Me.lblPayoutRoute.TabIndex = 7
        Me.lblPayoutRoute.Text = "Route To Payout"
        Me.lblPayoutRoute.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHostInhibit
        '
        Me.lblHostInhibit.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblHostInhibit.AutoSize = True
        Me.lblHostInhibit.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHostInhibit.Location = New System.Drawing.Point(30, 73)
        Me.lblHostInhibit.Name = "lblHostInhibit"
        Me.lblHostInhibit.Size = New System.Drawing.Size(69, 13)
        Me.lblHostInhibit.TabIndex = 5
        Me.lblHostInhibit.Text = "Host Enable"
        Me.lblHostInhibit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLevel
        '
        Me.lblLevel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLevel.AutoSize = True
        Me.lblLevel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(58, 41)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(41, 13)
        Me.lblLevel.TabIndex = 3
        Me.lblLevel.Text = "Stored"
        Me.lblLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(61, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Credit"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 128)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5)
        Me.Label1.MinimumSize = New System.Drawing.Size(2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 1)
        Me.Label1.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(120, 128)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5)
        Me.Label2.MinimumSize = New System.Drawing.Size(2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(599, 1)
        Me.Label2.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(111, 0)
        Me.Label3.MinimumSize = New System.Drawing.Size(2, 50)
        Me.Label3.Name = "Label3"
        Me.tlpChannelInfo.SetRowSpan(Me.Label3, 3)
        Me.Label3.Size = New System.Drawing.Size(2, 267)
        Me.Label3.TabIndex = 12
        '
        'tlpChannelInfoTop
        '
        Me.tlpChannelInfoTop.ColumnCount = 1
        Me.tlpChannelInfoTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpChannelInfoTop.Controls.Add(Me.Label4, 0, 2)
        Me.tlpChannelInfoTop.Controls.Add(Me.lblChannelNo, 0, 0)
        Me.tlpChannelInfoTop.Controls.Add(Me.lblDenomination, 0, 1)
        Me.tlpChannelInfoTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelInfoTop.Location = New System.Drawing.Point(3, 3)
        Me.tlpChannelInfoTop.Name = "tlpChannelInfoTop"
        Me.tlpChannelInfoTop.RowCount = 3
        Me.tlpChannelInfoTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpChannelInfoTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpChannelInfoTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpChannelInfoTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpChannelInfoTop.Size = New System.Drawing.Size(102, 117)
        Me.tlpChannelInfoTop.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(42, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 26)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Hardware Enabled"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblChannelNo
        '
        Me.lblChannelNo.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblChannelNo.AutoSize = True
        Me.lblChannelNo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelNo.Location = New System.Drawing.Point(49, 13)
        Me.lblChannelNo.Name = "lblChannelNo"
        Me.lblChannelNo.Size = New System.Drawing.Size(50, 13)
        Me.lblChannelNo.TabIndex = 0
        Me.lblChannelNo.Text = "Channel"
        Me.lblChannelNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDenomination
        '
        Me.lblDenomination.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDenomination.AutoSize = True
        Me.lblDenomination.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDenomination.Location = New System.Drawing.Point(18, 52)
        Me.lblDenomination.Name = "lblDenomination"
        Me.lblDenomination.Size = New System.Drawing.Size(81, 13)
        Me.lblDenomination.TabIndex = 2
        Me.lblDenomination.Text = "Denomination"
        Me.lblDenomination.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpChannelDataTop
        '
        Me.tlpChannelDataTop.ColumnCount = 1
        Me.tlpChannelDataTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelDataTop.Location = New System.Drawing.Point(118, 3)
        Me.tlpChannelDataTop.Name = "tlpChannelDataTop"
        Me.tlpChannelDataTop.RowCount = 3
        Me.tlpChannelDataTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpChannelDataTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpChannelDataTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpChannelDataTop.Size = New System.Drawing.Size(603, 117)
        Me.tlpChannelDataTop.TabIndex = 16
        '
        'lblCountry
        '
        Me.lblCountry.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblCountry.AutoSize = True
        Me.lblCountry.Location = New System.Drawing.Point(136, 8)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(43, 13)
        Me.lblCountry.TabIndex = 1
        Me.lblCountry.Text = "Country"
        Me.lblCountry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbCountryFilter
        '
        Me.cmbCountryFilter.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbCountryFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCountryFilter.FormattingEnabled = True
        Me.cmbCountryFilter.Location = New System.Drawing.Point(185, 4)
        Me.cmbCountryFilter.Name = "cmbCountryFilter"
        Me.cmbCountryFilter.Size = New System.Drawing.Size(94, 21)
        Me.cmbCountryFilter.TabIndex = 0
        '
        'wlblSessionCount
        '
        Me.wlblSessionCount.Location = New System.Drawing.Point(0, 0)
        Me.wlblSessionCount.Name = "wlblSessionCount"
        Me.wlblSessionCount.Size = New System.Drawing.Size(100, 23)
        Me.wlblSessionCount.TabIndex = 0
        '
        'wlblRoute
        '
        Me.wlblRoute.Location = New System.Drawing.Point(0, 0)
        Me.wlblRoute.Name = "wlblRoute"
        Me.wlblRoute.Size = New System.Drawing.Size(100, 23)
        Me.wlblRoute.TabIndex = 0
        '
        'wlblEnabled
        '
        Me.wlblEnabled.Location = New System.Drawing.Point(0, 0)
        Me.wlblEnabled.Name = "wlblEnabled"
        Me.wlblEnabled.Size = New System.Drawing.Size(100, 23)
        Me.wlblEnabled.TabIndex = 0
        '
        'ChannelDataControlNote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpChannelInfo)
        Me.Name = "ChannelDataControlNote"
        Me.Size = New System.Drawing.Size(736, 321)
        Me.grpChannelInfo.ResumeLayout(False)
        Me.tlpChannelInfoMain.ResumeLayout(False)
        Me.tlpChannelInfoMain.PerformLayout()
        Me.tlpChannelInfo.ResumeLayout(False)
        Me.tlpChannelInfoBottom.ResumeLayout(False)
        Me.tlpChannelInfoBottom.PerformLayout()
        Me.tlpChannelInfoTop.ResumeLayout(False)
        Me.tlpChannelInfoTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpChannelInfo As GroupBox
    Friend WithEvents tlpChannelInfoMain As TableLayoutPanel
    Friend WithEvents tlpChannelInfo As TableLayoutPanel
    Friend WithEvents tlpChannelDataBottom As TableLayoutPanel
    Friend WithEvents tlpChannelInfoBottom As TableLayoutPanel
    Friend WithEvents wlblSessionCount As ZALTARO_Interface.WrappedLabel
    Friend WithEvents lblLevel As Label
    Friend WithEvents wlblRoute As ZALTARO_Interface.WrappedLabel
    Friend WithEvents lblHostInhibit As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents tlpChannelInfoTop As TableLayoutPanel
    Friend WithEvents wlblEnabled As ZALTARO_Interface.WrappedLabel
    Friend WithEvents lblDenomination As Label
    Friend WithEvents lblChannelNo As Label
    Friend WithEvents tlpChannelDataTop As TableLayoutPanel
    Friend WithEvents lblCountry As Label
    Friend WithEvents cmbCountryFilter As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblPayoutRoute As Label
End Class
