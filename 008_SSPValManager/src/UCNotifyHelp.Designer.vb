<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCNotifyHelp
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
        Me.btnStay = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.wlblMessage = New SSPValManager.ZALTARO_Interface.WrappedLabel()
        Me.SuspendLayout()
        '
        'btnStay
        '
        Me.btnStay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnStay.Location = New System.Drawing.Point(209, 144)
        Me.btnStay.Name = "btnStay"
        Me.btnStay.Size = New System.Drawing.Size(75, 21)
        Me.btnStay.TabIndex = 11
        Me.btnStay.Text = "OK"
        Me.btnStay.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(14, 144)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(154, 13)
        Me.LinkLabel1.TabIndex = 13
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "This does not resolve my issue."
        '
        'wlblMessage
        '
        Me.wlblMessage.AutoSize = True
        Me.wlblMessage.Location = New System.Drawing.Point(14, 5)
        Me.wlblMessage.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.wlblMessage.Name = "wlblMessage"
        Me.wlblMessage.Size = New System.Drawing.Size(10, 13)
        Me.wlblMessage.TabIndex = 12
        Me.wlblMessage.Text = "-"
        '
        'UCNotifyHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.wlblMessage)
        Me.Controls.Add(Me.btnStay)
        Me.Name = "UCNotifyHelp"
        Me.Size = New System.Drawing.Size(300, 180)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wlblMessage As SSPValManager.ZALTARO_Interface.WrappedLabel
    Friend WithEvents btnStay As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
