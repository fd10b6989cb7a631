<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CC1VirtualHopperOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CC1VirtualHopperOptions))
        Me.cmbNoteValue = New System.Windows.Forms.ComboBox()
        Me.lblNoteValue = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnSaveOptions = New System.Windows.Forms.Button()
        Me.grpChannelData = New System.Windows.Forms.GroupBox()
        Me.dgvVirtualHopper = New System.Windows.Forms.DataGridView()
        Me.dgvcolChannel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolDenom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolRoute = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dgvcolSecurity = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dgvcolEncryption = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpChannelData.SuspendLayout()
        CType(Me.dgvVirtualHopper, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbNoteValue
        '
        Me.cmbNoteValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbNoteValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNoteValue.FormattingEnabled = True
        Me.cmbNoteValue.Location = New System.Drawing.Point(161, 17)
        Me.cmbNoteValue.Name = "cmbNoteValue"
        Me.cmbNoteValue.Size = New System.Drawing.Size(109, 21)
        Me.cmbNoteValue.TabIndex = 5
        Me.cmbNoteValue.Visible = False
        '
        'lblNoteValue
        '
        Me.lblNoteValue.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblNoteValue.AutoSize = True
        Me.lblNoteValue.Location = New System.Drawing.Point(76, 21)
        Me.lblNoteValue.Name = "lblNoteValue"
        Me.lblNoteValue.Size = New System.Drawing.Size(79, 13)
        Me.lblNoteValue.TabIndex = 3
        Me.lblNoteValue.Text = "Recycler Value"
        Me.lblNoteValue.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblStatus.AutoSize = True
        Me.lblStatus.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblStatus.Location = New System.Drawing.Point(189, 322)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(95, 13)
        Me.lblStatus.TabIndex = 15
        Me.lblStatus.Text = "Saving Options..."
        Me.lblStatus.Visible = False
        '
        'btnSaveOptions
        '
        Me.btnSaveOptions.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSaveOptions.Location = New System.Drawing.Point(41, 312)
        Me.btnSaveOptions.Name = "btnSaveOptions"
        Me.btnSaveOptions.Size = New System.Drawing.Size(75, 33)
        Me.btnSaveOptions.TabIndex = 4
        Me.btnSaveOptions.Text = "Save"
        Me.btnSaveOptions.UseVisualStyleBackColor = True
        '
        'grpChannelData
        '
        Me.tlpMain.SetColumnSpan(Me.grpChannelData, 5)
        Me.grpChannelData.Controls.Add(Me.dgvVirtualHopper)
        Me.grpChannelData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpChannelData.Location = New System.Drawing.Point(3, 59)
        Me.grpChannelData.Name = "grpChannelData"
        Me.grpChannelData.Size = New System.Drawing.Size(787, 241)
        Me.grpChannelData.TabIndex = 16
        Me.grpChannelData.TabStop = False
        Me.grpChannelData.Text = "Virtual Hoppers"
        '
        'dgvVirtualHopper
        '
        Me.dgvVirtualHopper.AllowUserToAddRows = False
        Me.dgvVirtualHopper.AllowUserToDeleteRows = False
        Me.dgvVirtualHopper.AllowUserToResizeColumns = False
        Me.dgvVirtualHopper.AllowUserToResizeRows = False
        Me.dgvVirtualHopper.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVirtualHopper.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcolChannel, Me.dgvcolDenom, Me.dgvcolAddress, Me.dgvcolRoute, Me.dgvcolSecurity, Me.dgvcolEncryption})
        Me.dgvVirtualHopper.Cursor = System.Windows.Forms.Cursors.Default
        Me.dgvVirtualHopper.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvVirtualHopper.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvVirtualHopper.Location = New System.Drawing.Point(3, 18)
        Me.dgvVirtualHopper.Name = "dgvVirtualHopper"
        Me.dgvVirtualHopper.RowHeadersVisible = False
        Me.dgvVirtualHopper.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvVirtualHopper.Size = New System.Drawing.Size(781, 220)
        Me.dgvVirtualHopper.TabIndex = 0
        '
        'dgvcolChannel
        '
        Me.dgvcolChannel.DataPropertyName = "Channel"
        Me.dgvcolChannel.HeaderText = "Channel"
        Me.dgvcolChannel.Name = "dgvcolChannel"
        Me.dgvcolChannel.ReadOnly = True
        Me.dgvcolChannel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolChannel.Width = 60
        '
        'dgvcolDenom
        '
        Me.dgvcolDenom.DataPropertyName = "Denomination"
        Me.dgvcolDenom.HeaderText = "Denomination"
        Me.dgvcolDenom.Name = "dgvcolDenom"
        Me.dgvcolDenom.ReadOnly = True
        Me.dgvcolDenom.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolDenom.Width = 90
        '
        'dgvcolAddress
        '
        Me.dgvcolAddress.DataPropertyName = "Address"
        Me.dgvcolAddress.HeaderText = "Address"
        Me.dgvcolAddress.Name = "dgvcolAddress"
        Me.dgvcolAddress.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvcolAddress.Width = 60
        '
        'dgvcolRoute
        '
        Me.dgvcolRoute.DataPropertyName = "Route"
        Me.dgvcolRoute.HeaderText = "Route"
        Me.dgvcolRoute.Name = "dgvcolRoute"
        Me.dgvcolRoute.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvcolRoute.Width = 80
        '
        'dgvcolSecurity
        '
        Me.dgvcolSecurity.DataPropertyName = "Security"
        Me.dgvcolSecurity.HeaderText = "Security"
        Me.dgvcolSecurity.Name = "dgvcolSecurity"
        Me.dgvcolSecurity.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvcolSecurity.Width = 90
        '
        'dgvcolEncryption
        '
        Me.dgvcolEncryption.DataPropertyName = "EncryptionMode"
        Me.dgvcolEncryption.HeaderText = "Encryption"
        Me.dgvcolEncryption.Name = "dgvcolEncryption"
        Me.dgvcolEncryption.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvcolEncryption.Width = 200
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(675, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 33)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 5
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMain.Controls.Add(Me.btnCancel, 4, 4)
        Me.tlpMain.Controls.Add(Me.grpChannelData, 0, 3)
        Me.tlpMain.Controls.Add(Me.btnSaveOptions, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblStatus, 1, 4)
        Me.tlpMain.Controls.Add(Me.lblNoteValue, 0, 1)
        Me.tlpMain.Controls.Add(Me.cmbNoteValue, 1, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Size = New System.Drawing.Size(793, 354)
        Me.tlpMain.TabIndex = 0
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Channel"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Channel"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Denomination"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Denomination"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 90
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Address"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Address"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 60
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "BNVKey"
        Me.DataGridViewTextBoxColumn4.HeaderText = "BNV Key"
        Me.DataGridViewTextBoxColumn4.MaxInputLength = 6
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 70
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "DESKey"
        Me.DataGridViewTextBoxColumn5.HeaderText = "DES Key"
        Me.DataGridViewTextBoxColumn5.MaxInputLength = 16
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CC1VirtualHopperOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(793, 354)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CC1VirtualHopperOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CC1 Options"
        Me.grpChannelData.ResumeLayout(False)
        CType(Me.dgvVirtualHopper, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmbNoteValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblNoteValue As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnSaveOptions As System.Windows.Forms.Button
    Friend WithEvents grpChannelData As System.Windows.Forms.GroupBox
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dgvVirtualHopper As System.Windows.Forms.DataGridView

    Friend WithEvents dgvcolChannel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolDenom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolRoute As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents dgvcolSecurity As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents dgvcolEncryption As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
