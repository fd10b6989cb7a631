''' <summary>
''' Hosts an IUCNotify control in a window, handing it the message and storing the window's
''' DialogResult in that control. When the control raises DialogResultSet, the window closes and
''' keeps the result the control set. If the user closes the window without that event, the result
''' becomes Cancel. Load and FormClosing record timestamps, and MyTimeOpened reports the whole
''' seconds between them.
''' </summary>
Public Class NotificationBox
    Public _contents As IUCNotify
    Private _closeByButtonEvent As Boolean
    Private timeOpen As DateTime
    Private timeClosed As DateTime

    ''' <summary>
    ''' Until FormClosing runs, timeClosed is still the default DateTime, so the value is only
    ''' meaningful after the window has closed.
    ''' </summary>
    Public ReadOnly Property MyTimeOpened As Long
        Get
            Return DateDiff(DateInterval.Second, timeOpen, timeClosed)
        End Get
    End Property

    Public Sub New(ByVal contents As IUCNotify, ByVal message As String)

        ' This call is required by the designer.
        Try
            InitializeComponent()
            _contents = contents
            AddHandler _contents.DialogResultSet, AddressOf DialogResultSetEvent
            _contents.SetMessage(message)
            tlpMain.Controls.Add(_contents)

            CenterToScreen()
        Catch ex As Exception
            SharedUtils.Shared.ExceptionHandling.LogException(ex, SharedUtils.Shared.SharedConstants.HOST_APP_LOCATION)

        End Try
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The form's own DialogResult is shadowed here, so whatever the caller reads comes from the
    ''' hosted control.
    ''' </summary>
    Public Property DialogResult As System.Windows.Forms.DialogResult
        Get
            Return _contents.DialogResult
        End Get
        Set(value As System.Windows.Forms.DialogResult)
            _contents.DialogResult = value
        End Set
    End Property

    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' The handler is detached on close, so the control can no longer close this form.
        RemoveHandler _contents.DialogResultSet, AddressOf DialogResultSetEvent
        If Not _closeByButtonEvent Then
            ' Only a user close without a control event is turned into Cancel; other close reasons
            ' leave the control's result as it is.
            If e.CloseReason = CloseReason.UserClosing Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If
        End If
        timeClosed = Now
    End Sub

    Private Sub DialogResultSetEvent(sender As Object, e As EventArgs)
        ' The flag is set before Close so that FormClosing does not overwrite the chosen result
        ' with Cancel.
        _closeByButtonEvent = True
        Me.Close()
    End Sub

    Private Sub NotificationBox_Load(sender As Object, e As EventArgs) Handles Me.Load
        sender.ToString()
        timeOpen = Now
    End Sub

End Class
