<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NV4000SetRouteDialog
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
        Me.dgvRoutes = New System.Windows.Forms.DataGridView()
        Me.dgvcolCountry = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolDenomination = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolRoute = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolCashBox = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolRecycler1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvcolRecycler2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvcolRecycler3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvcolRecycler4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvcolCashBoxChk = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRcDivider = New System.Windows.Forms.Label()
        Me.btnDispenseMode = New System.Windows.Forms.Button()
        Me.btnReplenishMode = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSetRoutes = New System.Windows.Forms.Button()
        Me.lblRCMode = New System.Windows.Forms.Label()
        Me.lblRecyclerSpeed = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvRoutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvRoutes
        '
        Me.dgvRoutes.AllowUserToAddRows = False
        Me.dgvRoutes.AllowUserToDeleteRows = False
        Me.dgvRoutes.AllowUserToResizeColumns = False
        Me.dgvRoutes.AllowUserToResizeRows = False
        Me.dgvRoutes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRoutes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcolCountry, Me.dgvcolDenomination, Me.dgvcolRoute, Me.dgvcolCashBox, Me.dgvcolRecycler1, Me.dgvcolRecycler2, Me.dgvcolRecycler3, Me.dgvcolRecycler4, Me.dgvcolCashBoxChk})
        Me.tlpMain.SetColumnSpan(Me.dgvRoutes, 5)
        Me.dgvRoutes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRoutes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvRoutes.Location = New System.Drawing.Point(53, 34)
        Me.dgvRoutes.Name = "dgvRoutes"
        Me.dgvRoutes.RowHeadersVisible = False
        Me.dgvRoutes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvRoutes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRoutes.Size = New System.Drawing.Size(505, 209)
        Me.dgvRoutes.TabIndex = 0
        '
        'dgvcolCountry
        '
        Me.dgvcolCountry.DataPropertyName = "Country"
        Me.dgvcolCountry.HeaderText = "Country"
        Me.dgvcolCountry.Name = "dgvcolCountry"
        Me.dgvcolCountry.ReadOnly = True
        Me.dgvcolCountry.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvcolCountry.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolCountry.Width = 85
        '
        'dgvcolDenomination
        '
        Me.dgvcolDenomination.DataPropertyName = "Denomination"
        Me.dgvcolDenomination.HeaderText = "Denomination"
        Me.dgvcolDenomination.Name = "dgvcolDenomination"
        Me.dgvcolDenomination.ReadOnly = True
        Me.dgvcolDenomination.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvcolDenomination.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvcolRoute
        '
        Me.dgvcolRoute.DataPropertyName = "Route"
        Me.dgvcolRoute.HeaderText = "Route"
        Me.dgvcolRoute.Name = "dgvcolRoute"
        Me.dgvcolRoute.ReadOnly = True
        Me.dgvcolRoute.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvcolRoute.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolRoute.Width = 40
        '
        'dgvcolCashBox
        '
        Me.dgvcolCashBox.DataPropertyName = "CashBox"
        Me.dgvcolCashBox.HeaderText = "Currently Routed to Payout?"
        Me.dgvcolCashBox.Name = "dgvcolCashBox"
        Me.dgvcolCashBox.ReadOnly = True
        Me.dgvcolCashBox.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvcolCashBox.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolCashBox.Width = 85
        '
        'dgvcolRecycler1
        '
        Me.dgvcolRecycler1.HeaderText = "R1"
        Me.dgvcolRecycler1.Name = "dgvcolRecycler1"
        Me.dgvcolRecycler1.Width = 35
        '
        'dgvcolRecycler2
        '
        Me.dgvcolRecycler2.HeaderText = "R2"
        Me.dgvcolRecycler2.Name = "dgvcolRecycler2"
        Me.dgvcolRecycler2.Width = 35
        '
        'dgvcolRecycler3
        '
        Me.dgvcolRecycler3.HeaderText = "R3"
        Me.dgvcolRecycler3.Name = "dgvcolRecycler3"
        Me.dgvcolRecycler3.Width = 35
        '
        'dgvcolRecycler4
        '
        Me.dgvcolRecycler4.HeaderText = "R4"
        Me.dgvcolRecycler4.Name = "dgvcolRecycler4"
        Me.dgvcolRecycler4.Width = 35
        '
        'dgvcolCashBoxChk
        '
        Me.dgvcolCashBoxChk.HeaderText = "CashBox"
        Me.dgvcolCashBoxChk.Name = "dgvcolCashBoxChk"
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 7
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.25!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.68!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.03!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.03!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.01!))
        Me.tlpMain.Controls.Add(Me.lblRcDivider, 0, 4)
        Me.tlpMain.Controls.Add(Me.dgvRoutes, 1, 1)
        Me.tlpMain.Controls.Add(Me.btnDispenseMode, 3, 6)
        Me.tlpMain.Controls.Add(Me.btnReplenishMode, 1, 6)
        Me.tlpMain.Controls.Add(Me.btnCancel, 5, 3)
        Me.tlpMain.Controls.Add(Me.btnSetRoutes, 1, 3)
        Me.tlpMain.Controls.Add(Me.lblRCMode, 1, 5)
        Me.tlpMain.Controls.Add(Me.lblRecyclerSpeed, 1, 2)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 8
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.433527!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 57.25959!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.5599!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 3.193354!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.912854!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.54521!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.095566!))
        Me.tlpMain.Size = New System.Drawing.Size(614, 411)
        Me.tlpMain.TabIndex = 2
        '
        'lblRcDivider
        '
        Me.lblRcDivider.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblRcDivider.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tlpMain.SetColumnSpan(Me.lblRcDivider, 7)
        Me.lblRcDivider.Location = New System.Drawing.Point(76, 336)
        Me.lblRcDivider.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRcDivider.MaximumSize = New System.Drawing.Size(465, 1)
        Me.lblRcDivider.Name = "lblRcDivider"
        Me.lblRcDivider.Size = New System.Drawing.Size(462, 1)
        Me.lblRcDivider.TabIndex = 7
        Me.lblRcDivider.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDispenseMode
        '
        Me.btnDispenseMode.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDispenseMode.Location = New System.Drawing.Point(254, 368)
        Me.btnDispenseMode.Name = "btnDispenseMode"
        Me.btnDispenseMode.Size = New System.Drawing.Size(100, 29)
        Me.btnDispenseMode.TabIndex = 6
        Me.btnDispenseMode.Text = "Dispense Mode"
        Me.btnDispenseMode.UseVisualStyleBackColor = True
        '
        'btnReplenishMode
        '
        Me.btnReplenishMode.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnReplenishMode.Location = New System.Drawing.Point(77, 368)
        Me.btnReplenishMode.Name = "btnReplenishMode"
        Me.btnReplenishMode.Size = New System.Drawing.Size(103, 29)
        Me.btnReplenishMode.TabIndex = 5
        Me.btnReplenishMode.Text = "Replenish Mode"
        Me.btnReplenishMode.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(444, 292)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 26)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSetRoutes
        '
        Me.btnSetRoutes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSetRoutes.Location = New System.Drawing.Point(91, 292)
        Me.btnSetRoutes.Name = "btnSetRoutes"
        Me.btnSetRoutes.Size = New System.Drawing.Size(75, 26)
        Me.btnSetRoutes.TabIndex = 1
        Me.btnSetRoutes.Text = "Set"
        Me.btnSetRoutes.UseVisualStyleBackColor = True
        '
        'lblRCMode
        '
        Me.lblRCMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRCMode.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblRCMode, 5)
        Me.lblRCMode.Location = New System.Drawing.Point(53, 343)
        Me.lblRCMode.Name = "lblRCMode"
        Me.lblRCMode.Size = New System.Drawing.Size(170, 18)
        Me.lblRCMode.TabIndex = 4
        Me.lblRCMode.Text = "Set Replenishment Cassette Mode"
        Me.lblRCMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRecyclerSpeed
        '
        Me.lblRecyclerSpeed.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRecyclerSpeed.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblRecyclerSpeed, 5)
        Me.lblRecyclerSpeed.Location = New System.Drawing.Point(53, 246)
        Me.lblRecyclerSpeed.Name = "lblRecyclerSpeed"
        Me.lblRecyclerSpeed.Size = New System.Drawing.Size(505, 34)
        Me.lblRecyclerSpeed.TabIndex = 8
        Me.lblRecyclerSpeed.Text = "Note: Recycler 1  (R1)  is the fastest Recycler, followed by R2, R3 then R4"
        Me.lblRecyclerSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Country"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Country"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Denomination"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Denomination"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 80
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Route"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Route"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 80
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Level"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Level"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Visible = False
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Select Route(s)"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 65
        '
        'NV4000SetRouteDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 411)
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(630, 650)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(630, 450)
        Me.Name = "NV4000SetRouteDialog"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "NV4000: Set Routes"
        CType(Me.dgvRoutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvRoutes As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents lblRCMode As Label
    Friend WithEvents btnReplenishMode As Button
    Friend WithEvents btnDispenseMode As Button
    Friend WithEvents lblRcDivider As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSetRoutes As Button
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents dgvcolCountry As DataGridViewTextBoxColumn
    Friend WithEvents dgvcolDenomination As DataGridViewTextBoxColumn
    Friend WithEvents dgvcolRoute As DataGridViewTextBoxColumn
    Friend WithEvents dgvcolCashBox As DataGridViewTextBoxColumn
    Friend WithEvents dgvcolRecycler1 As DataGridViewCheckBoxColumn
    Friend WithEvents dgvcolRecycler2 As DataGridViewCheckBoxColumn
    Friend WithEvents dgvcolRecycler3 As DataGridViewCheckBoxColumn
    Friend WithEvents dgvcolRecycler4 As DataGridViewCheckBoxColumn
    Friend WithEvents dgvcolCashBoxChk As DataGridViewCheckBoxColumn
    Friend WithEvents lblRecyclerSpeed As Label
End Class
