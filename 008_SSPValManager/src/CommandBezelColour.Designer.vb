<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandBezelColour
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
        Me.tbarRed = New System.Windows.Forms.TrackBar()
        Me.tbarGreen = New System.Windows.Forms.TrackBar()
        Me.tbarBlue = New System.Windows.Forms.TrackBar()
        Me.lblZero = New System.Windows.Forms.Label()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.lblRed = New System.Windows.Forms.Label()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.lblBlue = New System.Windows.Forms.Label()
        Me.pnlColourPreview = New System.Windows.Forms.Panel()
        Me.rdoVolatile = New System.Windows.Forms.RadioButton()
        Me.rdoNonVolatile = New System.Windows.Forms.RadioButton()
        Me.tlpMain.SuspendLayout()
        CType(Me.tbarRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 8
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 9.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 63.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpMain.Controls.Add(Me.tbarRed, 2, 1)
        Me.tlpMain.Controls.Add(Me.tbarGreen, 3, 1)
        Me.tlpMain.Controls.Add(Me.tbarBlue, 4, 1)
        Me.tlpMain.Controls.Add(Me.lblZero, 1, 3)
        Me.tlpMain.Controls.Add(Me.lblMax, 1, 1)
        Me.tlpMain.Controls.Add(Me.lblRed, 2, 0)
        Me.tlpMain.Controls.Add(Me.lblGreen, 3, 0)
        Me.tlpMain.Controls.Add(Me.lblBlue, 4, 0)
        Me.tlpMain.Controls.Add(Me.pnlColourPreview, 6, 2)
        Me.tlpMain.Controls.Add(Me.rdoVolatile, 2, 4)
        Me.tlpMain.Controls.Add(Me.rdoNonVolatile, 4, 4)
        Me.tlpMain.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpMain.Location = New System.Drawing.Point(3, 3)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 6
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tlpMain.Size = New System.Drawing.Size(264, 177)
        Me.tlpMain.TabIndex = 0
        '
        'tbarRed
        '
        Me.tbarRed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbarRed.LargeChange = 10
        Me.tbarRed.Location = New System.Drawing.Point(43, 32)
        Me.tbarRed.Maximum = 255
        Me.tbarRed.Name = "tbarRed"
        Me.tbarRed.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbarRed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tlpMain.SetRowSpan(Me.tbarRed, 3)
        Me.tbarRed.Size = New System.Drawing.Size(39, 105)
        Me.tbarRed.TabIndex = 0
        Me.tbarRed.TickFrequency = 17
        Me.tbarRed.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'tbarGreen
        '
        Me.tbarGreen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbarGreen.LargeChange = 10
        Me.tbarGreen.Location = New System.Drawing.Point(88, 32)
        Me.tbarGreen.Maximum = 255
        Me.tbarGreen.Name = "tbarGreen"
        Me.tbarGreen.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbarGreen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tlpMain.SetRowSpan(Me.tbarGreen, 3)
        Me.tbarGreen.Size = New System.Drawing.Size(39, 105)
        Me.tbarGreen.TabIndex = 1
        Me.tbarGreen.TickFrequency = 17
        Me.tbarGreen.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'tbarBlue
        '
        Me.tbarBlue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbarBlue.LargeChange = 10
        Me.tbarBlue.Location = New System.Drawing.Point(133, 32)
        Me.tbarBlue.Maximum = 255
        Me.tbarBlue.Name = "tbarBlue"
        Me.tbarBlue.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbarBlue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tlpMain.SetRowSpan(Me.tbarBlue, 3)
        Me.tbarBlue.Size = New System.Drawing.Size(39, 105)
        Me.tbarBlue.TabIndex = 2
        Me.tbarBlue.TickFrequency = 17
        Me.tbarBlue.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'lblZero
        '
        Me.lblZero.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblZero.AutoSize = True
        Me.lblZero.Location = New System.Drawing.Point(24, 121)
        Me.lblZero.Name = "lblZero"
        Me.lblZero.Size = New System.Drawing.Size(13, 13)
        Me.lblZero.TabIndex = 3
        Me.lblZero.Text = "0"
        '
        'lblMax
        '
        Me.lblMax.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblMax.AutoSize = True
        Me.lblMax.Location = New System.Drawing.Point(12, 33)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(25, 13)
        Me.lblMax.TabIndex = 4
        Me.lblMax.Text = "255"
        '
        'lblRed
        '
        Me.lblRed.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblRed.AutoSize = True
        Me.lblRed.Location = New System.Drawing.Point(49, 8)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(27, 13)
        Me.lblRed.TabIndex = 5
        Me.lblRed.Text = "Red"
        '
        'lblGreen
        '
        Me.lblGreen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblGreen.AutoSize = True
        Me.lblGreen.Location = New System.Drawing.Point(88, 8)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(38, 13)
        Me.lblGreen.TabIndex = 6
        Me.lblGreen.Text = "Green"
        '
        'lblBlue
        '
        Me.lblBlue.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblBlue.AutoSize = True
        Me.lblBlue.Location = New System.Drawing.Point(137, 8)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(30, 13)
        Me.lblBlue.TabIndex = 7
        Me.lblBlue.Text = "Blue"
        '
        'pnlColourPreview
        '
        Me.pnlColourPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlColourPreview.Location = New System.Drawing.Point(187, 54)
        Me.pnlColourPreview.Name = "pnlColourPreview"
        Me.pnlColourPreview.Size = New System.Drawing.Size(57, 58)
        Me.pnlColourPreview.TabIndex = 8
        '
        'rdoVolatile
        '
        Me.rdoVolatile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoVolatile.AutoSize = True
        Me.rdoVolatile.Checked = True
        Me.tlpMain.SetColumnSpan(Me.rdoVolatile, 2)
        Me.rdoVolatile.Location = New System.Drawing.Point(43, 147)
        Me.rdoVolatile.Name = "rdoVolatile"
        Me.rdoVolatile.Size = New System.Drawing.Size(64, 17)
        Me.rdoVolatile.TabIndex = 9
        Me.rdoVolatile.TabStop = True
        Me.rdoVolatile.Text = "Volatile"
        Me.rdoVolatile.UseVisualStyleBackColor = True
        '
        'rdoNonVolatile
        '
        Me.rdoNonVolatile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdoNonVolatile.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.rdoNonVolatile, 3)
        Me.rdoNonVolatile.Location = New System.Drawing.Point(133, 147)
        Me.rdoNonVolatile.Name = "rdoNonVolatile"
        Me.rdoNonVolatile.Size = New System.Drawing.Size(90, 17)
        Me.rdoNonVolatile.TabIndex = 10
        Me.rdoNonVolatile.TabStop = True
        Me.rdoNonVolatile.Text = "Non-Volatile"
        Me.rdoNonVolatile.UseVisualStyleBackColor = True
        '
        'CommandBezelColour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "CommandBezelColour"
        Me.Size = New System.Drawing.Size(270, 180)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        CType(Me.tbarRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarBlue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' tableLayoutPanel
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel

    ''' <summary>
    ''' Red Bezel Trackbar
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents tbarRed As System.Windows.Forms.TrackBar

    '''<summary>
    ''' Green Bezel Trackbar
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents tbarGreen As System.Windows.Forms.TrackBar

    ''' <summary>
    ''' Blue Bezel Trackbar
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents tbarBlue As System.Windows.Forms.TrackBar

    '''<summary>
    ''' Zero label
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents lblZero As System.Windows.Forms.Label

    '''<summary>
    ''' Max label
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents lblMax As System.Windows.Forms.Label

    ''' <summary>
    ''' Red label
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents lblRed As System.Windows.Forms.Label

    ''' <summary>
    ''' Green label
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents lblGreen As System.Windows.Forms.Label

    ''' <summary>
    ''' Blue label
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents lblBlue As System.Windows.Forms.Label

    ''' <summary>
    ''' Preview color
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents pnlColourPreview As System.Windows.Forms.Panel

    ''' <summary>
    ''' Volatile
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents rdoVolatile As System.Windows.Forms.RadioButton

    '''<summary>
    ''' Nonvolatile
    ''' </summary>
    ''' <remarks></remarks>
    Friend WithEvents rdoNonVolatile As System.Windows.Forms.RadioButton

End Class
