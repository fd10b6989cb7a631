Imports SSPValManagerLogic
Imports SSPValManager.ZALTARO_Interface

''' <summary>
''' The run tab for the connected device. It hosts the run controls that fit the device (channel,
''' payout and session controls, the NV4000 recycler counts, the RC replenish control and the
''' command buttons) and sends what they ask for to the device through the device system's request
''' queue. Dialogs find it by Name through Application.OpenForms.
''' </summary>
Public Class RunTabFrmNew

    Private Const RequestOrigin As String = "RunTab"
    ' A payout in test mode only asks whether the amount could be paid; its refusal needs no notice.
    Private Const PayoutTestMode As Integer = &H19
    Private ReadOnly RecyclerLabels As New List(Of String) From {"Recycler 1", "Recycler 2", "Recycler 3", "Recycler 4"}

    Private _device As ZALTARO_BLL.AttachedSSPDevice
    Private WithEvents _channelControl As IRunTabChannelData
    Private WithEvents _payoutControl As IRunTabPayoutControl
    Private _sessionControl As IRunTabSessionStats
    Private _recyclerControl As RecyclerControlNV4000
    Private _replenishControl As ReplenishControlRC
    Private WithEvents _commandsControl As RunCommandsControl
    ' False after the user disabled the device: the run loop is then left stopped.
    Private _running As Boolean = True
    ' The channel (0-based) of the last credit, for the events that name none.
    Private _lastChannel As Integer

    Public Sub New(ByVal device As ZALTARO_BLL.AttachedSSPDevice)
        InitializeComponent()
        TopLevel = False
        _device = device
        lblDevice.Text = device.DeviceName
        CreateRunControls()
        AddHandler device.Device.NewDeviceEvent, AddressOf OnDeviceEvent
        AddHandler device.Device.NewRequestEvent, AddressOf OnRequestAnswered
        AddHandler device.Device.SystemRequestTimeoutEvent, AddressOf OnSystemTimeout
        AddHandler Disposed, Sub() device.Device.StopSystem()
        _commandsControl.DeviceDisabled()
        SendRequest(AddressOf StartRun)
    End Sub

    ''' <summary>
    ''' The channel controls build their channels as they load.
    ''' </summary>
    Private Sub RunTabFrmNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _channelControl.EnableControls()
        _payoutControl.EnableControls()
    End Sub

    ''' <summary>
    ''' Chooses the run controls for the device and fills the channel control from its dataset.
    ''' </summary>
    Private Sub CreateRunControls()
        Dim code = _device.DeviceCode
        Dim highestChannel As Integer = _device.Device.DeviceDataset.HighestChannel
        Dim isPayout As Boolean = ZALTARO_BLL.CommonMethods.IsPayout(code) OrElse _device.Device.CoinPayoutSupport
        Dim isNV4000 As Boolean = ZALTARO_BLL.CommonMethods.IsNV4000(code)
        Dim isRC As Boolean = _device.Device.isRCConnected
        Dim isCoin As Boolean = ZALTARO_BLL.CommonMethods.IsCoinSystem(code) OrElse ZALTARO_BLL.CommonMethods.IsCoinValidator(code)

        If isCoin Then
            ' The twin coin system has pay-in routes and lateral levels of its own.
            _channelControl = If(_device.Device.DeviceType = SharedEnums.REQUEST_CODE.TWIN_COIN_SYSTEM, CType(New ChannelDataTwinSCS(highestChannel), IRunTabChannelData), New ChannelDataControlHopper(highestChannel))
            _sessionControl = New SessionControlHopper
        Else
            _channelControl = New ChannelDataControlNote(isPayout, highestChannel)
            _sessionControl = New SessionControlNote
        End If

        If ZALTARO_BLL.CommonMethods.IsNV11(code) Then
            _payoutControl = New PayoutControlNV11
        ElseIf isRC Then
            _payoutControl = New PayoutControlRC(True, isNV4000)
        Else
            _payoutControl = New PayoutControlStandard(isPayout, isNV4000)
        End If

        _recyclerControl = New RecyclerControlNV4000 With {.Visible = isNV4000}
        _replenishControl = New ReplenishControlRC With {.Visible = isRC}
        _commandsControl = New RunCommandsControl With {.Dock = DockStyle.Fill}

        Dim channelControl = CType(_channelControl, Control)
        channelControl.Dock = DockStyle.Fill
        pnlChannels.Controls.Add(channelControl)
        flpRunControls.Controls.AddRange(New Control() {CType(_payoutControl, Control), CType(_sessionControl, Control), _recyclerControl, _replenishControl})
        pnlCommands.Controls.Add(_commandsControl)

        If isNV4000 Then
            ' The device reads its routes at the start only for the other payout kinds.
            _device.Device.GetRoutes()
            _recyclerControl.CreateLabels(RecyclerLabels)
            UpdateNV4000Counters()
        End If
        _sessionControl.CreateLabels(If(isCoin,
            New List(Of String) From {RunTabSessionStatsConsts.TextCoinIn, RunTabSessionStatsConsts.TextCoinOut, RunTabSessionStatsConsts.TextCoinsRejected, RunTabSessionStatsConsts.TextCoinsCashbox},
            New List(Of String) From {RunTabSessionStatsConsts.TextTotalStacked, RunTabSessionStatsConsts.TextTotalRejected, RunTabSessionStatsConsts.TextTotalDispensed, RunTabSessionStatsConsts.TextTotalStored}))

        FillChannels(isRC)
        _commandsControl.EnableEmptyPayout(isPayout)
        _commandsControl.EnableCashboxButton(ZALTARO_BLL.CommonMethods.IsTEBS(code))
        _commandsControl.EnableEscrowMode(Not ZALTARO_BLL.CommonMethods.IsCoinSystem(code))
        _replenishControl.EnableReplenish(isRC)
        _commandsControl.btnSetLevels.Visible = ZALTARO_BLL.CommonMethods.IsCoinSystem(code) OrElse isNV4000
        _commandsControl.btnSetRoutes.Visible = isNV4000
        _commandsControl.btnMoreRcCommands.Visible = isRC
        Dim isTwin As Boolean = TypeOf _channelControl Is ChannelDataTwinSCS
        _commandsControl.btnLateralLevels.Visible = isTwin
        _commandsControl.btnPayInRoutes.Visible = isTwin
        _commandsControl.btnTwinMode.Visible = isTwin
        _commandsControl.btnHopperOptions.Visible = isCoin
    End Sub

    ''' <summary>
    ''' One entry per channel of the dataset, with its route and stored level as the device keeps
    ''' them; the payout control gets the "CCC value" list of the channels.
    ''' </summary>
    Private Sub FillChannels(isRC As Boolean)
        Dim enabledMask As UInteger = _device.InhibitedChannels
        With _device.Device.DeviceDataset
            For i As Integer = 0 To .HighestChannel - 1
                Dim country As String = .ChannelCodes(i)
                Dim value As Integer = CInt(.ChannelValues(i))
                Dim route As RunChannelRoute = If(String.Equals(_device.Device.Route(i), "Cashbox", StringComparison.OrdinalIgnoreCase), RunChannelRoute.Cashbox, RunChannelRoute.Payout)
                _channelControl.AddNewChannelData(i + 1, country, value, True, route)
                _channelControl.UpdateInhibitStatus(i, (enabledMask And (1UI << i)) <> 0)
                _channelControl.SetStoredLevel(i, _device.Device.StoredLevel(i))
            Next
        End With
        _payoutControl.SetPayoutValues(PayoutValues(), isRC)
        ' The channel filter's items read "CCC ch first-last": the country, then its channels.
        Dim dataset = _device.Device.DeviceDataset
        _channelControl.SetFilterCountries(Enumerable.Range(0, dataset.HighestChannel).GroupBy(Function(i) dataset.ChannelCodes(i)).Select(Function(g) String.Format("{0} ch {1}-{2}", g.Key, g.Min() + 1, g.Max() + 1)).ToList())
        _channelControl.UpdateDisplay()
    End Sub


