' Runs device requests one at a time from a queue drained by a timer. Each Elapsed tick stops the
' timer and dequeues at most one request. That request runs on a new background thread, and the
' timer is then re-armed with a shortened interval. AddNewRequest enqueues nothing while a request
' with the same origin ID is still waiting. StartTimer must be called before anything runs, and
' StopTimer prevents the timer from being re-armed.
Imports System.IO.Ports
Imports System.Timers
Imports System.Threading
Friend Class DeviceRequestSystem

    Const MinimumTimerInterval As Integer = 100
    Const MaximumTimerInterval As Integer = 300

    ''' <summary>
    ''' The queue object also serves as its own lock for enqueue, dequeue and clear.
    ''' </summary>
    Private _requests As Queue(Of Tuple(Of String, Action))

    Private WithEvents _internalTimer As Timers.Timer

    Dim _isBusy As Boolean

    Private ReadOnly _busyLock As New Object
    Private _activeWorkers As Integer

    Private ReadOnly _timerLock As New Object
    ''' <summary>
    ''' Read under _timerLock at the end of each tick, so a tick that overlaps StopTimer does not
    ''' restart the timer.
    ''' </summary>
    Private _timerEnabled As Boolean

#Region "Properties"
    Public ReadOnly Property ItemsInQueue As Integer
        Get
            ' Read without taking the queue lock, so the count is only a snapshot.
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
        SyncLock _timerLock
            _timerEnabled = True
            ' Intervals below 100 ms are raised to 100; for example, StartTimer(50) runs at 100
            ' ms.
            _internalTimer.Interval = Math.Max(MinimumTimerInterval, timerInterval)
            _internalTimer.Start()
        End SyncLock
    End Sub

    Public Sub StopTimer()
        SyncLock _timerLock
            _timerEnabled = False
            _internalTimer.Stop()
        End SyncLock
    End Sub

    Public Sub ClearQueue()
        SyncLock _requests
            _requests.Clear()
        End SyncLock
    End Sub

    Private Sub OnInternalTimerElapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles _internalTimer.Elapsed
        ' Stopping first keeps further ticks from firing while this one dequeues and starts its
        ' worker.
        _internalTimer.Stop()
        Dim watch As New Stopwatch
        watch.Start()
        Dim request As Tuple(Of String, Action) = Nothing
        SyncLock _requests
            If _requests.Count > 0 Then
                request = _requests.Dequeue()
            End If
        End SyncLock
        If request IsNot Nothing Then
            ' The worker is not awaited, so the next tick is scheduled while it may still be
            ' running. IsBusy is set by each worker and cleared by the last one to finish.
            Dim worker As New Thread(Sub()
                                         SyncLock _busyLock
                                             _activeWorkers += 1
                                             IsBusy = True
                                         End SyncLock
                                         Try
                                             ' Exceptions are traced and swallowed. The Finally
                                             ' block still decrements the worker count, so IsBusy
                                             ' cannot get stuck True.
                                             request.Item2.Invoke()
                                         Catch ex As Exception
                                             Trace.TraceError(ex.ToString())
                                         Finally
                                             SyncLock _busyLock
                                                 _activeWorkers -= 1
                                                 If _activeWorkers = 0 Then IsBusy = False
                                             End SyncLock
                                         End Try

                                     End Sub)
            worker.IsBackground = True
            worker.Start()
        End If
        watch.Stop()
        SyncLock _timerLock
            If _timerEnabled Then
                ' Aims for about 300 ms between tick starts. If the tick took 20 ms the next
                ' interval is 280; if it took 250 ms, 50 is raised to 100.
                _internalTimer.Interval = CInt(Math.Max(MaximumTimerInterval - watch.ElapsedMilliseconds, MinimumTimerInterval))
                _internalTimer.Start()
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Request IDs are checked only against requests still waiting. A request already handed to a
    ''' worker does not block a new one with the same originID.
    ''' </summary>
    Public Sub AddNewRequest(ByVal originID As String, ByVal request As Action)
        Dim contains As Boolean = True

        SyncLock _requests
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
        End SyncLock
    End Sub
#End Region


End Class
