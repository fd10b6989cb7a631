<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelDataTwinSCS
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
        Me.cmbCountryFilter = New System.Windows.Forms.ComboBox()
        Me.lblStored = New System.Windows.Forms.Label()
        Me.lblHostInhibit = New System.Windows.Forms.Label()
        Me.lblPayoutRoute = New System.Windows.Forms.Label()
        Me.tlpChannelDataBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblChannelNo = New System.Windows.Forms.Label()
        Me.lblDenomination = New System.Windows.Forms.Label()
        Me.tlpChannelInfoTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblHardEnabled = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.tlpChannelDataTop = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpChannelInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpChannelInfoBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPayInRoute = New System.Windows.Forms.Label()
        Me.tlpChannelInfoMain = New System.Windows.Forms.TableLayoutPanel()
        Me.grpChannelInfo = New System.Windows.Forms.GroupBox()
        Me.lblLateralLevels = New System.Windows.Forms.Label()
        Me.tlpChannelInfoTop.SuspendLayout()
        Me.tlpChannelInfo.SuspendLayout()
        Me.tlpChannelInfoBottom.SuspendLayout()
        Me.tlpChannelInfoMain.SuspendLayout()
        Me.grpChannelInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbCountryFilter
        '
        Me.cmbCountryFilter.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbCountryFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCountryFilter.FormattingEnabled = True
        Me.cmbCountryFilter.Location = New System.Drawing.Point(185, 5)
        Me.cmbCountryFilter.Name = "cmbCountryFilter"
        Me.cmbCountryFilter.Size = New System.Drawing.Size(94, 21)
        Me.cmbCountryFilter.TabIndex = 0
        '
        'lblStored
        '
        Me.lblStored.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblStored.AutoSize = True
        Me.lblStored.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStored.Location = New System.Drawing.Point(58, 8)
        Me.lblStored.Name = "lblStored"
        Me.lblStored.Size = New System.Drawing.Size(41, 13)
        Me.lblStored.TabIndex = 3
        Me.lblStored.Text = "Stored"
        Me.lblStored.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHostInhibit
        '
        Me.lblHostInhibit.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblHostInhibit.AutoSize = True
        Me.lblHostInhibit.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHostInhibit.Location = New System.Drawing.Point(30, 37)
        Me.lblHostInhibit.Name = "lblHostInhibit"
        Me.lblHostInhibit.Size = New System.Drawing.Size(69, 13)
        Me.lblHostInhibit.TabIndex = 5
        Me.lblHostInhibit.Text = "Host Enable"
        Me.lblHostInhibit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPayoutRoute
        '
        Me.lblPayoutRoute.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPayoutRoute.AutoSize = True
        Me.lblPayoutRoute.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayoutRoute.Location = New System.Drawing.Point(8, 66)
        Me.lblPayoutRoute.Name = "lblPayoutRoute"
        Me.lblPayoutRoute.Size = New System.Drawing.Size(91, 13)
        Me.lblPayoutRoute.TabIndex = 8
        Me.lblPayoutRoute.Text = "Route To Payout"
        Me.lblPayoutRoute.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpChannelDataBottom
        '
        Me.tlpChannelDataBottom.ColumnCount = 8
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpChannelDataBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelDataBottom.Location = New System.Drawing.Point(118, 152)
        Me.tlpChannelDataBottom.Name = "tlpChannelDataBottom"
        Me.tlpChannelDataBottom.RowCount = 5
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelDataBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelDataBottom.Size = New System.Drawing.Size(603, 148)
        Me.tlpChannelDataBottom.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 145)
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
        Me.Label2.Location = New System.Drawing.Point(120, 145)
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
        Me.Label3.Size = New System.Drawing.Size(2, 303)
        Me.Label3.TabIndex = 12
        '
        'lblChannelNo
        '
        Me.lblChannelNo.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblChannelNo.AutoSize = True
        Me.lblChannelNo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelNo.Location = New System.Drawing.Point(49, 15)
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
        Me.lblDenomination.Location = New System.Drawing.Point(18, 59)
        Me.lblDenomination.Name = "lblDenomination"
        Me.lblDenomination.Size = New System.Drawing.Size(81, 13)
        Me.lblDenomination.TabIndex = 2
        Me.lblDenomination.Text = "Denomination"
        Me.lblDenomination.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpChannelInfoTop
        '
        Me.tlpChannelInfoTop.ColumnCount = 1
        Me.tlpChannelInfoTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpChannelInfoTop.Controls.Add(Me.lblHardEnabled, 0, 2)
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
        Me.tlpChannelInfoTop.Size = New System.Drawing.Size(102, 134)
        Me.tlpChannelInfoTop.TabIndex = 14
        '
        'lblHardEnabled
        '
        Me.lblHardEnabled.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblHardEnabled.AutoSize = True
        Me.lblHardEnabled.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHardEnabled.Location = New System.Drawing.Point(42, 98)
        Me.lblHardEnabled.Name = "lblHardEnabled"
        Me.lblHardEnabled.Size = New System.Drawing.Size(57, 26)
        Me.lblHardEnabled.TabIndex = 4
        Me.lblHardEnabled.Text = "Hardware Enabled"
        Me.lblHardEnabled.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCountry
        '
        Me.lblCountry.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblCountry.AutoSize = True
        Me.lblCountry.Location = New System.Drawing.Point(136, 9)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(43, 13)
        Me.lblCountry.TabIndex = 1
        Me.lblCountry.Text = "Country"
        Me.lblCountry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpChannelDataTop
        '
        Me.tlpChannelDataTop.ColumnCount = 8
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
        Me.tlpChannelDataTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpChannelDataTop.Size = New System.Drawing.Size(603, 134)
        Me.tlpChannelDataTop.TabIndex = 16
        '
        'tlpChannelInfo
        '
        Me.tlpChannelInfo.ColumnCount = 3
        Me.tlpChannelInfoMain.SetColumnSpan(Me.tlpChannelInfo, 7)
        Me.tlpChannelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpChannelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.0!))
        Me.tlpChannelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 84.0!))
        Me.tlpChannelInfo.Controls.Add(Me.tlpChannelDataBottom, 2, 2)
        Me.tlpChannelInfo.Controls.Add(Me.Label1, 0, 1)
        Me.tlpChannelInfo.Controls.Add(Me.Label2, 2, 1)
        Me.tlpChannelInfo.Controls.Add(Me.Label3, 1, 0)
        Me.tlpChannelInfo.Controls.Add(Me.tlpChannelInfoTop, 0, 0)
        Me.tlpChannelInfo.Controls.Add(Me.tlpChannelDataTop, 2, 0)
        Me.tlpChannelInfo.Controls.Add(Me.tlpChannelInfoBottom, 0, 2)
        Me.tlpChannelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelInfo.Location = New System.Drawing.Point(3, 35)
        Me.tlpChannelInfo.MinimumSize = New System.Drawing.Size(500, 100)
        Me.tlpChannelInfo.Name = "tlpChannelInfo"
        Me.tlpChannelInfo.RowCount = 3
        Me.tlpChannelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 46.35762!))
        Me.tlpChannelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 2.980132!))
        Me.tlpChannelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.66225!))
        Me.tlpChannelInfo.Size = New System.Drawing.Size(724, 303)
        Me.tlpChannelInfo.TabIndex = 16
        '
        'tlpChannelInfoBottom
        '
        Me.tlpChannelInfoBottom.ColumnCount = 1
        Me.tlpChannelInfoBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpChannelInfoBottom.Controls.Add(Me.lblLateralLevels, 0, 4)
        Me.tlpChannelInfoBottom.Controls.Add(Me.lblPayInRoute, 0, 3)
        Me.tlpChannelInfoBottom.Controls.Add(Me.lblStored, 0, 0)
        Me.tlpChannelInfoBottom.Controls.Add(Me.lblHostInhibit, 0, 1)
        Me.tlpChannelInfoBottom.Controls.Add(Me.lblPayoutRoute, 0, 2)
        Me.tlpChannelInfoBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpChannelInfoBottom.Location = New System.Drawing.Point(3, 152)
        Me.tlpChannelInfoBottom.Name = "tlpChannelInfoBottom"
        Me.tlpChannelInfoBottom.RowCount = 5
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelInfoBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpChannelInfoBottom.Size = New System.Drawing.Size(102, 148)
        Me.tlpChannelInfoBottom.TabIndex = 15
        '
        'lblPayInRoute
        '
        Me.lblPayInRoute.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPayInRoute.AutoSize = True
        Me.lblPayInRoute.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayInRoute.Location = New System.Drawing.Point(16, 88)
        Me.lblPayInRoute.Name = "lblPayInRoute"
        Me.lblPayInRoute.Size = New System.Drawing.Size(83, 26)
        Me.lblPayInRoute.TabIndex = 9
        Me.lblPayInRoute.Text = "PayIn (Channel Coin) Route"
        Me.lblPayInRoute.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.tlpChannelInfoMain.Size = New System.Drawing.Size(730, 341)
        Me.tlpChannelInfoMain.TabIndex = 0
        '
        'grpChannelInfo
        '
        Me.grpChannelInfo.Controls.Add(Me.tlpChannelInfoMain)
        Me.grpChannelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpChannelInfo.Location = New System.Drawing.Point(0, 0)
        Me.grpChannelInfo.Name = "grpChannelInfo"
        Me.grpChannelInfo.Size = New System.Drawing.Size(736, 360)
        Me.grpChannelInfo.TabIndex = 19
        Me.grpChannelInfo.TabStop = False
        Me.grpChannelInfo.Text = "Channel Information"
        '
        'lblLateralLevels
        '
        Me.lblLateralLevels.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLateralLevels.AutoSize = True
        Me.lblLateralLevels.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLateralLevels.Location = New System.Drawing.Point(25, 125)
        Me.lblLateralLevels.Name = "lblLateralLevels"
        Me.lblLateralLevels.Size = New System.Drawing.Size(74, 13)
        Me.lblLateralLevels.TabIndex = 10
        Me.lblLateralLevels.Text = "Lateral Levels"
        Me.lblLateralLevels.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChannelDataTwinSCS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpChannelInfo)
        Me.Name = "ChannelDataTwinSCS"
        Me.Size = New System.Drawing.Size(736, 360)
        Me.tlpChannelInfoTop.ResumeLayout(False)
        Me.tlpChannelInfoTop.PerformLayout()
        Me.tlpChannelInfo.ResumeLayout(False)
        Me.tlpChannelInfoBottom.ResumeLayout(False)
        Me.tlpChannelInfoBottom.PerformLayout()
        Me.tlpChannelInfoMain.ResumeLayout(False)
        Me.tlpChannelInfoMain.PerformLayout()
        Me.grpChannelInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbCountryFilter As System.Windows.Forms.ComboBox
    Friend WithEvents lblStored As System.Windows.Forms.Label
    Friend WithEvents lblHostInhibit As System.Windows.Forms.Label
    Friend WithEvents lblPayoutRoute As System.Windows.Forms.Label
    Friend WithEvents tlpChannelDataBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tlpChannelInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpChannelInfoMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents tlpChannelInfoTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblHardEnabled As System.Windows.Forms.Label
    Friend WithEvents lblChannelNo As System.Windows.Forms.Label
    Friend WithEvents lblDenomination As System.Windows.Forms.Label
    Friend WithEvents tlpChannelDataTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpChannelInfoBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpChannelInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblPayInRoute As System.Windows.Forms.Label
    Friend WithEvents lblLateralLevels As System.Windows.Forms.Label
End Class
