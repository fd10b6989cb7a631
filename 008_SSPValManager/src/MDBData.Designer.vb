<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDBData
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
        Me.grpMDBSettings = New System.Windows.Forms.GroupBox()
        Me.tlpMDBSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMDBMulti = New System.Windows.Forms.Label()
        Me.lblMDBCountryCode = New System.Windows.Forms.Label()
        Me.lblMDBDecimal = New System.Windows.Forms.Label()
        Me.txtMDBValueMulti = New System.Windows.Forms.TextBox()
        Me.txtMDBDecimalPlaces = New System.Windows.Forms.TextBox()
        Me.txtMDBCountryCode = New System.Windows.Forms.TextBox()
        Me.tlpMain.SuspendLayout()
        Me.grpMDBSettings.SuspendLayout()
        Me.tlpMDBSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 2
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.86066!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 39.13934!))
        Me.tlpMain.Controls.Add(Me.grpMDBSettings, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 43.75!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 56.25!))
        Me.tlpMain.Size = New System.Drawing.Size(488, 336)
        Me.tlpMain.TabIndex = 34
        '
        'grpMDBSettings
        '
        Me.grpMDBSettings.Controls.Add(Me.tlpMDBSettings)
        Me.grpMDBSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMDBSettings.Location = New System.Drawing.Point(3, 3)
        Me.grpMDBSettings.Name = "grpMDBSettings"
        Me.grpMDBSettings.Size = New System.Drawing.Size(291, 141)
        Me.grpMDBSettings.TabIndex = 32
        Me.grpMDBSettings.TabStop = False
        Me.grpMDBSettings.Text = "MDB Settings"
        '
        'tlpMDBSettings
        '
        Me.tlpMDBSettings.ColumnCount = 2
        Me.tlpMDBSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.tlpMDBSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 131.0!))
        Me.tlpMDBSettings.Controls.Add(Me.lblMDBMulti, 0, 2)
        Me.tlpMDBSettings.Controls.Add(Me.lblMDBCountryCode, 0, 1)
        Me.tlpMDBSettings.Controls.Add(Me.lblMDBDecimal, 0, 0)
        Me.tlpMDBSettings.Controls.Add(Me.txtMDBValueMulti, 1, 2)
        Me.tlpMDBSettings.Controls.Add(Me.txtMDBDecimalPlaces, 1, 0)
        Me.tlpMDBSettings.Controls.Add(Me.txtMDBCountryCode, 1, 1)
        Me.tlpMDBSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMDBSettings.Location = New System.Drawing.Point(3, 22)
        Me.tlpMDBSettings.Name = "tlpMDBSettings"
        Me.tlpMDBSettings.RowCount = 3
        Me.tlpMDBSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpMDBSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpMDBSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpMDBSettings.Size = New System.Drawing.Size(285, 116)
        Me.tlpMDBSettings.TabIndex = 0
        '
        'lblMDBMulti
        '
        Me.lblMDBMulti.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblMDBMulti.AutoSize = True
        Me.lblMDBMulti.Location = New System.Drawing.Point(12, 86)
        Me.lblMDBMulti.Margin = New System.Windows.Forms.Padding(3)
        Me.lblMDBMulti.Name = "lblMDBMulti"
        Me.lblMDBMulti.Size = New System.Drawing.Size(139, 19)
        Me.lblMDBMulti.TabIndex = 26
        Me.lblMDBMulti.Text = "MDB Value Multiplier"
        Me.lblMDBMulti.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMDBCountryCode
        '
        Me.lblMDBCountryCode.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblMDBCountryCode.AutoSize = True
        Me.lblMDBCountryCode.Location = New System.Drawing.Point(21, 47)
        Me.lblMDBCountryCode.Margin = New System.Windows.Forms.Padding(3)
        Me.lblMDBCountryCode.Name = "lblMDBCountryCode"
        Me.lblMDBCountryCode.Size = New System.Drawing.Size(130, 19)
        Me.lblMDBCountryCode.TabIndex = 27
        Me.lblMDBCountryCode.Text = "MDB Country Code"
        Me.lblMDBCountryCode.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMDBDecimal
        '
        Me.lblMDBDecimal.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblMDBDecimal.AutoSize = True
        Me.lblMDBDecimal.Location = New System.Drawing.Point(18, 9)
        Me.lblMDBDecimal.Name = "lblMDBDecimal"
        Me.lblMDBDecimal.Size = New System.Drawing.Size(133, 19)
        Me.lblMDBDecimal.TabIndex = 28
        Me.lblMDBDecimal.Text = "MDB Decimal Places"
        Me.lblMDBDecimal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtMDBValueMulti
        '
        Me.txtMDBValueMulti.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMDBValueMulti.Location = New System.Drawing.Point(157, 83)
        Me.txtMDBValueMulti.MaximumSize = New System.Drawing.Size(66, 20)
        Me.txtMDBValueMulti.MaxLength = 5
        Me.txtMDBValueMulti.Name = "txtMDBValueMulti"
        Me.txtMDBValueMulti.Size = New System.Drawing.Size(66, 20)
        Me.txtMDBValueMulti.TabIndex = 30
        '
        'txtMDBDecimalPlaces
        '
        Me.txtMDBDecimalPlaces.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMDBDecimalPlaces.Location = New System.Drawing.Point(157, 6)
        Me.txtMDBDecimalPlaces.MaximumSize = New System.Drawing.Size(66, 20)
        Me.txtMDBDecimalPlaces.MaxLength = 3
        Me.txtMDBDecimalPlaces.Name = "txtMDBDecimalPlaces"
        Me.txtMDBDecimalPlaces.Size = New System.Drawing.Size(66, 20)
        Me.txtMDBDecimalPlaces.TabIndex = 31
        '
        'txtMDBCountryCode
        '
        Me.txtMDBCountryCode.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMDBCountryCode.Location = New System.Drawing.Point(157, 44)
        Me.txtMDBCountryCode.MaximumSize = New System.Drawing.Size(66, 20)
        Me.txtMDBCountryCode.MaxLength = 4
        Me.txtMDBCountryCode.Name = "txtMDBCountryCode"
        Me.txtMDBCountryCode.Size = New System.Drawing.Size(66, 20)
        Me.txtMDBCountryCode.TabIndex = 29
        '
        'MDBData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 336)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "MDBData"
        Me.Text = "MDBData"
        Me.tlpMain.ResumeLayout(False)
        Me.grpMDBSettings.ResumeLayout(False)
        Me.tlpMDBSettings.ResumeLayout(False)
        Me.tlpMDBSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpMDBSettings As System.Windows.Forms.GroupBox
    Friend WithEvents tlpMDBSettings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblMDBMulti As System.Windows.Forms.Label
    Friend WithEvents lblMDBCountryCode As System.Windows.Forms.Label
    Friend WithEvents lblMDBDecimal As System.Windows.Forms.Label
    Friend WithEvents txtMDBValueMulti As System.Windows.Forms.TextBox
    Friend WithEvents txtMDBDecimalPlaces As System.Windows.Forms.TextBox
    Friend WithEvents txtMDBCountryCode As System.Windows.Forms.TextBox
End Class
