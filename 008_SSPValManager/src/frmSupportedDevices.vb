''' <summary>
''' Grid columns are read-only and unsortable, so rows keep their insertion order.
''' </summary>
Public Class frmSupportedDevices

    Public Sub formLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One row for each device code the device layer knows; those it has no name for are not
        ' supported.
        For Each code As SharedEnums.DEVICE_CODE In [Enum].GetValues(GetType(SharedEnums.DEVICE_CODE))
            If code = SharedEnums.DEVICE_CODE.UNKNOWN Then Continue For
            Dim name As String = SSPValManagerLogic.ZALTARO_BLL.CommonMethods.GetValidatorName(code)
            dgvSupportedDevices.Rows.Add(name, "0x" & CInt(code).ToString("X2"), If(name = "Unknown Device", "No", "Yes"))
        Next
    End Sub


    Public Sub formShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    End Sub

End Class
