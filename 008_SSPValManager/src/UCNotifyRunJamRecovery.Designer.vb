<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCNotifyRunJamRecovery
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
        Me.chkBoxRestart = New System.Windows.Forms.CheckBox()
        Me.btnStay = New System.Windows.Forms.Button()
        Me.lblMsg1 = New System.Windows.Forms.Label()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.AutoSize = True
        Me.tlpMain.ColumnCount = 7
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.5!))
        Me.tlpMain.Controls.Add(Me.chkBoxRestart, 3, 3)
        Me.tlpMain.Controls.Add(Me.btnStay, 5, 3)
        Me.tlpMain.Controls.Add(Me.lblMsg1, 1, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(4)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 76.50428!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.156522!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.78272!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 3.556476!))
        Me.tlpMain.Size = New System.Drawing.Size(533, 319)
        Me.tlpMain.TabIndex = 5
        '
        'chkBoxRestart
        '
        Me.chkBoxRestart.AutoSize = True
        Me.chkBoxRestart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkBoxRestart.Enabled = False
        Me.chkBoxRestart.Location = New System.Drawing.Point(187, 261)
        Me.chkBoxRestart.Name = "chkBoxRestart"
        Me.chkBoxRestart.Size = New System.Drawing.Size(153, 42)
        Me.chkBoxRestart.TabIndex = 8
        Me.chkBoxRestart.Text = "Restart"
        Me.chkBoxRestart.UseVisualStyleBackColor = True
        '
        'btnStay
        '
        Me.btnStay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnStay.Location = New System.Drawing.Point(379, 269)
        Me.btnStay.Margin = New System.Windows.Forms.Padding(4)
        Me.btnStay.Name = "btnStay"
        Me.btnStay.Size = New System.Drawing.Size(100, 25)
        Me.btnStay.TabIndex = 7
        Me.btnStay.Text = "OK"
        Me.btnStay.UseVisualStyleBackColor = True
        '
        'lblMsg1
        '
        Me.lblMsg1.AutoSize = True
        Me.lblMsg1.BackColor = System.Drawing.SystemColors.Control
        Me.tlpMain.SetColumnSpan(Me.lblMsg1, 5)
        Me.lblMsg1.Location = New System.Drawing.Point(21, 10)
        Me.lblMsg1.Name = "lblMsg1"
        Me.lblMsg1.Size = New System.Drawing.Size(51, 17)
        Me.lblMsg1.TabIndex = 5
        Me.lblMsg1.Text = "Label1"
        '
        'UCNotifyRunJamRecovery
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.tlpMain)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "UCNotifyRunJamRecovery"
        Me.Size = New System.Drawing.Size(533, 319)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wlblMessage As Global.SSPValManager.ZALTARO_Interface.WrappedLabel
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnStay As System.Windows.Forms.Button
    Friend WithEvents lblMsg1 As System.Windows.Forms.Label
    Friend WithEvents chkBoxRestart As System.Windows.Forms.CheckBox

End Class
