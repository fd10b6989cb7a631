' Queues deferred device actions keyed by an origin ID and runs at most one per timer tick on a
' background thread. AddNewRequest enqueues and the elapsed handler dequeues, and both share
' _requests and the counters under _syncRoot. Nothing runs until StartTimer is called. Actions
' from earlier ticks may still be running when the next one starts, so IsBusy stays true until all
' of them finish.
Imports System.Timers

Namespace ZALTARO_BLL
Friend Class DeviceRequestSystem

  ''' <summary>
  ''' These are tick spacing bounds in milliseconds. The first interval is at least 100, and later
  ''' ones aim for 300 between tick starts.
  ''' </summary>
  Private Const MinimumTimerInterval As Integer = 100
  Private Const MaximumTimerInterval As Integer = 300

  Private _requests As Queue(Of Tuple(Of String, Action))
  Private WithEvents _internalTimer As Timers.Timer
  Private _isBusy As Boolean
  Private ReadOnly _syncRoot As New Object
  Private _timerEnabled As Boolean
  Private _activeActions As Integer

  Public ReadOnly Property ItemsInQueue As Integer
    Get
      SyncLock _syncRoot
        Return _requests.Count
      End SyncLock
    End Get
  End Property

  ''' <summary>
  ''' Defines if the Device Request system is currently busy
  ''' </summary>
  Public Property IsBusy As Boolean
    Get
      Return _isBusy
    End Get
    Set(value As Boolean)
      _isBusy = value
    End Set
  End Property

  Public Sub New()
    _isBusy = False
    _requests = New Queue(Of Tuple(Of String, Action))
    _internalTimer = New Timers.Timer
  End Sub

  Public Sub StartTimer(timerInterval As Integer)

    SyncLock _syncRoot
      _timerEnabled = True
      _internalTimer.Interval = Math.Max(MinimumTimerInterval, timerInterval)
      _internalTimer.Start()
    End SyncLock
  End Sub

  Public Sub StopTimer()
    SyncLock _syncRoot
      _timerEnabled = False
      _internalTimer.Stop()
    End SyncLock
  End Sub

  Public Sub ClearQueue()
    SyncLock _syncRoot
      _requests.Clear()
    End SyncLock
  End Sub

  Private Sub OnInternalTimerElapsed(sender As Object, e As ElapsedEventArgs) Handles _internalTimer.Elapsed
    _internalTimer.Stop()

    Dim elapsedWatch As New Stopwatch
    elapsedWatch.Start()

    SyncLock _syncRoot
    If _requests.Count > 0 Then
      Dim requestAction = _requests.Dequeue().Item2

      ' The action runs on its own thread so the tick returns at once. Exceptions are traced, not
      ' rethrown. _activeActions counts overlapping runs, so IsBusy clears only when the last one
      ' finishes.
      Dim actionThread = New Threading.Thread(
        Sub()
          SyncLock _syncRoot
            _activeActions += 1
            _isBusy = True
          End SyncLock
          Try
            requestAction.Invoke()
          Catch ex As Exception
            Trace.TraceError(ex.ToString())
          Finally
            SyncLock _syncRoot
              _activeActions -= 1
              If _activeActions = 0 Then
                _isBusy = False
              End If
            End SyncLock
          End Try
        End Sub)

      actionThread.IsBackground = True
      actionThread.Start()
    End If
    End SyncLock

    elapsedWatch.Stop()
    SyncLock _syncRoot
      If _timerEnabled Then
        ' This subtracts the handler's own time from 300 ms, with a floor of 100. A tick that took
        ' 20 ms schedules the next in 280 ms, and one that took 250 ms gets 100.
        _internalTimer.Interval = CInt(Math.Max(MaximumTimerInterval - elapsedWatch.ElapsedMilliseconds, MinimumTimerInterval))
        _internalTimer.Start()
      End If
    End SyncLock
  End Sub

  Public Sub AddNewRequest(originID As String, request As Action)

    Dim keepProcessing As Boolean = True

    SyncLock _syncRoot
    ' An origin ID already waiting in the queue blocks a second request from the same origin, so
    ' each origin has at most one pending action.
    For Each entry As Tuple(Of String, Action) In _requests
      If entry Is Nothing Then
        keepProcessing = False
      ElseIf Not entry.Item1 = originID Then
        Continue For
      Else
        keepProcessing = False
        Exit For
      End If
    Next

    If keepProcessing Then
      _requests.Enqueue(New Tuple(Of String, Action)(originID, request))
    End If
    End SyncLock
  End Sub

End Class
End Namespace
