<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetTwinMode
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
        Me.btnSet = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TableLayoutTwinMode = New System.Windows.Forms.TableLayoutPanel()
        Me.datagridviewTwinMode = New System.Windows.Forms.DataGridView()
        Me.colInterface = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutTwinMode.SuspendLayout()
        CType(Me.datagridviewTwinMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(49, 207)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(75, 23)
        Me.btnSet.TabIndex = 13
        Me.btnSet.Text = "Set"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(198, 207)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TableLayoutTwinMode
        '
        Me.TableLayoutTwinMode.ColumnCount = 1
        Me.TableLayoutTwinMode.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutTwinMode.Controls.Add(Me.datagridviewTwinMode, 0, 0)
        Me.TableLayoutTwinMode.Location = New System.Drawing.Point(49, 25)
        Me.TableLayoutTwinMode.Name = "TableLayoutTwinMode"
        Me.TableLayoutTwinMode.RowCount = 1
        Me.TableLayoutTwinMode.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutTwinMode.Size = New System.Drawing.Size(224, 150)
        Me.TableLayoutTwinMode.TabIndex = 14
        '
        'datagridviewTwinMode
        '
        Me.datagridviewTwinMode.AllowUserToAddRows = False
        Me.datagridviewTwinMode.AllowUserToDeleteRows = False
        Me.datagridviewTwinMode.AllowUserToResizeColumns = False
        Me.datagridviewTwinMode.AllowUserToResizeRows = False
        Me.datagridviewTwinMode.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.datagridviewTwinMode.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colInterface, Me.colDescription})
        Me.datagridviewTwinMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.datagridviewTwinMode.Location = New System.Drawing.Point(3, 3)
        Me.datagridviewTwinMode.MultiSelect = False
        Me.datagridviewTwinMode.Name = "datagridviewTwinMode"
        Me.datagridviewTwinMode.RowHeadersVisible = False
        Me.datagridviewTwinMode.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.datagridviewTwinMode.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.datagridviewTwinMode.Size = New System.Drawing.Size(218, 144)
        Me.datagridviewTwinMode.TabIndex = 2
        '
        'colInterface
        '
        Me.colInterface.HeaderText = "No."
        Me.colInterface.Name = "colInterface"
        Me.colInterface.ReadOnly = True
        Me.colInterface.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colInterface.Width = 40
        '
        'colDescription
        '
        Me.colDescription.HeaderText = "Description"
        Me.colDescription.Name = "colDescription"
        Me.colDescription.ReadOnly = True
        Me.colDescription.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colDescription.Width = 180
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "No."
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 160
        '
        'SetTwinMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(328, 253)
        Me.Controls.Add(Me.TableLayoutTwinMode)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "SetTwinMode"
        Me.ShowIcon = False
        Me.Text = "Set Twin Mode"
        Me.TableLayoutTwinMode.ResumeLayout(False)
        CType(Me.datagridviewTwinMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TableLayoutTwinMode As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents datagridviewTwinMode As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInterface As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescription As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
