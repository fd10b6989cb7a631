Imports System.IO.Ports
Imports System.Timers
Imports System.Threading
''' <summary>
''' Runs queued actions one per timer tick, each on its own background thread.
''' </summary>
Friend Class DeviceRequestSystem

    Const MinimumTimerInterval As Integer = 100
    Const MaximumTimerInterval As Integer = 300

    Private _requests As Queue(Of Tuple(Of String, Action))

    Private WithEvents _internalTimer As Timers.Timer

    Dim _isBusy As Boolean

#Region "Properties"
    Public ReadOnly Property ItemsInQueue As Integer
        Get
            Return _requests.Count
        End Get
    End Property

    Public Property IsBusy As Boolean
        Get
            Return _isBusy
        End Get
        Set(ByVal value As Boolean)
            _isBusy = value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Sub New()
        _isBusy = False
        _requests = New Queue(Of Tuple(Of String, Action))
        _internalTimer = New Timers.Timer

    End Sub

    Public Sub StartTimer(ByVal timerInterval As Integer)
        ' Floored at 100 ms, with no upper bound here.
        _internalTimer.Interval = Math.Max(MinimumTimerInterval, timerInterval)
        _internalTimer.Start()
    End Sub

    Public Sub StopTimer()
        _internalTimer.Stop()
    End Sub

    Public Sub ClearQueue()
        _requests.Clear()
    End Sub

    Private Sub OnInternalTimerElapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles _internalTimer.Elapsed
        ' Stopped while handling so ticks cannot overlap. It is restarted at the end.
        _internalTimer.Stop()
        Dim watch As New Stopwatch
        watch.Start()
        If _requests.Count > 0 Then
            Dim request = _requests.Dequeue()
            ' The worker is not awaited, so the next tick is scheduled while it may still be
            ' running. IsBusy is set and cleared by that worker.
            Dim worker As New Thread(Sub()
                                         IsBusy = True
                                         request.Item2.Invoke()
                                         IsBusy = False

                                     End Sub)
            worker.IsBackground = True
            worker.Start()
        End If
        watch.Stop()
        ' Aims for one tick every 300 ms, minus the handler's own time, never under 100 ms. A 20
        ' ms handler gives 280 ms.
        _internalTimer.Interval = CInt(Math.Max(MaximumTimerInterval - watch.ElapsedMilliseconds, MinimumTimerInterval))
        _internalTimer.Start()
    End Sub
    ''' <summary>
    ''' Enqueued only if no queued request has the same origin ID, so each origin has at most one
    ''' pending request.
    ''' </summary>
    Public Sub AddNewRequest(ByVal originID As String, ByVal request As Action)
        Dim contains As Boolean = True

        For Each item In _requests
            If item IsNot Nothing Then
                If item.Item1 = originID Then
                    contains = False
                    Exit For
                End If
            Else
                contains = False
            End If
        Next
        If contains Then _requests.Enqueue(New Tuple(Of String, Action)(originID, request))
    End Sub
#End Region


End Class
