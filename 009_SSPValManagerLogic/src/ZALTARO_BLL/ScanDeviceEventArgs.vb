' Event data that wraps a single SSPDevice, set once by the constructor and readable only through
' the Device property.
Namespace ZALTARO_BLL
    Public Class ScanDeviceEventArgs
        Inherits EventArgs

        Public Sub New(ByVal device As DLLDevice.SSPDevice)
            _device = device
        End Sub

        ''' <summary>
        ''' Nothing in the class reassigns this field after construction, so the device stays fixed.
        ''' </summary>
        Private _device As DLLDevice.SSPDevice
        Public ReadOnly Property Device() As DLLDevice.SSPDevice
            Get
                Return _device
            End Get
        End Property

    End Class
End Namespace
