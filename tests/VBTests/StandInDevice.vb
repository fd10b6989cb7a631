Imports System.Windows.Forms

' Starts and stops the stand-in SSP device (stubs/device) on a link of its own, and waits on the
' window's message loop; for tests that run the program against it.
Public NotInheritable Class StandInDevice
    Implements IDisposable

    Private Shared ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "../../../.."))
    Public ReadOnly Link As String = IO.Path.Combine(IO.Path.GetTempPath(), "ssp-" & Guid.NewGuid().ToString("N"))

    Public Sub New(kind As String, Optional options As String = "")
        Run("start-device.sh", kind & " " & Link & " " & options)
    End Sub

    ''' <summary>The stand-in's log so far.</summary>
    Public ReadOnly Property Log As String
        Get
            Return IO.File.ReadAllText(IO.Path.Combine("/tmp/ssp-standin", Link.Replace("/", "_"), "log"))
        End Get
    End Property

    Private Shared Sub Run(script As String, args As String)
        Dim start As New ProcessStartInfo("bash", IO.Path.Combine(Root, "stubs/device", script) & " " & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        start.EnvironmentVariables.Remove("LD_PRELOAD")
        Using p As Process = Process.Start(start)
            Dim output As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, output)
        End Using
    End Sub

    ''' <summary>Pumps the message loop until the condition holds; False after the timeout.</summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until = DateTime.UtcNow.AddSeconds(seconds)
        While Not condition()
            If DateTime.UtcNow > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Run("stop-device.sh", Link)
    End Sub

End Class