#Region "The device's run loop and its events"

    ''' <summary>
    ''' Starts the device's own poll loop (enable, then a poll every 200 ms that also sends the
    ''' requests queued with NewRequest) with the channel mask the run tab shows.
    ''' </summary>
    Private Sub StartRun()
        _device.Device.ChannelInhibits = _device.InhibitedChannels
        If _device.Device.StartSystem(SharedEnums.SSP_SYSTEM_MODE.RUN) = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then _commandsControl.DeviceEnabled()
    End Sub

    ''' <summary>
    ''' The device's watch stops the loop at a tick that finds no request queued; while the user
    ''' has not disabled the device, the run tab starts it again. While the device is busy (being
    ''' programmed, with the request queue stopped) the start waits in the queue.
    ''' </summary>
    Private Sub OnSystemTimeout(source As Object, reason As String)
        If Not _running OrElse IsDisposed Then Return
        If _device.IsBusy Then SendRequest(AddressOf StartRun) Else StartRun()
    End Sub

    ''' <summary>
    ''' A poll event (on the device's poll thread): channel reads and credits, notes stacked,
    ''' stored, rejected and paid out, coins in, and jams. The header shows the last event.
    ''' </summary>
    Private Sub OnDeviceEvent(ev As SSPDeviceEvent.DeviceEvent)
        Dim value As Integer = If(ev.NumberOfEventParameters > 0, ev.get_EventValue(0), 0)
        Select Case ev.EventType
            Case Global.SSP_EVENTS.READ ' channel 0 while the note is still being read
                If value > 0 Then _channelControl.HighlightChannelRead(value - 1)
            Case Global.SSP_EVENTS.CREDIT
                _lastChannel = value - 1
                _channelControl.ChangeChannelCreditCount(_lastChannel, 1)
            Case Global.SSP_EVENTS.STACKED
                _sessionControl.IncreaseValue(RunTabSessionStatsConsts.TextTotalStacked, "1")
            Case Global.SSP_EVENTS.NOTE_STORED_IN_PAYOUT
                UpdateCounters()
                _sessionControl.IncreaseValue(RunTabSessionStatsConsts.TextTotalStored, "1")
            Case Global.SSP_EVENTS.REJECTED
                _sessionControl.IncreaseValue(RunTabSessionStatsConsts.TextTotalRejected, "1")
            Case Global.SSP_EVENTS.COIN_REJECTED
                _sessionControl.IncreaseValue(RunTabSessionStatsConsts.TextCoinsRejected, "1")
            Case Global.SSP_EVENTS.COIN_MECH_VALUE_ADDED ' coin credit: value and country
                Dim ds = _device.Device.DeviceDataset
                _lastChannel = Enumerable.Range(0, ds.HighestChannel).FirstOrDefault(Function(i) CInt(ds.ChannelValues(i)) = value AndAlso ds.ChannelCodes(i) = ev(0))
                _channelControl.ChangeChannelCreditCount(_lastChannel, 1)
                _sessionControl.IncreaseValue(RunTabSessionStatsConsts.TextCoinIn, "1")
                If _device.Device.Route(_lastChannel) = "Cashbox" Then
                    _sessionControl.IncreaseValue(RunTabSessionStatsConsts.TextCoinsCashbox, "1")
                Else
                    UpdateCounters()
                End If
            Case Global.SSP_EVENTS.DISPENSED ' the stored levels are read again
                Dim paid As Integer = -UpdateCounters()
                _sessionControl.IncreaseValue(RunTabSessionStatsConsts.TextTotalDispensed, CStr(paid))
                _sessionControl.IncreaseValue(RunTabSessionStatsConsts.TextCoinOut, CStr(paid))
            Case Global.SSP_EVENTS.UNSAFE_JAM, Global.SSP_EVENTS.SAFE_JAM
                BeginInvoke(New Action(AddressOf ShowJamRecovery))
        End Select
        OnUI(Sub() lblDevice.Text = _device.DeviceName & ": " & ev.EventType.ToString())
    End Sub

    ''' <summary>
    ''' The jam notice; with its restart box ticked the device is reset.
    ''' </summary>
    Private Sub ShowJamRecovery()
        Dim notice As New UCNotifyRunJamRecovery With {.EnableRestart = True}
        Using box As New NotificationBox(notice, "The device reports a jam. Clear it, then press OK.")
            box.ShowDialog(Me)
        End Using
        If notice.RestartRequired Then _device.Device.NewRequest(New SSPDevice.NewSystemRequest With {.NewRequest = SSPDevice.NEW_REQUEST.RESET})
    End Sub

    ''' <summary>
    ''' A request queued with NewRequest has been sent: a payout request's result goes to the payout
    ''' control, a refusal with the reason the device gave.
    ''' </summary>
    Private Sub OnRequestAnswered(rq As SSPDevice.NewSystemRequest)
        Select Case rq.NewRequest
            Case SSPDevice.NEW_REQUEST.DISPENSE, SSPDevice.NEW_REQUEST.DISPENSE_DENOM, SSPDevice.NEW_REQUEST.DISPENSE_NF, SSPDevice.NEW_REQUEST.STACK_NF
                If rq.RequestResponse = Global.SSP_COMMAND_RESPONSE.OK Then
                    _payoutControl.PayoutSuccess()
                ElseIf CInt(rq.PayMode) = PayoutTestMode Then
                    _payoutControl.PayoutFail()
                Else
                    _payoutControl.PayoutFail()
                    Dim reason As String = If(rq.PayResponse = 0, rq.RequestResponse.ToString(), rq.PayResponse.ToString()).Replace("_", " ")
                    BeginInvoke(Sub() MessageBox.Show(Me, "The device refused the payout." & vbNewLine & vbNewLine & "Reason: " & reason, "Unable to pay", MessageBoxButtons.OK, MessageBoxIcon.Information))
                End If
            Case SSPDevice.NEW_REQUEST.EMPTY, SSPDevice.NEW_REQUEST.SMART_EMPTY, SSPDevice.NEW_REQUEST.SET_LEVEL
                UpdateCounters()
        End Select
    End Sub

