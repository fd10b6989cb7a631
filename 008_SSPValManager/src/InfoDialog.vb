Imports SSPValManager.ZALTARO_Interface

Public Class InfoDialog

    ''' <summary>
    ''' Sets or gets the caption text.
    ''' </summary>
    ' ''' <value>String; Text to be displayed.</value>
    ' ''' <returns>String; Text being displayed.</returns>
    Public Property Caption() As String
        Get
            Return Me.CaptionLabel.Text
        End Get
        Set(ByVal value As String)
            Utilities.ChangeText(Me.CaptionLabel, value)
        End Set
    End Property

    ''' <summary>
    ''' Sets the image of the validator based on the name given.
    ''' </summary>
    ' ''' <param name="p_ValName">Name of the validator.</param>
    Public Sub ChangeValIcon(Optional ByVal p_ValName As String = "")

        ' Image must be set on the UI thread; from another thread, rerun this call there with the
        ' same name and return so the image is not set twice.
        If Me.ValidatorImage.InvokeRequired Then
            Me.ValidatorImage.Invoke(New MethodInvoker(Sub() ChangeValIcon(p_ValName)))
            Exit Sub
        End If

        ' Names must match a case exactly; any other name, including the empty default, shows the
        ' generic image.
        Select Case p_ValName

            Case "NV200"
                Me.ValidatorImage.Image = My.Resources.NV200

            Case "NV9", "NV9USB"
                Me.ValidatorImage.Image = My.Resources.nv9usb_front

            Case "NV11"
                Me.ValidatorImage.Image = My.Resources.NV11

            Case "NV10", "NV10USB", "NV10_ST"
                Me.ValidatorImage.Image = My.Resources.NV10_USB

            Case "BV20"
                Me.ValidatorImage.Image = My.Resources.bv20

            Case "BV50", "BV50_ST"
                Me.ValidatorImage.Image = My.Resources.BV50_FQ3

            Case "BV100"
                Me.ValidatorImage.Image = My.Resources.BV100_F3Q

            Case "BV30"
                Me.ValidatorImage.Image = My.Resources.BV30

            Case "NV4000"
                Me.ValidatorImage.Image = My.Resources.NV4000_MAIN

            Case Else
                Me.ValidatorImage.Image = My.Resources.mystery_val

        End Select

    End Sub

    ''' <summary>
    ''' Sets DialogResult to Yes and closes the form.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Callers see Yes, not OK.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the error icon.
    ''' </summary>
    Private Sub InfoDiagloue_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SystemIcons gives an Icon, which PictureBox.Image cannot take, hence the bitmap; the
        ' picture stays hidden unless made visible.
        Me.ExclaimIconImage.Image = System.Drawing.SystemIcons.Error.ToBitmap
    End Sub

    Private Sub InfoDiagloue_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    End Sub
End Class
