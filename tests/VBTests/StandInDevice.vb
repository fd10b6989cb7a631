Imports System.IO

' The program keeps one device system (VMGlobals.gDeviceSystem) and finds its forms through
' Application.OpenForms, so the tests that connect a device run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the stand-in SSP device (stubs/device) on a link of its own, writes control lines to it
' ("note 3", "coin 100"), reads its log and stops it on Dispose.
Public Class StandInDevice
    Implements IDisposable

    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))
    Public ReadOnly Link As String = Path.Combine(Path.GetTempPath(), "ssp-" & Guid.NewGuid().ToString("N"))

    Public Sub New(kind As String, Optional options As String = "")
        Run("start-device.sh", kind & " " & Link & " " & options)
    End Sub

    Public Sub Send(line As String)
        Using fifo As New FileStream("/tmp/ssp-standin/" & Link.Replace("/", "_") & "/ctl", FileMode.Open, FileAccess.Write)
            Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(line & vbLf)
            fifo.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    ''' <summary>The stand-in's log so far.</summary>
    Public ReadOnly Property Log As String
        Get
            Return File.ReadAllText("/tmp/ssp-standin/" & Link.Replace("/", "_") & "/log")
        End Get
    End Property

    ''' <summary>
    ''' Runs the action, which shows a modal dialog of type T, while a timer hands that dialog to
    ''' use once, when ready (if given) says so; fails when it was not shown.
    ''' </summary>
    Public Shared Sub WithDialog(Of T As Windows.Forms.Form)(action As Action, use As Action(Of T), Optional ready As Func(Of T, Boolean) = Nothing)
        Dim seen As Boolean = False
        Using watcher As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler watcher.Tick, Sub()
                                         Dim frm = Windows.Forms.Application.OpenForms.OfType(Of T).FirstOrDefault()
                                         If frm Is Nothing OrElse seen OrElse (ready IsNot Nothing AndAlso Not ready(frm)) Then Return
                                         seen = True
                                         use(frm)
                                     End Sub
            watcher.Start()
            action()
        End Using
        Assert.True(seen, GetType(T).Name & " was not shown")
    End Sub

    ''' <summary>Pumps the message loop until the condition holds; False after the timeout.</summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until = DateTime.UtcNow.AddSeconds(seconds)
        While Not condition()
            If DateTime.UtcNow > until Then Return False
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    Private Shared Sub Run(script As String, args As String)
        Dim start As New ProcessStartInfo("bash", Path.Combine(Root, "stubs/device", script) & " " & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        start.EnvironmentVariables.Remove("LD_PRELOAD")
        Using p As Process = Process.Start(start)
            Dim output As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, output)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run("stop-device.sh", Link)
    End Sub

End Class
