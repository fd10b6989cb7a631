<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupportedDevices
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
        Me.dgvSupportedDevices = New System.Windows.Forms.DataGridView()
        Me.dgvcolDeviceName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolDeviceCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcolSupported = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpMain.SuspendLayout()
        CType(Me.dgvSupportedDevices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpMain.Controls.Add(Me.dgvSupportedDevices, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 1
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpMain.Size = New System.Drawing.Size(672, 566)
        Me.tlpMain.TabIndex = 0
        '
        'dgvSupportedDevices
        '
        Me.dgvSupportedDevices.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSupportedDevices.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcolDeviceName, Me.dgvcolDeviceCode, Me.dgvcolSupported})
        Me.dgvSupportedDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSupportedDevices.Location = New System.Drawing.Point(4, 4)
        Me.dgvSupportedDevices.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgvSupportedDevices.Name = "dgvSupportedDevices"
        Me.dgvSupportedDevices.RowHeadersVisible = False
        Me.dgvSupportedDevices.Size = New System.Drawing.Size(664, 558)
        Me.dgvSupportedDevices.TabIndex = 0
        '
        'dgvcolDeviceName
        '
        Me.dgvcolDeviceName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvcolDeviceName.HeaderText = "Device"
        Me.dgvcolDeviceName.MaxInputLength = 50
        Me.dgvcolDeviceName.Name = "dgvcolDeviceName"
        Me.dgvcolDeviceName.ReadOnly = True
        Me.dgvcolDeviceName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvcolDeviceCode
        '
        Me.dgvcolDeviceCode.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvcolDeviceCode.HeaderText = "Device Code"
        Me.dgvcolDeviceCode.MaxInputLength = 20
        Me.dgvcolDeviceCode.Name = "dgvcolDeviceCode"
        Me.dgvcolDeviceCode.ReadOnly = True
        Me.dgvcolDeviceCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvcolSupported
        '
        Me.dgvcolSupported.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvcolSupported.HeaderText = "Supported?"
        Me.dgvcolSupported.MaxInputLength = 20
        Me.dgvcolSupported.Name = "dgvcolSupported"
        Me.dgvcolSupported.ReadOnly = True
        Me.dgvcolSupported.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'frmSupportedDevices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(672, 566)
        Me.Controls.Add(Me.tlpMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmSupportedDevices"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Supported Devices"
        Me.tlpMain.ResumeLayout(False)
        CType(Me.dgvSupportedDevices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvSupportedDevices As System.Windows.Forms.DataGridView
    Friend WithEvents dgvcolDeviceName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolDeviceCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvcolSupported As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
