''' <summary>
''' Carries the payout request that a payout control raises for the run tab to send.
''' </summary>
Public Class PayoutCommandEventArgs
    Inherits EventArgs

    Private _request As SSPDevice.NewSystemRequest

    Public ReadOnly Property Request As SSPDevice.NewSystemRequest
        Get
            Return _request
        End Get
    End Property

    Public Sub New(ByVal pRequest As SSPDevice.NewSystemRequest)
        _request = pRequest
    End Sub
End Class
