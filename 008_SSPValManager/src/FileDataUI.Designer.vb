<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileDataUI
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
        Me.lblSpecialInform = New System.Windows.Forms.Label()
        Me.lblSupportValidator = New System.Windows.Forms.Label()
        Me.lblSupportValidatorText = New System.Windows.Forms.Label()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.lblUserModified = New System.Windows.Forms.Label()
        Me.lblUserModifiedText = New System.Windows.Forms.Label()
        Me.lblCurrenciesList = New System.Windows.Forms.Label()
        Me.lblCurrencies = New System.Windows.Forms.Label()
        Me.lblDatasetFull = New System.Windows.Forms.Label()
        Me.lblDatasetFullText = New System.Windows.Forms.Label()
        Me.lblInterfacesList = New System.Windows.Forms.Label()
        Me.lblIssueNumberValue = New System.Windows.Forms.Label()
        Me.lblFirmwareVersionValue = New System.Windows.Forms.Label()
        Me.lblInterfaces = New System.Windows.Forms.Label()
        Me.lblIssueNumber = New System.Windows.Forms.Label()
        Me.lblFirmwareVersion = New System.Windows.Forms.Label()
        Me.lblFileLocation = New System.Windows.Forms.Label()
        Me.wlblFileLocation = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.lblFilenameText = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 4
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 68.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.tlpMain.Controls.Add(Me.lblSpecialInform, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblSupportValidator, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblSupportValidatorText, 2, 1)
        Me.tlpMain.Controls.Add(Me.lblFilename, 0, 2)
        Me.tlpMain.Controls.Add(Me.lblUserModified, 0, 11)
        Me.tlpMain.Controls.Add(Me.lblUserModifiedText, 2, 11)
        Me.tlpMain.Controls.Add(Me.lblCurrenciesList, 2, 9)
        Me.tlpMain.Controls.Add(Me.lblCurrencies, 0, 9)
        Me.tlpMain.Controls.Add(Me.lblDatasetFull, 0, 8)
        Me.tlpMain.Controls.Add(Me.lblDatasetFullText, 2, 8)
        Me.tlpMain.Controls.Add(Me.lblInterfacesList, 2, 6)
        Me.tlpMain.Controls.Add(Me.lblIssueNumberValue, 2, 5)
        Me.tlpMain.Controls.Add(Me.lblFirmwareVersionValue, 2, 4)
        Me.tlpMain.Controls.Add(Me.lblInterfaces, 0, 6)
        Me.tlpMain.Controls.Add(Me.lblIssueNumber, 0, 5)
        Me.tlpMain.Controls.Add(Me.lblFirmwareVersion, 0, 4)
        Me.tlpMain.Controls.Add(Me.lblFileLocation, 0, 3)
        Me.tlpMain.Controls.Add(Me.wlblFileLocation, 2, 3)
        Me.tlpMain.Controls.Add(Me.lblFilenameText, 2, 2)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 13
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614666!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.61933!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.61933!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.614665!))
        Me.tlpMain.Size = New System.Drawing.Size(651, 414)
        Me.tlpMain.TabIndex = 56
        '
        'lblSpecialInform
        '
        Me.lblSpecialInform.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSpecialInform.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblSpecialInform, 4)
        Me.lblSpecialInform.Location = New System.Drawing.Point(13, 5)
        Me.lblSpecialInform.Margin = New System.Windows.Forms.Padding(13, 0, 4, 0)
        Me.lblSpecialInform.Name = "lblSpecialInform"
        Me.lblSpecialInform.Size = New System.Drawing.Size(215, 17)
        Me.lblSpecialInform.TabIndex = 50
        Me.lblSpecialInform.Tag = "SPECIAL"
        Me.lblSpecialInform.Text = "Special label for user information"
        Me.lblSpecialInform.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSupportValidator
        '
        Me.lblSupportValidator.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblSupportValidator.AutoSize = True
        Me.lblSupportValidator.Location = New System.Drawing.Point(33, 32)
        Me.lblSupportValidator.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSupportValidator.Name = "lblSupportValidator"
        Me.lblSupportValidator.Size = New System.Drawing.Size(125, 17)
        Me.lblSupportValidator.TabIndex = 48
        Me.lblSupportValidator.Text = "Supports Validator"
        '
        'lblSupportValidatorText
        '
        Me.lblSupportValidatorText.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSupportValidatorText.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblSupportValidatorText, 2)
        Me.lblSupportValidatorText.Location = New System.Drawing.Point(198, 32)
        Me.lblSupportValidatorText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSupportValidatorText.Name = "lblSupportValidatorText"
        Me.lblSupportValidatorText.Size = New System.Drawing.Size(111, 17)
        Me.lblSupportValidatorText.TabIndex = 49
        Me.lblSupportValidatorText.Text = "No File Selected"
        '
        'lblFilename
        '
        Me.lblFilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFilename.AutoSize = True
        Me.lblFilename.Location = New System.Drawing.Point(93, 64)
        Me.lblFilename.Margin = New System.Windows.Forms.Padding(4, 10, 4, 0)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(65, 17)
        Me.lblFilename.TabIndex = 38
        Me.lblFilename.Text = "Filename"
        '
        'lblUserModified
        '
        Me.lblUserModified.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblUserModified.AutoSize = True
        Me.lblUserModified.Location = New System.Drawing.Point(63, 360)
        Me.lblUserModified.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUserModified.Name = "lblUserModified"
        Me.lblUserModified.Size = New System.Drawing.Size(95, 17)
        Me.lblUserModified.TabIndex = 51
        Me.lblUserModified.Text = "User Modified"
        '
        'lblUserModifiedText
        '
        Me.lblUserModifiedText.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblUserModifiedText.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblUserModifiedText, 2)
        Me.lblUserModifiedText.Location = New System.Drawing.Point(198, 360)
        Me.lblUserModifiedText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUserModifiedText.Name = "lblUserModifiedText"
        Me.lblUserModifiedText.Size = New System.Drawing.Size(111, 17)
        Me.lblUserModifiedText.TabIndex = 52
        Me.lblUserModifiedText.Text = "No File Selected"
        '
        'lblCurrenciesList
        '
        Me.lblCurrenciesList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCurrenciesList.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblCurrenciesList, 2)
        Me.lblCurrenciesList.Location = New System.Drawing.Point(198, 306)
        Me.lblCurrenciesList.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCurrenciesList.Name = "lblCurrenciesList"
        Me.lblCurrenciesList.Size = New System.Drawing.Size(111, 17)
        Me.lblCurrenciesList.TabIndex = 43
        Me.lblCurrenciesList.Text = "No File Selected"
        '
        'lblCurrencies
        '
        Me.lblCurrencies.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblCurrencies.AutoSize = True
        Me.lblCurrencies.Location = New System.Drawing.Point(82, 306)
        Me.lblCurrencies.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCurrencies.Name = "lblCurrencies"
        Me.lblCurrencies.Size = New System.Drawing.Size(76, 17)
        Me.lblCurrencies.TabIndex = 35
        Me.lblCurrencies.Text = "Currencies"
        '
        'lblDatasetFull
        '
        Me.lblDatasetFull.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDatasetFull.AutoSize = True
        Me.lblDatasetFull.Location = New System.Drawing.Point(49, 279)
        Me.lblDatasetFull.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatasetFull.Name = "lblDatasetFull"
        Me.lblDatasetFull.Size = New System.Drawing.Size(109, 17)
        Me.lblDatasetFull.TabIndex = 53
        Me.lblDatasetFull.Text = "Dataset Version"
        '
        'lblDatasetFullText
        '
        Me.lblDatasetFullText.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDatasetFullText.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblDatasetFullText, 2)
        Me.lblDatasetFullText.Location = New System.Drawing.Point(198, 279)
        Me.lblDatasetFullText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatasetFullText.Name = "lblDatasetFullText"
        Me.lblDatasetFullText.Size = New System.Drawing.Size(111, 17)
        Me.lblDatasetFullText.TabIndex = 54
        Me.lblDatasetFullText.Text = "No File Selected"
        '
        'lblInterfacesList
        '
        Me.lblInterfacesList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblInterfacesList.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblInterfacesList, 2)
        Me.lblInterfacesList.Location = New System.Drawing.Point(198, 225)
        Me.lblInterfacesList.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInterfacesList.Name = "lblInterfacesList"
        Me.lblInterfacesList.Size = New System.Drawing.Size(111, 17)
        Me.lblInterfacesList.TabIndex = 44
        Me.lblInterfacesList.Text = "No File Selected"
        '
        'lblIssueNumberValue
        '
        Me.lblIssueNumberValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblIssueNumberValue.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblIssueNumberValue, 2)
        Me.lblIssueNumberValue.Location = New System.Drawing.Point(198, 198)
        Me.lblIssueNumberValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblIssueNumberValue.Name = "lblIssueNumberValue"
        Me.lblIssueNumberValue.Size = New System.Drawing.Size(111, 17)
        Me.lblIssueNumberValue.TabIndex = 41
        Me.lblIssueNumberValue.Text = "No File Selected"
        '
        'lblFirmwareVersionValue
        '
        Me.lblFirmwareVersionValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFirmwareVersionValue.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblFirmwareVersionValue, 2)
        Me.lblFirmwareVersionValue.Location = New System.Drawing.Point(198, 171)
        Me.lblFirmwareVersionValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFirmwareVersionValue.Name = "lblFirmwareVersionValue"
        Me.lblFirmwareVersionValue.Size = New System.Drawing.Size(111, 17)
        Me.lblFirmwareVersionValue.TabIndex = 40
        Me.lblFirmwareVersionValue.Text = "No File Selected"
        '
        'lblInterfaces
        '
        Me.lblInterfaces.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblInterfaces.AutoSize = True
        Me.lblInterfaces.Location = New System.Drawing.Point(88, 225)
        Me.lblInterfaces.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInterfaces.Name = "lblInterfaces"
        Me.lblInterfaces.Size = New System.Drawing.Size(70, 17)
        Me.lblInterfaces.TabIndex = 36
        Me.lblInterfaces.Text = "Interfaces"
        '
        'lblIssueNumber
        '
        Me.lblIssueNumber.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblIssueNumber.AutoSize = True
        Me.lblIssueNumber.Location = New System.Drawing.Point(63, 198)
        Me.lblIssueNumber.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblIssueNumber.Name = "lblIssueNumber"
        Me.lblIssueNumber.Size = New System.Drawing.Size(95, 17)
        Me.lblIssueNumber.TabIndex = 33
        Me.lblIssueNumber.Text = "Issue Number"
        '
        'lblFirmwareVersion
        '
        Me.lblFirmwareVersion.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblFirmwareVersion.AutoSize = True
        Me.lblFirmwareVersion.Location = New System.Drawing.Point(41, 171)
        Me.lblFirmwareVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFirmwareVersion.Name = "lblFirmwareVersion"
        Me.lblFirmwareVersion.Size = New System.Drawing.Size(117, 17)
        Me.lblFirmwareVersion.TabIndex = 32
        Me.lblFirmwareVersion.Text = "Firmware Version"
        '
        'lblFileLocation
        '
        Me.lblFileLocation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileLocation.AutoSize = True
        Me.lblFileLocation.Location = New System.Drawing.Point(70, 120)
        Me.lblFileLocation.Margin = New System.Windows.Forms.Padding(4, 10, 4, 0)
        Me.lblFileLocation.Name = "lblFileLocation"
        Me.lblFileLocation.Size = New System.Drawing.Size(88, 17)
        Me.lblFileLocation.TabIndex = 39
        Me.lblFileLocation.Text = "File Location"
        '
        'wlblFileLocation
        '
        Me.wlblFileLocation.AutoSize = True
        Me.wlblFileLocation.Location = New System.Drawing.Point(198, 120)
        Me.wlblFileLocation.Margin = New System.Windows.Forms.Padding(4, 10, 4, 0)
        Me.wlblFileLocation.Name = "wlblFileLocation"
        Me.wlblFileLocation.Size = New System.Drawing.Size(111, 27)
        Me.wlblFileLocation.TabIndex = 55
        Me.wlblFileLocation.Text = "No File Selected"
        '
        'lblFilenameText
        '
        Me.lblFilenameText.AutoSize = True
        Me.lblFilenameText.Location = New System.Drawing.Point(198, 64)
        Me.lblFilenameText.Margin = New System.Windows.Forms.Padding(4, 10, 4, 0)
        Me.lblFilenameText.Name = "lblFilenameText"
        Me.lblFilenameText.Size = New System.Drawing.Size(111, 27)
        Me.lblFilenameText.TabIndex = 56
        Me.lblFilenameText.Text = "No File Selected"
        '
        'FileDataUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(651, 414)
        Me.Controls.Add(Me.tlpMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FileDataUI"
        Me.Text = "GeneralData"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSpecialInform As System.Windows.Forms.Label
    Friend WithEvents lblUserModifiedText As System.Windows.Forms.Label
    Friend WithEvents lblDatasetFullText As System.Windows.Forms.Label
    Friend WithEvents lblCurrenciesList As System.Windows.Forms.Label
    Friend WithEvents lblSupportValidator As System.Windows.Forms.Label
    Friend WithEvents lblFileLocation As System.Windows.Forms.Label
    Friend WithEvents lblSupportValidatorText As System.Windows.Forms.Label
    Friend WithEvents lblIssueNumberValue As System.Windows.Forms.Label
    Friend WithEvents lblInterfacesList As System.Windows.Forms.Label
    Friend WithEvents lblInterfaces As System.Windows.Forms.Label
    Friend WithEvents lblFilename As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareVersion As System.Windows.Forms.Label
    Friend WithEvents lblIssueNumber As System.Windows.Forms.Label
    Friend WithEvents lblDatasetFull As System.Windows.Forms.Label
    Friend WithEvents lblCurrencies As System.Windows.Forms.Label
    Friend WithEvents lblUserModified As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareVersionValue As System.Windows.Forms.Label
    Friend WithEvents wlblFileLocation As SSPValManager.ZALTARO_Interface.WrappedLabel
    Friend WithEvents lblFilenameText As SSPValManager.ZALTARO_Interface.WrappedLabel
End Class
