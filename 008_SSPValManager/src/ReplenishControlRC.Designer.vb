<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReplenishControlRC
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
        Me.grpPayoutControls = New System.Windows.Forms.GroupBox()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExecuteReplenishCommand = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtReplenish = New System.Windows.Forms.TextBox()
        Me.grpPayoutControls.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpPayoutControls
        '
        Me.grpPayoutControls.Controls.Add(Me.tlpMain)
        Me.grpPayoutControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPayoutControls.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPayoutControls.Location = New System.Drawing.Point(0, 0)
        Me.grpPayoutControls.Name = "grpPayoutControls"
        Me.grpPayoutControls.Size = New System.Drawing.Size(210, 180)
        Me.grpPayoutControls.TabIndex = 8
        Me.grpPayoutControls.TabStop = False
        Me.grpPayoutControls.Text = "Replenishment Cassette (Replenish)"
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.tlpMain.Controls.Add(Me.btnExecuteReplenishCommand, 1, 4)
        Me.tlpMain.Controls.Add(Me.Label1, 0, 0)
        Me.tlpMain.Controls.Add(Me.txtReplenish, 1, 2)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(3, 18)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 37.73585!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.031446!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.12579!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 7.54717!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.70316!))
        Me.tlpMain.Size = New System.Drawing.Size(204, 159)
        Me.tlpMain.TabIndex = 0
        '
        'btnExecuteReplenishCommand
        '
        Me.btnExecuteReplenishCommand.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExecuteReplenishCommand.Location = New System.Drawing.Point(32, 115)
        Me.btnExecuteReplenishCommand.Name = "btnExecuteReplenishCommand"
        Me.btnExecuteReplenishCommand.Size = New System.Drawing.Size(138, 41)
        Me.btnExecuteReplenishCommand.TabIndex = 5
        Me.btnExecuteReplenishCommand.Text = "Replenish"
        Me.btnExecuteReplenishCommand.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(198, 60)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = vbCrLf & "Number of notes to replenish" & vbCrLf & "(Use 0 to replenish all)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtReplenish
        '
        Me.txtReplenish.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReplenish.Location = New System.Drawing.Point(32, 71)
        Me.txtReplenish.Name = "txtReplenish"
        Me.txtReplenish.Size = New System.Drawing.Size(138, 22)
        Me.txtReplenish.TabIndex = 4
        Me.txtReplenish.Text = "0"
        Me.txtReplenish.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ReplenishControlRC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpPayoutControls)
        Me.Name = "ReplenishControlRC"
        Me.Size = New System.Drawing.Size(210, 180)
        Me.grpPayoutControls.ResumeLayout(False)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpPayoutControls As System.Windows.Forms.GroupBox
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtReplenish As System.Windows.Forms.TextBox
    Friend WithEvents btnExecuteReplenishCommand As System.Windows.Forms.Button
End Class
