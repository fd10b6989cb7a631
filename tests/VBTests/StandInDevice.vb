' Starts and stops the stand-in SSP device (stubs/device) for a test, on a link of its own.
Friend Module StandInDevice
    Private ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "../../../.."))

    ''' <summary>Runs start-device.sh or stop-device.sh with args; fails the test when it fails.</summary>
    Friend Sub RunDeviceScript(script As String, args As String)
        Dim start As New ProcessStartInfo("bash", IO.Path.Combine(Root, "stubs/device", script) & " " & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        start.EnvironmentVariables.Remove("LD_PRELOAD")
        Using p As Process = Process.Start(start)
            Dim output As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, output)
        End Using
    End Sub
End Module
