<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecyclerControlNV4000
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
        Me.grpRecyclerNoteCount = New System.Windows.Forms.GroupBox()
        Me.tplRecyclerNoteCount = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpRecyclerNoteCount.SuspendLayout()
        Me.tplRecyclerNoteCount.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRecyclerNoteCount
        '
        Me.grpRecyclerNoteCount.Controls.Add(Me.tplRecyclerNoteCount)
        Me.grpRecyclerNoteCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRecyclerNoteCount.Location = New System.Drawing.Point(0, 0)
        Me.grpRecyclerNoteCount.Name = "grpRecyclerNoteCount"
        Me.grpRecyclerNoteCount.Size = New System.Drawing.Size(270, 250)
        Me.grpRecyclerNoteCount.TabIndex = 7
        Me.grpRecyclerNoteCount.TabStop = False
        Me.grpRecyclerNoteCount.Text = "Note Count"
        '
        'tplRecyclerNoteCount
        '
        Me.tplRecyclerNoteCount.ColumnCount = 2
        Me.tplRecyclerNoteCount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.78505!))
        Me.tplRecyclerNoteCount.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 61.21495!))
        Me.tplRecyclerNoteCount.Controls.Add(Me.Label1, 1, 5)
        Me.tplRecyclerNoteCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tplRecyclerNoteCount.Location = New System.Drawing.Point(3, 16)
        Me.tplRecyclerNoteCount.MinimumSize = New System.Drawing.Size(250, 0)
        Me.tplRecyclerNoteCount.Name = "tplRecyclerNoteCount"
        Me.tplRecyclerNoteCount.RowCount = 7
        Me.tplRecyclerNoteCount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.tplRecyclerNoteCount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.tplRecyclerNoteCount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.tplRecyclerNoteCount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.tplRecyclerNoteCount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66611!))
        Me.tplRecyclerNoteCount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tplRecyclerNoteCount.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66944!))
        Me.tplRecyclerNoteCount.Size = New System.Drawing.Size(264, 231)
        Me.tplRecyclerNoteCount.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(132, 184)
        Me.Label1.Margin = New System.Windows.Forms.Padding(30, 0, 45, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 1)
        Me.Label1.TabIndex = 0
        '
        'RecyclerControlNV4000
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpRecyclerNoteCount)
        Me.Name = "RecyclerControlNV4000"
        Me.Size = New System.Drawing.Size(270, 250)
        Me.grpRecyclerNoteCount.ResumeLayout(False)
        Me.tplRecyclerNoteCount.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpRecyclerNoteCount As System.Windows.Forms.GroupBox
    Friend WithEvents tplRecyclerNoteCount As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
