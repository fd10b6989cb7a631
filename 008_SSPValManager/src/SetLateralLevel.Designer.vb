<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetLateralLevel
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
        Me.cmsSetProps = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetLateralLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dgvLevels = New System.Windows.Forms.DataGridView()
        Me.dgvcolCountry = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolDenomination = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolRoute = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolLevel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSetLevels = New System.Windows.Forms.Button()
        Me.MasterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SlaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsSetProps.SuspendLayout()
        CType(Me.dgvLevels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsSetProps
        '
        Me.cmsSetProps.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsSetProps.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetLateralLevelToolStripMenuItem})
        Me.cmsSetProps.Name = "cmsSetProps"
        Me.cmsSetProps.Size = New System.Drawing.Size(159, 26)
        '
        'SetLateralLevelToolStripMenuItem
        '
        Me.SetLateralLevelToolStripMenuItem.Name = "SetLateralLevelToolStripMenuItem"
        Me.SetLateralLevelToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.SetLateralLevelToolStripMenuItem.Text = "Set Lateral Level"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(258, 251)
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
        Me.dgvLevels.Location = New System.Drawing.Point(41, 32)
        Me.dgvLevels.Name = "dgvLevels"
        Me.dgvLevels.RowHeadersVisible = False
        Me.dgvLevels.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvLevels.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLevels.Size = New System.Drawing.Size(300, 199)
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
        Me.dgvcolRoute.DataPropertyName = "alf"
        Me.dgvcolRoute.HeaderText = "Lateral Level"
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
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.Size = New System.Drawing.Size(386, 294)
        Me.tlpMain.TabIndex = 3
        '
        'btnSetLevels
        '
        Me.btnSetLevels.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSetLevels.Location = New System.Drawing.Point(48, 251)
        Me.btnSetLevels.Name = "btnSetLevels"
        Me.btnSetLevels.Size = New System.Drawing.Size(75, 23)
        Me.btnSetLevels.TabIndex = 1
        Me.btnSetLevels.Text = "Set"
        Me.btnSetLevels.UseVisualStyleBackColor = True
        '
        'MasterToolStripMenuItem
        '
        Me.MasterToolStripMenuItem.Name = "MasterToolStripMenuItem"
        Me.MasterToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.MasterToolStripMenuItem.Text = "Master"
        '
        'SlaveToolStripMenuItem
        '
        Me.SlaveToolStripMenuItem.Name = "SlaveToolStripMenuItem"
        Me.SlaveToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.SlaveToolStripMenuItem.Text = "Slave"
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
        'SetLateralLevel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 294)
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "SetLateralLevel"
        Me.ShowIcon = False
        Me.Text = "Set Lateral Level"
        Me.cmsSetProps.ResumeLayout(False)
        CType(Me.dgvLevels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmsSetProps As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dgvLevels As System.Windows.Forms.DataGridView
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSetLevels As System.Windows.Forms.Button
    Friend WithEvents dgvcolCountry As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolDenomination As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolRoute As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolLevel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SetLateralLevelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SlaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
