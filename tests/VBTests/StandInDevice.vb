Imports SSPValManager.ZALTARO_Interface

''' <summary>
''' Shared test helper: starts the stand-in device (stubs/device) on a link of its own and connects
''' the program's device system (VMGlobals.gDeviceSystem) to it as a scan does. Dispose ends the
''' session and stops the stand-in.
''' </summary>
Public NotInheritable Class StandInDevice
    Implements IDisposable

    Public Shared ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "../../../.."))
    Public ReadOnly Link As String = IO.Path.Combine(IO.Path.GetTempPath(), "ssp-test-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' kind: nv200, nv11, payout or hopper; options: stand-in options such as "--unit 13".
    ''' </summary>
    Public Sub New(kind As String, Optional options As String = "")
        Run("start-device.sh", String.Join(" ", kind, Link, options))
    End Sub

    Public Shared Sub Run(script As String, args As String)
        Dim start As New ProcessStartInfo("bash", IO.Path.Combine(Root, "stubs/device", script) & " " & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        start.EnvironmentVariables.Remove("LD_PRELOAD")
        Using p As Process = Process.Start(start)
            Dim output As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, output)
        End Using
    End Sub

    ''' <summary>
    ''' Connects with the program's key setting, as ScanDevicesFrm does, and returns the device.
    ''' </summary>
    Public Function Connect() As SSPValManagerLogic.ZALTARO_BLL.AttachedSSPDevice
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS,
                     VMGlobals.gDeviceSystem.ConnectToDevice(AppContext.BaseDirectory, Link, 0, 9600, SSPValManager.My.MySettings.Default.hostESSPKey))
        Return VMGlobals.gDeviceSystem.AttachedDevice
    End Function

    ''' <summary>
    ''' Writes a control line ("note 3", "coin 100") to the stand-in's FIFO.
    ''' </summary>
    Public Sub Control(line As String)
        Dim fifo As String = IO.Path.Combine("/tmp/ssp-standin", Link.Replace("/", "_"), "ctl")
        Using stream As New IO.FileStream(fifo, IO.FileMode.Open, IO.FileAccess.Write), writer As New IO.StreamWriter(stream)
            writer.WriteLine(line)
        End Using
        Threading.Thread.Sleep(200)
    End Sub

    ''' <summary>
    ''' Pumps the UI messages until done holds or the time runs out; returns done's last answer.
    ''' </summary>
    Public Shared Function WaitFor(done As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim until As Date = Date.UtcNow.AddSeconds(seconds)
        While Not done()
            If Date.UtcNow > until Then Return False
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        VMGlobals.gDeviceSystem.EndSystem()
        Run("stop-device.sh", Link)
    End Sub

End Class
