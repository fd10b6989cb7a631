<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TEBSTabFrm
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
        Dim lstgrpChannelCounts As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Note Counts", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TEBSTabFrm))
        Me.grpTransactionData = New System.Windows.Forms.GroupBox()
        Me.tlpTransactionData = New System.Windows.Forms.TableLayoutPanel()
        Me.btnFirst = New System.Windows.Forms.Button()
        Me.lblCurrentMaxPage = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.lstBottom = New System.Windows.Forms.ListView()
        Me.lstcol_value = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstcol_data = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.lblNoData = New System.Windows.Forms.Label()
        Me.grpTransactionData.SuspendLayout()
        Me.tlpTransactionData.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpTransactionData
        '
        Me.grpTransactionData.Controls.Add(Me.tlpTransactionData)
        Me.grpTransactionData.Location = New System.Drawing.Point(12, 12)
        Me.grpTransactionData.Name = "grpTransactionData"
        Me.grpTransactionData.Size = New System.Drawing.Size(332, 550)
        Me.grpTransactionData.TabIndex = 1
        Me.grpTransactionData.TabStop = False
        Me.grpTransactionData.Text = "Transaction Data"
        '
        'tlpTransactionData
        '
        Me.tlpTransactionData.ColumnCount = 5
        Me.tlpTransactionData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpTransactionData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpTransactionData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpTransactionData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpTransactionData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpTransactionData.Controls.Add(Me.btnFirst, 0, 2)
        Me.tlpTransactionData.Controls.Add(Me.lblCurrentMaxPage, 2, 2)
        Me.tlpTransactionData.Controls.Add(Me.btnNext, 3, 2)
        Me.tlpTransactionData.Controls.Add(Me.btnLast, 4, 2)
        Me.tlpTransactionData.Controls.Add(Me.lstBottom, 0, 1)
        Me.tlpTransactionData.Controls.Add(Me.btnPrev, 1, 2)
        Me.tlpTransactionData.Controls.Add(Me.btnRefresh, 4, 0)
        Me.tlpTransactionData.Controls.Add(Me.lblNoData, 1, 0)
        Me.tlpTransactionData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTransactionData.Location = New System.Drawing.Point(3, 18)
        Me.tlpTransactionData.Name = "tlpTransactionData"
        Me.tlpTransactionData.RowCount = 3
        Me.tlpTransactionData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.293005!))
        Me.tlpTransactionData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 86.20038!))
        Me.tlpTransactionData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.tlpTransactionData.Size = New System.Drawing.Size(326, 529)
        Me.tlpTransactionData.TabIndex = 0
        '
        'btnFirst
        '
        Me.btnFirst.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFirst.Location = New System.Drawing.Point(15, 489)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(35, 35)
        Me.btnFirst.TabIndex = 0
        Me.btnFirst.Text = "<<"
        Me.btnFirst.UseVisualStyleBackColor = True
        '
        'lblCurrentMaxPage
        '
        Me.lblCurrentMaxPage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentMaxPage.AutoSize = True
        Me.lblCurrentMaxPage.Location = New System.Drawing.Point(133, 489)
        Me.lblCurrentMaxPage.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblCurrentMaxPage.Name = "lblCurrentMaxPage"
        Me.lblCurrentMaxPage.Size = New System.Drawing.Size(59, 35)
        Me.lblCurrentMaxPage.TabIndex = 4
        Me.lblCurrentMaxPage.Text = "1 / 5"
        Me.lblCurrentMaxPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNext
        '
        Me.btnNext.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNext.Location = New System.Drawing.Point(210, 489)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(35, 35)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = ">"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnLast
        '
        Me.btnLast.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLast.Location = New System.Drawing.Point(275, 489)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(36, 35)
        Me.btnLast.TabIndex = 3
        Me.btnLast.Text = ">>"
        Me.btnLast.UseVisualStyleBackColor = True
        '
        'lstBottom
        '
        Me.lstBottom.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lstcol_value, Me.lstcol_data})
        Me.tlpTransactionData.SetColumnSpan(Me.lstBottom, 5)
        Me.lstBottom.Dock = System.Windows.Forms.DockStyle.Fill
        lstgrpChannelCounts.Header = "Note Counts"
        lstgrpChannelCounts.Name = "lstgrpChannelCounts"
        Me.lstBottom.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {lstgrpChannelCounts})
        Me.lstBottom.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstBottom.Location = New System.Drawing.Point(3, 31)
        Me.lstBottom.Name = "lstBottom"
        Me.lstBottom.Scrollable = False
        Me.lstBottom.Size = New System.Drawing.Size(320, 450)
        Me.lstBottom.TabIndex = 5
        Me.lstBottom.UseCompatibleStateImageBehavior = False
        Me.lstBottom.View = System.Windows.Forms.View.Details
        '
        'lstcol_value
        '
        Me.lstcol_value.Text = "Value"
        Me.lstcol_value.Width = 109
        '
        'lstcol_data
        '
        Me.lstcol_data.Text = "Data"
        Me.lstcol_data.Width = 150
        '
        'btnPrev
        '
        Me.btnPrev.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPrev.Location = New System.Drawing.Point(80, 489)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(35, 35)
        Me.btnPrev.TabIndex = 6
        Me.btnPrev.Text = "<"
        Me.btnPrev.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.Location = New System.Drawing.Point(275, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(36, 22)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'lblNoData
        '
        Me.lblNoData.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblNoData.AutoSize = True
        Me.tlpTransactionData.SetColumnSpan(Me.lblNoData, 3)
        Me.lblNoData.Location = New System.Drawing.Point(113, 7)
        Me.lblNoData.Name = "lblNoData"
        Me.lblNoData.Size = New System.Drawing.Size(99, 13)
        Me.lblNoData.TabIndex = 7
        Me.lblNoData.Text = "No data available."
        '
        'TEBSTabFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 574)
        Me.Controls.Add(Me.grpTransactionData)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "TEBSTabFrm"
        Me.Text = "HomeTabFrm"
        Me.grpTransactionData.ResumeLayout(False)
        Me.tlpTransactionData.ResumeLayout(False)
        Me.tlpTransactionData.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpTransactionData As System.Windows.Forms.GroupBox
    Friend WithEvents tlpTransactionData As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents btnLast As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents lblCurrentMaxPage As System.Windows.Forms.Label
    Friend WithEvents lstBottom As System.Windows.Forms.ListView
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents lblNoData As System.Windows.Forms.Label
    Friend WithEvents lstcol_data As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstcol_value As System.Windows.Forms.ColumnHeader
End Class
