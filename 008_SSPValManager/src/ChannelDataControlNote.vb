Imports System.Threading
Imports System.Timers
Imports ISOCurrency
Imports SharedUtils.MELMELIN_Interface
Imports SSPElements
Imports SSPValManagerLogic.ZALTARO_BLL
Imports VMShared.VMEnums

''' <summary>
''' User control that initialises itself to display a dynamic amount of coin/note channels depending on the information provided from the device
''' </summary>
Public Class ChannelDataControlNote
    Implements IRunTabChannelData

    Private Const maxChannelsAllowed As Integer = 12
    Private _channelData As List(Of RunChannelData)
    Private _highestChannel As Integer = 0
    ''' <summary>
    ''' The key is the display column from 0 to _highestChannel - 1, not the channel number shown in
    ''' the label.
    ''' </summary>
    Private _channelDataTopHalf As Dictionary(Of Integer, List(Of Control))   'key => channel, value => channelData
    Private _channelDataBottomHalf As Dictionary(Of Integer, List(Of Control))
    Private _requiresPayoutControls As Boolean
    Public Event ChangeChannelInhibit As IRunTabChannelData.ChangeChannelInhibitEventHandler Implements IRunTabChannelData.ChangeChannelInhibit
    Public Event ChangeChannelRoute As IRunTabChannelData.ChangeChannelRouteEventHandler Implements IRunTabChannelData.ChangeChannelRoute
    ''' <summary>
    ''' This is set while the controls are being built and is only acted on when payout controls are
    ''' required.
    ''' </summary>
    Private is_NV4000_connected As Boolean = False

    ''' <summary>
    ''' The number of coin denomination should be equal to the number taken from the XML and hence no need for dynamic component addition
    ''' </summary>
    ''' <param name="requirePayoutControls">Determines if payout controls should be added or not (e.g, NV4000)</param>
    ''' <param name="highestChannel">Hightest channel taken from XML</param>
    Public Sub New(ByVal requirePayoutControls As Boolean, highestChannel As Integer)
        InitializeComponent()

        _channelData = New List(Of RunChannelData)
        _channelDataTopHalf = New Dictionary(Of Integer, List(Of Control))
        _channelDataBottomHalf = New Dictionary(Of Integer, List(Of Control))
        _requiresPayoutControls = requirePayoutControls
        _highestChannel = highestChannel

        CreateControls()

    End Sub

    ''' <summary>
    ''' Create controls in a grid pattern top (first half) and bottom (second half) onto TableLayoutPanels
    ''' </summary>
    Private Sub CreateControls()
        ' Any exception here is logged, so a failure partway through is reported.
        Try

            'set column count for both halves to be the same (for simplicity)
            tlpChannelDataTop.ColumnCount = 8
            tlpChannelDataBottom.ColumnCount = 8

            'change column style so that all columns take up an equal percentage
            For Each columnStyle As ColumnStyle In tlpChannelDataTop.ColumnStyles
                ' Percent widths are shared out relative to each other, so giving every column the
                ' same value makes all columns equal width, whatever that value is.
                columnStyle.SizeType = SizeType.Percent
                columnStyle.Width = 50
            Next

            For Each columnStyle As ColumnStyle In tlpChannelDataBottom.ColumnStyles
                columnStyle.SizeType = SizeType.Percent
                columnStyle.Width = 50
            Next

            tlpChannelDataTop.Refresh()
            tlpChannelDataBottom.Refresh()

            'current rule is to create a text, button control for each channel
            For channel As Integer = 0 To _highestChannel - 1

                '----------------------------------------------------------------------------------------------------------
                'create objects
                'top half
                Dim channelNoLabel As Label = New Label()
                channelNoLabel.TextAlign = ContentAlignment.MiddleCenter
                channelNoLabel.Anchor = AnchorStyles.None

                Dim denoLabel As Label = New Label()
                denoLabel.TextAlign = ContentAlignment.MiddleCenter
                denoLabel.Anchor = AnchorStyles.None

                Dim hardwareEnabledImage As PictureBox = New PictureBox()
                ' The picture box is sized to the tick resource because UpdateDisplay later shows
                ' either tick or cross in it.
                hardwareEnabledImage.Size = My.Resources.tick.Size
                hardwareEnabledImage.Anchor = AnchorStyles.None
                hardwareEnabledImage.Padding = New Padding(1)
                hardwareEnabledImage.AutoSize = True

                'bottom half
                Dim creditCount As Label = New Label()
                creditCount.TextAlign = ContentAlignment.MiddleCenter
                creditCount.Anchor = AnchorStyles.None

                Dim hostEnableButton As Button = New Button()
                ' Buttons start disabled and are only enabled through EnableControls.
                hostEnableButton.Enabled = False
                hostEnableButton.Anchor = AnchorStyles.None
                hostEnableButton.Padding = New Padding(1)
                AddHandler hostEnableButton.Click, AddressOf HostEnableButtonClicked

                ' This needs the attached device to be available while the control is being built.
                ' If reading it fails, the Catch at the end logs the exception.
                Dim device_code As SharedEnums.DEVICE_CODE = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode
                Dim storeCount As Label = Nothing
                Dim payoutRouteButton As Button = Nothing
                If _requiresPayoutControls Then
                    If CommonMethods.IsNV4000(device_code) = True Then
                        is_NV4000_connected = True
                    Else
                        is_NV4000_connected = False
                    End If
                    'create one set of entries for the bottom rows
                    storeCount = New Label()
                    storeCount.TextAlign = ContentAlignment.MiddleCenter
                    storeCount.Anchor = AnchorStyles.None

                    payoutRouteButton = New Button()
                    payoutRouteButton.Enabled = False
                    payoutRouteButton.Anchor = AnchorStyles.None
                    payoutRouteButton.Padding = New Padding(1)
                    AddHandler payoutRouteButton.Click, AddressOf RouteChangedButtonClicked
                End If

                '----------------------------------------------------------------------------------------------------------
                'now work out which tableLayoutPanel each control will be added to and then place them in the panel

                'top panel
                tlpChannelDataTop.SetColumn(channelNoLabel, channel)
                tlpChannelDataTop.SetColumn(denoLabel, channel)
                tlpChannelDataTop.SetColumn(hardwareEnabledImage, channel)
                tlpChannelDataTop.SetRow(channelNoLabel, 0)
                tlpChannelDataTop.SetRow(denoLabel, 1)
                tlpChannelDataTop.SetRow(hardwareEnabledImage, 2)

                'bottom half
                tlpChannelDataBottom.SetColumn(creditCount, channel)
                tlpChannelDataBottom.SetColumn(hostEnableButton, channel)

                If _requiresPayoutControls Then
                    tlpChannelDataBottom.SetColumn(storeCount, channel)
                    tlpChannelDataBottom.SetColumn(payoutRouteButton, channel)
                    tlpChannelDataBottom.SetRow(creditCount, 0)
                    ' On an NV4000 there is no stored-count row, so the host enable button moves
                    ' up to row 1. Otherwise the stored count takes row 1 and the buttons take
                    ' rows 2 and 3.
                    If is_NV4000_connected = True Then
                        tlpChannelDataBottom.SetRow(hostEnableButton, 1)
                        tlpChannelDataBottom.SetRow(payoutRouteButton, 2)
                    Else
                        tlpChannelDataBottom.SetRow(storeCount, 1)
                        tlpChannelDataBottom.SetRow(hostEnableButton, 2)
                        tlpChannelDataBottom.SetRow(payoutRouteButton, 3)
                    End If
                Else
                    tlpChannelDataBottom.SetRow(creditCount, 0)
                    tlpChannelDataBottom.SetRow(hostEnableButton, 1)
                End If

                tlpChannelDataTop.Controls.Add(channelNoLabel)
                tlpChannelDataTop.Controls.Add(denoLabel)
                tlpChannelDataTop.Controls.Add(hardwareEnabledImage)
                tlpChannelDataBottom.Controls.Add(creditCount)
                tlpChannelDataBottom.Controls.Add(hostEnableButton)

                ' On an NV4000 the stored count and route button are never placed in the panel, so
                ' the Host Enable caption moves up to row 1 to line up with its button. This runs
                ' once per channel but sets the same rows each time.
                If _requiresPayoutControls Then
                    If is_NV4000_connected = True Then
                        lblLevel.Hide()
                        tlpChannelInfoBottom.SetRow(lblHostInhibit, 1)
                        tlpChannelInfoBottom.SetRow(lblPayoutRoute, 2)
                    Else
                        tlpChannelDataBottom.Controls.Add(storeCount)
                        tlpChannelDataBottom.Controls.Add(payoutRouteButton)
                    End If
                End If

                Dim listTopHalf As List(Of Control) = New List(Of Control)
                listTopHalf.Add(channelNoLabel)
                listTopHalf.Add(denoLabel)
                listTopHalf.Add(hardwareEnabledImage)
                Dim listBottomHalf As List(Of Control) = New List(Of Control)
                listBottomHalf.Add(creditCount)
                listBottomHalf.Add(hostEnableButton)
                If _requiresPayoutControls Then
                    ' Both payout controls go in the list even when they were not added to the
                    ' panel. This keeps the fixed order credit(0), host enable(1), stored(2),
                    ' route(3) that UpdateDisplay and EnableButtonControls index by position.
                    listBottomHalf.Add(storeCount)
                    listBottomHalf.Add(payoutRouteButton)
                End If
                _channelDataTopHalf.Add(channel, listTopHalf)
                _channelDataBottomHalf.Add(channel, listBottomHalf)

            Next

            If _requiresPayoutControls = False Then
                wlblRoute.Hide()
                lblPayoutRoute.Visible = False
                lblLevel.Hide()
                ' Without payout controls the host enable button sits in row 1, so its caption
                ' moves to row 1 to match.
                tlpChannelInfoBottom.SetRow(lblHostInhibit, 1)
            Else
                ' is_NV4000_connected is only set inside the loop, so this reads the value from
                ' the last channel created. If there were no channels it is still False.
                If is_NV4000_connected = True Then
                    lblPayoutRoute.Visible = False
                End If
            End If

            tlpChannelInfoTop.Visible = True
            tlpChannelInfoBottom.Visible = True

        Catch ex As Exception
            SharedUtils.Shared.ExceptionHandling.LogException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Selecting a value in the drop down selection box will change the display to show only channel data for notes with the corresponding issue country
    ''' </summary>
    ''' <param name="sender">Not used</param>
    ''' <param name="e">Not used</param>
    Public Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Setting the index raises SelectedIndexChanged, which runs UpdateDisplay before the
        ' explicit call below.
        If cmbCountryFilter.Items.Count > 0 Then
            cmbCountryFilter.SelectedIndex = 0
        End If

        UpdateDisplay()

    End Sub

    ''' <summary>
    ''' Button clicked on one of the channels to change the host enable 
    ''' </summary>
    ''' <param name="sender">Not used</param>
    ''' <param name="e">Not used</param>
    Public Sub HostEnableButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Button = sender
        Dim channel As Integer = btn.Tag 'array index
        ' This only asks for the opposite of the current state and changes nothing locally. The
        ' icon changes only when the owner calls UpdateInhibitStatus back with the result.
        Dim enabled As Boolean = Not _channelData(channel).HostEnabled
        RaiseEvent ChangeChannelInhibit(Me, New RunChannelInhibitChannelEventArgs(channel, enabled))

    End Sub

    ''' <summary>
    ''' Button clicked on one of the channels to change the route to payout
    ''' </summary>
    ''' <param name="sender">Not used</param>
    ''' <param name="e">Not used</param>
    Public Sub RouteChangedButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Button = sender
        Dim channel As Integer = btn.Tag
        ' Cashbox toggles to Payout, and any other route, including the recycler and cassette
        ' routes, toggles back to Cashbox.
        Dim route As RunChannelRoute = If(_channelData(channel).RouteToPayout = RunChannelRoute.Cashbox, RunChannelRoute.Payout, RunChannelRoute.Cashbox)
        RaiseEvent ChangeChannelRoute(Me, New RunChannelChangeRouteEventArgs(channel, route))

    End Sub

    ''' <summary>
    ''' Update channel data and enable/disable control items (e.g. route, hostEnable etc)
    ''' </summary>
    Public Sub UpdateDisplay() Implements IRunTabChannelData.UpdateDisplay
        Try

            ' Invoke blocks the calling thread until the refresh has run on the UI thread.
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Sub() UpdateDisplay()))
            Else
                ' No channels were created, so there are no controls to update.
                If _channelDataTopHalf.Count = 0 OrElse _channelDataBottomHalf.Count = 0 Then
                    Exit Sub
                End If

                ' A Static local in an instance method is kept per control instance and survives
                ' between calls. All controls are hidden only when the selected filter changes.
                ' Otherwise the visible columns stay shown and are just refreshed.
                Static lastCurrencyViewed As String = ""

                Dim currentCurrency As String = cmbCountryFilter.SelectedItem

                If currentCurrency <> lastCurrencyViewed Then
                    lastCurrencyViewed = currentCurrency
                    'currently there are 2 halves, therefore loop until channelDataTopHalf.count -1
                    'hide all controls
                    For i As Integer = 0 To _channelDataTopHalf.Count - 1
                        For Each ctrl As Control In _channelDataTopHalf.Item(i)
                            ctrl.Hide()
                        Next
                    Next

                    'hide all controls
                    For i As Integer = 0 To _channelDataTopHalf.Count - 1
                        For Each ctrl As Control In _channelDataBottomHalf.Item(i)
                            ctrl.Hide()
                        Next
                    Next
                End If

                'only display controls with relevant currency
                If _channelData.Count > 0 Then
                    Dim currentCurrencyBegin As String = currentCurrency.Substring(0, 3)
                    ' The filter text is read by position: its first three characters are the
                    ' country code compared with Country, and everything from index 7 on is split
                    ' at "-" into a lower and upper channel bound. For example, if the text from
                    ' index 7 is "1-4", channels 1 to 4 inclusive are kept. An item shorter than 7
                    ' characters, or one without a "-", throws here and the Catch below swallows
                    ' it, so nothing is redrawn.
                    Dim selectedChannels As String() = currentCurrency.Substring(7, currentCurrency.Length - 7).Split("-"c)
                    Dim displayChannels As List(Of RunChannelData) = New List(Of RunChannelData)
                    'get list of channels matching the selected channel range of that filter
                    For i As Integer = 0 To _channelData.Count - 1
                        Dim chanData As RunChannelData = _channelData(i)
                        If chanData.Channel >= selectedChannels(0) AndAlso chanData.Channel <= selectedChannels(1) Then
                            displayChannels.Add(chanData)
                        End If
                    Next

                    'ONLY display the channels that are enabled (above logic displays ALL the channels)
                    For channel As Integer = 0 To displayChannels.Count - 1
                        Dim chanData As RunChannelData = displayChannels(channel)

                        'if the country codes do not match, ignore channel
                        If chanData.Country = currentCurrencyBegin AndAlso chanData.Denomination > 0 Then
                            ' Controls are picked by the position in displayChannels, not by the
                            ' channel number. The first matching channel always fills column 0,
                            ' whatever its number. A channel that fails the test above still takes
                            ' up its position, so that column keeps its previous state, which
                            ' after a filter change means hidden.
                            Dim channelDataTop As List(Of Control) = _channelDataTopHalf.Item(channel)
                            Dim channelDataBottom As List(Of Control) = _channelDataBottomHalf.Item(channel)
                            'setting top half controls for control #1 and install data
                            CType(channelDataTop(0), Label).Text = chanData.Channel
                            CType(channelDataTop(1), Label).Text = CurrencyInfo.FormatDenomination(chanData.Country, chanData.Denomination)
                            CType(channelDataTop(2), PictureBox).Image = If(chanData.HardwareEnabled, My.Resources.tick, My.Resources.cross)

                            'setting bottom half controls for control #2 and install data
                            CType(channelDataBottom(0), Label).Text = chanData.ReadCount
                            CType(channelDataBottom(1), Button).Image = If(chanData.HostEnabled, My.Resources.tick, My.Resources.cross)
                            ' Tag holds the zero-based index Channel - 1. The click handlers use
                            ' it directly as an index into _channelData, so channel n must be the
                            ' nth entry added through AddNewChannelData.
                            CType(channelDataBottom(1), Button).Tag = chanData.Channel - 1
                            If _requiresPayoutControls Then
                                CType(channelDataBottom(2), Label).Text = chanData.StoredCount
                                ' A channel counts as routed to payout for Payout, Recycler1 to
                                ' Recycler4 or ReplenishmentCassette. Any other route shows a
                                ' cross.
                                CType(channelDataBottom(3), Button).Image = If((chanData.RouteToPayout = RunChannelRoute.Payout _
                                    Or chanData.RouteToPayout = RunChannelRoute.Recycler1 _
                                    Or chanData.RouteToPayout = RunChannelRoute.Recycler2 _
                                    Or chanData.RouteToPayout = RunChannelRoute.Recycler3 _
                                    Or chanData.RouteToPayout = RunChannelRoute.Recycler4 _
                                    Or chanData.RouteToPayout = RunChannelRoute.ReplenishmentCassette),
                                            My.Resources.tick, My.Resources.cross)
                                CType(channelDataBottom(3), Button).Tag = chanData.Channel - 1
                            End If

                            'display the controls
                            DisplayControls(channel)

                        End If

                    Next
                    RecalculateTotalInCountry()
                End If
            End If
        Catch ex As Exception
            'this thread is a background thread - affecting this thread would not affect the main thread
        End Try

    End Sub

    Private Sub UpdateDisplay_After_GetPayInRoute() Implements IRunTabChannelData.UpdateDisplay_After_GetPayInRoute
    End Sub

    Private Sub UpdateDisplay_After_GetDenominationLateralLevel() Implements IRunTabChannelData.UpdateDisplay_After_GetDenominationLateralLevel
    End Sub

    ''' <summary>
    ''' Filling in each of the four fields in each control with correct data
    ''' </summary>
    ''' <param name="channelIndex">Index of the top/bottom level list</param>
    Public Sub DisplayControls(ByVal channelIndex As Integer)
        'populate the correct controls with the relevant channel information
        Dim ctrHorizontalListTop As List(Of Control) = _channelDataTopHalf.Item(channelIndex)
        Dim ctrHorizontalListBottom As List(Of Control) = _channelDataBottomHalf.Item(channelIndex)

        For Each ctrlTop As Control In ctrHorizontalListTop
            ctrlTop.Show()
        Next
        For Each ctrlBottom As Control In ctrHorizontalListBottom
            ctrlBottom.Show()
        Next

    End Sub

    ''' <summary>
    ''' An empty drop down box should be populated by a list of countries for selection purposes
    ''' </summary>
    ''' <param name="countries">Countries with value to populate the combo box</param>
    Public Sub SetFilterCountries(ByVal countries As List(Of String)) Implements IRunTabChannelData.SetFilterCountries
        ' An empty list leaves the combo box unchanged. Assigning DataSource raises
        ' SelectedIndexChanged, which refreshes the display.
        If countries.Count > 0 Then
            cmbCountryFilter.DataSource = countries
            cmbCountryFilter.SelectedItem = countries(0)
        End If
    End Sub

    ''' <summary>
    ''' The selection from a drop down box for the country filter has been changed
    ''' </summary>
    ''' <param name="sender">Not used</param>
    ''' <param name="e">Not used</param>
    Private Sub OnSelectedFilterChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbCountryFilter.SelectedIndexChanged

        UpdateDisplay()
        If _requiresPayoutControls = True Then
            RecalculateTotalInCountry()
        End If
    End Sub

    ''' <summary>
    ''' Using the country information data, recalculate the total sum of money in the currently-viewed country
    ''' </summary>
    Private Sub RecalculateTotalInCountry()

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() RecalculateTotalInCountry()))
        Else
            'work out which coins/notes are associated with this currency
            Dim currentCurrency As String = cmbCountryFilter.SelectedItem
            Dim totalStored As Integer = 0

            'now work out the total number of coins/notes are currently stored in channels associated with this currency
            For Each chData As RunChannelData In _channelData
                If chData.Country = currentCurrency Then
                    totalStored += chData.Denomination * chData.StoredCount
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Based on the information from the device set-up XML file, adds the relevant channels/denominations of the currency and fill it in the default list collection 
    ''' </summary>
    ''' <param name="channel">Channel number</param>
    ''' <param name="country">Issue country of channel</param>
    ''' <param name="denomination">Denomination of channel</param>
    ''' <param name="hardwareEnabled">Enable=true,Disable=false</param>
    ''' <param name="route">route of the coin/note in the channel</param>
    Public Sub AddNewChannelData(ByVal channel As Integer, ByVal country As String, ByVal denomination As Integer, ByVal hardwareEnabled As Boolean, ByVal route As RunChannelRoute) Implements IRunTabChannelData.AddNewChannelData

        ' Entries are appended in call order, and that order is the index every other method uses.
        Dim rcData As RunChannelData = New RunChannelData(channel, country, denomination)
        rcData.SetRoute(route)
        rcData.SetHardwareEnabled(hardwareEnabled)
        _channelData.Add(rcData)

    End Sub

    ''' <summary>
    ''' Updates the inhibit status of the channel
    ''' </summary>
    ''' <param name="channel">Channel number</param>
    ''' <param name="enabled">Enable=true,Disable=false</param>
    Public Sub UpdateInhibitStatus(ByVal channel As Integer, ByVal enabled As Boolean) Implements IRunTabChannelData.UpdateInhibitStatus

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() UpdateInhibitStatus(channel, enabled)))
        Else
            ' channel is the zero-based index into _channelData, the same value the button Tag
            ' carries.
            _channelData(channel).SetHostEnable(enabled)

            UpdateDisplay()
        End If
    End Sub

    ''' <summary>
    ''' changes the route to payout
    ''' </summary>
    ''' <param name="channel">Channel number</param>
    ''' <param name="route">routing of coin/note in the channel</param>
    Public Sub UpdatePayoutRouteStatus(ByVal channel As Integer, ByVal route As RunChannelRoute) Implements IRunTabChannelData.UpdatePayoutRouteStatus

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() UpdatePayoutRouteStatus(channel, route)))
        Else
            _channelData(channel).SetRoute(route)

            UpdateDisplay()
        End If

    End Sub

    ''' <summary>
    ''' Change credit count for the particular channel
    ''' </summary>
    ''' <param name="channel">Channel number</param>
    ''' <param name="amount">amount that credit count is increased by</param>
    Public Sub ChangeChannelCreditCount(ByVal channel As Integer, ByVal amount As Integer) Implements IRunTabChannelData.ChangeChannelCreditCount

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() ChangeChannelCreditCount(channel, amount)))
        Else
            _channelData(channel).IncreaseReadCount(amount)

            ' Changing the filter raises SelectedIndexChanged, which already calls UpdateDisplay,
            ' so the display can be refreshed twice.
            Me.AutoChangeCountryFilter(channel)

            UpdateDisplay()

        End If

    End Sub

    ''' <summary>
    ''' Automatically senses the country filter to display the most recently accepted source of money
    ''' </summary>
    ''' <param name="channel">Channel number</param>
    Public Sub AutoChangeCountryFilter(ByVal channel As Integer) Implements IRunTabChannelData.AutoChangeCountryFilter

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() AutoChangeCountryFilter(channel)))
        Else
            For index As Integer = 0 To cmbCountryFilter.Items.Count - 1
                ' Contains is a substring match, and the loop does not stop at the first hit. When
                ' several items contain the country code, the last one wins. Setting the same
                ' index again does not raise SelectedIndexChanged.
                If cmbCountryFilter.Items(index).ToString.Contains(_channelData(channel).Country) Then
                    cmbCountryFilter.SelectedIndex = index
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Detects if the country is multi-currency or not
    ''' </summary>
    ''' <returns>Returns True or False value, depending on the detection results of having more than one settings</returns>
    Private Function IsMultiCurrency() As Boolean

        Dim settings As New List(Of String)

        With ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset
            ' The device counts as multi-currency when its channels carry more than one distinct
            ' channel code.
            For i As Integer = 0 To .HighestChannel - 1

                Dim value As String = .ChannelCodes(i)

                If settings.Contains(value) = False Then
                    settings.Add(value)
                End If

            Next
        End With

        Return (settings.Count > 1)

    End Function

    ''' <summary>
    ''' If the device is multi-currency, adjusts the condition of having different settings (i.e. Japan and Taiwan) to 0,1,2 collectively 
    ''' </summary>
    ''' <param name="toActualChannel">channel number to be converted </param>
    ''' <returns>converted channel number, 0,1,2 collectively </returns>
    Private Function GetRelativeChannel(ByVal toActualChannel As Integer) As Integer

        ' This returns the offset of the channel within the run of channels that share its code.
        ' For example, with codes A,A,A,B,B, channel 4 finds B first at index 3 and returns 1.
        ' That is the position inside its group only when equal codes are contiguous.
        Dim channelCode As String = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.ChannelCodes(toActualChannel)
        Dim relativeChannel As Integer = 0

        For i As Integer = 0 To ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel - 1
            If ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.ChannelCodes(i) = channelCode Then
                Exit For
            End If

            relativeChannel += 1

        Next

        Return toActualChannel - relativeChannel

    End Function

    ''' <summary>
    ''' Highlight the channel number that was read/escrowed in green colour
    ''' </summary>
    ''' <param name="channel">channel number to highlight</param>
    Public Sub HighlightChannelRead(ByVal channel As Integer) Implements IRunTabChannelData.HighlightChannelRead
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() HighlightChannelRead(channel)))
        Else

            Dim readChannel As Integer = channel
            If Me.IsMultiCurrency Then
                channel = GetRelativeChannel(channel)
            End If

            ' The key is the display column, so the relative channel has to match the column
            ' position UpdateDisplay used.
            Dim ControlList As List(Of Control) = _channelDataBottomHalf.Item(channel)
            ' Index 1 of the bottom list is always the host enable button.
            Dim hostEnableButton As Button = ControlList(1)

            ' The worker thread blocks on this event until the timer fires, so the highlight image
            ' stays up for 500 ms and then goes back to the channel's host enable image.
            Dim ThreadStopEvent As New AutoResetEvent(False)

            Dim timer1 As New Timers.Timer(500)
            timer1.AutoReset = False
            AddHandler timer1.Elapsed, Sub()
                                           ThreadStopEvent.Set()
                                       End Sub

            Dim t As New Thread(Sub()
                                    ZALTARO_Interface.Utilities.ChangeImage(hostEnableButton, My.Resources.tick2)
                                    timer1.Start()
                                    ThreadStopEvent.WaitOne()
                                    ZALTARO_Interface.Utilities.ChangeImage(hostEnableButton, If(_channelData(readChannel).HostEnabled, My.Resources.tick, My.Resources.cross))
                                    timer1.Dispose()
                                    ThreadStopEvent.Dispose()
                                End Sub)

            t.IsBackground = True
            t.Start()
        End If

    End Sub

    ''' <summary>
    ''' Change the value on the software by filtering out the stored count of the channel number 
    ''' </summary>
    ''' <param name="channel">channel number which one wants to access to</param>
    ''' <param name="amount">How many amounts of money is in the channel</param>
    ''' <remarks>For negative amount, the stored count is decreased by the input number.
    ''' For positive amount, the stored count is increased by the input number.</remarks>
    Public Sub ChangeChannelStoredCount(ByVal channel As Integer, ByVal amount As Integer) Implements IRunTabChannelData.ChangeChannelStoredCount

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() ChangeChannelStoredCount(channel, amount)))
        Else
            ' Zero goes to IncreaseStoredCount. A negative amount is passed to DecreaseStoredCount
            ' with its sign unchanged.
            If amount >= 0 Then
                _channelData(channel).IncreaseStoredCount(amount)
            Else
                _channelData(channel).DecreaseStoredCount(amount)
            End If

            Me.AutoChangeCountryFilter(channel)

            UpdateDisplay()

        End If

    End Sub

    ''' <summary>
    ''' Set the stored count to the specific value for the channel number 
    ''' </summary>
    ''' <param name="channel">channel number in which money is stored in</param>
    ''' <param name="value">amount to be set the stored count to </param>
    Public Sub SetStoredLevel(ByVal channel As Integer, ByVal value As Integer) Implements IRunTabChannelData.SetStoredLevel

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() SetStoredLevel(channel, value)))
        Else
            ' This does not refresh the display, so the new level appears on the next
            ' UpdateDisplay.
            _channelData(channel).SetStoredLevel(value)
        End If

    End Sub

    ''' <summary>
    ''' Enable the program to disable the buttons for all coin/note channels
    ''' </summary>
    Public Sub DisableControls() Implements IRunTabChannelData.DisableControls

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() DisableControls()))
        Else
            For channel As Integer = 0 To _channelDataBottomHalf.Count - 1
                EnableButtonControls(channel, False)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Enable the program to enable the buttons for all coin/note channels
    ''' </summary>
    Public Sub EnableControls() Implements IRunTabChannelData.EnableControls

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() EnableControls()))
        Else
            For channel As Integer = 0 To _channelDataBottomHalf.Count - 1
                EnableButtonControls(channel, True)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Enforce button control to disable or enable
    ''' </summary>
    ''' <param name="channel">channel number which one wants to access to</param>
    ''' <param name="isEnabled">Set true to enable the buttons, false to disable them</param>
    Private Sub EnableButtonControls(ByVal channel As Integer, ByVal isEnabled As Boolean)

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() EnableButtonControls(channel, isEnabled)))
        Else
            'only one button control program will have control over DENOM - bottomHalf(1)
            If channel < _channelDataBottomHalf.Count Then
                With _channelDataBottomHalf.Item(channel)
                    CType(.Item(1), Button).Enabled = isEnabled
                    If _requiresPayoutControls = True Then
                        CType(.Item(3), Button).Enabled = isEnabled
                    End If
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Change the hardware status of the channel number
    ''' By default, all channels are assumed to be enabled and disable means needs more checking 
    ''' </summary>
    ''' <param name="channel">channel which one wants to check</param>
    ''' <param name="enabled"> true is enabled, false means disabled </param>
    Public Sub UpdateHardwareEnabledStatus(ByVal channel As Integer, ByVal enabled As Boolean) Implements IRunTabChannelData.UpdateHardwareEnabledStatus

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() UpdateHardwareEnabledStatus(channel, enabled)))
        Else
            ' The new state is not redrawn here and shows on the next UpdateDisplay.
            _channelData(channel).SetHardwareEnabled(enabled)
        End If

    End Sub

End Class
