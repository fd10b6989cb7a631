''' <summary>
''' A notification control offering three answers: the change button yields Yes, the stay button No
''' and the cancel button Cancel. Each click assigns DialogResult, which stores the value and raises
''' DialogResultSet so the host can act on the answer. DisableControls and EnableControls switch all
''' three buttons together, so a host can hold off further answers and later allow them again.
''' RestartRequired and EnableRestart both read False.
''' </summary>
Public Class UCNotifyInterfaceChange : Implements IUCNotify
    Private _dialogResult As DialogResult
    Public Event DialogResultSet(sender As Object, e As EventArgs) Implements IUCNotify.DialogResultSet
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
            RaiseEvent DialogResultSet(Me, New EventArgs)
        End Set
    End Property
    Public Sub DisableControls() Implements IUCNotify.DisableControls
        ' With all three buttons off, no click can assign DialogResult again until EnableControls
        ' runs.
        Me.btnCancel.Enabled = False
        Me.btnChange.Enabled = False
        Me.btnStay.Enabled = False
    End Sub
    Public Sub EnableControls() Implements IUCNotify.EnableControls
        Me.btnCancel.Enabled = True
        Me.btnChange.Enabled = True
        Me.btnStay.Enabled = True
    End Sub
    Public Sub SetMessage(ByVal message As String) Implements IUCNotify.SetMessage
        Me.wlblMessage.Text = message
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub btnStay_Click(sender As Object, e As EventArgs) Handles btnStay.Click
        DialogResult = Windows.Forms.DialogResult.No
    End Sub
    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        DialogResult = Windows.Forms.DialogResult.Yes
    End Sub
End Class
