<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Contact_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Contact_Form))
        Me.Label_Header = New System.Windows.Forms.Label()
        Me.Panel_Header = New System.Windows.Forms.Panel()
        Me.Panel_UserControls = New System.Windows.Forms.Panel()
        Me.Panel_TERMS = New System.Windows.Forms.Panel()
        Me.CheckBox_skip = New System.Windows.Forms.CheckBox()
        Me.termsandcons = New System.Windows.Forms.RichTextBox()
        Me.btn_Next = New System.Windows.Forms.Button()
        Me.CheckBox_Accept = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Decline = New System.Windows.Forms.CheckBox()
        Me.Panel_Header.SuspendLayout()
        Me.Panel_UserControls.SuspendLayout()
        Me.Panel_TERMS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_Header
        '
        Me.Label_Header.AutoSize = True
        Me.Label_Header.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Header.ForeColor = System.Drawing.Color.White
        Me.Label_Header.Location = New System.Drawing.Point(5, 18)
        Me.Label_Header.Name = "Label_Header"
        Me.Label_Header.Size = New System.Drawing.Size(148, 16)
        Me.Label_Header.TabIndex = 0
        Me.Label_Header.Text = "Contact Acme Support "
        '
        'Panel_Header
        '
        Me.Panel_Header.BackColor = System.Drawing.Color.DarkRed
        Me.Panel_Header.Controls.Add(Me.Label_Header)
        Me.Panel_Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Header.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Header.Name = "Panel_Header"
        Me.Panel_Header.Size = New System.Drawing.Size(515, 48)
        Me.Panel_Header.TabIndex = 1
        '
        'Panel_UserControls
        '
        Me.Panel_UserControls.Controls.Add(Me.Panel_TERMS)
        Me.Panel_UserControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_UserControls.Location = New System.Drawing.Point(0, 48)
        Me.Panel_UserControls.Name = "Panel_UserControls"
        Me.Panel_UserControls.Size = New System.Drawing.Size(515, 496)
        Me.Panel_UserControls.TabIndex = 39
        '
        'Panel_TERMS
        '
        Me.Panel_TERMS.Controls.Add(Me.CheckBox_skip)
        Me.Panel_TERMS.Controls.Add(Me.termsandcons)
        Me.Panel_TERMS.Controls.Add(Me.btn_Next)
        Me.Panel_TERMS.Controls.Add(Me.CheckBox_Accept)
        Me.Panel_TERMS.Controls.Add(Me.CheckBox_Decline)
        Me.Panel_TERMS.Location = New System.Drawing.Point(3, 3)
        Me.Panel_TERMS.Name = "Panel_TERMS"
        Me.Panel_TERMS.Size = New System.Drawing.Size(509, 490)
        Me.Panel_TERMS.TabIndex = 44
        Me.Panel_TERMS.Visible = False
        '
        'CheckBox_skip
        '
        Me.CheckBox_skip.AutoSize = True
        Me.CheckBox_skip.Checked = True
        Me.CheckBox_skip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_skip.Location = New System.Drawing.Point(5, 423)
        Me.CheckBox_skip.Name = "CheckBox_skip"
        Me.CheckBox_skip.Size = New System.Drawing.Size(220, 17)
        Me.CheckBox_skip.TabIndex = 44
        Me.CheckBox_skip.Text = "Skip this step next time using this feature."
        Me.CheckBox_skip.UseVisualStyleBackColor = True
        '
        'termsandcons
        '
        Me.termsandcons.Location = New System.Drawing.Point(3, 3)
        Me.termsandcons.Name = "termsandcons"
        Me.termsandcons.ReadOnly = True
        Me.termsandcons.Size = New System.Drawing.Size(505, 334)
        Me.termsandcons.TabIndex = 40
        Me.termsandcons.Text = resources.GetString("termsandcons.Text")
        '
        'btn_Next
        '
        Me.btn_Next.Enabled = False
        Me.btn_Next.Location = New System.Drawing.Point(5, 446)
        Me.btn_Next.Name = "btn_Next"
        Me.btn_Next.Size = New System.Drawing.Size(124, 23)
        Me.btn_Next.TabIndex = 43
        Me.btn_Next.Text = "Continue >"
        Me.btn_Next.UseVisualStyleBackColor = True
        '
        'CheckBox_Accept
        '
        Me.CheckBox_Accept.AutoSize = True
        Me.CheckBox_Accept.Location = New System.Drawing.Point(5, 355)
        Me.CheckBox_Accept.Name = "CheckBox_Accept"
        Me.CheckBox_Accept.Size = New System.Drawing.Size(265, 17)
        Me.CheckBox_Accept.TabIndex = 41
        Me.CheckBox_Accept.Text = "I accept the terms and conditions as stated above."
        Me.CheckBox_Accept.UseVisualStyleBackColor = True
        '
        'CheckBox_Decline
        '
        Me.CheckBox_Decline.AutoSize = True
        Me.CheckBox_Decline.Checked = True
        Me.CheckBox_Decline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Decline.Location = New System.Drawing.Point(5, 377)
        Me.CheckBox_Decline.Name = "CheckBox_Decline"
        Me.CheckBox_Decline.Size = New System.Drawing.Size(303, 17)
        Me.CheckBox_Decline.TabIndex = 42
        Me.CheckBox_Decline.Text = "I do not accept the Terms and Conditions as stated above."
        Me.CheckBox_Decline.UseVisualStyleBackColor = True
        '
        'Contact_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 544)
        Me.Controls.Add(Me.Panel_UserControls)
        Me.Controls.Add(Me.Panel_Header)
        Me.Name = "Contact_Form"
        Me.Text = "Contact_Form"
        Me.Panel_Header.ResumeLayout(False)
        Me.Panel_Header.PerformLayout()
        Me.Panel_UserControls.ResumeLayout(False)
        Me.Panel_TERMS.ResumeLayout(False)
        Me.Panel_TERMS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_Header As System.Windows.Forms.Label
    Friend WithEvents Panel_Header As System.Windows.Forms.Panel
    Friend WithEvents Panel_UserControls As System.Windows.Forms.Panel
    Friend WithEvents termsandcons As System.Windows.Forms.RichTextBox
    Friend WithEvents btn_Next As System.Windows.Forms.Button
    Friend WithEvents CheckBox_Decline As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Accept As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_TERMS As System.Windows.Forms.Panel
    Friend WithEvents CheckBox_skip As System.Windows.Forms.CheckBox
End Class
