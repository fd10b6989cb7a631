<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RunTabFrmNew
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
        Me.pnlGraph = New SSPValManager.ZALTARO_Interface.GraphPanel()
        Me.lblDevice = New System.Windows.Forms.Label()
        Me.pnlChannels = New System.Windows.Forms.Panel()
        Me.flpRunControls = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlCommands = New System.Windows.Forms.Panel()
        Me.tlpMain.SuspendLayout()
        Me.pnlGraph.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 2
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tlpMain.Controls.Add(Me.pnlGraph, 0, 0)
        Me.tlpMain.Controls.Add(Me.pnlChannels, 0, 1)
        Me.tlpMain.Controls.Add(Me.flpRunControls, 0, 2)
        Me.tlpMain.Controls.Add(Me.pnlCommands, 1, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 3
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpMain.SetRowSpan(Me.pnlCommands, 3)
        Me.tlpMain.Size = New System.Drawing.Size(960, 580)
        Me.tlpMain.TabIndex = 0
        '
        'pnlGraph
        '
        Me.pnlGraph.Controls.Add(Me.lblDevice)
        Me.pnlGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGraph.Name = "pnlGraph"
        Me.pnlGraph.TabIndex = 0
        '
        'lblDevice
        '
        Me.lblDevice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDevice.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.TabIndex = 0
        Me.lblDevice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlChannels
        '
        Me.pnlChannels.AutoScroll = True
        Me.pnlChannels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChannels.Name = "pnlChannels"
        Me.pnlChannels.TabIndex = 1
        '
        'flpRunControls
        '
        Me.flpRunControls.AutoScroll = True
        Me.flpRunControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpRunControls.Name = "flpRunControls"
        Me.flpRunControls.TabIndex = 2
        '
        'pnlCommands
        '
        Me.pnlCommands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCommands.Name = "pnlCommands"
        Me.pnlCommands.TabIndex = 3
        '
        'RunTabFrmNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(960, 580)
        Me.Controls.Add(Me.tlpMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "RunTabFrmNew"
        Me.Text = "Run"
        Me.tlpMain.ResumeLayout(False)
        Me.pnlGraph.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlGraph As SSPValManager.ZALTARO_Interface.GraphPanel
    Friend WithEvents lblDevice As System.Windows.Forms.Label
    Friend WithEvents pnlChannels As System.Windows.Forms.Panel
    Friend WithEvents flpRunControls As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlCommands As System.Windows.Forms.Panel
End Class
