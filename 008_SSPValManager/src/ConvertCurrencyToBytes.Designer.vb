<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConvertCurrencyToBytes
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
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.lblConvert = New System.Windows.Forms.Label()
        Me.txtConverted0 = New System.Windows.Forms.TextBox()
        Me.txtConverted1 = New System.Windows.Forms.TextBox()
        Me.txtConverted2 = New System.Windows.Forms.TextBox()
        Me.cmbCountries = New System.Windows.Forms.ComboBox()
        Me.txtConverted3 = New System.Windows.Forms.TextBox()
        Me.txtConverted4 = New System.Windows.Forms.TextBox()
        Me.txtConverted5 = New System.Windows.Forms.TextBox()
        Me.txtConverted6 = New System.Windows.Forms.TextBox()
        Me.tlpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 9
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMain.Controls.Add(Me.lblConvert, 0, 0)
        Me.tlpMain.Controls.Add(Me.txtConverted0, 0, 3)
        Me.tlpMain.Controls.Add(Me.txtConverted1, 1, 3)
        Me.tlpMain.Controls.Add(Me.txtConverted2, 2, 3)
        Me.tlpMain.Controls.Add(Me.cmbCountries, 0, 1)
        Me.tlpMain.Controls.Add(Me.txtConverted3, 3, 3)
        Me.tlpMain.Controls.Add(Me.txtConverted4, 4, 3)
        Me.tlpMain.Controls.Add(Me.txtConverted5, 5, 3)
        Me.tlpMain.Controls.Add(Me.txtConverted6, 6, 3)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 5
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        Me.tlpMain.Size = New System.Drawing.Size(270, 180)
        Me.tlpMain.TabIndex = 4
        '
        'lblConvert
        '
        Me.lblConvert.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblConvert.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblConvert, 8)
        Me.lblConvert.Location = New System.Drawing.Point(3, 3)
        Me.lblConvert.Name = "lblConvert"
        Me.lblConvert.Size = New System.Drawing.Size(126, 13)
        Me.lblConvert.TabIndex = 1
        Me.lblConvert.Text = "Convert Currency Value"
        '
        'txtConverted0
        '
        Me.txtConverted0.Location = New System.Drawing.Point(3, 76)
        Me.txtConverted0.Name = "txtConverted0"
        Me.txtConverted0.ReadOnly = True
        Me.txtConverted0.Size = New System.Drawing.Size(23, 22)
        Me.txtConverted0.TabIndex = 2
        Me.txtConverted0.Tag = "1"
        '
        'txtConverted1
        '
        Me.txtConverted1.Location = New System.Drawing.Point(34, 76)
        Me.txtConverted1.Name = "txtConverted1"
        Me.txtConverted1.ReadOnly = True
        Me.txtConverted1.Size = New System.Drawing.Size(23, 22)
        Me.txtConverted1.TabIndex = 3
        Me.txtConverted1.Tag = "2"
        '
        'txtConverted2
        '
        Me.txtConverted2.Location = New System.Drawing.Point(65, 76)
        Me.txtConverted2.Name = "txtConverted2"
        Me.txtConverted2.ReadOnly = True
        Me.txtConverted2.Size = New System.Drawing.Size(23, 22)
        Me.txtConverted2.TabIndex = 4
        Me.txtConverted2.Tag = "3"
        '
        'cmbCountries
        '
        Me.tlpMain.SetColumnSpan(Me.cmbCountries, 4)
        Me.cmbCountries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCountries.FormattingEnabled = True
        Me.cmbCountries.Location = New System.Drawing.Point(3, 23)
        Me.cmbCountries.Name = "cmbCountries"
        Me.cmbCountries.Size = New System.Drawing.Size(118, 21)
        Me.cmbCountries.TabIndex = 5
        '
        'txtConverted3
        '
        Me.txtConverted3.Location = New System.Drawing.Point(96, 76)
        Me.txtConverted3.Name = "txtConverted3"
        Me.txtConverted3.ReadOnly = True
        Me.txtConverted3.Size = New System.Drawing.Size(23, 22)
        Me.txtConverted3.TabIndex = 6
        Me.txtConverted3.Tag = "4"
        '
        'txtConverted4
        '
        Me.txtConverted4.Location = New System.Drawing.Point(127, 76)
        Me.txtConverted4.Name = "txtConverted4"
        Me.txtConverted4.ReadOnly = True
        Me.txtConverted4.Size = New System.Drawing.Size(23, 22)
        Me.txtConverted4.TabIndex = 7
        Me.txtConverted4.Tag = "5"
        '
        'txtConverted5
        '
        Me.txtConverted5.Location = New System.Drawing.Point(158, 76)
        Me.txtConverted5.Name = "txtConverted5"
        Me.txtConverted5.ReadOnly = True
        Me.txtConverted5.Size = New System.Drawing.Size(23, 22)
        Me.txtConverted5.TabIndex = 8
        Me.txtConverted5.Tag = "6"
        '
        'txtConverted6
        '
        Me.txtConverted6.Location = New System.Drawing.Point(189, 76)
        Me.txtConverted6.Name = "txtConverted6"
        Me.txtConverted6.ReadOnly = True
        Me.txtConverted6.Size = New System.Drawing.Size(23, 22)
        Me.txtConverted6.TabIndex = 9
        Me.txtConverted6.Tag = "7"
        '
        'ConvertCurrencyToBytes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ConvertCurrencyToBytes"
        Me.Size = New System.Drawing.Size(270, 180)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblConvert As System.Windows.Forms.Label
    Friend WithEvents txtConverted0 As System.Windows.Forms.TextBox
    Friend WithEvents txtConverted1 As System.Windows.Forms.TextBox
    Friend WithEvents txtConverted2 As System.Windows.Forms.TextBox
    Friend WithEvents cmbCountries As System.Windows.Forms.ComboBox
    Friend WithEvents txtConverted3 As System.Windows.Forms.TextBox
    Friend WithEvents txtConverted4 As System.Windows.Forms.TextBox
    Friend WithEvents txtConverted5 As System.Windows.Forms.TextBox
    Friend WithEvents txtConverted6 As System.Windows.Forms.TextBox
End Class
