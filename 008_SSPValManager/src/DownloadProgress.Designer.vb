<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DownloadProgress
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
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.pbarDownload = New System.Windows.Forms.ProgressBar()
        Me.wlblFilePathValue = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblDownloadProgressValue = New System.Windows.Forms.Label()
        Me.lblDownloadProgress = New System.Windows.Forms.Label()
        Me.lblFilePath = New System.Windows.Forms.Label()
        Me.lblTimeElapsed = New System.Windows.Forms.Label()
        Me.lblTimeElapsedValue = New System.Windows.Forms.Label()
        Me.lblTransferRate = New System.Windows.Forms.Label()
        Me.lblTransferRateValue = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 5
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.tlpMain.Controls.Add(Me.pbarDownload, 1, 2)
        Me.tlpMain.Controls.Add(Me.wlblFilePathValue, 1, 1)
        Me.tlpMain.Controls.Add(Me.btnClose, 2, 6)
        Me.tlpMain.Controls.Add(Me.lblDownloadProgressValue, 2, 3)
        Me.tlpMain.Controls.Add(Me.lblDownloadProgress, 1, 3)
        Me.tlpMain.Controls.Add(Me.lblFilePath, 1, 0)
        Me.tlpMain.Controls.Add(Me.lblTimeElapsed, 1, 4)
        Me.tlpMain.Controls.Add(Me.lblTimeElapsedValue, 2, 4)
        Me.tlpMain.Controls.Add(Me.lblTransferRate, 1, 5)
        Me.tlpMain.Controls.Add(Me.lblTransferRateValue, 2, 5)
        Me.tlpMain.Location = New System.Drawing.Point(3, 3)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 7
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.0!))
        Me.tlpMain.Size = New System.Drawing.Size(274, 194)
        Me.tlpMain.TabIndex = 0
        '
        'pbarDownload
        '
        Me.tlpMain.SetColumnSpan(Me.pbarDownload, 3)
        Me.pbarDownload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbarDownload.Location = New System.Drawing.Point(16, 66)
        Me.pbarDownload.Name = "pbarDownload"
        Me.pbarDownload.Size = New System.Drawing.Size(240, 19)
        Me.pbarDownload.TabIndex = 1
        '
        'wlblFilePathValue
        '
        Me.tlpMain.SetColumnSpan(Me.wlblFilePathValue, 3)
        Me.wlblFilePathValue.Location = New System.Drawing.Point(16, 28)
        Me.wlblFilePathValue.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.wlblFilePathValue.Name = "wlblFilePathValue"
        Me.wlblFilePathValue.Size = New System.Drawing.Size(240, 16)
        Me.wlblFilePathValue.TabIndex = 4
        Me.wlblFilePathValue.Text = "file path"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(98, 170)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 21)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblDownloadProgressValue
        '
        Me.lblDownloadProgressValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDownloadProgressValue.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblDownloadProgressValue, 2)
        Me.lblDownloadProgressValue.Location = New System.Drawing.Point(98, 94)
        Me.lblDownloadProgressValue.Name = "lblDownloadProgressValue"
        Me.lblDownloadProgressValue.Size = New System.Drawing.Size(47, 13)
        Me.lblDownloadProgressValue.TabIndex = 2
        Me.lblDownloadProgressValue.Text = "progress"
        '
        'lblDownloadProgress
        '
        Me.lblDownloadProgress.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDownloadProgress.AutoSize = True
        Me.lblDownloadProgress.Location = New System.Drawing.Point(22, 94)
        Me.lblDownloadProgress.Name = "lblDownloadProgress"
        Me.lblDownloadProgress.Size = New System.Drawing.Size(70, 13)
        Me.lblDownloadProgress.TabIndex = 5
        Me.lblDownloadProgress.Text = "Downloaded:"
        '
        'lblFilePath
        '
        Me.lblFilePath.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFilePath.AutoSize = True
        Me.lblFilePath.Location = New System.Drawing.Point(16, 6)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(74, 13)
        Me.lblFilePath.TabIndex = 6
        Me.lblFilePath.Text = "Download To:"
        '
        'lblTimeElapsed
        '
        Me.lblTimeElapsed.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblTimeElapsed.AutoSize = True
        Me.lblTimeElapsed.Location = New System.Drawing.Point(18, 119)
        Me.lblTimeElapsed.Name = "lblTimeElapsed"
        Me.lblTimeElapsed.Size = New System.Drawing.Size(74, 13)
        Me.lblTimeElapsed.TabIndex = 7
        Me.lblTimeElapsed.Text = "Time Elapsed:"
        '
        'lblTimeElapsedValue
        '
        Me.lblTimeElapsedValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblTimeElapsedValue.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblTimeElapsedValue, 2)
        Me.lblTimeElapsedValue.Location = New System.Drawing.Point(98, 119)
        Me.lblTimeElapsedValue.Name = "lblTimeElapsedValue"
        Me.lblTimeElapsedValue.Size = New System.Drawing.Size(44, 13)
        Me.lblTimeElapsedValue.TabIndex = 8
        Me.lblTimeElapsedValue.Text = "elapsed"
        '
        'lblTransferRate
        '
        Me.lblTransferRate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblTransferRate.AutoSize = True
        Me.lblTransferRate.Location = New System.Drawing.Point(17, 146)
        Me.lblTransferRate.Name = "lblTransferRate"
        Me.lblTransferRate.Size = New System.Drawing.Size(75, 13)
        Me.lblTransferRate.TabIndex = 9
        Me.lblTransferRate.Text = "Transfer Rate:"
        '
        'lblTransferRateValue
        '
        Me.lblTransferRateValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblTransferRateValue.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblTransferRateValue, 2)
        Me.lblTransferRateValue.Location = New System.Drawing.Point(98, 146)
        Me.lblTransferRateValue.Name = "lblTransferRateValue"
        Me.lblTransferRateValue.Size = New System.Drawing.Size(36, 13)
        Me.lblTransferRateValue.TabIndex = 10
        Me.lblTransferRateValue.Text = "speed"
        '
        'DownloadProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "DownloadProgress"
        Me.Size = New System.Drawing.Size(280, 200)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents btnClose As Button
    Friend WithEvents pbarDownload As ProgressBar
    Friend WithEvents lblDownloadProgressValue As Label
    Friend WithEvents wlblFilePathValue As ZALTARO_Interface.WrappedLabel
    Friend WithEvents lblDownloadProgress As Label
    Friend WithEvents lblFilePath As Label
    Friend WithEvents lblTimeElapsed As Label
    Friend WithEvents lblTimeElapsedValue As Label
    Friend WithEvents lblTransferRate As Label
    Friend WithEvents lblTransferRateValue As Label
End Class
