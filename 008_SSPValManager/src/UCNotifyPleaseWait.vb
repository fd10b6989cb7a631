''' <summary>
''' Implements IUCNotify as a wait notice whose only control is a close button. Pressing it sets
''' DialogResult to OK, which stores the value and raises DialogResultSet for listeners.
''' RestartRequired and EnableRestart always read False, and writes to EnableRestart are dropped.
''' SetMessage, DisableControls and EnableControls may be called from any thread and run their
''' change on the control's own thread.
''' </summary>
Public Class UCNotifyPleaseWait
    Implements IUCNotify

    Private _dialogResult As DialogResult

    Public Event DialogResultSet As IUCNotify.DialogResultSetEventHandler Implements IUCNotify.DialogResultSet
    Public Event OKClick As IUCNotify.OKClickEventHandler

    Public ReadOnly Property RestartRequired As Boolean Implements IUCNotify.RestartRequired
        Get
            Return False
        End Get
    End Property

    Public Property EnableRestart As Boolean Implements IUCNotify.EnableRestart
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Property DialogResult As DialogResult Implements IUCNotify.DialogResult
        Get
            Return _dialogResult
        End Get
        Set(value As DialogResult)
            _dialogResult = value
            ' Raised on every assignment, even when the new value equals the old one, so each
            ' press of close notifies listeners again.
            RaiseEvent DialogResultSet(Me, New EventArgs)
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub SetMessage(message As String) Implements IUCNotify.SetMessage
        If Me.InvokeRequired Then
            ' Invoke calls this method again on the control's thread and blocks the caller until
            ' the label text is set.
            Me.Invoke(Sub() Me.SetMessage(message))
        Else
            lblNotifyText.Text = message
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Sub DisableControls() Implements IUCNotify.DisableControls
        If Me.InvokeRequired Then
            Me.Invoke(Sub() DisableControls())
        Else
            btnClose.Enabled = False
        End If
    End Sub

    Sub EnableControls() Implements IUCNotify.EnableControls
        If Me.InvokeRequired Then
            Me.Invoke(Sub() EnableControls())
        Else
            btnClose.Enabled = True
        End If
    End Sub

End Class
