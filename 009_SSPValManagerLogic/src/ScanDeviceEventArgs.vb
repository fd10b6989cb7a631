' Event data carrying one SSPDevice.sspDevice, set once in the constructor and exposed read-only
' to handlers.
Imports System

Public Class ScanDeviceEventArgs
    Inherits EventArgs
    Private _device As SSPDevice.sspDevice

    Public Sub New(ByVal device As SSPDevice.sspDevice)
        Me._device = device
    End Sub

    Public ReadOnly Property Device() As SSPDevice.sspDevice
        Get
            Return _device
        End Get
    End Property
End Class
