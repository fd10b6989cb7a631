<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetRcRouteAndLevelDialog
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
        Me.txtRCLevel = New System.Windows.Forms.TextBox()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.cmbRCValue = New System.Windows.Forms.ComboBox()
        Me.lblRCPayoutValue = New System.Windows.Forms.Label()
        Me.lblRCPayoutLevel = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.Controls.Add(Me.txtRCLevel, 1, 2)
        Me.tlpMain.Controls.Add(Me.btnSet, 1, 3)
        Me.tlpMain.Controls.Add(Me.cmbRCValue, 1, 1)
        Me.tlpMain.Controls.Add(Me.lblRCPayoutValue, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblRCPayoutLevel, 0, 2)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.0!))
        Me.tlpMain.Size = New System.Drawing.Size(334, 211)
        Me.tlpMain.TabIndex = 2
        '
        'txtRCLevel
        '
        Me.txtRCLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRCLevel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRCLevel.Location = New System.Drawing.Point(119, 80)
        Me.txtRCLevel.Name = "txtRCLevel"
        Me.txtRCLevel.Size = New System.Drawing.Size(127, 22)
        Me.txtRCLevel.TabIndex = 21
        Me.txtRCLevel.Text = "0"
        Me.txtRCLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSet
        '
        Me.btnSet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSet.Location = New System.Drawing.Point(119, 132)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(127, 46)
        Me.btnSet.TabIndex = 15
        Me.btnSet.Text = "Set"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'cmbRCValue
        '
        Me.cmbRCValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbRCValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRCValue.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbRCValue.ItemHeight = 13
        Me.cmbRCValue.Location = New System.Drawing.Point(119, 28)
        Me.cmbRCValue.Name = "cmbRCValue"
        Me.cmbRCValue.Size = New System.Drawing.Size(127, 21)
        Me.cmbRCValue.TabIndex = 17
        '
        'lblRCPayoutValue
        '
        Me.lblRCPayoutValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRCPayoutValue.AutoSize = True
        Me.lblRCPayoutValue.Location = New System.Drawing.Point(3, 25)
        Me.lblRCPayoutValue.Name = "lblRCPayoutValue"
        Me.lblRCPayoutValue.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblRCPayoutValue.Size = New System.Drawing.Size(110, 52)
        Me.lblRCPayoutValue.TabIndex = 16
        Me.lblRCPayoutValue.Text = "Country"
        Me.lblRCPayoutValue.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblRCPayoutLevel
        '
        Me.lblRCPayoutLevel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRCPayoutLevel.AutoSize = True
        Me.lblRCPayoutLevel.Location = New System.Drawing.Point(3, 77)
        Me.lblRCPayoutLevel.Name = "lblRCPayoutLevel"
        Me.lblRCPayoutLevel.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblRCPayoutLevel.Size = New System.Drawing.Size(110, 52)
        Me.lblRCPayoutLevel.TabIndex = 20
        Me.lblRCPayoutLevel.Text = "Level"
        Me.lblRCPayoutLevel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SetRcRouteAndLevelDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 211)
        Me.Controls.Add(Me.tlpMain)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(350, 250)
        Me.Name = "SetRcRouteAndLevelDialog"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set RC Mode To Dispense"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents btnSet As Button
    Friend WithEvents cmbRCValue As ComboBox
    Friend WithEvents lblRCPayoutValue As Label
    Friend WithEvents txtRCLevel As TextBox
    Friend WithEvents lblRCPayoutLevel As Label
End Class
