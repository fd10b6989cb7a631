<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NV4000SetLevelDialog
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
        Me.components = New System.ComponentModel.Container()
        Me.btnSetLevels = New System.Windows.Forms.Button()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dgvLevels = New System.Windows.Forms.DataGridView()
        Me.dgvcolCountry = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolDenomination = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolRoute = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolLevel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsSetProps = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetRouteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recycler1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recycler1ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recycler1ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Recycler1ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashboxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblRCRouteGuide = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpMain.SuspendLayout()
        CType(Me.dgvLevels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsSetProps.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSetLevels
        '
        Me.btnSetLevels.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSetLevels.Location = New System.Drawing.Point(48, 284)
        Me.btnSetLevels.Name = "btnSetLevels"
        Me.btnSetLevels.Size = New System.Drawing.Size(75, 23)
        Me.btnSetLevels.TabIndex = 1
        Me.btnSetLevels.Text = "Set"
        Me.btnSetLevels.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 7
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.Controls.Add(Me.btnCancel, 5, 3)
        Me.tlpMain.Controls.Add(Me.dgvLevels, 1, 1)
        Me.tlpMain.Controls.Add(Me.btnSetLevels, 1, 3)
        Me.tlpMain.Controls.Add(Me.lblRCRouteGuide, 1, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.36364!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 63.33333!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.Size = New System.Drawing.Size(386, 330)
        Me.tlpMain.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(258, 284)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'dgvLevels
        '
        Me.dgvLevels.AllowUserToAddRows = False
        Me.dgvLevels.AllowUserToDeleteRows = False
        Me.dgvLevels.AllowUserToResizeColumns = False
        Me.dgvLevels.AllowUserToResizeRows = False
        Me.dgvLevels.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLevels.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcolCountry, Me.dgvcolDenomination, Me.dgvcolRoute, Me.dgvcolLevel})
        Me.tlpMain.SetColumnSpan(Me.dgvLevels, 5)
        Me.dgvLevels.ContextMenuStrip = Me.cmsSetProps
        Me.dgvLevels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLevels.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvLevels.Location = New System.Drawing.Point(41, 57)
        Me.dgvLevels.Name = "dgvLevels"
        Me.dgvLevels.RowHeadersVisible = False
        Me.dgvLevels.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvLevels.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLevels.Size = New System.Drawing.Size(300, 203)
        Me.dgvLevels.TabIndex = 0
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
        Me.dgvcolDenomination.Width = 105
        '
        'dgvcolRoute
        '
        Me.dgvcolRoute.DataPropertyName = "Route"
        Me.dgvcolRoute.HeaderText = "Route"
        Me.dgvcolRoute.Name = "dgvcolRoute"
        Me.dgvcolRoute.ReadOnly = True
        Me.dgvcolRoute.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvcolRoute.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolRoute.Width = 110
        '
        'dgvcolLevel
        '
        Me.dgvcolLevel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvcolLevel.DataPropertyName = "Level"
        Me.dgvcolLevel.HeaderText = "Level"
        Me.dgvcolLevel.Name = "dgvcolLevel"
        Me.dgvcolLevel.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvcolLevel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolLevel.Visible = False
        '
        'cmsSetProps
        '
        Me.cmsSetProps.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsSetProps.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetRouteToolStripMenuItem})
        Me.cmsSetProps.Name = "cmsSetProps"
        Me.cmsSetProps.Size = New System.Drawing.Size(125, 26)
        '
        'SetRouteToolStripMenuItem
        '
        Me.SetRouteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PayoutToolStripMenuItem, Me.CashboxToolStripMenuItem})
        Me.SetRouteToolStripMenuItem.Name = "SetRouteToolStripMenuItem"
        Me.SetRouteToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.SetRouteToolStripMenuItem.Text = "Set Route"
        '
        'PayoutToolStripMenuItem
        '
        Me.PayoutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Recycler1ToolStripMenuItem, Me.Recycler1ToolStripMenuItem2, Me.Recycler1ToolStripMenuItem3, Me.Recycler1ToolStripMenuItem4})
        Me.PayoutToolStripMenuItem.Name = "PayoutToolStripMenuItem"
        Me.PayoutToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.PayoutToolStripMenuItem.Text = "Payout"
        '
        'Recycler1ToolStripMenuItem
        '
        Me.Recycler1ToolStripMenuItem.Name = "Recycler1ToolStripMenuItem"
        Me.Recycler1ToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.Recycler1ToolStripMenuItem.Text = "Recycler 1"
        '
        'Recycler1ToolStripMenuItem2
        '
        Me.Recycler1ToolStripMenuItem2.Name = "Recycler1ToolStripMenuItem2"
        Me.Recycler1ToolStripMenuItem2.Size = New System.Drawing.Size(127, 22)
        Me.Recycler1ToolStripMenuItem2.Text = "Recycler 2"
        '
        'Recycler1ToolStripMenuItem3
        '
        Me.Recycler1ToolStripMenuItem3.Name = "Recycler1ToolStripMenuItem3"
        Me.Recycler1ToolStripMenuItem3.Size = New System.Drawing.Size(127, 22)
        Me.Recycler1ToolStripMenuItem3.Text = "Recycler 3"
        '
        'Recycler1ToolStripMenuItem4
        '
        Me.Recycler1ToolStripMenuItem4.Name = "Recycler1ToolStripMenuItem4"
        Me.Recycler1ToolStripMenuItem4.Size = New System.Drawing.Size(127, 22)
        Me.Recycler1ToolStripMenuItem4.Text = "Recycler 4"
        '
        'CashboxToolStripMenuItem
        '
        Me.CashboxToolStripMenuItem.Name = "CashboxToolStripMenuItem"
        Me.CashboxToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.CashboxToolStripMenuItem.Text = "Cashbox"
        '
        'lblRCRouteGuide
        '
        Me.lblRCRouteGuide.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblRCRouteGuide, 5)
        Me.lblRCRouteGuide.Location = New System.Drawing.Point(41, 0)
        Me.lblRCRouteGuide.Name = "lblRCRouteGuide"
        Me.lblRCRouteGuide.Size = New System.Drawing.Size(293, 52)
        Me.lblRCRouteGuide.TabIndex = 3
        Me.lblRCRouteGuide.Text = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To set the Replenishment Cassette Route, close this window and click the More RC Comma" &
    "nds Button in the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "main Run Tab"
        Me.lblRCRouteGuide.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Visible = False
        '
        'NV4000SetLevelDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 330)
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "NV4000SetLevelDialog"
        Me.ShowIcon = False
        Me.Text = "NV4000 Set Recycler Routes"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        CType(Me.dgvLevels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsSetProps.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSetLevels As System.Windows.Forms.Button
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dgvLevels As System.Windows.Forms.DataGridView
    Friend WithEvents cmsSetProps As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SetRouteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CashboxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Recycler1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recycler1ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recycler1ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Recycler1ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgvcolCountry As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolDenomination As DataGridViewTextBoxColumn
    Friend WithEvents dgvcolRoute As DataGridViewTextBoxColumn
    Friend WithEvents dgvcolLevel As DataGridViewTextBoxColumn
    Friend WithEvents lblRCRouteGuide As System.Windows.Forms.Label
End Class
