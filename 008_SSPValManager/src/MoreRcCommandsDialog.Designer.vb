<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MoreRcCommandsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MoreRcCommandsDialog))
        Me.btnSet_RC_Route = New System.Windows.Forms.Button()
        Me.btnSetRCMode_Replenish = New System.Windows.Forms.Button()
        Me.btnSet_RC_Level = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnSet_RC_Route
        '
        Me.btnSet_RC_Route.Location = New System.Drawing.Point(96, 122)
        Me.btnSet_RC_Route.Name = "btnSet_RC_Route"
        Me.btnSet_RC_Route.Size = New System.Drawing.Size(207, 48)
        Me.btnSet_RC_Route.TabIndex = 2
        Me.btnSet_RC_Route.Text = "Set Replenishment Cassette Route"
        Me.btnSet_RC_Route.UseVisualStyleBackColor = True
        '
        'btnSetRCMode_Replenish
        '
        Me.btnSetRCMode_Replenish.Location = New System.Drawing.Point(96, 30)
        Me.btnSetRCMode_Replenish.Name = "btnSetRCMode_Replenish"
        Me.btnSetRCMode_Replenish.Size = New System.Drawing.Size(207, 60)
        Me.btnSetRCMode_Replenish.TabIndex = 18
        Me.btnSetRCMode_Replenish.Text = "Set Replenishment Cassette Mode to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "REPLENISH"
        Me.btnSetRCMode_Replenish.UseVisualStyleBackColor = True
        '
        'btnSet_RC_Level
        '
        Me.btnSet_RC_Level.Location = New System.Drawing.Point(96, 196)
        Me.btnSet_RC_Level.Name = "btnSet_RC_Level"
        Me.btnSet_RC_Level.Size = New System.Drawing.Size(207, 48)
        Me.btnSet_RC_Level.TabIndex = 19
        Me.btnSet_RC_Level.Text = "Set Replenishment Cassette Level"
        Me.btnSet_RC_Level.UseVisualStyleBackColor = True
        '
        'MoreRcCommandsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(399, 282)
        Me.Controls.Add(Me.btnSet_RC_Level)
        Me.Controls.Add(Me.btnSetRCMode_Replenish)
        Me.Controls.Add(Me.btnSet_RC_Route)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MoreRcCommandsDialog"
        Me.ShowIcon = False
        Me.Text = "More Replenishment Cassette Commands"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnSet_RC_Route As System.Windows.Forms.Button
    Friend WithEvents btnSetRCMode_Replenish As System.Windows.Forms.Button
    Friend WithEvents btnSet_RC_Level As System.Windows.Forms.Button
End Class
