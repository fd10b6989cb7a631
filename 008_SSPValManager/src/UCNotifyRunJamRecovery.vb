Public Class UCNotifyRunJamRecovery
    Implements IUCNotify

    Private _dialogResult As DialogResult
    Private Event UCNotJamRecovery_OK As IUCNotify.OKClickEventHandler
    Public Event DialogResultSet(ByVal sender As System.Object, ByVal e As EventArgs) Implements IUCNotify.DialogResultSet

    ''' <summary>
    ''' Reports if the enable restart checkbox is checked
    ''' </summary>
    Public ReadOnly Property RestartRequired As Boolean Implements IUCNotify.RestartRequired
        Get
            ' Disabling the box does not clear its tick, so a tick made while it was enabled is
            ' still reported.
            RestartRequired = chkBoxRestart.Checked
        End Get
    End Property

    ''' <summary>
    ''' Reports or sets if the enable restart checkbox is enabled or disabled
    ''' </summary>
    ''' <value>True or false</value>
    ''' <returns>True or false</returns>
    Public Property EnableRestart As Boolean Implements IUCNotify.EnableRestart
        Get
            EnableRestart = chkBoxRestart.Enabled
        End Get
        Set(value As Boolean)
            ' The tick box starts disabled, so restart cannot be ticked until the host passes True
            ' here.
            chkBoxRestart.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the DialogResult and raises DialogResultSet when it is set
    ''' </summary>
    Public Property DialogResult As DialogResult Implements IUCNotify.DialogResult
        Get
            Return _dialogResult
        End Get
        Set(value As DialogResult)
            ' The field is stored before the event is raised, so handlers reading DialogResult see
            ' the new value. The event fires on every set, even when the value is unchanged.
            _dialogResult = value
            RaiseEvent DialogResultSet(Me, New System.EventArgs)
        End Set
    End Property

    ''' <summary>
    ''' Does nothing, as this control has no buttons to disable
    ''' </summary>
    ''' <remarks>Required by the interface</remarks>
    Public Sub DisableControls() Implements IUCNotify.DisableControls

    End Sub

    ''' <summary>
    ''' Does nothing, as this control has no buttons to enable
    ''' </summary>
    ''' <remarks>Required by the interface</remarks>
    Public Sub EnableControls() Implements IUCNotify.EnableControls

    End Sub

    ''' <summary>
    ''' Sets the message that will be displayed
    ''' </summary>
    ''' <param name="message">message to be displayed</param>
    ''' <remarks>This is needed as part of the interface</remarks>
    Public Sub SetMessage(ByVal message As String) Implements IUCNotify.SetMessage
        Me.lblMsg1.Text = message
    End Sub

    Private Sub btnStay_Click(sender As Object, e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub chkBoxRestart_CheckedChanged(sender As Object, e As EventArgs) Handles chkBoxRestart.CheckedChanged
        btnStay.Text = If(chkBoxRestart.Checked, "Restart", "OK")
    End Sub

    ''' <summary>
    ''' This is the handler wired to the OK button. DialogResult is set first, so DialogResultSet
    ''' reaches the host before UCNotJamRecovery_OK is raised.
    ''' </summary>
    Sub btnStay_Click_1(sender As Object, e As EventArgs) Handles btnStay.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        RaiseEvent UCNotJamRecovery_OK(Me, e)
    End Sub
End Class
