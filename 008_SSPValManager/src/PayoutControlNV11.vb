Imports System.Windows.Forms

''' <summary>
''' Raises a request for each button press and keeps no state; result and value callbacks are
''' ignored.
''' </summary>
Public Class PayoutControlNV11
    Implements IRunTabPayoutControl

    ''' <summary>
    ''' Occurs when the user has requested to activate a payout
    ''' </summary>
    ''' <remarks></remarks>
    Public Event MakePayoutRequest(sender As Object, e As PayoutCommandEventArgs) Implements IRunTabPayoutControl.MakePayoutRequest

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'disable to start with
        btnPayoutLast.Enabled = False
        ' No request can be raised until the host calls EnableControls.
        btnStackLast.Enabled = False

    End Sub

    Private Sub OnPayoutNoteButtonPressed(sender As Object, e As System.EventArgs) Handles btnPayoutLast.Click

        'example of the type of request for different device types
        Dim request As New SSPDevice.NewSystemRequest
        ' Only the command is set; no note or value is named in the request.
        request.NewRequest = SSPDevice.NEW_REQUEST.DISPENSE_NF
        RaiseEvent MakePayoutRequest(Me, New PayoutCommandEventArgs(request))

    End Sub

    Private Sub OnStackNoteButtonPressed(sender As Object, e As System.EventArgs) Handles btnStackLast.Click
        'example of the type of request for different device types
        Dim request As New SSPDevice.NewSystemRequest
        request.NewRequest = SSPDevice.NEW_REQUEST.STACK_NF
        RaiseEvent MakePayoutRequest(Me, New PayoutCommandEventArgs(request))
    End Sub

    Public Sub DisableControls() Implements IRunTabPayoutControl.DisableControls
        If Me.InvokeRequired = True Then
            ' Invoke blocks the caller until the UI thread has disabled both buttons.
            Me.Invoke(Sub() DisableControls())
            Exit Sub
        End If

        'disable buttons
        btnPayoutLast.Enabled = False
        btnStackLast.Enabled = False
    End Sub

    Public Sub EnableControls() Implements IRunTabPayoutControl.EnableControls
        If Me.InvokeRequired = True Then
            ' Same marshalling as DisableControls; both buttons always change together.
            Me.Invoke(Sub() EnableControls())
            Exit Sub
        End If

        'enable buttons
        btnPayoutLast.Enabled = True
        btnStackLast.Enabled = True
    End Sub

    Public Sub PayoutFail() Implements IRunTabPayoutControl.PayoutFail
        'do nothing
    End Sub

    Public Sub PayoutSuccess() Implements IRunTabPayoutControl.PayoutSuccess
        'do nothing
    End Sub

    Public Sub SetPayoutValues(payoutValues As List(Of String), Optional Is_RC_Connected As Boolean = False) Implements IRunTabPayoutControl.SetPayoutValues
        'this user control does not manage any persistent state. Therefore does nothing.
    End Sub

    Public Sub ChangePayoutResultImage(newImage As Image) Implements IRunTabPayoutControl.ChangePayoutResultImage
    End Sub

    ''' <summary>
    ''' Private, so it is reachable only through IRunTabPayoutControl.
    ''' </summary>
    Private Sub ShowControl(visible As Boolean) Implements IRunTabPayoutControl.ShowControl
    End Sub
End Class
