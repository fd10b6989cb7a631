Imports SSPDevice

''' <summary>
''' Repeating timer whose ticks never overlap: each tick stops the countdown while subscribers run,
''' then starts it again.
''' </summary>
Public Class DeviceAliveTimer

    Private WithEvents _internalTimer As Timers.Timer           'Timer that purposes to prevent data traffic while the validator is connected
    Private _enabled As Boolean                                 'Whether the timer is enabled


    'Event used when Internal Timer is equal to 0
    Public Event DeviceAliveTimerElapsed(sender As Timers.Timer, e As Timers.ElapsedEventArgs)

    'Default Constructor
    Public Sub New()
        _internalTimer = New Timers.Timer
        _internalTimer.Interval = 1000   'Timer interval set to 1 second
        _internalTimer.AutoReset = True 'Make the timer continus
        ' A new Timers.Timer is not running; this keeps it idle until StartTimer is called.
        Me.StopTimer()
    End Sub

    'Allows other devices to set the interval for the internal timer directly
    Public Sub SetInterval(newInterval As Double)
        ' Interval is in milliseconds and must be greater than zero, or Timers.Timer throws.
        Me._InternalTimer.Interval = newInterval
    End Sub

    'Shuts down the internal timer.
    Public Sub StopTimer()
        SyncLock Me._internalTimer
            Me._enabled = False
            Me._internalTimer.Stop()
        End SyncLock
    End Sub

    'Starts the Timer
    Public Sub StartTimer()
        SyncLock Me._internalTimer
            Me._enabled = True
            Me._internalTimer.Start()
        End SyncLock
    End Sub

    'Fires when the internal timer elapses to 0 Occurs once a second.
    Private Sub InternalTimerElapsed(sender As Timers.Timer, e As Timers.ElapsedEventArgs) Handles _internalTimer.Elapsed


        ' Stopping before raising keeps a second tick from firing on another pool thread while a
        ' slow handler is still running.
        Me._internalTimer.Stop()
        Try
            'We raise a inherited event from a tick of the timer.
            RaiseEvent DeviceAliveTimerElapsed(sender, e)
        Finally
            ' Restarting begins a full new interval, so the next tick comes one interval after the
            ' handler returns, not on a fixed schedule. It only restarts if StopTimer was not called meanwhile.
            SyncLock Me._internalTimer
                If Me._enabled Then Me._internalTimer.Start()
            End SyncLock
        End Try

    End Sub

End Class
