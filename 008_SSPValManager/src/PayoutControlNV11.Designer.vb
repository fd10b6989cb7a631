<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PayoutControlNV11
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
        Me.btnStackLast = New System.Windows.Forms.Button()
        Me.btnPayoutLast = New System.Windows.Forms.Button()
        Me.grpPayoutControls.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpPayoutControls
        '
        Me.grpPayoutControls.Controls.Add(Me.tlpMain)
        Me.grpPayoutControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPayoutControls.Location = New System.Drawing.Point(0, 0)
        Me.grpPayoutControls.Name = "grpPayoutControls"
        Me.grpPayoutControls.Size = New System.Drawing.Size(166, 140)
        Me.grpPayoutControls.TabIndex = 6
        Me.grpPayoutControls.TabStop = False
        Me.grpPayoutControls.Text = "Payout Controls"
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpMain.Controls.Add(Me.btnStackLast, 1, 1)
        Me.tlpMain.Controls.Add(Me.btnPayoutLast, 1, 3)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(3, 16)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.Size = New System.Drawing.Size(160, 121)
        Me.tlpMain.TabIndex = 0
        '
        'btnStackLast
        '
        Me.btnStackLast.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStackLast.Location = New System.Drawing.Point(27, 15)
        Me.btnStackLast.Name = "btnStackLast"
        Me.btnStackLast.Size = New System.Drawing.Size(106, 36)
        Me.btnStackLast.TabIndex = 0
        Me.btnStackLast.Tag = "Stack Last Note"
        Me.btnStackLast.Text = "Stack Last Note"
        Me.btnStackLast.UseVisualStyleBackColor = True
        '
        'btnPayoutLast
        '
        Me.btnPayoutLast.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPayoutLast.Location = New System.Drawing.Point(27, 69)
        Me.btnPayoutLast.Name = "btnPayoutLast"
        Me.btnPayoutLast.Size = New System.Drawing.Size(106, 36)
        Me.btnPayoutLast.TabIndex = 1
        Me.btnPayoutLast.Tag = "Pay Last Note"
        Me.btnPayoutLast.Text = "Pay Last Note"
        Me.btnPayoutLast.UseVisualStyleBackColor = True
        '
        'NV11PayoutControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpPayoutControls)
        Me.Name = "NV11PayoutControl"
        Me.Size = New System.Drawing.Size(166, 140)
        Me.grpPayoutControls.ResumeLayout(False)
        Me.tlpMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpPayoutControls As System.Windows.Forms.GroupBox
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnStackLast As Button
    Friend WithEvents btnPayoutLast As Button

End Class
