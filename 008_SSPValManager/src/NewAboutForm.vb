' Fills the about box's labels from the running application's product name, company name and
' version, each in its own font, when the form loads, and closes the form on the close button.
Imports SSPValManager.ZALTARO_Interface

Public Class NewAboutForm

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblProductName.Font = New Drawing.Font(Control.DefaultFont.FontFamily, 12, Drawing.FontStyle.Bold)
        lblProductName.Text = Windows.Forms.Application.ProductName

        lblCompanyName.Font = New Drawing.Font(Control.DefaultFont.FontFamily, 10, Drawing.FontStyle.Regular)
        lblCompanyName.Text = Windows.Forms.Application.CompanyName

        lblVersion.Font = New Drawing.Font(Control.DefaultFont.FontFamily, 12, Drawing.FontStyle.Regular)
        ' The version comes from the application's product version, with "Version " put in front
        ' of it.
        lblVersion.Text = "Version " & Windows.Forms.Application.ProductVersion

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
