<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InfoDialog))
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CaptionLabel = New System.Windows.Forms.Label()
        Me.UploadImage = New System.Windows.Forms.PictureBox()
        Me.DownloadImage = New System.Windows.Forms.PictureBox()
        Me.ExclaimIconImage = New System.Windows.Forms.PictureBox()
        Me.ValidatorImage = New System.Windows.Forms.PictureBox()
        Me.HDDImage = New System.Windows.Forms.PictureBox()
        CType(Me.UploadImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DownloadImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExclaimIconImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ValidatorImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HDDImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(178, 106)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(64, 29)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CaptionLabel
        '
        Me.CaptionLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CaptionLabel.Location = New System.Drawing.Point(174, 15)
        Me.CaptionLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CaptionLabel.Name = "CaptionLabel"
        Me.CaptionLabel.Size = New System.Drawing.Size(229, 85)
        Me.CaptionLabel.TabIndex = 5
        Me.CaptionLabel.Text = "Label1"
        '
        'UploadImage
        '
        Me.UploadImage.Image = My.Resources.Resources.downloadright
        Me.UploadImage.Location = New System.Drawing.Point(102, 137)
        Me.UploadImage.Margin = New System.Windows.Forms.Padding(4)
        Me.UploadImage.Name = "UploadImage"
        Me.UploadImage.Size = New System.Drawing.Size(160, 20)
        Me.UploadImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.UploadImage.TabIndex = 9
        Me.UploadImage.TabStop = False
        Me.UploadImage.Visible = False
        '
        'DownloadImage
        '
        Me.DownloadImage.Image = My.Resources.Resources.downloadleft
        Me.DownloadImage.Location = New System.Drawing.Point(102, 170)
        Me.DownloadImage.Margin = New System.Windows.Forms.Padding(4)
        Me.DownloadImage.Name = "DownloadImage"
        Me.DownloadImage.Size = New System.Drawing.Size(160, 20)
        Me.DownloadImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.DownloadImage.TabIndex = 8
        Me.DownloadImage.TabStop = False
        Me.DownloadImage.Visible = False
        '
        'ExclaimIconImage
        '
        Me.ExclaimIconImage.Location = New System.Drawing.Point(15, 100)
        Me.ExclaimIconImage.Margin = New System.Windows.Forms.Padding(4)
        Me.ExclaimIconImage.Name = "ExclaimIconImage"
        Me.ExclaimIconImage.Size = New System.Drawing.Size(54, 36)
        Me.ExclaimIconImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ExclaimIconImage.TabIndex = 6
        Me.ExclaimIconImage.TabStop = False
        Me.ExclaimIconImage.Visible = False
        '
        'ValidatorImage
        '
        Me.ValidatorImage.Image = My.Resources.Resources.mystery_val
        Me.ValidatorImage.Location = New System.Drawing.Point(102, 15)
        Me.ValidatorImage.Margin = New System.Windows.Forms.Padding(4)
        Me.ValidatorImage.Name = "ValidatorImage"
        Me.ValidatorImage.Size = New System.Drawing.Size(64, 64)
        Me.ValidatorImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ValidatorImage.TabIndex = 4
        Me.ValidatorImage.TabStop = False
        Me.ValidatorImage.Visible = False
        '
        'HDDImage
        '
        Me.HDDImage.Image = My.Resources.Resources.my_computer2
        Me.HDDImage.Location = New System.Drawing.Point(15, 15)
        Me.HDDImage.Margin = New System.Windows.Forms.Padding(4)
        Me.HDDImage.Name = "HDDImage"
        Me.HDDImage.Size = New System.Drawing.Size(80, 78)
        Me.HDDImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.HDDImage.TabIndex = 3
        Me.HDDImage.TabStop = False
        '
        'InfoDialog
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 195)
        Me.Controls.Add(Me.UploadImage)
        Me.Controls.Add(Me.DownloadImage)
        Me.Controls.Add(Me.ExclaimIconImage)
        Me.Controls.Add(Me.CaptionLabel)
        Me.Controls.Add(Me.ValidatorImage)
        Me.Controls.Add(Me.HDDImage)
        Me.Controls.Add(Me.OKButton)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InfoDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "InfoDiagloue"
        CType(Me.UploadImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DownloadImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExclaimIconImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ValidatorImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HDDImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As Button
    Friend WithEvents HDDImage As PictureBox
    Friend WithEvents ValidatorImage As PictureBox
    Friend WithEvents CaptionLabel As Label
    Friend WithEvents ExclaimIconImage As PictureBox
    Friend WithEvents DownloadImage As System.Windows.Forms.PictureBox
    Friend WithEvents UploadImage As System.Windows.Forms.PictureBox
End Class
