<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LibraryParent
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
        Me.tabMDBData = New System.Windows.Forms.TabPage()
        Me.tabccTalkData = New System.Windows.Forms.TabPage()
        Me.tabSSPData = New System.Windows.Forms.TabPage()
        Me.tabFileData = New System.Windows.Forms.TabPage()
        Me.TabsFileData = New System.Windows.Forms.TabControl()
        Me.toolLibrary = New System.Windows.Forms.ToolStrip()
        Me.btnOpenFile = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnSaveFile = New System.Windows.Forms.ToolStripButton()
        Me.btnReadDevice = New System.Windows.Forms.ToolStripButton()
        Me.btnProgramDevice = New System.Windows.Forms.ToolStripButton()
        Me.TabsFileData.SuspendLayout()
        Me.toolLibrary.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMDBData
        '
        Me.tabMDBData.BackColor = System.Drawing.SystemColors.Control
        Me.tabMDBData.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMDBData.Location = New System.Drawing.Point(4, 28)
        Me.tabMDBData.Margin = New System.Windows.Forms.Padding(4)
        Me.tabMDBData.Name = "tabMDBData"
        Me.tabMDBData.Padding = New System.Windows.Forms.Padding(4)
        Me.tabMDBData.Size = New System.Drawing.Size(653, 414)
        Me.tabMDBData.TabIndex = 3
        Me.tabMDBData.Text = "MDB"
        '
        'tabccTalkData
        '
        Me.tabccTalkData.BackColor = System.Drawing.SystemColors.Control
        Me.tabccTalkData.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabccTalkData.Location = New System.Drawing.Point(4, 28)
        Me.tabccTalkData.Margin = New System.Windows.Forms.Padding(4)
        Me.tabccTalkData.Name = "tabccTalkData"
        Me.tabccTalkData.Padding = New System.Windows.Forms.Padding(4)
        Me.tabccTalkData.Size = New System.Drawing.Size(653, 414)
        Me.tabccTalkData.TabIndex = 2
        Me.tabccTalkData.Text = "ccTalk"
        '
        'tabSSPData
        '
        Me.tabSSPData.BackColor = System.Drawing.SystemColors.Control
        Me.tabSSPData.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabSSPData.Location = New System.Drawing.Point(4, 28)
        Me.tabSSPData.Margin = New System.Windows.Forms.Padding(4)
        Me.tabSSPData.Name = "tabSSPData"
        Me.tabSSPData.Padding = New System.Windows.Forms.Padding(4)
        Me.tabSSPData.Size = New System.Drawing.Size(653, 414)
        Me.tabSSPData.TabIndex = 1
        Me.tabSSPData.Text = "SSP/Pulse"
        '
        'tabFileData
        '
        Me.tabFileData.BackColor = System.Drawing.SystemColors.Control
        Me.tabFileData.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFileData.Location = New System.Drawing.Point(4, 28)
        Me.tabFileData.Margin = New System.Windows.Forms.Padding(4)
        Me.tabFileData.Name = "tabFileData"
        Me.tabFileData.Padding = New System.Windows.Forms.Padding(4)
        Me.tabFileData.Size = New System.Drawing.Size(653, 414)
        Me.tabFileData.TabIndex = 0
        Me.tabFileData.Text = "File Information"
        '
        'TabsFileData
        '
        Me.TabsFileData.Controls.Add(Me.tabFileData)
        Me.TabsFileData.Controls.Add(Me.tabSSPData)
        Me.TabsFileData.Controls.Add(Me.tabccTalkData)
        Me.TabsFileData.Controls.Add(Me.tabMDBData)
        Me.TabsFileData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabsFileData.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabsFileData.Location = New System.Drawing.Point(0, 0)
        Me.TabsFileData.Margin = New System.Windows.Forms.Padding(4)
        Me.TabsFileData.Name = "TabsFileData"
        Me.TabsFileData.SelectedIndex = 0
        Me.TabsFileData.Size = New System.Drawing.Size(661, 446)
        Me.TabsFileData.TabIndex = 45
        '
        'toolLibrary
        '
        Me.toolLibrary.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolLibrary.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOpenFile, Me.btnSaveFile, Me.btnReadDevice, Me.btnProgramDevice})
        Me.toolLibrary.Name = "toolLibrary"
        '
        'btnOpenFile
        '
        Me.btnOpenFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Text = "Open File..."
        '
        'btnSaveFile
        '
        Me.btnSaveFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSaveFile.Enabled = False
        Me.btnSaveFile.Name = "btnSaveFile"
        Me.btnSaveFile.Text = "Save As..."
        '
        'btnReadDevice
        '
        Me.btnReadDevice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnReadDevice.Name = "btnReadDevice"
        Me.btnReadDevice.Text = "Read Device Dataset"
        '
        'btnProgramDevice
        '
        Me.btnProgramDevice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnProgramDevice.Enabled = False
        Me.btnProgramDevice.Name = "btnProgramDevice"
        Me.btnProgramDevice.Text = "Program Device"
        '
        'LibraryParent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 446)
        Me.Controls.Add(Me.TabsFileData)
        Me.Controls.Add(Me.toolLibrary)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "LibraryParent"
        Me.Text = "LibraryParent"
        Me.TabsFileData.ResumeLayout(False)
        Me.toolLibrary.ResumeLayout(False)
        Me.toolLibrary.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tabMDBData As TabPage
    Friend WithEvents tabccTalkData As TabPage
    Friend WithEvents tabSSPData As TabPage
    Friend WithEvents tabFileData As TabPage
    Friend WithEvents TabsFileData As TabControl
    Friend WithEvents toolLibrary As ToolStrip
    Friend WithEvents btnOpenFile As ToolStripSplitButton
    Friend WithEvents btnSaveFile As ToolStripButton
    Friend WithEvents btnReadDevice As ToolStripButton
    Friend WithEvents btnProgramDevice As ToolStripButton
End Class
