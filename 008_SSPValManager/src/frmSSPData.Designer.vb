<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSSPData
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
        Me.dgvSSPChans = New System.Windows.Forms.DataGridView()
        Me.ChanNameCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CountryCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDenomination = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PulsesCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InhibCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpSSPSettings = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtPulseMulti = New System.Windows.Forms.TextBox()
        Me.lblPulseLow = New System.Windows.Forms.Label()
        Me.txtSSPDenomMulti = New System.Windows.Forms.TextBox()
        Me.lblSSPDenomMulti = New System.Windows.Forms.Label()
        Me.lblPulseHigh = New System.Windows.Forms.Label()
        Me.lblPulseMulti = New System.Windows.Forms.Label()
        Me.txtPulseHigh = New System.Windows.Forms.TextBox()
        Me.txtPulseLow = New System.Windows.Forms.TextBox()
        Me.lblInhibitNotice = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpMain.SuspendLayout()
        CType(Me.dgvSSPChans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSSPSettings.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 7
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.00526!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.25838!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.90204!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.28567!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.50394!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.03945!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.00526!))
        Me.tlpMain.Controls.Add(Me.dgvSSPChans, 1, 1)
        Me.tlpMain.Controls.Add(Me.grpSSPSettings, 1, 5)
        Me.tlpMain.Controls.Add(Me.lblInhibitNotice, 4, 5)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 7
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.025126!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.07538!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.07538!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.56281!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0603!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.1005!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.1005!))
        Me.tlpMain.Size = New System.Drawing.Size(488, 336)
        Me.tlpMain.TabIndex = 28
        '
        'dgvSSPChans
        '
        Me.dgvSSPChans.AllowUserToAddRows = False
        Me.dgvSSPChans.AllowUserToDeleteRows = False
        Me.dgvSSPChans.AllowUserToResizeColumns = False
        Me.dgvSSPChans.AllowUserToResizeRows = False
        Me.dgvSSPChans.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvSSPChans.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvSSPChans.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvSSPChans.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        Me.dgvSSPChans.ColumnHeadersHeight = 22
        Me.dgvSSPChans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvSSPChans.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ChanNameCol, Me.CountryCol, Me.colDenomination, Me.ValueCol, Me.PulsesCol, Me.InhibCol})
        Me.tlpMain.SetColumnSpan(Me.dgvSSPChans, 5)
        Me.dgvSSPChans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSSPChans.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvSSPChans.GridColor = System.Drawing.SystemColors.Window
        Me.dgvSSPChans.Location = New System.Drawing.Point(12, 19)
        Me.dgvSSPChans.MultiSelect = False
        Me.dgvSSPChans.Name = "dgvSSPChans"
        Me.dgvSSPChans.RowHeadersVisible = False
        Me.dgvSSPChans.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.tlpMain.SetRowSpan(Me.dgvSSPChans, 4)
        Me.dgvSSPChans.ShowCellErrors = False
        Me.dgvSSPChans.ShowRowErrors = False
        Me.dgvSSPChans.Size = New System.Drawing.Size(461, 176)
        Me.dgvSSPChans.TabIndex = 1
        '
        'ChanNameCol
        '
        Me.ChanNameCol.DataPropertyName = "Channel"
        Me.ChanNameCol.HeaderText = "Channel"
        Me.ChanNameCol.MaxInputLength = 2
        Me.ChanNameCol.MinimumWidth = 35
        Me.ChanNameCol.Name = "ChanNameCol"
        Me.ChanNameCol.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ChanNameCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ChanNameCol.Width = 60
        '
        'CountryCol
        '
        Me.CountryCol.DataPropertyName = "Country"
        Me.CountryCol.HeaderText = "Country"
        Me.CountryCol.MaxInputLength = 3
        Me.CountryCol.MinimumWidth = 54
        Me.CountryCol.Name = "CountryCol"
        Me.CountryCol.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CountryCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CountryCol.Width = 60
        '
        'colDenomination
        '
        Me.colDenomination.HeaderText = "Denomination"
        Me.colDenomination.Name = "colDenomination"
        Me.colDenomination.ReadOnly = True
        Me.colDenomination.Width = 85
        '
        'ValueCol
        '
        Me.ValueCol.DataPropertyName = "Value"
        Me.ValueCol.HeaderText = "Value"
        Me.ValueCol.MaxInputLength = 10
        Me.ValueCol.MinimumWidth = 45
        Me.ValueCol.Name = "ValueCol"
        Me.ValueCol.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ValueCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ValueCol.Width = 70
        '
        'PulsesCol
        '
        Me.PulsesCol.DataPropertyName = "Pulses"
        Me.PulsesCol.HeaderText = "Pulses"
        Me.PulsesCol.MaxInputLength = 5
        Me.PulsesCol.MinimumWidth = 45
        Me.PulsesCol.Name = "PulsesCol"
        Me.PulsesCol.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PulsesCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PulsesCol.Width = 70
        '
        'InhibCol
        '
        Me.InhibCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.InhibCol.DataPropertyName = "Inhibited"
        Me.InhibCol.HeaderText = "Inhibit"
        Me.InhibCol.MinimumWidth = 70
        Me.InhibCol.Name = "InhibCol"
        '
        'grpSSPSettings
        '
        Me.tlpMain.SetColumnSpan(Me.grpSSPSettings, 3)
        Me.grpSSPSettings.Controls.Add(Me.TableLayoutPanel2)
        Me.grpSSPSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSSPSettings.Location = New System.Drawing.Point(12, 201)
        Me.grpSSPSettings.Name = "grpSSPSettings"
        Me.tlpMain.SetRowSpan(Me.grpSSPSettings, 2)
        Me.grpSSPSettings.Size = New System.Drawing.Size(259, 132)
        Me.grpSSPSettings.TabIndex = 25
        Me.grpSSPSettings.TabStop = False
        Me.grpSSPSettings.Text = "Settings"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 64.42688!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.57312!))
        Me.TableLayoutPanel2.Controls.Add(Me.txtPulseMulti, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblPulseLow, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtSSPDenomMulti, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblSSPDenomMulti, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblPulseHigh, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.lblPulseMulti, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtPulseHigh, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtPulseLow, 1, 3)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 18)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(253, 111)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'txtPulseMulti
        '
        Me.txtPulseMulti.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPulseMulti.Location = New System.Drawing.Point(166, 30)
        Me.txtPulseMulti.MaxLength = 3
        Me.txtPulseMulti.Name = "txtPulseMulti"
        Me.txtPulseMulti.Size = New System.Drawing.Size(40, 22)
        Me.txtPulseMulti.TabIndex = 27
        '
        'lblPulseLow
        '
        Me.lblPulseLow.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPulseLow.AutoSize = True
        Me.lblPulseLow.Location = New System.Drawing.Point(79, 89)
        Me.lblPulseLow.Margin = New System.Windows.Forms.Padding(3)
        Me.lblPulseLow.Name = "lblPulseLow"
        Me.lblPulseLow.Size = New System.Drawing.Size(81, 13)
        Me.lblPulseLow.TabIndex = 24
        Me.lblPulseLow.Text = "Pulse Low (ms)"
        Me.lblPulseLow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSSPDenomMulti
        '
        Me.txtSSPDenomMulti.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtSSPDenomMulti.Location = New System.Drawing.Point(166, 3)
        Me.txtSSPDenomMulti.MaxLength = 8
        Me.txtSSPDenomMulti.Name = "txtSSPDenomMulti"
        Me.txtSSPDenomMulti.Size = New System.Drawing.Size(40, 22)
        Me.txtSSPDenomMulti.TabIndex = 17
        '
        'lblSSPDenomMulti
        '
        Me.lblSSPDenomMulti.AutoSize = True
        Me.lblSSPDenomMulti.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSSPDenomMulti.Location = New System.Drawing.Point(82, 3)
        Me.lblSSPDenomMulti.Margin = New System.Windows.Forms.Padding(3)
        Me.lblSSPDenomMulti.Name = "lblSSPDenomMulti"
        Me.lblSSPDenomMulti.Size = New System.Drawing.Size(78, 21)
        Me.lblSSPDenomMulti.TabIndex = 16
        Me.lblSSPDenomMulti.Text = "SSP Multiplier"
        Me.lblSSPDenomMulti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPulseHigh
        '
        Me.lblPulseHigh.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPulseHigh.AutoSize = True
        Me.lblPulseHigh.Location = New System.Drawing.Point(75, 61)
        Me.lblPulseHigh.Margin = New System.Windows.Forms.Padding(3)
        Me.lblPulseHigh.Name = "lblPulseHigh"
        Me.lblPulseHigh.Size = New System.Drawing.Size(85, 13)
        Me.lblPulseHigh.TabIndex = 19
        Me.lblPulseHigh.Text = "Pulse High (ms)"
        Me.lblPulseHigh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPulseMulti
        '
        Me.lblPulseMulti.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPulseMulti.AutoSize = True
        Me.lblPulseMulti.Location = New System.Drawing.Point(73, 34)
        Me.lblPulseMulti.Margin = New System.Windows.Forms.Padding(3)
        Me.lblPulseMulti.Name = "lblPulseMulti"
        Me.lblPulseMulti.Size = New System.Drawing.Size(87, 13)
        Me.lblPulseMulti.TabIndex = 23
        Me.lblPulseMulti.Text = "Pulse Multiplier"
        Me.lblPulseMulti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPulseHigh
        '
        Me.txtPulseHigh.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPulseHigh.Location = New System.Drawing.Point(166, 57)
        Me.txtPulseHigh.MaxLength = 3
        Me.txtPulseHigh.Name = "txtPulseHigh"
        Me.txtPulseHigh.Size = New System.Drawing.Size(40, 22)
        Me.txtPulseHigh.TabIndex = 25
        '
        'txtPulseLow
        '
        Me.txtPulseLow.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPulseLow.Location = New System.Drawing.Point(166, 85)
        Me.txtPulseLow.MaxLength = 3
        Me.txtPulseLow.Name = "txtPulseLow"
        Me.txtPulseLow.Size = New System.Drawing.Size(40, 22)
        Me.txtPulseLow.TabIndex = 26
        '
        'lblInhibitNotice
        '
        Me.lblInhibitNotice.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblInhibitNotice, 2)
        Me.lblInhibitNotice.Location = New System.Drawing.Point(277, 198)
        Me.lblInhibitNotice.Name = "lblInhibitNotice"
        Me.tlpMain.SetRowSpan(Me.lblInhibitNotice, 2)
        Me.lblInhibitNotice.Size = New System.Drawing.Size(188, 26)
        Me.lblInhibitNotice.TabIndex = 26
        Me.lblInhibitNotice.Text = "Note: Dataset inhibits are separate to device channel inhibits."
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Channel"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Channel"
        Me.DataGridViewTextBoxColumn1.MaxInputLength = 2
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 35
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Country"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Country"
        Me.DataGridViewTextBoxColumn2.MaxInputLength = 3
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 54
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Value"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn3.MaxInputLength = 10
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 45
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Pulses"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Pulses"
        Me.DataGridViewTextBoxColumn4.MaxInputLength = 5
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 45
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "Inhibited"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Inhibited"
        Me.DataGridViewTextBoxColumn5.MaxInputLength = 5
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 70
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "Inhibited"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Inhibited"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 70
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'frmSSPData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 336)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSSPData"
        Me.Text = "SSPData"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        CType(Me.dgvSSPChans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSSPSettings.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpSSPSettings As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtSSPDenomMulti As System.Windows.Forms.TextBox
    Friend WithEvents lblSSPDenomMulti As System.Windows.Forms.Label
    Friend WithEvents dgvSSPChans As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblInhibitNotice As System.Windows.Forms.Label
    Friend WithEvents ChanNameCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CountryCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDenomination As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PulsesCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InhibCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblPulseHigh As System.Windows.Forms.Label
    Friend WithEvents lblPulseMulti As System.Windows.Forms.Label
    Friend WithEvents lblPulseLow As System.Windows.Forms.Label
    Friend WithEvents txtPulseHigh As System.Windows.Forms.TextBox
    Friend WithEvents txtPulseLow As System.Windows.Forms.TextBox
    Friend WithEvents txtPulseMulti As System.Windows.Forms.TextBox
End Class
