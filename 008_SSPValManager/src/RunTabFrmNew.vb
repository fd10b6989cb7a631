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
    Private ReadOnly RecyclerLabels As New List(Of String) From {"Recycler 1", "Recycler 2", "Recycler 3", "Recycler 4"}

    Private _device As ZALTARO_BLL.AttachedSSPDevice
    Private WithEvents _channelControl As IRunTabChannelData
    Private WithEvents _payoutControl As IRunTabPayoutControl
    Private _sessionControl As IRunTabSessionStats
    Private _recyclerControl As RecyclerControlNV4000
    Private _replenishControl As ReplenishControlRC
    Private WithEvents _commandsControl As RunCommandsControl

    Public Sub New(ByVal device As ZALTARO_BLL.AttachedSSPDevice)
        InitializeComponent()
        TopLevel = False
        _device = device
        lblDevice.Text = device.DeviceName
        CreateRunControls()
    End Sub

    ''' <summary>
    ''' Chooses the run controls for the device and fills the channel control from its dataset.
    ''' </summary>
    Private Sub CreateRunControls()
        Dim code = _device.DeviceCode
        Dim highestChannel As Integer = _device.Device.DeviceDataset.HighestChannel
        Dim isPayout As Boolean = ZALTARO_BLL.CommonMethods.IsPayout(code)
        Dim isNV4000 As Boolean = ZALTARO_BLL.CommonMethods.IsNV4000(code)
        Dim isRC As Boolean = _device.Device.isRCConnected

        If ZALTARO_BLL.CommonMethods.IsCoinSystem(code) OrElse ZALTARO_BLL.CommonMethods.IsCoinValidator(code) Then
            ' The twin coin system has pay-in routes and lateral levels of its own.
            _channelControl = If(_device.DeviceName.Contains("SCS"), CType(New ChannelDataTwinSCS(highestChannel), IRunTabChannelData), New ChannelDataControlHopper(highestChannel))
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

        If isNV4000 Then _recyclerControl.CreateLabels(RecyclerLabels)
        _sessionControl.CreateLabels(If(ZALTARO_BLL.CommonMethods.IsCoinSystem(code) OrElse ZALTARO_BLL.CommonMethods.IsCoinValidator(code),
            New List(Of String) From {RunTabSessionStatsConsts.TextCoinIn, RunTabSessionStatsConsts.TextCoinOut, RunTabSessionStatsConsts.TextCoinsRejected, RunTabSessionStatsConsts.TextCoinsCashbox},
            New List(Of String) From {RunTabSessionStatsConsts.TextTotalStacked, RunTabSessionStatsConsts.TextTotalRejected, RunTabSessionStatsConsts.TextTotalDispensed, RunTabSessionStatsConsts.TextTotalStored}))

        FillChannels()
        _commandsControl.EnableEmptyPayout(isPayout)
        _commandsControl.EnableCashboxButton(ZALTARO_BLL.CommonMethods.IsTEBS(code))
        _commandsControl.EnableEscrowMode(Not ZALTARO_BLL.CommonMethods.IsCoinSystem(code))
        _replenishControl.EnableReplenish(isRC)
    End Sub

    ''' <summary>
    ''' One entry per channel of the dataset, with its route and stored level as the device keeps
    ''' them; the payout control gets the "CCC value" list of the channels.
    ''' </summary>
    Private Sub FillChannels()
        Dim payoutValues As New List(Of String)
        Dim enabledMask As UInteger = _device.InhibitedChannels
        With _device.Device.DeviceDataset
            For i As Integer = 0 To .HighestChannel - 1
                Dim country As String = .ChannelCodes(i)
                Dim value As Integer = CInt(.ChannelValues(i))
                Dim route As RunChannelRoute = If(String.Equals(_device.Device.Route(i), "Cashbox", StringComparison.OrdinalIgnoreCase), RunChannelRoute.Cashbox, RunChannelRoute.Payout)
                _channelControl.AddNewChannelData(i + 1, country, value, True, route)
                _channelControl.UpdateInhibitStatus(i, (enabledMask And (1UI << i)) <> 0)
                _channelControl.SetStoredLevel(i, _device.Device.StoredLevel(i))
                payoutValues.Add(country & " " & ISOCurrency.CurrencyInfo.FormatDenomination(country, value))
            Next
        End With
        _payoutControl.SetPayoutValues(payoutValues.Distinct.ToList, _device.Device.isRCConnected)
        _channelControl.UpdateDisplay()
    End Sub

    Private Sub RunTabFrmNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _channelControl.EnableControls()
        _payoutControl.EnableControls()
        _commandsControl.DeviceDisabled()
    End Sub

#Region "Requests from the run controls"

    ''' <summary>
    ''' Sends a request to the device through the request queue.
    ''' </summary>
    Private Sub SendRequest(request As Action)
        VMGlobals.gDeviceSystem.AddNewSystemRequest(RequestOrigin, request)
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

    Private Sub OnMakePayoutRequest(sender As Object, e As PayoutCommandEventArgs) Handles _payoutControl.MakePayoutRequest
        SendRequest(Sub()
                        If _device.Device.NewRequest(e.Request) = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                            _payoutControl.PayoutSuccess()
                        Else
                            _payoutControl.PayoutFail()
                        End If
                    End Sub)
    End Sub

    Private Sub OnMakeRequest(sender As Object, e As ChannelCommandMakeRequestEventArgs) Handles _commandsControl.MakeRequest
        SendRequest(Sub() _device.Device.NewRequest(e.Request))
    End Sub

    Private Sub OnSendCommand(sender As Object, e As ChannelCommandSendCommandEventArgs) Handles _commandsControl.SendCommand
        SendRequest(Sub() _device.SendCommand(e.Command))
    End Sub

    Private Sub OnUpdateLevelAndRoute(sender As Object, e As ChannelCommandUpdatePayoutEventArgs) Handles _commandsControl.UpdateLevelAndRoute
        SendRequest(Sub()
                        _device.Device.SetRoute(CType(e.Route, SSPDevice.PAYOUT_ROUTE), CUInt(e.Value), e.Country)
                        UpdateCounters()
                    End Sub)
    End Sub

