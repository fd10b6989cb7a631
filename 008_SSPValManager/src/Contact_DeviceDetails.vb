''' <summary>
''' The contact page's panel: lists the attached device's details for a support request.
''' </summary>
Public Class Contact_DeviceDetails
    Inherits UserControl

    Private txtDetails As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Controls.Add(txtDetails)
    End Sub

    ''' <summary>
    ''' Fills the panel from the attached device, or says that none is attached.
    ''' </summary>
    Public Sub Main()
        Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice
        Dim lines As New List(Of String) From {"Program version: " & Application.ProductVersion}
        If device Is Nothing Then
            lines.Add("No device attached.")
        Else
            lines.Add("Device: " & device.DeviceName)
            lines.Add("Serial number: " & device.SerialNumber)
            lines.Add("Firmware: " & device.Device.FirmwareVersion)
            lines.Add("Dataset: " & device.Device.DatasetVersion)
            lines.Add("Port: " & device.PortName & ", address " & device.SSPAddress)
        End If
        lines.Add("Support: http://vendor-support.example/support/")
        txtDetails.Text = String.Join(Environment.NewLine, lines)
    End Sub

End Class
