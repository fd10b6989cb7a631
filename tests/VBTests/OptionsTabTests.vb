Imports System.Windows.Forms
Imports SSPValManager
Imports SSPValManager.ZALTARO_Interface

' 008's Options tab against the stand-in device: the device system connects as the scan does, the
' main window hosts the tab, and each test works the tab's controls as a user would. Message boxes are noted by caption
' and closed; the interface question is answered "Change Interface".
<Collection("Program")>
Public Class OptionsTabTests
    Implements IDisposable

    Private device As StandInDevice
    Private ReadOnly main As New MainFrm
    Private tab As OptionsTabFrm
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' The WinForms timer ticks only while messages are pumped, which also happens inside a modal
    ''' message box's loop. It records and closes message boxes and answers NotificationBox with
    ''' btnChange.
    ''' </summary>
    Private ReadOnly closer As New Timer With {.Interval = 100}

    Private Sub Connect(kind As String, Optional options As String = "")
        device = New StandInDevice(kind, options)
        AddHandler closer.Tick, Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                        ' Message boxes are recognised by type name, so their
                                        ' caption (f.Text) is what the tests match.
                                        If f.GetType().Name = "MessageBoxForm" Then
                                            messages.Add(f.Text)
                                            f.Close()
                                        ElseIf TypeOf f Is NotificationBox Then
                                            DirectCast(f.Controls.Find("btnChange", True).Single(), Button).PerformClick()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        ' The main window is shown and pumped so its handles exist before connecting and adding
        ' the tab.
        main.Show()
        Application.DoEvents()
        ' Connected as the scan does, and hosted as the main window hosts its device tabs.
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, VMGlobals.gDeviceSystem.ConnectToDevice(VMGlobals.APP_LOCATION, device.Link, 0, 9600, SSPValManager.My.MySettings.Default.hostESSPKey))
        tab = New OptionsTabFrm
        Dim page As New TabPage("Options")
        page.Controls.Add(tab)
        main.tabsMain.TabPages.Add(page)
        main.tabsMain.SelectedTab = page
        tab.Show()
        ' Loading is done only when the loading picture is hidden and the grid has rows.
        Assert.True(StandInDevice.WaitFor(Function() Not tab.pcxLoading.Visible AndAlso tab.dgvOptions.Rows.Count > 0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
        ' The timer is disposed first so no tick touches closing forms. A still-attached device is
        ' removed through the main window's handler before the StandInDevice goes away.
        If VMGlobals.gDeviceSystem.AttachedDevice IsNot Nothing Then main.btnRemoveDevices_Click(Nothing, Nothing)
        main.Dispose()
        device?.Dispose()
    End Sub

    Private Function Row(name As String) As DataGridViewRow
        ' Rows are found by the name in column 0. Single throws if the name is absent or repeated.
        Return tab.dgvOptions.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = name)
    End Function

    ''' <summary>Types a value into an option's cell and leaves it, as a user does.</summary>
    Private Sub EditOption(name As String, value As String)
        tab.dgvOptions.CurrentCell = Row(name).Cells(1)
        ' BeginEdit(True) selects the cell's text, so setting Text replaces it. EndEdit then
        ' commits through the grid's own validation.
        tab.dgvOptions.BeginEdit(True)
        tab.dgvOptions.EditingControl.Text = value
        tab.dgvOptions.EndEdit()
    End Sub

    Private Function WaitForMessage(caption As String) As Boolean
        ' Waits until the closer timer has recorded a message box with this caption.
        Return StandInDevice.WaitFor(Function() messages.Contains(caption), 40)
    End Function

    Private Sub Reload()
        tab.btnReload.PerformClick()
        Assert.True(StandInDevice.WaitFor(Function() Not tab.pcxLoading.Visible AndAlso tab.dgvOptions.Rows.Count > 0))
    End Sub

    <Fact>
    Public Sub LoadsTheDeviceOptionsIntoTheGrid()
        Connect("nv200")
        Assert.Equal({"SSP"}, tab.dgvInterfaces.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        Assert.Equal("SSP Options", tab.grpOptions.Text)
        ' On/off options appear as "Off". Byte options are tagged "ByteCell".
        Assert.Equal("Off", Row("PSU Monitor").Cells(1).Value)
        Assert.Equal("ByteCell", Row("Stacker Retry Time").Cells(1).Tag)
    End Sub

    <Fact>
    Public Sub ChangedOptionIsAppliedAndReadBack()
        Connect("nv200")
        EditOption("Stacker Retry Time", "5")
        tab.btnApplyChanges.PerformClick()
        Assert.True(WaitForMessage("Options"), String.Join(";", messages))
        Reload()
        Assert.Equal("5", CStr(Row("Stacker Retry Time").Cells(1).Value))
    End Sub

    <Fact>
    Public Sub InvalidOptionValueIsRefusedAndNotApplied()
        Connect("nv200")
        Dim option1 = VMGlobals.gDeviceSystem.AttachedDevice.Device.InterfaceOption("SSP").Options(CInt(Row("Stacker Retry Time").Tag))
        ' ValidateOptionCell rejects 127 on its own. In the grid, the cell stays in edit mode,
        ' applying reports "Cannot Modify Device", and the option keeps "0".
        Assert.False(New ValidateOptionCell().Validate(option1, "127"))
        EditOption("Stacker Retry Time", "127")
        Assert.True(tab.dgvOptions.IsCurrentCellInEditMode)
        tab.btnApplyChanges.PerformClick()
        Assert.True(WaitForMessage("Cannot Modify Device"))
        Assert.Equal("0", option1.Value)
    End Sub

    <Fact>
    Public Sub ChangingTheInterfaceRestartsTheDeviceInItAndTheLostConnectionRemovesIt()
        ' The "--interface CC2" option makes CC2 selectable. Applying it raises the interface
        ' question, which the closer answers.
        Connect("nv200", "--interface CC2")
        Dim cc2 = tab.dgvInterfaces.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "CC2")
        tab.dgvInterfaces.CurrentCell = cc2.Cells(0)
        Assert.Equal("CC2 Options", tab.grpOptions.Text)
        tab.btnApplyChanges.PerformClick()
        ' After "Interface Changed", the connection drops and the device is removed. The log shows
        ' a write starting with 68.
        Assert.True(WaitForMessage("Connection Lost"), String.Join(";", messages))
        Assert.Contains("Interface Changed", messages)
        Assert.True(StandInDevice.WaitFor(Function() VMGlobals.gDeviceSystem.AttachedDevice Is Nothing))
        Assert.Contains("wrote 68:", device.Log)
    End Sub

    <Fact>
    Public Sub KeysAreSetAndTheDeviceAnswersWithTheNewESSPKey()
        Connect("nv200")
        Dim eSSP = {"11", "22", "33", "44", "55", "66", "77", "88"}
        For i = 0 To 7
            ' Fills the eight ESSP key boxes and the six default and six user BNV key boxes.
            DirectCast(tab.grpESSPKey.Controls.Find("txtESSPKey" & i, True).Single(), TextBox).Text = eSSP(i)
        Next
        For i = 0 To 5
            DirectCast(tab.grpCCTKeys.Controls.Find("txtDefaultBNVKey" & i, True).Single(), TextBox).Text = CStr(i + 1)
            DirectCast(tab.grpCCTKeys.Controls.Find("txtUserBNVKey" & i, True).Single(), TextBox).Text = CStr(6 - i)
        Next
        tab.btnApplyChanges.PerformClick()
        Assert.True(WaitForMessage("Success"), String.Join(";", messages))
        Assert.Contains("Options", messages)
        ' After a reload, NewKeys returns each key's parts joined with hyphens.
        Assert.Contains("fixed key set", device.Log)
        Reload()
        Dim keys = VMGlobals.gDeviceSystem.AttachedDevice.Device.NewKeys
        Assert.Equal("11-22-33-44-55-66-77-88", keys.GetSSPDeviceKey())
        Assert.Equal("1-2-3-4-5-6", keys.GetCCT_DefKey())
        Assert.Equal("6-5-4-3-2-1", keys.GetCCT_CustKey())
    End Sub

    <Fact>
    Public Sub HopperKeysAreWrittenToTheKeyPage()
        Connect("hopper")
        ' The stand-in's blank option page leaves some on/off options matching neither value.
        For Each name In {"Hopper Full Reject", "Level Check", "Use SSP Custom Key"}
            ' Set straight on the cell, without an edit, so the options no longer block the apply.
            Row(name).Cells(1).Value = "Off"
        Next
        For i = 0 To 5
            DirectCast(tab.grpCCTKeys.Controls.Find("txtUserBNVKey" & i, True).Single(), TextBox).Text = CStr(6 - i)
        Next
        tab.btnApplyChanges.PerformClick()
        Assert.True(WaitForMessage("Options"), String.Join(";", messages))
        Reload()
        Assert.Equal("6-5-4-3-2-1", VMGlobals.gDeviceSystem.AttachedDevice.Device.NewKeys.GetCCT_CustKey())
    End Sub

    <Fact>
    Public Sub CardPinIsSentOnce()
        Connect("nv200")
        Assert.True(tab.grpCardPin.Visible)
        tab.txtCardPin.Text = "12345"
        tab.btnSetPin.PerformClick()
        Assert.True(WaitForMessage("Success"))
        ' The placeholder text makes the second click raise a message with an empty caption. The
        ' pause and DoEvents let any late second "Success" arrive before both counts.
        tab.txtCardPin.Text = "<Enter Pin>"
        tab.btnSetPin.PerformClick()
        Assert.True(WaitForMessage(""))
        Threading.Thread.Sleep(500)
        Application.DoEvents()
        Assert.Single(messages, "Success")
        ' Exactly one log line ends with the pin write "wrote 06:1F".
        Assert.Equal(1, device.Log.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.EndsWith("wrote 06:1F")))
    End Sub

    Private Sub SetSliders(r As Integer, g As Integer, b As Integer)
        tab.tbarRedAmount.Value = r
        tab.tbarGreenAmount.Value = g
        ' Blue is set through its numeric box, while red and green use trackbars. The test asserts
        ' show each pair of controls mirrors the other.
        tab.nudBlueValue.Value = b
    End Sub

    Private Function ShownColour() As Integer()
        Return {tab.tbarRedAmount.Value, tab.tbarGreenAmount.Value, tab.tbarBlueAmount.Value}
    End Function

    ''' <summary>Reads the bezels back with Current Colour and waits until the sliders show them.</summary>
    Private Function CurrentColour(expected As Integer()) As Integer()
        ' The sliders are reset to 1, 1, 1 first, so a match proves the values were read back, not
        ' left over. The caller asserts the returned colour, since the wait's result is ignored.
        SetSliders(1, 1, 1)
        tab.btn_Current.PerformClick()
        StandInDevice.WaitFor(Function() ShownColour().SequenceEqual(expected), 10)
        Return ShownColour()
    End Function

    Private Function BezelReads() As Integer
        Return device.Log.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains(" 06 01 1F -> "))
    End Function

    ''' <summary>Set Colour, until the device shows the colour sent and the tab has read it back.</summary>
    Private Sub SetColour(sent As String)
        ' Counting reads before the click means the wait also needs a fresh bezel read, i.e. the
        ' tab read the colour back. The pause and DoEvents let the UI show it.
        Dim reads = BezelReads()
        tab.btn_setColour.PerformClick()
        Assert.True(StandInDevice.WaitFor(Function() device.Log.Contains("bezel colour " & sent) AndAlso BezelReads() > reads))
        Threading.Thread.Sleep(200)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub BezelColourIsTestedSetAndReadBack()
        Connect("nv200")
        Assert.True(tab.grpBezelColor.Visible)
        SetSliders(10, 20, 30)
        Assert.Equal(30, tab.tbarBlueAmount.Value)
        Assert.Equal(10D, tab.nudRedValue.Value)
        ' Test Bezel sends type 2. After flash mode is ticked, Set Colour sends type 1, and the
        ' enabled bezel is recorded as Flashing.
        tab.btnTestBezel.PerformClick()
        Assert.True(StandInDevice.WaitFor(Function() device.Log.Contains("bezel colour 0A 14 1E type 2")))

        tab.chkFlashMode.PerformClick()
        SetColour("0A 14 1E type 1")
        Assert.Equal({10, 20, 30}, CurrentColour({10, 20, 30}))
        Dim bz = tab._currentBezels.GetBezel(BezelType.Enabled)
        Assert.Equal(BezelMode.Flashing, bz.Mode)
    End Sub

    <Fact>
    Public Sub BezelDefaultRainbowAndDisabledColoursAreSet()
        Connect("nv200")
        ' Restoring the rainbow shows 0, 255, 0, which is sent as type 0.
        tab.chkRestoreRainbow.PerformClick()
        Assert.Equal({0, 255, 0}, ShownColour())
        SetColour("00 FF 00 type 0")

        tab.rdoBezelDisabled.PerformClick()
        tab.chkRestoreDefault.PerformClick()
        Assert.Equal({255, 255, 255}, ShownColour())
        ' White goes to the device as 254, 255, 255.
        SetColour("FE FF FF type 2")
        Assert.Equal({254, 255, 255}, CurrentColour({254, 255, 255}))
        ' Switching back to Enabled shows that bezel's green again, so each bezel keeps its own
        ' colour.
        tab.rdoBezelEnabled.PerformClick()
        Assert.Equal({0, 255, 0}, ShownColour())
    End Sub

    ''' <summary>Shows the CC1 interface's options and returns their Virtual Hopper Options row.</summary>
    Private Function CC1HopperOptionsRow() As DataGridViewRow
        ' Making the CC1 row current switches the options grid to CC1's options.
        tab.dgvInterfaces.CurrentCell = tab.dgvInterfaces.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "CC1").Cells(0)
        Return Row("Virtual Hopper Options")
    End Function

    ''' <summary>Entering the row's value cell opens its dialog.</summary>
    Private Sub OpenFrom(button As DataGridViewRow)
        tab.dgvOptions.CurrentCell = button.Cells(0)
        ' Moving to column 0 first makes entering the value cell fire every time, even if it was
        ' already current.
        tab.dgvOptions.CurrentCell = button.Cells(1)
    End Sub

    ''' <summary>Opens the row's dialog twice while onTick works the open dialogs every 200 ms.</summary>
    Private Sub OpenTwice(button As DataGridViewRow, onTick As Action)
        ' onTick is the only code that works the dialogs. The timer runs through both openings and
        ' is disposed after them.
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub() onTick()
            t.Start()
            For i = 1 To 2
                OpenFrom(button)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CC1VirtualHopperOptionsAreSavedAndReadBack()
        Connect("payout", "--interface CC1")
        Dim button = CC1HopperOptionsRow()
        Dim opened As New List(Of CC1VirtualHopperOptions)
        Dim readBack As Object = Nothing
        Dim onTick = Sub()
                         Dim dlg = Application.OpenForms.OfType(Of CC1VirtualHopperOptions).FirstOrDefault()
                         ' Each dialog is handled once, 1.5 s after onTick first sees it, with the
                         ' first-seen time kept in Tag.
                         If dlg Is Nothing OrElse opened.Contains(dlg) Then Return
                         ' The dialog reads the device a moment after it is shown.
                         If dlg.Tag Is Nothing Then dlg.Tag = DateTime.UtcNow
                         If DateTime.UtcNow - CDate(dlg.Tag) < TimeSpan.FromSeconds(1.5) Then Return
                         opened.Add(dlg)
                         ' The first dialog sets row 0, column 2 to 9 and saves. The second reads
                         ' that cell back and cancels.
                         If opened.Count = 1 Then
                             dlg.dgvVirtualHopper.CurrentCell = dlg.dgvVirtualHopper.Rows(0).Cells(2)
                             dlg.dgvVirtualHopper.BeginEdit(True)
                             dlg.dgvVirtualHopper.EditingControl.Text = "9"
                             dlg.dgvVirtualHopper.EndEdit()
                             dlg.btnSaveOptions.PerformClick()
                         Else
                             readBack = dlg.dgvVirtualHopper.Rows(0).Cells(2).Value
                             dlg.btnCancel.PerformClick()
                         End If
                     End Sub
        OpenTwice(button, onTick)
        Assert.Equal(2, opened.Count)
        ' "wrote 06:0F" in the log shows the save reached the device.
        Assert.Contains("wrote 06:0F", device.Log)
        Assert.Equal(9, CInt(readBack))
    End Sub

    <Fact>
    Public Sub CC1VirtualHopperOptionsReportAFailedEEPROMReadAndClose()
        Connect("nv11", "--interface CC1")
        Dim button = CC1HopperOptionsRow()
        Dim opened As New List(Of CC1VirtualHopperOptions)
        Dim stayedOpen = False
        Dim onTick = Sub()
                         Dim dlg = Application.OpenForms.OfType(Of CC1VirtualHopperOptions).FirstOrDefault()
                         If dlg Is Nothing Then Return
                         If dlg.Tag Is Nothing Then dlg.Tag = DateTime.UtcNow
                         ' Only the first dialog, after 1.5 s, loses the device and then saves,
                         ' which should report "Failed to apply settings".
                         If opened.Count = 0 AndAlso DateTime.UtcNow - CDate(dlg.Tag) > TimeSpan.FromSeconds(1.5) Then
                             opened.Add(dlg)
                             ' The device goes away once the dialog has read it: the save's page read gets no OK.
                             device.Dispose()
                             dlg.btnSaveOptions.PerformClick()
                         ElseIf opened.Count = 1 AndAlso Not opened.Contains(dlg) AndAlso DateTime.UtcNow - CDate(dlg.Tag) > TimeSpan.FromSeconds(10) Then
                             ' Opened without the device, the dialog should have closed itself.
                             stayedOpen = True
                             dlg.Close()
                         End If
                     End Sub
        OpenTwice(button, onTick)
        Assert.Contains("Failed to apply settings", messages)
        Assert.False(stayedOpen)
    End Sub

    <Fact>
    Public Sub CC1VirtualHopperKeyWithALetterIsRefused()
        Connect("payout", "--interface CC1")
        Dim button = CC1HopperOptionsRow()
        ' The key columns can be edited with internal access.
        Dim internal = SSPValManager.My.MySettings.Default.canAccessInternal
        SSPValManager.My.MySettings.Default.canAccessInternal = True
        Try
            ' WithDialog opens the dialog through OpenFrom and runs the edits once its grid has
            ' rows.
            StandInDevice.WithDialog(Of CC1VirtualHopperOptions)(
                Sub() OpenFrom(button),
                Sub(dlg)
                    dlg.dgvVirtualHopper.CurrentCell = dlg.dgvVirtualHopper.Rows(0).Cells("BNV Key")
                    dlg.dgvVirtualHopper.BeginEdit(True)
                    dlg.dgvVirtualHopper.EditingControl.Text = "12345A"
                    dlg.dgvVirtualHopper.EndEdit()
                    dlg.btnSaveOptions.PerformClick()
                    dlg.btnCancel.PerformClick()
                End Sub,
                Function(dlg) dlg.dgvVirtualHopper.Rows.Count > 0)
        Finally
            SSPValManager.My.MySettings.Default.canAccessInternal = internal
        End Try
        Assert.Contains("Invalid Key(s)", messages)
        ' A key with a letter gives "Invalid Key(s)", and no write starting with 06 0E reaches the
        ' device.
        Assert.DoesNotContain("wrote 06:0E", device.Log)
    End Sub

End Class
