<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandTabHelper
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
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.lblCommandValue = New System.Windows.Forms.Label()
        Me.pnlCommandPanel = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 112.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.tlpMain.Controls.Add(Me.lblCommand, 0, 1)
        Me.tlpMain.Controls.Add(Me.lblCommandValue, 1, 1)
        Me.tlpMain.Controls.Add(Me.pnlCommandPanel, 0, 3)
        Me.tlpMain.Controls.Add(Me.btnOK, 2, 4)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 7.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 3.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.tlpMain.Size = New System.Drawing.Size(276, 266)
        Me.tlpMain.TabIndex = 0
        '
        'lblCommand
        '
        Me.lblCommand.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(7, 24)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(62, 13)
        Me.lblCommand.TabIndex = 0
        Me.lblCommand.Text = "Command:"
        '
        'lblCommandValue
        '
        Me.lblCommandValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCommandValue.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblCommandValue, 2)
        Me.lblCommandValue.Location = New System.Drawing.Point(79, 24)
        Me.lblCommandValue.Name = "lblCommandValue"
        Me.lblCommandValue.Size = New System.Drawing.Size(40, 13)
        Me.lblCommandValue.TabIndex = 1
        Me.lblCommandValue.Text = "Label1"
        '
        'pnlCommandPanel
        '
        Me.tlpMain.SetColumnSpan(Me.pnlCommandPanel, 3)
        Me.pnlCommandPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCommandPanel.Location = New System.Drawing.Point(3, 54)
        Me.pnlCommandPanel.Name = "pnlCommandPanel"
        Me.pnlCommandPanel.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlCommandPanel.Size = New System.Drawing.Size(270, 180)
        Me.pnlCommandPanel.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(191, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'CommandTabHelper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(276, 266)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CommandTabHelper"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Command Helper"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents lblCommandValue As System.Windows.Forms.Label
    Friend WithEvents pnlCommandPanel As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
