' Raises DeviceAliveTimerElapsed repeatedly, 1000 ms apart by default, without overlapping runs.
' StartTimer and StopTimer set an enabled flag under _stateLock, and the elapsed handler reads
' that flag before rearming. New instances start stopped.
Option Explicit On

Namespace ZALTARO_BLL
Public Class DeviceAliveTimer

  Private WithEvents _internalTimer As Timers.Timer
  Private _enabled As Boolean
  Private ReadOnly _stateLock As New Object

  Public Event DeviceAliveTimerElapsed(sender As Timers.Timer, e As Timers.ElapsedEventArgs)


  Public Sub New()

    _internalTimer = New Timers.Timer
    _internalTimer.Interval = 1000
    _internalTimer.AutoReset = True

    StopTimer()
  End Sub

  Public Sub SetInterval(newInterval As Double)

    _internalTimer.Interval = newInterval

  End Sub

  Public Sub StopTimer()
    SyncLock _stateLock
      _enabled = False
      _internalTimer.Stop()
    End SyncLock
  End Sub

  Public Sub StartTimer()
    SyncLock _stateLock
      _enabled = True
      _internalTimer.Start()
    End SyncLock
  End Sub

  Private Sub InternalTimerElapsed(sender As Timers.Timer, e As Timers.ElapsedEventArgs) Handles _internalTimer.Elapsed
    ' Stopping first means a slow subscriber delays the next tick instead of overlapping it. If
    ' StopTimer is called in the meantime it clears _enabled, so Finally does not restart the
    ' timer.
    _internalTimer.Stop()
    Try
      RaiseEvent DeviceAliveTimerElapsed(sender, e)
    Finally
      SyncLock _stateLock
        If _enabled Then _internalTimer.Start()
      End SyncLock
    End Try
  End Sub

End Class
End Namespace
