Imports System.Windows.Forms
Imports SSPValManager
Imports SSPValManager.ZALTARO_Interface

' The run tab against the stand-in device (stubs/device): the main window's scan connects, and the
' run tab's controls are used as a user would use them.
Public Class RunTabTests
    Implements IDisposable

    ''' <summary>
    ''' Created first in Connect, so it is set even when the connect assertion fails; Dispose then
    ''' disposes it and the Nothing checks cover host and run.
    ''' </summary>
    Private device As StandInDevice
    Private host As Form
    Private run As RunTabFrmNew

    ''' <summary>
    ''' Connects as the scan does and hosts the run tab as the main window does.
    ''' </summary>
    Private Sub Connect(kind As String, Optional options As String = "")
        ' The options string is passed to StandInDevice as given; each test describes the device
        ' it needs there, and device.Link is the port the device system opens next.
        device = New StandInDevice(kind, options)
        ' Connects at address 0 and 9600 baud with the program's host key setting; any result but
        ' SUCCESS ends the test before the run tab is built.
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, VMGlobals.gDeviceSystem.ConnectToDevice(AppContext.BaseDirectory, device.Link, 0, 9600, SSPValManager.My.MySettings.Default.hostESSPKey))
        ' Dock Fill lets the run tab take the whole host form, as it would inside a tab page.
        run = New RunTabFrmNew(VMGlobals.gDeviceSystem.AttachedDevice) With {.Dock = DockStyle.Fill}
        host = New Form With {.Size = New Drawing.Size(1000, 700)}
        host.Controls.Add(run)
        run.Show()
        host.Show()
        ' DebugText is Shared, so each Connect points it at its own run tab and device; WaitFor
        ' adds its text to every failure message from here on.
        DebugText = Function() run.lblDevice.Text & " " & String.Join(",", Find(Of IRunTabSessionStats)().SessionData) & vbLf & device.Log
        ' btnDisable turning enabled is taken as the sign that the run loop runs; notes or coins
        ' sent earlier could arrive before the run tab polls.
        WaitFor(Function() Find(Of RunCommandsControl)().btnDisable.Enabled, "the run loop did not start")
    End Sub

    ''' <summary>
    ''' Order matters: the host and run tab go first, then the device system ends its connection,
    ''' and only then is the device behind the link disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host?.Dispose()
        VMGlobals.gDeviceSystem.EndSystem()
        device?.Dispose()
    End Sub

    ''' <summary>
    ''' Breadth-first search of the control tree under the run tab: the list grows while it is
    ''' walked, so the first match at the shallowest depth wins; Nothing when no control is of type
    ''' T.
    ''' </summary>
    Private Function Find(Of T)() As T
        Dim all As New List(Of Control) From {run}
        ' The upper bound is only a ceiling, because the list keeps growing; the Exit For on the
        ' next line is what ends the loop once every control has been visited.
        For i As Integer = 0 To Integer.MaxValue
            If i >= all.Count Then Exit For
            ' T has no constraint, so the Control must pass through Object before it can be
            ' converted to T.
            If TypeOf all(i) Is T Then Return CType(CObj(all(i)), T)
            all.AddRange(all(i).Controls.Cast(Of Control))
        Next
        Return Nothing
    End Function

    ' Added to a failure: the run tab's header and session stats and the stand-in's log.
    Private Shared DebugText As Func(Of String) = Function() ""

    ''' <summary>
    ''' StandInDevice.WaitFor is given a limit of 6; a False result fails the test with the run
    ''' tab's header, stats and device log appended.
    ''' </summary>
    Private Shared Sub WaitFor(done As Func(Of Boolean), what As String)
        If Not StandInDevice.WaitFor(done, 6) Then Assert.Fail(what & ": " & DebugText())
    End Sub

    ''' <summary>
    ''' Reads one named counter from the first session-stats control found and converts it with
    ''' CInt.
    ''' </summary>
    Private Function Stat(name As String) As Integer
        Return CInt(Find(Of IRunTabSessionStats)().SessionData(name))
    End Function

    ''' <summary>
    ''' Holds one stored level per channel, indexed from 0; for example, with HighestChannel 3 it
    ''' reads channels 0, 1 and 2.
    ''' </summary>
    Private ReadOnly Property Levels As Integer()
        Get
            ' The device is read again on each access, so polling this property inside WaitFor
            ' sees new levels.
            Dim d = VMGlobals.gDeviceSystem.AttachedDevice.Device
            Return Enumerable.Range(0, d.DeviceDataset.HighestChannel).Select(Function(i) d.StoredLevel(i)).ToArray()
        End Get
    End Property

    ''' <summary>
    ''' Runs the action and closes the message box it shows; returns the box's caption and text.
    ''' </summary>
    Private Shared Function MessageOf(action As Action) As String
        ' Stays Nothing until the timer finds a box, which is what WaitFor below polls.
        Dim shown As String = Nothing
        ' The timer is started before the action, because a modal box blocks the action until the
        ' box closes; a Forms timer still ticks inside the box's message loop.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        ' ToList copies the open forms first, since closing a box
                                        ' while enumerating OpenForms would change the collection.
                                        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                            ' The box text is read from the private field
                                            ' msgbox_text; when that field is absent, ?. yields
                                            ' Nothing, CStr turns it into "", and only the caption
                                            ' is kept.
                                            shown = box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(box))
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            action()
            ' Also covers a box that appears only after the action returns.
            WaitFor(Function() shown IsNot Nothing, "no message shown")
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub InsertedNotesAreCreditedStackedAndStored()
        ' With these routes, one of the two notes is stacked and the other stored; the stored one
        ' shows up at level index 1.
        Connect("payout", "--routes 1,0")
        device.Send("note 1")
        device.Send("note 2")
        ' The counters are polled because the run loop reports events asynchronously.
        WaitFor(Function() Stat(RunTabSessionStatsConsts.TextTotalStacked) = 1 AndAlso Stat(RunTabSessionStatsConsts.TextTotalStored) = 1, "the notes were not counted")
        WaitFor(Function() Levels(1) = 1, "the stored note is not in the levels")
        ' The device label ends with the name of the last event shown.
        WaitFor(Function() run.lblDevice.Text.EndsWith("NOTE_STORED_IN_PAYOUT"), "the last event is not shown")
    End Sub

    <Fact>
    Public Sub InhibitAndRouteAChannel()
        Connect("payout")
        Dim channels = Find(Of ChannelDataControlNote)()
        ' The run tab shows every channel enabled; inhibiting channel 1 makes the device reject it.
        channels.HostEnableButtonClicked(New Button With {.Tag = 0}, EventArgs.Empty)
        ' A button's Tag is the zero-based channel index, so Tag 0 is channel 1, held in bit 0
        ' (mask 1) of ChannelInhibits.
        WaitFor(Function() (VMGlobals.gDeviceSystem.AttachedDevice.Device.ChannelInhibits And 1UI) = 0, "channel 1 was not inhibited")
        device.Send("note 1")
        WaitFor(Function() Stat(RunTabSessionStatsConsts.TextTotalRejected) = 1, "the inhibited note was not rejected")

        ' Tag 1 selects channel 2; each click changes its route, and the expected result here is
        ' Cashbox.
        channels.RouteChangedButtonClicked(New Button With {.Tag = 1}, EventArgs.Empty)
        WaitFor(Function() VMGlobals.gDeviceSystem.AttachedDevice.Device.Route(1) = "Cashbox", "channel 2 was not routed to the cashbox")
        device.Send("note 2")
        WaitFor(Function() Stat(RunTabSessionStatsConsts.TextTotalStacked) = 1, "the note did not go to the cashbox")
        ' Index 1 stays 0 because the note went to the cashbox, not into storage.
        Assert.Equal(0, Levels(1))
    End Sub

    <Fact>
    Public Sub PaysByAmountAndByDenominationAndRefusesWhatItCannotPay()
        ' The first two channels, the 5.00 and 10.00 notes, start at level 2 each.
        Connect("payout", "--levels 2,2")
        Dim payout = Find(Of PayoutControlStandard)()
        payout.rdoAmount.Checked = True
        payout.txtPayoutAmount.Text = "15"
        payout.btnPayout.PerformClick()
        ' Trace: 15 = 5 + 10, so each level drops from 2 to 1 and two notes count as dispensed.
        WaitFor(Function() Levels.Take(2).SequenceEqual({1, 1}), "15.00 was not paid from 5 and 10")
        WaitFor(Function() Stat(RunTabSessionStatsConsts.TextTotalDispensed) = 2, "the paid notes were not counted")

        payout.rdoValue.Checked = True
        ' In this mode, combo index 1 with amount 1 is expected to pay one 10.00 note, so level 1
        ' goes from 1 to 0.
        payout.cmbCountryPayout.SelectedIndex = 1
        payout.txtPayoutAmount.Text = "1"
        payout.btnPayout.PerformClick()
        WaitFor(Function() Levels.Take(2).SequenceEqual({1, 0}), "one 10.00 note was not paid")

        payout.rdoAmount.Checked = True
        payout.txtPayoutAmount.Text = "100"
        ' Only one 5.00 note is left, so 5.00 stored is less than 100; a message box is expected
        ' and nothing is paid.
        Assert.Contains("Not Enough Value Stored", MessageOf(Sub() payout.btnPayout.PerformClick()), StringComparison.OrdinalIgnoreCase)
        Assert.Equal(1, Levels(0))
        ' A paid amount is asked of the device once: no payout test (option 19) follows it.
        Assert.DoesNotMatch("\.\d{3} (enc )?(33|46) ([0-9A-F]{2} )*19 -> ", device.Log)
    End Sub

    <Fact>
    Public Sub Nv11PaysAndStacksTheLastNoteAndRefusesWithNoneLeft()
        Connect("nv11", "--levels 2")
        Dim payout = Find(Of PayoutControlNV11)()
        ' The NV11 starts with two stored notes; paying the last one leaves 1.
        payout.btnPayoutLast.PerformClick()
        WaitFor(Function() Levels(0) = 1 AndAlso Stat(RunTabSessionStatsConsts.TextTotalDispensed) = 1, "the last note was not paid")
        payout.btnStackLast.PerformClick()
        ' OrElse accepts whichever change shows first; the next wait insists on the stacked count.
        WaitFor(Function() Levels(0) = 0 OrElse Stat(RunTabSessionStatsConsts.TextTotalStacked) = 1, "the last note was not stacked")
        WaitFor(Function() Stat(RunTabSessionStatsConsts.TextTotalStacked) = 1, "the stacked note was not counted")
        ' After one note is paid and one stacked, none are stored, so a further payout shows a
        ' refusal.
        Assert.Contains("Unable to pay", MessageOf(Sub() payout.btnPayoutLast.PerformClick()))
    End Sub

    <Fact>
    Public Sub EmptiesAndReplenishes()
        Connect("payout", "--levels 2,1")
        Dim commands = Find(Of RunCommandsControl)()
        ' Emptying clears both levels, starting from 2 and 1.
        commands.btnEmpty.PerformClick()
        WaitFor(Function() Levels.Take(2).SequenceEqual({0, 0}), "the payout was not emptied")

        ' The replenish dialog is modal: it is filled and sent from a timer while it is open.
        StandInDevice.WithDialog(Of ReplenishFrm)(Sub() commands.btnReplenish.PerformClick(),
                                                  Sub(frm)
                                                      frm.txtReplenish.Text = "2"
                                                      frm.btnExecuteReplenishCommand.PerformClick()
                                                  End Sub)
        ' Replenishing 2 is expected to move two notes from the cashbox into storage, whatever the
        ' split between the two channels.
        WaitFor(Function() Levels.Take(2).Sum() = 2, "the notes were not replenished from the cashbox")
        Assert.True(commands.btnReplenish.Enabled)
    End Sub

    <Fact>
    Public Sub HopperCountsCoinsSendsTheLevelsAndRoutesSetAndPaysOut()
        Connect("hopper")
        device.Send("coin 100")
        ' A 100 coin is counted as coin in and stored at level index 6.
        WaitFor(Function() Stat(RunTabSessionStatsConsts.TextCoinIn) = 1 AndAlso Levels(6) = 1, "the coin was not counted")

        Dim commands = Find(Of RunCommandsControl)()
        StandInDevice.WithDialog(Of SHSetLevelDialog)(Sub() commands.btnSetLevels.PerformClick(),
                                                      Sub(frm)
                                                          ' The first denomination's level is set to 5 and the
                                                          ' second's route to Cashbox in one dialog; index 6
                                                          ' must keep its coin.
                                                          frm.DenominationLevels(0).ChangeLevel(5)
                                                          frm.DenominationLevels(1).ChangeRoute("Cashbox")
                                                          frm.btnSetLevels.PerformClick()
                                                      End Sub)
        WaitFor(Function() Levels(0) = 5 AndAlso Levels(6) = 1, "the level set was not sent")
        WaitFor(Function() VMGlobals.gDeviceSystem.AttachedDevice.Device.Route(1) = "Cashbox", "the route set was not sent")
        ' The hopper options dialog is only opened and closed again.
        StandInDevice.WithDialog(Of SetHopperOption)(Sub() commands.btnHopperOptions.PerformClick(), Sub(frm) frm.Close())

        ' A hopper pays coins out: 1.02 from the 1.00 coin and two 0.01 coins.
        Dim payout = Find(Of PayoutControlStandard)()
        payout.rdoAmount.Checked = True
        payout.txtPayoutAmount.Text = "1.02"
        payout.btnPayout.PerformClick()
        ' Trace: index 0 drops from 5 to 3 and index 6 from 1 to 0, so three coins count as paid
        ' out.
        WaitFor(Function() Levels(0) = 3 AndAlso Levels(6) = 0, "1.02 was not paid")
        WaitFor(Function() Stat(RunTabSessionStatsConsts.TextCoinOut) = 3, "the paid coins were not counted")
        Assert.True(commands.btnEmpty.Enabled)
    End Sub

    <Fact>
    Public Sub Nv4000RoutesToItsRecyclersAndSetsTheCassetteRouteAndLevel()
        Connect("payout", "--unit 19 --modules 2")
        Dim commands = Find(Of RunCommandsControl)()
        Dim recyclers = Find(Of RecyclerControlNV4000)()
        ' Recycler 2 starts with a count of 0 before any route is set.
        Assert.Equal("0", recyclers.SessionData("Recycler 2"))
        StandInDevice.WithDialog(Of NV4000SetRouteDialog)(Sub() commands.btnSetRoutes.PerformClick(),
                                                          Sub(frm)
                                                              ' Of the five route entries for the first
                                                              ' denomination, only the second is set; the others
                                                              ' stay empty.
                                                              frm.DenominationMultiRoutes(0).ChangeRoutes(New List(Of String) From {"", "Recycler 2", "", "", ""})
                                                              frm.btnSetRoutes.PerformClick()
                                                          End Sub)
        ' The device log must contain this exact byte sequence before a note is sent.
        WaitFor(Function() device.Log.Contains("3B 12 F4 01"), "the recycler route was not sent")
        device.Send("note 1")
        ' With the route set, the note sent is expected in the count for recycler 2.
        WaitFor(Function() recyclers.SessionData("Recycler 2") = "1", "the note is not counted in recycler 2")

        ' More RC Commands closes itself and opens the RC route (then RC level) dialog.
        StandInDevice.WithDialog(Of SetRCRouteDialog)(Sub() StandInDevice.WithDialog(Of MoreRcCommandsDialog)(Sub() commands.btnMoreRcCommands.PerformClick(), Sub(frm) frm.btnSet_RC_Route.PerformClick()),
                                                      Sub(frm) frm.btnSet.PerformClick())
        ' The outer WithDialog's action is the whole inner WithDialog, so the RC level dialog is
        ' handled once the More RC Commands button has closed its own dialog.
        StandInDevice.WithDialog(Of SetRCLevelDialog)(Sub() StandInDevice.WithDialog(Of MoreRcCommandsDialog)(Sub() commands.btnMoreRcCommands.PerformClick(), Sub(frm) frm.btnSet_RC_Level.PerformClick()),
                                                      Sub(frm)
                                                          frm.txtRCLevel.Text = "50"
                                                          frm.btnSet.PerformClick()
                                                      End Sub)
        ' The "state" message is sent before the log is checked for the route and level entries.
        device.Send("state")
        WaitFor(Function() device.Log.Contains("500:1/0r22") AndAlso device.Log.Contains("rc level 50"), "the cassette route and level were not set")
    End Sub

    <Fact>
    Public Sub TwinCoinSystemShowsPayInRoutesAndLateralLevelsAndSetsTheTwinMode()
        ' The pay-in option makes slot 0 Master and slot 1 Slave, as the next assertion expects.
        Connect("twin", "--payin 0,1")
        Dim twin = Find(Of ChannelDataTwinSCS)()
        Assert.NotNull(twin)
        ' Slot k shows channel k + 1: label 3 is its pay-in route, label 4 its lateral level.
        Dim slots = CType(GetType(ChannelDataTwinSCS).GetField("_channelDataBottomHalf", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(twin), Dictionary(Of Integer, List(Of Control)))
        Assert.Equal({"Master", "Slave"}, {slots(0)(3).Text, slots(1)(3).Text})
        device.Send("coin 2")
        WaitFor(Function() Stat(RunTabSessionStatsConsts.TextCoinIn) = 1, "the coin was not counted")
        ' The lateral levels are refreshed by this call; the coin is expected to raise slot 1 to 1
        ' and leave slot 0 at 0.
        run.UpdateTwinChannels()
        WaitFor(Function() slots(1)(4).Text = "1" AndAlso slots(0)(4).Text = "0", "the lateral level was not read")

        Dim commands = Find(Of RunCommandsControl)()
        ' The two dialogs show the same values as the channel control, then close on Set.
        StandInDevice.WithDialog(Of SetPayInRoute)(Sub() commands.btnPayInRoutes.PerformClick(),
                                                   Sub(frm)
                                                       ' The pay-in dialog's first two rows must match the
                                                       ' routes shown in the channel control.
                                                       Assert.Equal({"Master", "Slave"}, frm.dgvLevels.Rows.Cast(Of DataGridViewRow).Take(2).Select(Function(r) r.Cells("dgvcolRoute").Value))
                                                       frm.btnSetLevels.PerformClick()
                                                   End Sub)
        StandInDevice.WithDialog(Of SetLateralLevel)(Sub() commands.btnLateralLevels.PerformClick(),
                                                     Sub(frm)
                                                         ' The lateral level dialog lists its levels in the
                                                         ' same dgvcolRoute column.
                                                         Assert.Equal({"0", "1"}, frm.dgvLevels.Rows.Cast(Of DataGridViewRow).Take(2).Select(Function(r) r.Cells("dgvcolRoute").Value))
                                                         frm.btnSetLevels.PerformClick()
                                                     End Sub)
        StandInDevice.WithDialog(Of SetTwinMode)(Sub() commands.btnTwinMode.PerformClick(),
                                                 Sub(frm)
                                                     ' The modes list fills after the dialog opens, so
                                                     ' the four rows are waited for.
                                                     WaitFor(Function() frm.datagridviewTwinMode.Rows.Count = 4, "the twin modes were not listed")
                                                     frm.datagridviewTwinMode.ClearSelection()
                                                     frm.datagridviewTwinMode.Rows(2).Selected = True
                                                     ' OnMouseUp is protected on Control, so it is
                                                     ' invoked through reflection; after row 2 is
                                                     ' selected this acts as a click on it, and the mode
                                                     ' sent is expected to be 2.
                                                     GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.datagridviewTwinMode, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                                                     frm.btnSet.PerformClick()
                                                 End Sub)
        WaitFor(Function() device.Log.Contains("twin mode 2"), "the twin mode chosen was not sent")
    End Sub

    <Fact>
    Public Sub AJamShowsTheRecoveryNoticeAndItsRestartResetsTheDevice()
        Connect("payout")
        StandInDevice.WithDialog(Of NotificationBox)(Sub()
                                                         device.Send("jam")
                                                         ' The action returns only after the log shows the
                                                         ' reset, which follows the Restart choice made in
                                                         ' the notice.
                                                         WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(device.Log, "\.\d{3} (enc )?01 -> F0"), "no reset was sent")
                                                     End Sub,
                                                     Sub(frm)
                                                         ' The notice's contents must be the jam recovery
                                                         ' control, or the test fails here.
                                                         Dim notice = Assert.IsType(Of UCNotifyRunJamRecovery)(frm._contents)
                                                         notice.chkBoxRestart.Checked = True
                                                         notice.btnStay.PerformClick()
                                                     End Sub)
    End Sub

End Class
