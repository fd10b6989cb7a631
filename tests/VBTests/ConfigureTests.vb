Imports System.Windows.Forms
Imports SSPValManager
Imports SSPValManager.ZALTARO_Interface

' 008's Configure dialog, update check (VersionParse over PrileLia, file:// update location) and
' contact report (Contact_Form, Contact_DeviceDetails, PDF).
Public Class ConfigureTests
    Implements IDisposable

    ''' <summary>
    ''' All tests share this default instance. Dispose calls Reload, which drops changes a test left
    ''' unsaved so they do not carry into the next test.
    ''' </summary>
    Private ReadOnly Settings As SSPValManager.My.MySettings = SSPValManager.My.MySettings.Default

    ''' <summary>
    ''' A fresh Guid gives each instance its own folder; it holds the log path, the update files and
    ''' the PDF.
    ''' </summary>
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "ssp-configure-" & Guid.NewGuid().ToString("N"))
    Private device As StandInDevice

    Public Sub New()
        IO.Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Settings.Reload()
        ' Only the contact test sets device, so only then is the global device system ended.
        If device IsNot Nothing Then
            VMGlobals.gDeviceSystem.EndSystem()
            device.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Runs action while each modal form that opens is handed to answer once, when the
    ''' application is next idle; returns the forms in the order they opened.
    ''' </summary>
    Private Shared Function Answering(action As Action, answer As Action(Of Form)) As List(Of Form)
        ' Forms already answered stay in seen, so a form still open on a later Idle is not
        ' answered twice.
        Dim seen As New List(Of Form)
        Dim onIdle As EventHandler = Sub()
                                         ' A modal dialog runs its own message loop, which raises
                                         ' Application.Idle, so this runs while action is blocked
                                         ' in ShowDialog. ToList takes a snapshot because answer
                                         ' may close forms and change OpenForms.
                                         For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not seen.Contains(x)).ToList()
                                             seen.Add(f)
                                             answer(f)
                                         Next
                                     End Sub
        AddHandler Application.Idle, onIdle
        Try
            action()
        Finally
            ' Removed in Finally so that even after a failure the handler cannot answer forms of
            ' later tests.
            RemoveHandler Application.Idle, onIdle
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' Posts to a control made on the test's own thread. Mono's WindowsFormsSynchronizationContext
    ''' posts to the thread that made the first control, and xunit may run a test on another one.
    ''' </summary>
    Private Class TestThreadContext
        Inherits Threading.SynchronizationContext
        Private ReadOnly target As New Control

        Public Sub New()
            ' Creating the handle here binds target to the constructing thread; BeginInvoke throws
            ' on a control without a handle.
            target.CreateControl()
        End Sub

        ''' <summary>
        ''' Only Post is overridden; Send keeps the base behaviour of running the callback on the
        ''' calling thread.
        ''' </summary>
        Public Overrides Sub Post(d As Threading.SendOrPostCallback, state As Object)
            target.BeginInvoke(d, New Object() {state})
        End Sub
    End Class

    Private Shared Function Find(Of T As Control)(parent As Control, Optional text As String = Nothing) As T
        For Each c As Control In parent.Controls
            ' Depth-first search that returns the first match. "&" mnemonic markers are removed
            ' first, so "&Yes" matches "Yes". No text matches any control of type T, and ""
            ' matches only a control with empty text.
            If TypeOf c Is T AndAlso (text Is Nothing OrElse c.Text.Replace("&", "") = text) Then Return DirectCast(c, T)
            Dim inner = Find(Of T)(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OkSavesTheSettingsAndRefusesABadAddressOrLink()
        Dim logDir As String = IO.Path.Combine(dir, "logs")
        ' A stored key with one box saved as a single character still opens the dialog.
        Settings.hostESSPKey = "674523016745230"
        Using frm As New ConfigureFrm
            frm.Show()
            Application.DoEvents()
            ' 300 is refused with exactly one modal message, which answer closes; 5 is then added
            ' without one.
            frm.txtNewAddress.Text = "300"
            Dim shown = Answering(Sub() frm.btnAddAddress.PerformClick(), Sub(f) f.Close())
            Assert.Single(shown)
            frm.txtNewAddress.Text = "5"
            frm.btnAddAddress.PerformClick()
            ' The stored key's eighth box held "0"; typing "0A" makes the key "67452301674523"
            ' plus "0A", which is checked as "674523016745230A" below.
            frm.txtHostKey7.Text = "0A"
            frm.chkEnableComsLog.Checked = True
            frm.lblLogFilePath.Text = logDir
            frm.chkAutoUpdate.Checked = True

            frm.txtDownloadLinkLocation.Text = "not a link"
            ' The bad link brings up one message, and the dialog stays open without saving, so the
            ' stored link is unchanged.
            shown = Answering(Sub() frm.btnOK.PerformClick(), Sub(f) f.Close())
            Assert.Single(shown)
            Assert.False(frm.IsDisposed)
            Assert.Equal("file:///tmp/ssp-update/", Settings.downloadLinkLocation)

            frm.txtDownloadLinkLocation.Text = New Uri(dir).AbsoluteUri
            ' A file URI to an existing folder is accepted, and OK closes and disposes the form
            ' once messages are pumped.
            frm.btnOK.PerformClick()
            Application.DoEvents()
            Assert.True(frm.IsDisposed)
        End Using
        Assert.Equal("0,5,16", Settings.defaultAddresses)
        Assert.Equal("674523016745230A", Settings.hostESSPKey)
        Assert.True(Settings.chkAutoUpdate)
        Assert.Equal(New Uri(dir).AbsoluteUri, Settings.downloadLinkLocation)
        Assert.True(VMGlobals.gDeviceSystem.UseComsLog)
        Assert.Equal(logDir, VMGlobals.gDeviceSystem.ComsLogFilePath)
        ' gDeviceSystem is global, so the coms log is turned off again for the other tests.
        VMGlobals.gDeviceSystem.UseComsLog = False
    End Sub

    <Fact>
    Public Sub UpdateCheckFindsNothingNewerOrDownloadsTheNewerVersion()
        ' The program's own version, which Application.ProductVersion gives inside it.
        Dim current As String = GetType(VersionParse).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False).Cast(Of Reflection.AssemblyInformationalVersionAttribute)().Single().InformationalVersion
        Dim payload As String = IO.Path.Combine(dir, "release", "SSPValManager-new.exe")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(payload))
        ' 300000 bytes following a pattern with period 251, so a shifted or repeated block fails
        ' the byte comparison at the end.
        IO.File.WriteAllBytes(payload, Enumerable.Range(0, 300000).Select(Function(i) CByte(i Mod 251)).ToArray())
        IO.File.WriteAllText(IO.Path.Combine(dir, "link.txt"), New Uri(payload).AbsoluteUri)
        Settings.downloadLinkLocation = New Uri(dir).AbsoluteUri

        IO.File.WriteAllText(IO.Path.Combine(dir, "version.txt"), current)
        ' version.txt equals the running version, so nothing is offered and the check returns
        ' False.
        Assert.False(VersionParse.Check4IntUpdate(Nothing))

        IO.File.WriteAllText(IO.Path.Combine(dir, "version.txt"), current & ".1")
        Dim target As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "SSPValManager-new.exe")
        Dim cwd As String = IO.Directory.GetCurrentDirectory()
        Dim result As Boolean
        Dim shown As List(Of Form)
        ' The download reports its progress through the context that is current when it starts.
        Dim context As New TestThreadContext
        ' With AutoInstall off, the forms created during the download do not replace
        ' TestThreadContext as the current context.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Threading.SynchronizationContext.SetSynchronizationContext(context)
        Try
            ' Only a form with a Yes button, the offer, is answered; the progress dialog is left
            ' to close itself.
            shown = Answering(Sub() result = VersionParse.Check4IntUpdate(Nothing), Sub(f) If Find(Of Button)(f, "Yes") IsNot Nothing Then Find(Of Button)(f, "Yes").PerformClick())
        Finally
            WindowsFormsSynchronizationContext.AutoInstall = True
            ' Restored in case the update changed the working directory, so later tests resolve
            ' relative paths as before.
            IO.Directory.SetCurrentDirectory(cwd)
        End Try
        Assert.True(result)
        ' The offer; the progress dialog closes itself at 100%, often before the idle hook sees it.
        Assert.NotNull(Find(Of Button)(shown(0), "Yes"))
        If shown.Count > 1 Then Assert.True(Find(Of DownloadProgress)(shown(1)).UpdateComplete)
        Assert.Equal(IO.File.ReadAllBytes(payload), IO.File.ReadAllBytes(target))
        IO.File.Delete(target)
    End Sub

    <Fact>
    Public Sub ContactReportNamesTheConnectedDevice()
        device = New StandInDevice("nv200")
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, VMGlobals.gDeviceSystem.ConnectToDevice(VMGlobals.APP_LOCATION, device.Link, 0, 9600, Settings.hostESSPKey))
        Dim serial As String = VMGlobals.gDeviceSystem.AttachedDevice.SerialNumber.ToString()
        Dim pdfPath As String = IO.Path.Combine(dir, "report.pdf")
        Settings.dontShowTermsAgain = 1
        Using frm As New Contact_Form
            frm.Show()
            Application.DoEvents()
            ' Two modal forms are expected: the save dialog, recognised by its ComboBox with empty
            ' text, gets the PDF path and Save; the other is closed.
            Dim shown = Answering(Sub() Contact_Form.Device_Frm.btnReport.PerformClick(),
                                  Sub(f)
                                      Dim name = Find(Of ComboBox)(f, "")
                                      If name Is Nothing Then
                                          f.Close()
                                      Else
                                          name.Text = pdfPath
                                          Find(Of Button)(f, "Save").PerformClick()
                                      End If
                                  End Sub)
            Assert.Equal(2, shown.Count)
        End Using
        Dim reader As New iTextSharp.text.pdf.PdfReader(pdfPath)
        ' PDF page content writes shown text as literal strings in parentheses, so "(" & serial &
        ' ")" checks that the serial was written as one string.
        Dim page As String = Text.Encoding.ASCII.GetString(reader.GetPageContent(1))
        Assert.Contains("(" & serial & ")", page)
        Assert.Contains("(" & VMGlobals.gDeviceSystem.AttachedDevice.DeviceName & ")", page)
    End Sub

    <Fact>
    Public Sub AChangedSettingIsSavedWhenTheApplicationShutsDown()
        Settings.Reload()
        Dim port As String = Settings.lastConnectedPort
        Settings.lastConnectedPort = "/dev/ttyKept"
        ' OnShutdown is protected and is reached by reflection; it raises Shutdown, on which the
        ' generated My.Settings code saves the settings.
        GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnShutdown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(SSPValManager.My.MyProject.Application, Nothing)
        ' A new instance reads the user.config: the changed setting, and an unchanged one as it was.
        Dim saved As New SSPValManager.My.MySettings
        Assert.Equal("/dev/ttyKept", saved.lastConnectedPort)
        Assert.Equal("9600,38400,115200", saved.defaultBauds)
        ' The original port is put back and saved, so user.config is left as the test found it.
        Settings.lastConnectedPort = port
        Settings.Save()
    End Sub

End Class
