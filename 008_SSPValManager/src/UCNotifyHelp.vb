''' <summary>
''' A notification control that shows a message and reports the user's answer through its
''' DialogResult property. Setting that property stores the value and raises DialogResultSet, so a
''' host listening on that event learns when the user has answered. Its only answer is Cancel, from
''' the stay button. RestartRequired and EnableRestart both read False, and DisableControls and
''' EnableControls leave the controls unchanged.
''' </summary>
Public Class UCNotifyHelp : Implements IUCNotify
    Private _dialogResult As DialogResult
    Public Event DialogResultSet(sender As Object, e As EventArgs) Implements IUCNotify.DialogResultSet
    Public Event OKClick As IUCNotify.OKClickEventHandler
    Public ReadOnly Property RestartRequired As Boolean Implements IUCNotify.RestartRequired
        Get
            Return False
        End Get
    End Property
    Public Property DialogResult As DialogResult Implements IUCNotify.DialogResult
        Get
            Return _dialogResult
        End Get
        Set(value As DialogResult)
            _dialogResult = value
            ' Raised on every assignment, even when the value is unchanged, so each click reaches
            ' the host.
            RaiseEvent DialogResultSet(Me, New EventArgs)
        End Set
    End Property
    Public Property EnableRestart As Boolean Implements IUCNotify.EnableRestart
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property
    Public Sub DisableControls() Implements IUCNotify.DisableControls

    End Sub
    Public Sub EnableControls() Implements IUCNotify.EnableControls

    End Sub
    Public Sub SetMessage(ByVal message As String) Implements IUCNotify.SetMessage
        Me.wlblMessage.Text = message
    End Sub
    Private Sub btnStay_Click(sender As Object, e As EventArgs) Handles btnStay.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://vendor-support.example/support/")
    End Sub
End Class
