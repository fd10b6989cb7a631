<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetRCRouteDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetRCRouteDialog))
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.cmbRCValue = New System.Windows.Forms.ComboBox()
        Me.lblRCPayoutValue = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.63927!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 59.36073!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Controls.Add(Me.btnSet, 1, 2)
        Me.tlpMain.Controls.Add(Me.cmbRCValue, 1, 1)
        Me.tlpMain.Controls.Add(Me.lblRCPayoutValue, 0, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 4
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.57143!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 31.42857!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpMain.Size = New System.Drawing.Size(292, 182)
        Me.tlpMain.TabIndex = 1
        '
        'btnSet
        '
        Me.btnSet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSet.Location = New System.Drawing.Point(91, 102)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(122, 44)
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
        Me.cmbRCValue.Location = New System.Drawing.Point(91, 40)
        Me.cmbRCValue.Name = "cmbRCValue"
        Me.cmbRCValue.Size = New System.Drawing.Size(122, 21)
        Me.cmbRCValue.TabIndex = 17
        '
        'lblRCPayoutValue
        '
        Me.lblRCPayoutValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblRCPayoutValue.AutoSize = True
        Me.lblRCPayoutValue.Location = New System.Drawing.Point(3, 37)
        Me.lblRCPayoutValue.Name = "lblRCPayoutValue"
        Me.lblRCPayoutValue.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblRCPayoutValue.Size = New System.Drawing.Size(82, 62)
        Me.lblRCPayoutValue.TabIndex = 16
        Me.lblRCPayoutValue.Text = "Country"
        Me.lblRCPayoutValue.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SetRCRouteDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 182)
        Me.Controls.Add(Me.tlpMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SetRCRouteDialog"
        Me.ShowIcon = False
        Me.Text = "Set RC Route"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents cmbRCValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblRCPayoutValue As System.Windows.Forms.Label
End Class
