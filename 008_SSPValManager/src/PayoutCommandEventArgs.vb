''' <summary>
''' Carries the payout request that a payout control raises for the run tab to send.
''' </summary>
Public Class PayoutCommandEventArgs
    Inherits ChannelCommandMakeRequestEventArgs

    Public Sub New(ByVal pRequest As SSPDevice.NewSystemRequest)
        MyBase.New(pRequest)
    End Sub
End Class
