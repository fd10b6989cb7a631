<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SetRCLevelDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.txtRCLevel = New System.Windows.Forms.TextBox()
        Me.lblRCPayoutLevel = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.63927!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 59.36073!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Controls.Add(Me.btnSet, 1, 2)
        Me.tlpMain.Controls.Add(Me.txtRCLevel, 1, 1)
        Me.tlpMain.Controls.Add(Me.lblRCPayoutLevel, 0, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 4
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.57143!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpMain.Size = New System.Drawing.Size(292, 182)
        Me.tlpMain.TabIndex = 2
        '
        'btnSet
        '
        Me.btnSet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSet.Location = New System.Drawing.Point(90, 97)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(121, 48)
        Me.btnSet.TabIndex = 15
        Me.btnSet.Text = "Set"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'txtRCLevel
        '
        Me.txtRCLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRCLevel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRCLevel.Location = New System.Drawing.Point(90, 43)
        Me.txtRCLevel.Name = "txtRCLevel"
        Me.txtRCLevel.Size = New System.Drawing.Size(121, 22)
        Me.txtRCLevel.TabIndex = 19
        Me.txtRCLevel.Text = "0"
        Me.txtRCLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRCPayoutLevel
        '
        Me.lblRCPayoutLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblRCPayoutLevel.AutoSize = True
        Me.lblRCPayoutLevel.Location = New System.Drawing.Point(3, 40)
        Me.lblRCPayoutLevel.Name = "lblRCPayoutLevel"
        Me.lblRCPayoutLevel.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblRCPayoutLevel.Size = New System.Drawing.Size(81, 54)
        Me.lblRCPayoutLevel.TabIndex = 18
        Me.lblRCPayoutLevel.Text = "Level"
        Me.lblRCPayoutLevel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SetRCLevelDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 182)
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "SetRCLevelDialog"
        Me.ShowIcon = False
        Me.Text = "Set RC Level"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents txtRCLevel As System.Windows.Forms.TextBox
    Friend WithEvents lblRCPayoutLevel As Label
End Class
