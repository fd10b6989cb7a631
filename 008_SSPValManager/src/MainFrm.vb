Imports SSPValManagerLogic
Imports SSPValManager.ZALTARO_Interface

''' <summary>
''' The main window. Its tabs host the tab forms (TopLevel False): Library, and Internal where
''' My.Settings.canAccessInternal allows, from the start; Run, Options, Commands and, for a TEBS
''' device, TEBS once a device is connected through Scan or Add Device. One device at a time.
''' </summary>
Public Class MainFrm

    ''' <summary>
    ''' The tab pages made for the connected device; removing the device removes them.
    ''' </summary>
    Private _deviceTabs As New List(Of TabPage)

    Private Sub MainFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The comms log settings reach the device system here at the start, as ConfigureFrm hands
        ' them on after a change; with no folder set, the logs go under My Documents.
        VMGlobals.gDeviceSystem.UseComsLog = My.Settings.logCommsEnabled
        VMGlobals.gDeviceSystem.ComsLogFilePath = If(String.IsNullOrEmpty(My.Settings.logCommsFilePath), IO.Path.Combine(VMGlobals.FPMyDocs, VMGlobals.FPVM4Logs, VMGlobals.FPVM4SSPComs), My.Settings.logCommsFilePath)
        AddTab("Library", New LibraryParent)
        If My.Settings.canAccessInternal Then
            AddTab("Internal", New InternalTabForm)
        End If
        UpdateDeviceControls()
    End Sub

    ''' <summary>
    ''' Configure's "Check Device On Start Up" scans for a device, and "Check For Updates On Start
    ''' Up" checks for an update; a location that can't be read is only logged.
    ''' </summary>
    Private Sub MainFrm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If My.Settings.chkAutoDetect Then btnScanDevices.PerformClick()
        If Not My.Settings.chkAutoUpdate Then Return
        Try
            VersionParse.Check4IntUpdate(Me)
        Catch ex As Exception
            SharedUtils.Shared.ExceptionHandling.LogException(ex, Nothing)
        End Try
    End Sub

    Private Sub MainFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        VMGlobals.gDeviceSystem.EndSystem()
    End Sub

    ''' <summary>
    ''' Hosts a tab form in a new page, at index or at the end.
    ''' </summary>
    Private Function AddTab(title As String, form As Form, Optional index As Integer = -1) As TabPage
        Dim page As New TabPage(title)
        form.TopLevel = False
        form.FormBorderStyle = FormBorderStyle.None
        form.Dock = DockStyle.Fill
        page.Controls.Add(form)
        If index < 0 Then
            tabsMain.TabPages.Add(page)
        Else
            tabsMain.TabPages.Insert(index, page)
        End If
        form.Show()
        Return page
    End Function

    ''' <summary>
    ''' A tab form sets its page's Tag to "R" while it works with the device; the page can't be
    ''' left until the Tag is cleared.
    ''' </summary>
    Private Sub tabsMain_Deselecting(sender As Object, e As TabControlCancelEventArgs) Handles tabsMain.Deselecting
        If tabsMain.SelectedTab IsNot Nothing AndAlso tabsMain.SelectedTab.Tag = "R" Then
            e.Cancel = True
            MessageBox.Show(Me, "Unable to change tab whilst the device is busy. Please wait until the process has finished.", "Device is Busy", MessageBoxButtons.OK)
        End If
    End Sub

#Region "Device"

    Private Sub btnScanDevices_Click(sender As Object, e As EventArgs) Handles btnScanDevices.Click, mnuScanDevices.Click
        Using frm As New ScanDevicesFrm
            frm.ShowDialog(Me)
        End Using
        SetupDeviceTabs()
    End Sub

    Private Sub btnAddDevice_Click(sender As Object, e As EventArgs) Handles btnAddDevice.Click, mnuAddDevice.Click
        Using frm As New AddDeviceFrm
            frm.ShowDialog(Me)
        End Using
        SetupDeviceTabs()
    End Sub

    ''' <summary>
    ''' Ends the session with the device, removes it and resets the tabs. OptionsTabFrm calls this
    ''' after a lost connection, possibly from another thread.
    ''' </summary>
    Public Sub btnRemoveDevices_Click(sender As Object, e As EventArgs) Handles btnRemoveDevices.Click, mnuRemoveDevice.Click
        If InvokeRequired Then
            Invoke(Sub() btnRemoveDevices_Click(sender, e))
            Return
        End If
        VMGlobals.gDeviceSystem.EndSystem()
        For Each page As TabPage In _deviceTabs
            tabsMain.TabPages.Remove(page)
            page.Dispose()
        Next
        _deviceTabs.Clear()
        For Each page As TabPage In tabsMain.TabPages
            page.Tag = ""
        Next
        UpdateDeviceControls()
    End Sub

    ''' <summary>
    ''' Before an external tool starts: ends the session with the device so its port is free. The
    ''' device's tabs are disabled until the device is removed. True when a session was suspended.
    ''' </summary>
    Public Function SuspendCurrentSession() As Boolean
        If VMGlobals.gDeviceSystem.AttachedDevice Is Nothing Then Return False
        VMGlobals.gDeviceSystem.EndSystem(False)
        For Each page As TabPage In _deviceTabs
            page.Enabled = False
        Next
        lblDevice.Text = "Session suspended; remove the device to connect again"
        Return True
    End Function

    ''' <summary>
    ''' After Scan or Add Device: when a device is attached (its session started by the device
    ''' system as it was added), builds its tabs in front of the others.
    ''' </summary>
    Private Sub SetupDeviceTabs()
        Dim device As ZALTARO_BLL.AttachedSSPDevice = VMGlobals.gDeviceSystem.AttachedDevice
        If device Is Nothing OrElse _deviceTabs.Count > 0 Then
            UpdateDeviceControls()
            Return
        End If
        _deviceTabs.Add(AddTab("Run", New RunTabFrmNew(device), 0))
        _deviceTabs.Add(AddTab("Options", New OptionsTabFrm, 1))
        _deviceTabs.Add(AddTab("Commands", New CommandsTabReForm, 2))
        If ZALTARO_BLL.CommonMethods.IsTEBS(device.DeviceCode) Then
            _deviceTabs.Add(AddTab("TEBS", New TEBSTabFrm(device), 3))
        End If
        ' Mono keeps showing the page that stood at 0 before the inserts unless the index changes.
        tabsMain.SelectedIndex = tabsMain.TabCount - 1
        tabsMain.SelectedIndex = 0
        UpdateDeviceControls()
    End Sub

    Private Sub UpdateDeviceControls()
        Dim device As ZALTARO_BLL.AttachedSSPDevice = VMGlobals.gDeviceSystem.AttachedDevice
        btnScanDevices.Enabled = device Is Nothing
        btnAddDevice.Enabled = device Is Nothing
        mnuScanDevices.Enabled = device Is Nothing
        mnuAddDevice.Enabled = device Is Nothing
        btnRemoveDevices.Enabled = device IsNot Nothing
        mnuRemoveDevice.Enabled = device IsNot Nothing
        lblDevice.Text = If(device Is Nothing, "No device attached", String.Format("{0} on {1}, address {2}", device.DeviceName, device.PortName, device.SSPAddress))
    End Sub

#End Region

#Region "Dialogs"

    ''' <summary>
    ''' Not disposed: Contact_Form shares one details panel among its instances.
    ''' </summary>
    Private Sub ShowDialogForm(frm As Form)
        frm.ShowDialog(Me)
    End Sub

    Private Sub mnuConfigure_Click(sender As Object, e As EventArgs) Handles mnuConfigure.Click
        ShowDialogForm(New ConfigureFrm)
    End Sub

    Private Sub mnuSupportedDevices_Click(sender As Object, e As EventArgs) Handles mnuSupportedDevices.Click
        ShowDialogForm(New frmSupportedDevices)
    End Sub

    ''' <summary>
    ''' The connected device's details and picture.
    ''' </summary>
    Private Sub mnuInfo_Click(sender As Object, e As EventArgs) Handles mnuInfo.Click
        Dim info As New InfoDialog With {.Text = "Device Information", .Caption = "No device attached"}
        Dim device As ZALTARO_BLL.AttachedSSPDevice = VMGlobals.gDeviceSystem.AttachedDevice
        If device IsNot Nothing Then
            info.Caption = String.Format("{0}{1}Serial: {2}{1}Firmware: {3}{1}Dataset: {4}", device.DeviceName, vbCrLf,
                                         device.SerialNumber, device.Device.FirmwareVersion, device.Device.DatasetVersion)
            info.ChangeValIcon(device.DeviceName)
            info.ValidatorImage.Visible = True
        End If
        ShowDialogForm(info)
    End Sub

    Private Sub mnuContact_Click(sender As Object, e As EventArgs) Handles mnuContact.Click
        ShowDialogForm(New Contact_Form)
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click
        ShowDialogForm(New NewAboutForm)
    End Sub

#End Region

End Class
