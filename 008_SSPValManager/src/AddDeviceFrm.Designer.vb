<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddDeviceFrm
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
        Me.cmbPortNames = New System.Windows.Forms.ComboBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.btnAddDevice = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblPortName = New System.Windows.Forms.Label()
        Me.lblFixedKey = New System.Windows.Forms.Label()
        Me.txtFixedKey = New System.Windows.Forms.TextBox()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.cmbAddressFormat = New System.Windows.Forms.ComboBox()
        Me.lblBaudRate = New System.Windows.Forms.Label()
        Me.cmbBaudRates = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmbPortNames
        '
        Me.cmbPortNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPortNames.FormattingEnabled = true
        Me.cmbPortNames.Location = New System.Drawing.Point(79, 21)
        Me.cmbPortNames.Name = "cmbPortNames"
        Me.cmbPortNames.Size = New System.Drawing.Size(117, 27)
        Me.cmbPortNames.TabIndex = 0
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(79, 49)
        Me.txtAddress.MaxLength = 3
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(40, 26)
        Me.txtAddress.TabIndex = 1
        Me.txtAddress.Text = "0"
        '
        'btnAddDevice
        '
        Me.btnAddDevice.Location = New System.Drawing.Point(12, 165)
        Me.btnAddDevice.Name = "btnAddDevice"
        Me.btnAddDevice.Size = New System.Drawing.Size(75, 49)
        Me.btnAddDevice.TabIndex = 2
        Me.btnAddDevice.Text = "Add Device"
        Me.btnAddDevice.UseVisualStyleBackColor = true
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = true
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblStatus.Location = New System.Drawing.Point(93, 180)
        Me.lblStatus.MaximumSize = New System.Drawing.Size(130, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(127, 19)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "Click button to add"
        '
        'lblPortName
        '
        Me.lblPortName.AutoSize = true
        Me.lblPortName.Location = New System.Drawing.Point(43, 24)
        Me.lblPortName.Name = "lblPortName"
        Me.lblPortName.Size = New System.Drawing.Size(34, 19)
        Me.lblPortName.TabIndex = 4
        Me.lblPortName.Text = "Port"
        '
        'lblFixedKey
        '
        Me.lblFixedKey.AutoSize = true
        Me.lblFixedKey.Location = New System.Drawing.Point(37, 118)
        Me.lblFixedKey.Name = "lblFixedKey"
        Me.lblFixedKey.Size = New System.Drawing.Size(170, 19)
        Me.lblFixedKey.TabIndex = 6
        Me.lblFixedKey.Text = "Fixed Encryption Key (Hex)"
        '
        'txtFixedKey
        '
        Me.txtFixedKey.Location = New System.Drawing.Point(40, 134)
        Me.txtFixedKey.MaxLength = 16
        Me.txtFixedKey.Name = "txtFixedKey"
        Me.txtFixedKey.Size = New System.Drawing.Size(161, 26)
        Me.txtFixedKey.TabIndex = 7
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = true
        Me.lblAddress.Location = New System.Drawing.Point(23, 52)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(58, 19)
        Me.lblAddress.TabIndex = 8
        Me.lblAddress.Text = "Address"
        '
        'cmbAddressFormat
        '
        Me.cmbAddressFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAddressFormat.FormattingEnabled = true
        Me.cmbAddressFormat.Items.AddRange(New Object() {"Decimal", "Hexadecimal"})
        Me.cmbAddressFormat.Location = New System.Drawing.Point(125, 49)
        Me.cmbAddressFormat.Name = "cmbAddressFormat"
        Me.cmbAddressFormat.Size = New System.Drawing.Size(71, 27)
        Me.cmbAddressFormat.TabIndex = 9
        '
        'lblBaudRate
        '
        Me.lblBaudRate.AutoSize = true
        Me.lblBaudRate.Location = New System.Drawing.Point(11, 81)
        Me.lblBaudRate.Name = "lblBaudRate"
        Me.lblBaudRate.Size = New System.Drawing.Size(71, 19)
        Me.lblBaudRate.TabIndex = 10
        Me.lblBaudRate.Text = "Baud Rate"
        '
        'cmbBaudRates
        '
        Me.cmbBaudRates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaudRates.FormattingEnabled = true
        Me.cmbBaudRates.Items.AddRange(New Object() {"9600", "38400", "115200"})
        Me.cmbBaudRates.Location = New System.Drawing.Point(79, 78)
        Me.cmbBaudRates.Name = "cmbBaudRates"
        Me.cmbBaudRates.Size = New System.Drawing.Size(117, 27)
        Me.cmbBaudRates.TabIndex = 11
        '
        'AddDeviceFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 19!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(239, 236)
        Me.Controls.Add(Me.cmbBaudRates)
        Me.Controls.Add(Me.lblBaudRate)
        Me.Controls.Add(Me.cmbAddressFormat)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.lblPortName)
        Me.Controls.Add(Me.cmbPortNames)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.txtFixedKey)
        Me.Controls.Add(Me.lblFixedKey)
        Me.Controls.Add(Me.btnAddDevice)
        Me.Controls.Add(Me.lblStatus)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "AddDeviceFrm"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Device"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents cmbPortNames As System.Windows.Forms.ComboBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnAddDevice As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblPortName As System.Windows.Forms.Label
    Friend WithEvents lblFixedKey As System.Windows.Forms.Label
    Friend WithEvents txtFixedKey As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents cmbAddressFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblBaudRate As System.Windows.Forms.Label
    Friend WithEvents cmbBaudRates As System.Windows.Forms.ComboBox
End Class
