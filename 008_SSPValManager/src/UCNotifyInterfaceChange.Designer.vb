<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCNotifyInterfaceChange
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
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnStay = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.wlblMessage = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 7
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.5!))
        Me.tlpMain.Controls.Add(Me.btnChange, 5, 3)
        Me.tlpMain.Controls.Add(Me.btnStay, 3, 3)
        Me.tlpMain.Controls.Add(Me.btnCancel, 1, 3)
        Me.tlpMain.Controls.Add(Me.wlblMessage, 1, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 61.11111!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.444445!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.57143!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.494505!))
        Me.tlpMain.Size = New System.Drawing.Size(300, 180)
        Me.tlpMain.TabIndex = 0
        '
        'btnChange
        '
        Me.btnChange.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnChange.Location = New System.Drawing.Point(205, 128)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(75, 39)
        Me.btnChange.TabIndex = 0
        Me.btnChange.Text = "Change Interface"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnStay
        '
        Me.btnStay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnStay.Location = New System.Drawing.Point(111, 128)
        Me.btnStay.Name = "btnStay"
        Me.btnStay.Size = New System.Drawing.Size(75, 39)
        Me.btnStay.TabIndex = 1
        Me.btnStay.Text = "Stay In SSP"
        Me.btnStay.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Location = New System.Drawing.Point(17, 128)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 39)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'wlblMessage
        '
        Me.tlpMain.SetColumnSpan(Me.wlblMessage, 5)
        Me.wlblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wlblMessage.Location = New System.Drawing.Point(13, 26)
        Me.wlblMessage.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.wlblMessage.Name = "wlblMessage"
        Me.wlblMessage.Size = New System.Drawing.Size(272, 70)
        Me.wlblMessage.TabIndex = 3
        Me.wlblMessage.Text = "<INTERFACE> has been selected as the desired interface. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) &
    Global.Microsoft.VisualBasic.ChrW(10) & "Do you want to change to this interface now or stay in SSP?"
        '
        'UCNotifyInterfaceChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UCNotifyInterfaceChange"
        Me.Size = New System.Drawing.Size(300, 180)
        Me.tlpMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnStay As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents wlblMessage As SSPValManager.ZALTARO_Interface.WrappedLabel
End Class
