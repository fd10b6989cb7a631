<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmptyRecyclerFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmptyRecyclerFrm))
        Me.rdoEmptyAll = New System.Windows.Forms.RadioButton()
        Me.rdoEmptyRecycler1 = New System.Windows.Forms.RadioButton()
        Me.rdoEmptyRecycler2 = New System.Windows.Forms.RadioButton()
        Me.rdoEmptyRecycler3 = New System.Windows.Forms.RadioButton()
        Me.rdoEmptyRecycler4 = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnEmpty = New System.Windows.Forms.Button()
        Me.rdoEmptyRC = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'rdoEmptyAll
        '
        Me.rdoEmptyAll.AutoSize = True
        Me.rdoEmptyAll.Checked = True
        Me.rdoEmptyAll.Location = New System.Drawing.Point(34, 22)
        Me.rdoEmptyAll.Name = "rdoEmptyAll"
        Me.rdoEmptyAll.Size = New System.Drawing.Size(258, 17)
        Me.rdoEmptyAll.TabIndex = 0
        Me.rdoEmptyAll.TabStop = True
        Me.rdoEmptyAll.Text = "All Recyclers (Excluding Replenishment Cassette)"
        Me.rdoEmptyAll.UseVisualStyleBackColor = True
        '
        'rdoEmptyRecycler1
        '
        Me.rdoEmptyRecycler1.AutoSize = True
        Me.rdoEmptyRecycler1.Location = New System.Drawing.Point(34, 55)
        Me.rdoEmptyRecycler1.Name = "rdoEmptyRecycler1"
        Me.rdoEmptyRecycler1.Size = New System.Drawing.Size(76, 17)
        Me.rdoEmptyRecycler1.TabIndex = 1
        Me.rdoEmptyRecycler1.Text = "Recycler 1"
        Me.rdoEmptyRecycler1.UseVisualStyleBackColor = True
        '
        'rdoEmptyRecycler2
        '
        Me.rdoEmptyRecycler2.AutoSize = True
        Me.rdoEmptyRecycler2.Location = New System.Drawing.Point(34, 91)
        Me.rdoEmptyRecycler2.Name = "rdoEmptyRecycler2"
        Me.rdoEmptyRecycler2.Size = New System.Drawing.Size(76, 17)
        Me.rdoEmptyRecycler2.TabIndex = 2
        Me.rdoEmptyRecycler2.Text = "Recycler 2"
        Me.rdoEmptyRecycler2.UseVisualStyleBackColor = True
        '
        'rdoEmptyRecycler3
        '
        Me.rdoEmptyRecycler3.AutoSize = True
        Me.rdoEmptyRecycler3.Location = New System.Drawing.Point(34, 128)
        Me.rdoEmptyRecycler3.Name = "rdoEmptyRecycler3"
        Me.rdoEmptyRecycler3.Size = New System.Drawing.Size(76, 17)
        Me.rdoEmptyRecycler3.TabIndex = 3
        Me.rdoEmptyRecycler3.Text = "Recycler 3"
        Me.rdoEmptyRecycler3.UseVisualStyleBackColor = True
        '
        'rdoEmptyRecycler4
        '
        Me.rdoEmptyRecycler4.AutoSize = True
        Me.rdoEmptyRecycler4.Location = New System.Drawing.Point(34, 167)
        Me.rdoEmptyRecycler4.Name = "rdoEmptyRecycler4"
        Me.rdoEmptyRecycler4.Size = New System.Drawing.Size(76, 17)
        Me.rdoEmptyRecycler4.TabIndex = 4
        Me.rdoEmptyRecycler4.Text = "Recycler 4"
        Me.rdoEmptyRecycler4.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(197, 261)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnEmpty
        '
        Me.btnEmpty.Location = New System.Drawing.Point(46, 261)
        Me.btnEmpty.Name = "btnEmpty"
        Me.btnEmpty.Size = New System.Drawing.Size(75, 23)
        Me.btnEmpty.TabIndex = 6
        Me.btnEmpty.Text = "Empty"
        Me.btnEmpty.UseVisualStyleBackColor = True
        '
        'rdoEmptyRC
        '
        Me.rdoEmptyRC.AutoSize = True
        Me.rdoEmptyRC.Enabled = False
        Me.rdoEmptyRC.Location = New System.Drawing.Point(34, 204)
        Me.rdoEmptyRC.Name = "rdoEmptyRC"
        Me.rdoEmptyRC.Size = New System.Drawing.Size(144, 17)
        Me.rdoEmptyRC.TabIndex = 7
        Me.rdoEmptyRC.Text = "Replenishment Casssette"
        Me.rdoEmptyRC.UseVisualStyleBackColor = True
        Me.rdoEmptyRC.Visible = False
        '
        'EmptyRecyclerFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(332, 309)
        Me.Controls.Add(Me.rdoEmptyRC)
        Me.Controls.Add(Me.btnEmpty)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.rdoEmptyRecycler4)
        Me.Controls.Add(Me.rdoEmptyRecycler3)
        Me.Controls.Add(Me.rdoEmptyRecycler2)
        Me.Controls.Add(Me.rdoEmptyRecycler1)
        Me.Controls.Add(Me.rdoEmptyAll)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EmptyRecyclerFrm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Empty Recycler(s)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rdoEmptyAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEmptyRecycler1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEmptyRecycler2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEmptyRecycler3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEmptyRecycler4 As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnEmpty As System.Windows.Forms.Button
    Friend WithEvents rdoEmptyRC As System.Windows.Forms.RadioButton
End Class
