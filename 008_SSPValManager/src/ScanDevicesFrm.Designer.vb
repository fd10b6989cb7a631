<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScanDevicesFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScanDevicesFrm))
        Me.ScanResultsText = New System.Windows.Forms.TextBox()
        Me.FormTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ResultsGroupBox = New System.Windows.Forms.GroupBox()
        Me.FormTableLayoutPanel.SuspendLayout()
        Me.ResultsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ScanResultsText
        '
        Me.ScanResultsText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ScanResultsText.BackColor = System.Drawing.SystemColors.Menu
        Me.ScanResultsText.Location = New System.Drawing.Point(6, 18)
        Me.ScanResultsText.Multiline = True
        Me.ScanResultsText.Name = "ScanResultsText"
        Me.ScanResultsText.ReadOnly = True
        Me.ScanResultsText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ScanResultsText.Size = New System.Drawing.Size(239, 219)
        Me.ScanResultsText.TabIndex = 4
        '
        'FormTableLayoutPanel
        '
        Me.FormTableLayoutPanel.ColumnCount = 2
        Me.FormTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.762115!))
        Me.FormTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 98.23788!))
        Me.FormTableLayoutPanel.Controls.Add(Me.ResultsGroupBox, 1, 0)
        Me.FormTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormTableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.FormTableLayoutPanel.Name = "FormTableLayoutPanel"
        Me.FormTableLayoutPanel.RowCount = 1
        Me.FormTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.10788!))
        Me.FormTableLayoutPanel.Size = New System.Drawing.Size(264, 252)
        Me.FormTableLayoutPanel.TabIndex = 6
        '
        'ResultsGroupBox
        '
        Me.ResultsGroupBox.AutoSize = True
        Me.ResultsGroupBox.Controls.Add(Me.ScanResultsText)
        Me.ResultsGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsGroupBox.Location = New System.Drawing.Point(7, 3)
        Me.ResultsGroupBox.Name = "ResultsGroupBox"
        Me.ResultsGroupBox.Size = New System.Drawing.Size(254, 246)
        Me.ResultsGroupBox.TabIndex = 7
        Me.ResultsGroupBox.TabStop = False
        Me.ResultsGroupBox.Text = "Scan Results"
        '
        'ScanDevicesFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(264, 252)
        Me.Controls.Add(Me.FormTableLayoutPanel)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ScanDevicesFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Validator Manager - Searching..."
        Me.FormTableLayoutPanel.ResumeLayout(False)
        Me.FormTableLayoutPanel.PerformLayout()
        Me.ResultsGroupBox.ResumeLayout(False)
        Me.ResultsGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ScanResultsText As System.Windows.Forms.TextBox
    Friend WithEvents FormTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ResultsGroupBox As System.Windows.Forms.GroupBox

End Class
