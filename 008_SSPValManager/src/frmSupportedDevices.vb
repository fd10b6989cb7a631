''' <summary>
''' Grid columns are read-only and unsortable, so rows keep their insertion order.
''' </summary>
Public Class frmSupportedDevices

    Public Sub formLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub


    Public Sub formShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    End Sub

End Class