#End Region

#Region "Requests from the run controls"

    ''' <summary>
    ''' Sends a request to the device through the request queue.
    ''' </summary>
    Private Sub SendRequest(request As Action, Optional origin As String = RequestOrigin)
        VMGlobals.gDeviceSystem.AddNewSystemRequest(origin, request)
    End Sub

    ''' <summary>
    ''' The event's channel is the 0-based index; its bit in the device's channel mask is set for
    ''' an enabled channel.
    ''' </summary>
    Private Sub OnChangeChannelInhibit(sender As Object, e As RunChannelInhibitChannelEventArgs) Handles _channelControl.ChangeChannelInhibit
        SendRequest(Sub()
                        Dim mask As UInteger = _device.InhibitedChannels
                        mask = If(e.Enabled, mask Or (1UI << e.Channel), mask And Not (1UI << e.Channel))
                        _device.InhibitedChannels = mask
                        _device.Device.SetInhibits(mask)
                        _channelControl.UpdateInhibitStatus(e.Channel, e.Enabled)
                    End Sub)
    End Sub

    Private Sub OnChangeChannelRoute(sender As Object, e As RunChannelChangeRouteEventArgs) Handles _channelControl.ChangeChannelRoute
        SendRequest(Sub()
                        With _device.Device
                            Dim response = CType(.SetRoute(CType(e.Route, SSPDevice.PAYOUT_ROUTE), CUInt(.DeviceDataset.ChannelValues(e.Channel)), .DeviceDataset.ChannelCodes(e.Channel)), KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()))
                            If response.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                                .Route(e.Channel) = If(e.Route = RunChannelRoute.Cashbox, "Cashbox", "Payout")
                                _channelControl.UpdatePayoutRouteStatus(e.Channel, e.Route)
                            End If
                        End With
                    End Sub)
    End Sub

    ''' <summary>
    ''' Queued for the device's poll loop; OnRequestAnswered reports the result.
    ''' </summary>
    Private Sub OnMakePayoutRequest(sender As Object, e As PayoutCommandEventArgs) Handles _payoutControl.MakePayoutRequest
        SendRequest(Sub() _device.Device.NewRequest(e.Request))
    End Sub

    ''' <summary>
    ''' Enable and Disable start and stop the device's run loop; the other requests are queued for it.
    ''' </summary>
    Private Sub OnMakeRequest(sender As Object, e As ChannelCommandMakeRequestEventArgs) Handles _commandsControl.MakeRequest
        Select Case e.Request.NewRequest
            Case SSPDevice.NEW_REQUEST.ENABLE
                _running = True
                SendRequest(AddressOf StartRun)
            Case SSPDevice.NEW_REQUEST.DISABLE
                _running = False
                SendRequest(Sub()
                                _device.Device.StopSystem()
                                _commandsControl.DeviceDisabled()
                            End Sub)
            Case Else
                SendRequest(Sub() _device.Device.NewRequest(e.Request))
        End Select
    End Sub

    Private Sub OnSendCommand(sender As Object, e As ChannelCommandSendCommandEventArgs) Handles _commandsControl.SendCommand
        SendRequest(Sub() _device.SendCommand(e.Command))
    End Sub

    ''' <summary>
    ''' One channel's route and level (queued per channel). SET DENOMINATION LEVEL adds to the
    ''' level and 0 clears it, so a changed level is cleared and then added.
    ''' </summary>
    Private Sub OnUpdateLevelAndRoute(sender As Object, e As ChannelCommandUpdatePayoutEventArgs) Handles _commandsControl.UpdateLevelAndRoute
        SendRequest(Sub()
                        With _device.Device
                            Dim channel As Integer = Enumerable.Range(0, .DeviceDataset.HighestChannel).First(Function(i) CInt(.DeviceDataset.ChannelValues(i)) = e.Value AndAlso .DeviceDataset.ChannelCodes(i) = e.Country)
                            Dim response = CType(.SetRoute(CType(e.Route, SSPDevice.PAYOUT_ROUTE), CUInt(e.Value), e.Country), KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()))
                            If response.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then .Route(channel) = If(e.Route = RunChannelRoute.Cashbox, "Cashbox", "Payout")
                            If .StoredLevel(channel) = e.Level Then Return
                            For Each level In If(e.Level = 0, {0}, {0, e.Level})
                                Dim rq As New SSPDevice.NewSystemRequest With {.NewRequest = SSPDevice.NEW_REQUEST.SET_LEVEL}
                                rq.Value(0) = CUInt(e.Value)
                                rq.Country(0) = e.Country
                                rq.Level(0) = CUShort(level)
                                .NewRequest(rq)
                            Next
                        End With
                    End Sub, RequestOrigin & e.Country & e.Value)
    End Sub

#End Region

#Region "Called by the dialogs"

    ''' <summary>
    ''' Reads the NV4000 recyclers' note counts again into the recycler control.
    ''' </summary>
    Public Sub UpdateNV4000Counters()
        If Not ZALTARO_BLL.CommonMethods.IsNV4000(_device.DeviceCode) Then Return
        Dim counts = VMGlobals.gDeviceSystem.NV4000_Recycler_Note_Count_Info(_device.Device)
        If counts Is Nothing Then Return
        Dim index As Integer = 0
        For Each count In counts
            If index >= RecyclerLabels.Count Then Exit For
            _recyclerControl.SetValue(RecyclerLabels(index), CStr(count))
            index += 1
        Next
        OnUI(Sub() _recyclerControl.UpdateDisplay())
    End Sub

    ''' <summary>
    ''' Reads the twin coin system's pay-in routes and lateral levels again into the channel control.
    ''' </summary>
    Public Sub UpdateTwinChannels()
        SendRequest(Sub()
                        _channelControl.UpdateDisplay_After_GetPayInRoute()
                        _channelControl.UpdateDisplay_After_GetDenominationLateralLevel()
                    End Sub)
    End Sub

    ''' <summary>
    ''' Gives the RC payout control the device's values again after its routes or levels changed.
    ''' </summary>
    Public Sub RefreshRCPayoutControl()
        Dim values As List(Of String) = PayoutValues()
        OnUI(Sub()
                 Dim rcControl = TryCast(_payoutControl, PayoutControlRC)
                 If rcControl IsNot Nothing Then rcControl.SetPayoutValues(values, True)
             End Sub)
    End Sub

    ''' <summary>
    ''' The payout controls' "CCC value" list: each country and value of the dataset once.
    ''' </summary>
    Private Function PayoutValues() As List(Of String)
        With _device.Device.DeviceDataset
            Return Enumerable.Range(0, .HighestChannel).Select(Function(i) .ChannelCodes(i) & " " & ISOCurrency.CurrencyInfo.FormatDenomination(.ChannelCodes(i), CInt(.ChannelValues(i)))).Distinct.ToList
        End With
    End Function

    ''' <summary>
    ''' Reads the device's stored levels again and shows them in the channel and session controls
    ''' and the NV4000 recycler control. Returns how many more are stored than before.
    ''' </summary>
    Public Function UpdateCounters() As Integer
        Dim channels = Enumerable.Range(0, _device.Device.DeviceDataset.HighestChannel)
        Dim before As Integer = channels.Sum(Function(i) _device.Device.StoredLevel(i))
        _device.Device.GetStoredLevels()
        UpdateNV4000Counters()
        For Each i In channels
            _channelControl.SetStoredLevel(i, _device.Device.StoredLevel(i))
        Next
        OnUI(Sub()
                 _channelControl.UpdateDisplay()
                 _sessionControl.UpdateDisplay()
             End Sub)
        Return channels.Sum(Function(i) _device.Device.StoredLevel(i)) - before
    End Function

    ''' <summary>
    ''' True while a replenish is under way; False when it is over, and the levels are read again.
    ''' </summary>
    Public Sub CallReplenishButtonClicked(ByVal value As Boolean)
        _commandsControl.ReplenishButtonClicked(value)
        If Not value Then SendRequest(Sub() UpdateCounters())
    End Sub

    Public Sub CallEmptyButtonClicked(ByVal value As Boolean)
        _commandsControl.EmptyButtonClicked(value)
        If Not value Then SendRequest(Sub() UpdateCounters())
    End Sub

    Private Sub OnUI(action As Action)
        If InvokeRequired Then Invoke(action) Else action()
    End Sub

#End Region

End Class