#End Region

#Region "Called by the dialogs"

    ''' <summary>
    ''' Reads the NV4000 recyclers' note counts again into the recycler control.
    ''' </summary>
    Public Sub UpdateNV4000Counters()
        If Not _recyclerControl.Visible Then Return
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
    ''' Gives the RC payout control the device's values again after its routes or levels changed.
    ''' </summary>
    Public Sub RefreshRCPayoutControl()
        Dim payoutValues As New List(Of String)
        With _device.Device.DeviceDataset
            For i As Integer = 0 To .HighestChannel - 1
                payoutValues.Add(.ChannelCodes(i) & " " & ISOCurrency.CurrencyInfo.FormatDenomination(.ChannelCodes(i), CInt(.ChannelValues(i))))
            Next
        End With
        OnUI(Sub()
                 Dim rcControl = TryCast(_payoutControl, PayoutControlRC)
                 If rcControl IsNot Nothing Then rcControl.SetPayoutValues(payoutValues.Distinct.ToList, True)
             End Sub)
    End Sub

    ''' <summary>
    ''' Shows the device's stored levels again in the channel and session controls.
    ''' </summary>
    Public Sub UpdateCounters()
        For i As Integer = 0 To _device.Device.DeviceDataset.HighestChannel - 1
            _channelControl.SetStoredLevel(i, _device.Device.StoredLevel(i))
        Next
        OnUI(Sub()
                 _channelControl.UpdateDisplay()
                 _sessionControl.UpdateDisplay()
             End Sub)
    End Sub

    Public Sub CallReplenishButtonClicked(ByVal value As Boolean)
        _commandsControl.ReplenishButtonClicked(value)
    End Sub

    Public Sub CallEmptyButtonClicked(ByVal value As Boolean)
        _commandsControl.EmptyButtonClicked(value)
    End Sub

    Private Sub OnUI(action As Action)
        If InvokeRequired Then Invoke(action) Else action()
    End Sub

#End Region

End Class
