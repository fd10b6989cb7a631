Imports System.IO

' The program keeps one device system (VMGlobals.gDeviceSystem) and finds its forms through
' Application.OpenForms, so the tests that connect a device run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the stand-in SSP device (stubs/device) on a link of its own, writes control lines to it
' ("note 3", "coin 100") and stops it on Dispose.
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
