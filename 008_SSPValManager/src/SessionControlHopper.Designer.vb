<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SessionControlHopper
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
        Me.grpStats = New System.Windows.Forms.GroupBox()
        Me.tlpStats = New System.Windows.Forms.TableLayoutPanel()
        Me.grpStats.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpStats
        '
        Me.grpStats.Controls.Add(Me.tlpStats)
        Me.grpStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpStats.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStats.Location = New System.Drawing.Point(0, 0)
        Me.grpStats.Name = "grpStats"
        Me.grpStats.Size = New System.Drawing.Size(166, 140)
        Me.grpStats.TabIndex = 4
        Me.grpStats.TabStop = False
        Me.grpStats.Text = "Session"
        '
        'tlpStats
        '
        Me.tlpStats.ColumnCount = 2
        Me.tlpStats.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.tlpStats.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.tlpStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpStats.Location = New System.Drawing.Point(3, 18)
        Me.tlpStats.Name = "tlpStats"
        Me.tlpStats.RowCount = 4
        Me.tlpStats.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpStats.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpStats.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpStats.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpStats.Size = New System.Drawing.Size(160, 119)
        Me.tlpStats.TabIndex = 0
        '
        'SessionControlHopper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpStats)
        Me.Name = "SessionControlHopper"
        Me.Size = New System.Drawing.Size(166, 140)
        Me.grpStats.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpStats As System.Windows.Forms.GroupBox
    Friend WithEvents tlpStats As System.Windows.Forms.TableLayoutPanel

End Class
