<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReplenishFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReplenishFrm))
        Me.txtReplenish = New System.Windows.Forms.TextBox()
        Me.btnExecuteReplenishCommand = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtReplenish
        '
        Me.txtReplenish.Location = New System.Drawing.Point(91, 134)
        Me.txtReplenish.Name = "txtReplenish"
        Me.txtReplenish.Size = New System.Drawing.Size(91, 20)
        Me.txtReplenish.TabIndex = 0
        Me.txtReplenish.Text = "0"
        Me.txtReplenish.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnExecuteReplenishCommand
        '
        Me.btnExecuteReplenishCommand.Location = New System.Drawing.Point(91, 204)
        Me.btnExecuteReplenishCommand.Name = "btnExecuteReplenishCommand"
        Me.btnExecuteReplenishCommand.Size = New System.Drawing.Size(91, 23)
        Me.btnExecuteReplenishCommand.TabIndex = 1
        Me.btnExecuteReplenishCommand.Text = "REPLENISH"
        Me.btnExecuteReplenishCommand.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(65, 57)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(142, 39)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Number of notes to replenish" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Use 0 to replenish all notes)"
        '
        'ReplenishFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(273, 284)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnExecuteReplenishCommand)
        Me.Controls.Add(Me.txtReplenish)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ReplenishFrm"
        Me.ShowIcon = False
        Me.Text = "REPLENISH"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtReplenish As System.Windows.Forms.TextBox
    Friend WithEvents btnExecuteReplenishCommand As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
