' Shows up to 17 channel slots of a twin note-handling device, filtered to one currency and
' channel range, and turns clicks on those slots into events for the host. The host fills
' _channelData through AddNewChannelData and the Update/Change methods, then calls one of the
' UpdateDisplay variants. Each variant reads the selected filter text, maps the matching channels
' onto display slots in order, writes their values into the slot controls and shows them. Two of
' the variants also query the device over SSP for each shown denomination's pay-in route and
' lateral level. Public entry points marshal onto the UI thread with Invoke before they touch
' controls or channel data.
Imports System.Threading
Imports ISOCurrency
Imports SSPDevice
Imports SSPValManager.ZALTARO_Interface

Public Class ChannelDataTwinSCS
    Implements IRunTabChannelData

    'Private Variables
    Private _channelData As List(Of RunChannelData)
    Private _highestChannelSingleCurrency As Integer

    ''' <summary>
    ''' Slot number (0 to 16) mapped to that slot's top-row controls, in the fixed order channel
    ''' label, denomination label, hardware-enabled picture; the UpdateDisplay variants cast by
    ''' these positions.
    ''' </summary>
    Private _channelDataTopHalf As Dictionary(Of Integer, List(Of Control))
    ''' <summary>
    ''' Slot number mapped to bottom-row controls in the order host-enable button, stored-count
    ''' label, route button, pay-in route label, lateral-level label; other methods index 0 to 4 by
    ''' this order, so adding or reordering controls in OnFormLoad must keep it.
    ''' </summary>
    Private _channelDataBottomHalf As Dictionary(Of Integer, List(Of Control))

    'Events raised for host to act on
    Public Event ChangeChannelInhibit(sender As Object, e As RunChannelInhibitChannelEventArgs) Implements IRunTabChannelData.ChangeChannelInhibit
    Public Event ChangeChannelRoute(sender As Object, e As RunChannelChangeRouteEventArgs) Implements IRunTabChannelData.ChangeChannelRoute

    ''' <summary>
    ''' Stays 0 only during the UpdateDisplay call made from OnFormLoad, because it is set to 1
    ''' after that call; UpdateDisplay uses it to query the device and fill the pay-in route and
    ''' lateral-level labels on that first pass only.
    ''' </summary>
    Private formLoaded As Integer = 0

    ''' <summary>
    ''' Control initialiser
    ''' </summary>
    ''' <param name="highestChannelSingleCurrency"></param>
    ''' <remarks></remarks>
    Public Sub New(highestChannelSingleCurrency As Integer)
        ' Both slot dictionaries start empty, so the UpdateDisplay variants exit early until
        ' OnFormLoad has built the slots.
        MyBase.New()
        InitializeComponent()
        _channelData = New List(Of RunChannelData)
        _channelDataTopHalf = New Dictionary(Of Integer, List(Of Control))
        _channelDataBottomHalf = New Dictionary(Of Integer, List(Of Control))
        _highestChannelSingleCurrency = highestChannelSingleCurrency
    End Sub

    ''' <summary>
    ''' Control loader
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Slots run from 0 to lastSlot inclusive, giving 17 columns in each table layout.
        Dim lastSlot As Integer = 16

        'Adds the visual box's to the display for each channel
        For i = 0 To lastSlot
            Dim lblChannel As New Label
            lblChannel.TextAlign = ContentAlignment.MiddleCenter
            lblChannel.Top = lblChannelNo.Top
            ' Placeholder text only; each UpdateDisplay variant overwrites it with the real
            ' channel number before the slot is shown.
            lblChannel.Text = i

            Dim lblDenominationValue As New Label
            lblDenominationValue.TextAlign = ContentAlignment.MiddleCenter
            lblDenominationValue.Top = lblDenomination.Top

            Dim imgHardEnabled As New PictureBox
            imgHardEnabled.Size = My.Resources.tick.Size
            imgHardEnabled.Anchor = AnchorStyles.None
            imgHardEnabled.Padding = New Padding(1)
            imgHardEnabled.AutoSize = True

            Dim btnHostEnable As New Button
            btnHostEnable.Anchor = AnchorStyles.None
            btnHostEnable.Padding = New Padding(1)
            ' Both buttons start disabled and stay so until the host calls EnableControls.
            btnHostEnable.Enabled = False
            AddHandler btnHostEnable.Click, AddressOf HostEnableButtonClicked

            Dim lblStoredCount As New Label
            lblStoredCount.TextAlign = ContentAlignment.MiddleCenter
            lblStoredCount.Top = lblStored.Top

            Dim btnRouteToPayout As New Button
            btnRouteToPayout.Anchor = AnchorStyles.None
            btnRouteToPayout.Padding = New Padding(1)
            btnRouteToPayout.Enabled = False
            AddHandler btnRouteToPayout.Click, AddressOf RouteChangedButtonClicked

            Dim lblPayInRouteValue As New Label
            lblPayInRouteValue.TextAlign = ContentAlignment.MiddleCenter
            lblPayInRouteValue.Top = lblPayInRoute.Top

            Dim lblLateralLevelsValue As New Label
            lblLateralLevelsValue.TextAlign = ContentAlignment.MiddleCenter
            lblLateralLevelsValue.Top = lblLateralLevels.Top

            ' Column i holds slot i in both layouts, so slot numbers and dictionary keys line up
            ' with on-screen position.
            tlpChannelDataTop.SetColumn(lblChannel, i)
            tlpChannelDataTop.SetColumn(lblDenominationValue, i)
            tlpChannelDataTop.SetColumn(imgHardEnabled, i)

            tlpChannelDataTop.SetRow(lblChannel, 0)
            tlpChannelDataTop.SetRow(lblDenominationValue, 1)
            tlpChannelDataTop.SetRow(imgHardEnabled, 2)

            tlpChannelDataBottom.SetColumn(btnHostEnable, i)
            tlpChannelDataBottom.SetColumn(lblStoredCount, i)
            tlpChannelDataBottom.SetColumn(btnRouteToPayout, i)
            tlpChannelDataBottom.SetColumn(lblPayInRouteValue, i)
            tlpChannelDataBottom.SetColumn(lblLateralLevelsValue, i)

            tlpChannelDataBottom.SetRow(lblStoredCount, 0)
            tlpChannelDataBottom.SetRow(btnHostEnable, 1)
            tlpChannelDataBottom.SetRow(btnRouteToPayout, 2)
            tlpChannelDataBottom.SetRow(lblPayInRouteValue, 3)
            tlpChannelDataBottom.SetRow(lblLateralLevelsValue, 4)

            tlpChannelDataTop.Controls.Add(lblChannel)
            tlpChannelDataTop.Controls.Add(lblDenominationValue)
            tlpChannelDataTop.Controls.Add(imgHardEnabled)

            tlpChannelDataBottom.Controls.Add(btnHostEnable)
            tlpChannelDataBottom.Controls.Add(lblStoredCount)
            tlpChannelDataBottom.Controls.Add(btnRouteToPayout)
            tlpChannelDataBottom.Controls.Add(lblPayInRouteValue)
            tlpChannelDataBottom.Controls.Add(lblLateralLevelsValue)


            ' The order in which controls are added here fixes the index each one has in its list.
            Dim controlListTopHalf As New List(Of Control)
            controlListTopHalf.Add(lblChannel)
            controlListTopHalf.Add(lblDenominationValue)
            controlListTopHalf.Add(imgHardEnabled)

            Dim controlListBottomHalf As New List(Of Control)
            controlListBottomHalf.Add(btnHostEnable)
            controlListBottomHalf.Add(lblStoredCount)
            controlListBottomHalf.Add(btnRouteToPayout)
            controlListBottomHalf.Add(lblPayInRouteValue)
            controlListBottomHalf.Add(lblLateralLevelsValue)

            _channelDataTopHalf.Add(i, controlListTopHalf)
            _channelDataBottomHalf.Add(i, controlListBottomHalf)
        Next

        ' Runs while formLoaded is still 0, so this first pass is the one that queries the device
        ' for pay-in routes and lateral levels.
        UpdateDisplay()

        formLoaded = 1
    End Sub

    Public Sub UpdateDisplay() Implements IRunTabChannelData.UpdateDisplay

        ' Invoke is synchronous, so a caller on a worker thread returns only after the redraw has
        ' finished on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(Sub() UpdateDisplay())
        Else

            ' Guards calls made before OnFormLoad has created the slots.
            If _channelDataTopHalf.Count = 0 Or _channelDataBottomHalf.Count = 0 Then
                Exit Sub
            End If

            ' Static, so it keeps its value between calls of this method only; the two _After_
            ' variants keep their own copies, so a filter change seen by one of them still makes
            ' this one hide all slots the next time it runs.
            Static lastCountry As String = ""
            Const lateralLevelUnknown As Integer = -1

            ' The selected filter item supplies the country code from its first three characters
            ' and the channel range from the text after its seventh character.
            Dim countryDenomination As String = CStr(cmbCountryFilter.SelectedItem)
            Dim payInRouteString As String = "Master"
            Dim payInRoute As Integer = 0
            Dim lateralLevelOfDenomination As Integer = 0
            Dim lateralLevelText As String = "N-A"

            ' Slots are hidden only when the filter text differs from the previous call; otherwise
            ' shown slots stay visible and are just rewritten.
            If lastCountry <> countryDenomination Then
                lastCountry = countryDenomination

                'Hide current channels
                For i = 0 To _channelDataTopHalf.Count - 1
                    For Each ctr As Control In _channelDataTopHalf(i)
                        ctr.Hide()
                    Next
                Next

                For i = 0 To _channelDataTopHalf.Count - 1
                    For Each ctr As Control In _channelDataBottomHalf(i)
                        ctr.Hide()
                    Next
                Next
            End If

            If _channelData.Count > 0 Then
                ' Filter text must be at least seven characters long, or Substring throws here.
                Dim countryCode As String = countryDenomination.Substring(0, 3)
                ' The text from index 7 onward is split on "-": if it reads "1-8", channelRange
                ' becomes {"1", "8"} and the channel range is 1 to 8 inclusive.
                Dim channelRange As String() = countryDenomination.Substring(7, countryDenomination.Length - 7).Split("-")

                Dim filteredChannelData As New List(Of RunChannelData)

                'Loop through each multichannel channel and get all the channel IDs available and assign them to each button
                For i = 0 To _channelData.Count - 1

                    Dim channelData As RunChannelData = _channelData(i)
                    ' The Integer channel is compared with the String range ends through implicit
                    ' conversion, so both parts must parse as numbers.
                    If channelData.Channel >= channelRange(0) Then
                        If channelData.Channel <= channelRange(1) Then
                            filteredChannelData.Add(channelData)
                        End If
                    End If

                Next

                ' The position in the filtered list, not the channel number, picks the display
                ' slot: the first channel in range goes to slot 0, the next to slot 1, and so on.
                For i = 0 To filteredChannelData.Count - 1
                    Dim data As RunChannelData = filteredChannelData(i)

                    ' A channel in range but for another country is skipped, and its slot is left
                    ' as it was.
                    If (data.Country = countryCode) Then

                        If data.Denomination > 0 Then

                            ' Only on the load pass are the device queried; later calls keep the
                            ' route and lateral labels written on that pass.
                            If formLoaded = 0 Then
                                payInRoute = GetPayInRoute(i, data.Country, data.Denomination)
                                lateralLevelOfDenomination = GetDenominationLateralLevel(i, data.Country, data.Denomination)
                            End If

                            Dim controlListTopHalf As List(Of Control) = _channelDataTopHalf(i)
                            Dim controlListBottomHalf As List(Of Control) = _channelDataBottomHalf(i)

                            DirectCast(controlListTopHalf(0), Label).Text = CStr(data.Channel)
                            ' The denomination text comes from CommonUtilities by zero-based
                            ' channel index (Channel - 1), not from data.Denomination.
                            DirectCast(controlListTopHalf(1), Label).Text = CurrencyInfo.FormatDenomination(data.Country, CommonUtilities.GetDenominationValue(data.Channel - 1))
                            DirectCast(controlListTopHalf(2), PictureBox).Image = If(data.HardwareEnabled, My.Resources.tick, My.Resources.cross)

                            DirectCast(controlListBottomHalf(0), Button).Image = If(data.HostEnabled, My.Resources.tick, My.Resources.cross)
                            ' The Tag holds the zero-based channel (Channel - 1); the click
                            ' handlers and HighlightChannelRead use it to find the channel in
                            ' _channelData.
                            DirectCast(controlListBottomHalf(0), Button).Tag = data.Channel - 1
                            DirectCast(controlListBottomHalf(1), Label).Text = CStr(data.StoredCount)
                            DirectCast(controlListBottomHalf(2), Button).Image = If(data.RouteToPayout = RunChannelRoute.Payout, My.Resources.tick, My.Resources.cross)
                            DirectCast(controlListBottomHalf(2), Button).Tag = data.Channel - 1

                            If formLoaded = 0 Then
                                If payInRoute = 0 Then
                                    payInRouteString = "Master"
                                Else
                                    ' GetPayInRoute returns 0 or 1 from the device's first
                                    ' response byte and -1 on failure; any value other than 0 or 1
                                    ' shows "N-A".
                                    If payInRoute = 1 Then
                                        payInRouteString = "Slave"
                                    Else
                                        Console.WriteLine("UpdateDisplay() Channel " & (i + 1).ToString & ": Could not Get PayIn Route")
                                        payInRouteString = "N-A"
                                    End If
                                End If

                                DirectCast(controlListBottomHalf(3), Label).Text = payInRouteString

                                ' -1 is the default that GetDenominationLateralLevel returns on
                                ' failure, so it shows "N-A"; a device reply of -1 also shows
                                ' "N-A".
                                If (lateralLevelOfDenomination = lateralLevelUnknown) Then
                                    lateralLevelText = "N-A"
                                Else
                                    lateralLevelText = lateralLevelOfDenomination.ToString
                                End If

                                DirectCast(controlListBottomHalf(4), Label).Text = lateralLevelText

                            End If

                            ' A slot becomes visible only once its controls hold current data.
                            DisplayControls(i)

                        End If

                    End If

                Next

                ' Runs after every slot written in this pass.
                RecalculateTotalInCountry()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same slot mapping as UpdateDisplay, but queries the device for the pay-in route on every
    ''' call and rewrites only the route label, leaving the lateral-level label as it was.
    ''' </summary>
    Public Sub UpdateDisplay_After_GetPayInRoute() Implements IRunTabChannelData.UpdateDisplay_After_GetPayInRoute

        If Me.InvokeRequired Then
            Me.Invoke(Sub() UpdateDisplay_After_GetPayInRoute())
        Else

            If _channelDataTopHalf.Count = 0 Or _channelDataBottomHalf.Count = 0 Then
                Exit Sub
            End If

            ' Its own copy of the last filter text, separate from the other two variants.
            Static lastCountry As String = ""

            Dim countryDenomination As String = CStr(cmbCountryFilter.SelectedItem)
            Dim payInRouteString As String = "Master"
            Dim payInRoute As Integer = 0

            If lastCountry <> countryDenomination Then
                lastCountry = countryDenomination

                'Hide current channels
                For i = 0 To _channelDataTopHalf.Count - 1
                    For Each ctr As Control In _channelDataTopHalf(i)
                        ctr.Hide()
                    Next
                Next

                For i = 0 To _channelDataTopHalf.Count - 1
                    For Each ctr As Control In _channelDataBottomHalf(i)
                        ctr.Hide()
                    Next
                Next
            End If

            If _channelData.Count > 0 Then
                Dim countryCode As String = countryDenomination.Substring(0, 3)
                Dim channelRange As String() = countryDenomination.Substring(7, countryDenomination.Length - 7).Split("-")

                Dim filteredChannelData As New List(Of RunChannelData)

                'Loop through each multichannel channel and get all the channel IDs available and assign them to each button
                For i = 0 To _channelData.Count - 1

                    Dim channelData As RunChannelData = _channelData(i)
                    If channelData.Channel >= channelRange(0) Then
                        If channelData.Channel <= channelRange(1) Then
                            filteredChannelData.Add(channelData)
                        End If
                    End If

                Next

                For i = 0 To filteredChannelData.Count - 1
                    Dim data As RunChannelData = filteredChannelData(i)

                    If (data.Country = countryCode) Then

                        If data.Denomination > 0 Then

                            ' One SSP exchange per shown denomination on every call, each setting
                            ' and clearing SystemBusy.
                            payInRoute = GetPayInRoute(i, data.Country, data.Denomination)

                            Dim controlListTopHalf As List(Of Control) = _channelDataTopHalf(i)
                            Dim controlListBottomHalf As List(Of Control) = _channelDataBottomHalf(i)

                            DirectCast(controlListTopHalf(0), Label).Text = CStr(data.Channel)
                            DirectCast(controlListTopHalf(1), Label).Text = CurrencyInfo.FormatDenomination(data.Country, CommonUtilities.GetDenominationValue(data.Channel - 1))
                            DirectCast(controlListTopHalf(2), PictureBox).Image = If(data.HardwareEnabled, My.Resources.tick, My.Resources.cross)

                            DirectCast(controlListBottomHalf(0), Button).Image = If(data.HostEnabled, My.Resources.tick, My.Resources.cross)
                            DirectCast(controlListBottomHalf(0), Button).Tag = data.Channel - 1
                            DirectCast(controlListBottomHalf(1), Label).Text = CStr(data.StoredCount)
                            DirectCast(controlListBottomHalf(2), Button).Image = If(data.RouteToPayout = RunChannelRoute.Payout, My.Resources.tick, My.Resources.cross)
                            DirectCast(controlListBottomHalf(2), Button).Tag = data.Channel - 1

                            ' 0 maps to "Master", 1 to "Slave", and anything else, including the
                            ' -1 failure value, to "N-A".
                            If payInRoute = 0 Then
                                payInRouteString = "Master"
                            Else
                                If payInRoute = 1 Then
                                    payInRouteString = "Slave"
                                Else
                                    Console.WriteLine("UpdateDisplay() Channel " & (i + 1).ToString & ": Could not Get PayIn Route")
                                    payInRouteString = "N-A"
                                End If
                            End If

                            DirectCast(controlListBottomHalf(3), Label).Text = payInRouteString

                            DisplayControls(i)

                        End If

                    End If

                Next

                RecalculateTotalInCountry()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same slot mapping as UpdateDisplay, but queries the device on every call and rewrites the
    ''' lateral-level label (index 4), leaving the pay-in route label as it was.
    ''' </summary>
    Public Sub UpdateDisplay_After_GetDenominationLateralLevel() Implements IRunTabChannelData.UpdateDisplay_After_GetDenominationLateralLevel

        If Me.InvokeRequired Then
            Me.Invoke(Sub() UpdateDisplay_After_GetDenominationLateralLevel())
        Else

            If _channelDataTopHalf.Count = 0 Or _channelDataBottomHalf.Count = 0 Then
                Exit Sub
            End If

            Static lastCountry As String = ""
            Const lateralLevelUnknown As Integer = -1

            Dim countryDenomination As String = CStr(cmbCountryFilter.SelectedItem)
            Dim lateralLevelOfDenomination As Integer = 0
            Dim lateralLevelText As String = "N-A"

            If lastCountry <> countryDenomination Then
                lastCountry = countryDenomination

                'Hide current channels
                For i = 0 To _channelDataTopHalf.Count - 1
                    For Each ctr As Control In _channelDataTopHalf(i)
                        ctr.Hide()
                    Next
                Next

                For i = 0 To _channelDataTopHalf.Count - 1
                    For Each ctr As Control In _channelDataBottomHalf(i)
                        ctr.Hide()
                    Next
                Next
            End If

            If _channelData.Count > 0 Then
                Dim countryCode As String = countryDenomination.Substring(0, 3)
                Dim channelRange As String() = countryDenomination.Substring(7, countryDenomination.Length - 7).Split("-")

                Dim filteredChannelData As New List(Of RunChannelData)

                'Loop through each multichannel channel and get all the channel IDs available and assign them to each button
                For i = 0 To _channelData.Count - 1

                    Dim channelData As RunChannelData = _channelData(i)
                    If channelData.Channel >= channelRange(0) Then
                        If channelData.Channel <= channelRange(1) Then
                            filteredChannelData.Add(channelData)
                        End If
                    End If

                Next

                For i = 0 To filteredChannelData.Count - 1
                    Dim data As RunChannelData = filteredChannelData(i)

                    If (data.Country = countryCode) Then

                        If data.Denomination > 0 Then

                            GetPayInRoute(i, data.Country, data.Denomination)
                            lateralLevelOfDenomination = GetDenominationLateralLevel(i, data.Country, data.Denomination)

                            Dim controlListTopHalf As List(Of Control) = _channelDataTopHalf(i)
                            Dim controlListBottomHalf As List(Of Control) = _channelDataBottomHalf(i)

                            DirectCast(controlListTopHalf(0), Label).Text = CStr(data.Channel)
                            DirectCast(controlListTopHalf(1), Label).Text = CurrencyInfo.FormatDenomination(data.Country, CommonUtilities.GetDenominationValue(data.Channel - 1))
                            DirectCast(controlListTopHalf(2), PictureBox).Image = If(data.HardwareEnabled, My.Resources.tick, My.Resources.cross)

                            DirectCast(controlListBottomHalf(0), Button).Image = If(data.HostEnabled, My.Resources.tick, My.Resources.cross)
                            DirectCast(controlListBottomHalf(0), Button).Tag = data.Channel - 1
                            DirectCast(controlListBottomHalf(1), Label).Text = CStr(data.StoredCount)
                            DirectCast(controlListBottomHalf(2), Button).Image = If(data.RouteToPayout = RunChannelRoute.Payout, My.Resources.tick, My.Resources.cross)
                            DirectCast(controlListBottomHalf(2), Button).Tag = data.Channel - 1
                            ' A result of -1, whether the failure default or a device reply of -1,
                            ' shows "N-A".
                            If (lateralLevelOfDenomination = lateralLevelUnknown) Then
                                lateralLevelText = "N-A"
                            Else
                                lateralLevelText = lateralLevelOfDenomination.ToString
                            End If
                            DirectCast(controlListBottomHalf(4), Label).Text = lateralLevelText

                            DisplayControls(i)

                        End If

                    End If

                Next

                RecalculateTotalInCountry()
            End If

        End If
    End Sub

    ''' <summary>
    ''' The slot must already exist in both dictionaries; a key outside 0 to 16 throws
    ''' KeyNotFoundException.
    ''' </summary>
    Public Sub DisplayControls(channelIndex As Integer)
        Dim controlListTopHalf As List(Of Control) = _channelDataTopHalf(channelIndex)
        Dim controlListBottomHalf As List(Of Control) = _channelDataBottomHalf(channelIndex)

        For Each ctr As Control In controlListTopHalf
            ctr.Show()
        Next

        For Each ctr As Control In controlListBottomHalf
            ctr.Show()
        Next
    End Sub

    ''' <summary>
    ''' The button's Tag, set by an UpdateDisplay variant to Channel - 1, is used as the
    ''' _channelData index, so list position must equal Channel - 1.
    ''' </summary>
    Public Sub HostEnableButtonClicked(sender As Object, e As EventArgs)
        Dim channel As Integer = CInt(DirectCast(sender, Button).Tag)
        ' The event carries the opposite of the current host-enable state; the stored state and
        ' the button image change only when the host calls UpdateInhibitStatus back.
        Dim inhibitStatus As Boolean = Not _channelData(channel).HostEnabled

        RaiseEvent ChangeChannelInhibit(Me, New RunChannelInhibitChannelEventArgs(channel, inhibitStatus))
    End Sub

    ''' <summary>
    ''' Same Tag-to-index rule as HostEnableButtonClicked.
    ''' </summary>
    Public Sub RouteChangedButtonClicked(sender As Object, e As EventArgs)
        Dim channel As Integer = CInt(DirectCast(sender, Button).Tag)
        ' Cashbox toggles to Payout and any other route toggles to Cashbox; the display waits for
        ' the host to call UpdatePayoutRouteStatus.
        Dim route As RunChannelRoute = If(_channelData(channel).RouteToPayout = RunChannelRoute.Cashbox, RunChannelRoute.Payout, RunChannelRoute.Cashbox)

        RaiseEvent ChangeChannelRoute(Me, New RunChannelChangeRouteEventArgs(channel, route))
    End Sub

    ''' <summary>
    ''' Sums Denomination times StoredCount over every channel, whatever the filter: 500 × 3 plus
    ''' 1000 × 2 gives 3500.
    ''' </summary>
    Private Sub RecalculateTotalInCountry()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() RecalculateTotalInCountry())
        Else

            Dim countryDenomination As String = CStr(cmbCountryFilter.SelectedItem)

            Dim total As Integer = 0

            For Each data As RunChannelData In _channelData
                total += data.Denomination * data.StoredCount
            Next
        End If
    End Sub

#Region "IruntabChannelData Implementation"

    ''' <summary>
    ''' Sets available countries to the filter box
    ''' </summary>
    ''' <param name="countries"></param>
    ''' <remarks></remarks>
    Public Sub SetFilterCountries(countries As List(Of String)) Implements IRunTabChannelData.SetFilterCountries
        ' Binding a new data source changes the selection and so raises SelectedIndexChanged,
        ' which redraws through OnSelectedFilterChanged.
        cmbCountryFilter.DataSource = countries
        ' The list needs at least one entry; setting index 0 on an empty list throws
        ' ArgumentOutOfRangeException.
        cmbCountryFilter.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Runs on user changes and on programmatic ones from SetFilterCountries and
    ''' AutoChangeCountryFilter.
    ''' </summary>
    Private Sub OnSelectedFilterChanged(sender As Object, e As EventArgs) Handles cmbCountryFilter.SelectedIndexChanged
        UpdateDisplay()
        RecalculateTotalInCountry()
    End Sub

    ''' <summary>
    ''' Channels are appended in call order, and the rest of the class looks them up by list
    ''' position; Tag-based lookups assume they were added by ascending channel number starting at
    ''' 1.
    ''' </summary>
    Public Sub AddNewChannelData(channel As Integer, country As String, denomination As Integer, hardwareEnabled As Boolean, route As RunChannelRoute) Implements IRunTabChannelData.AddNewChannelData
        Dim c As New RunChannelData(channel, country, denomination)
        c.SetRoute(route)
        c.SetHardwareEnabled(hardwareEnabled)
        ' No redraw here; the new channel appears on the next UpdateDisplay call.
        _channelData.Add(c)
    End Sub

    ''' <summary>
    ''' channel is a zero-based index into _channelData, as carried by ChangeChannelInhibit.
    ''' </summary>
    Public Sub UpdateInhibitStatus(channel As Integer, enabled As Boolean) Implements IRunTabChannelData.UpdateInhibitStatus
        If Me.InvokeRequired Then
            Me.Invoke(Sub() UpdateInhibitStatus(channel, enabled))
        Else
            ' The stored state is updated before UpdateDisplay, so the redraw picks up the new
            ' tick or cross.
            _channelData(channel).SetHostEnable(enabled)
            UpdateDisplay()
        End If
    End Sub

    Public Sub UpdatePayoutRouteStatus(channel As Integer, route As RunChannelRoute) Implements IRunTabChannelData.UpdatePayoutRouteStatus
        If Me.InvokeRequired Then
            Me.Invoke(Sub() UpdatePayoutRouteStatus(channel, route))
        Else
            _channelData(channel).SetRoute(route)
            UpdateDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Increases the channel's read count, moves the filter to its country and redraws.
    ''' </summary>
    Public Sub ChangeChannelCreditCount(channel As Integer, amount As Integer) Implements IRunTabChannelData.ChangeChannelCreditCount
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ChangeChannelCreditCount(channel, amount))
        Else
            _channelData(channel).IncreaseReadCount(amount)

            ' Switching the filter can raise SelectedIndexChanged and redraw once already; the
            ' UpdateDisplay call below redraws again with the new data.
            AutoChangeCountryFilter(channel)
            UpdateDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Picks the filter entry whose text contains the channel's country code.
    ''' </summary>
    Public Sub AutoChangeCountryFilter(channel As Integer) Implements IRunTabChannelData.AutoChangeCountryFilter
        If Me.InvokeRequired Then
            Me.Invoke(Sub() AutoChangeCountryFilter(channel))
        Else
            For i = 0 To cmbCountryFilter.Items.Count - 1
                ' The loop does not stop at a match, so when several entries contain the code the
                ' last one wins, and each change of index can raise SelectedIndexChanged.
                If cmbCountryFilter.Items(i).ToString.Contains(_channelData(channel).Country) Then
                    cmbCountryFilter.SelectedIndex = i
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' channel here is the zero-based value stored in the host-enable button's Tag, not the channel
    ''' number.
    ''' </summary>
    Public Sub HighlightChannelRead(channel As Integer) Implements IRunTabChannelData.HighlightChannelRead
        If Me.InvokeRequired Then
            Me.Invoke(Sub() HighlightChannelRead(channel))
        Else
            Dim autoResetEvent As New AutoResetEvent(False)

            Dim ctr As Control = Nothing
            Dim btn As Button
            ' Index 0 is the host enable button. The slot shown for channel is found by its Tag.
            For Each slot As List(Of Control) In _channelDataBottomHalf.Values
                ' Only a visible slot counts, so a channel outside the current filter finds no
                ' button and nothing flashes.
                If slot(0).Visible AndAlso slot(0).Tag IsNot Nothing AndAlso CInt(slot(0).Tag) = channel Then
                    ctr = slot(0)
                End If
            Next
            ' No matching button, so there is nothing to highlight.
            If ctr Is Nothing Then
                Exit Sub
            End If
            btn = DirectCast(ctr, Button)

            ' One-shot 250 ms timer; its Elapsed handler sets the AutoResetEvent, which releases
            ' the worker thread below.
            Dim timer As New System.Timers.Timer(250)
            timer.AutoReset = False
            AddHandler timer.Elapsed, Sub() autoResetEvent.Set()

            ' The worker shows the tick2 image, blocks about 250 ms on the event, then restores
            ' the image for the channel's current host-enable state, so the UI thread is not held
            ' while it waits.
            Dim t As New Threading.Thread(Sub()
                                              Utilities.ChangeImage(btn, My.Resources.tick2)
                                              timer.Start()
                                              autoResetEvent.WaitOne()
                                              timer.Dispose()
                                              Utilities.ChangeImage(btn, If(_channelData(channel).HostEnabled, My.Resources.tick, My.Resources.cross))
                                          End Sub)
            ' Background thread, so a pending flash does not keep the process alive on exit.
            t.IsBackground = True
            t.Start()
        End If
    End Sub

    ''' <summary>
    ''' Positive and zero amounts go to IncreaseStoredCount, negative ones to DecreaseStoredCount
    ''' with the sign kept.
    ''' </summary>
    Public Sub ChangeChannelStoredCount(channel As Integer, amount As Integer) Implements IRunTabChannelData.ChangeChannelStoredCount
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ChangeChannelStoredCount(channel, amount))
        Else
            If amount >= 0 Then
                _channelData(channel).IncreaseStoredCount(amount)
            Else
                _channelData(channel).DecreaseStoredCount(amount)
            End If

            Dim countryDenomination As String = CStr(cmbCountryFilter.SelectedItem)
            Dim countryCode As String = countryDenomination.Substring(0, 3)

            ' Moves the filter to the channel's country before redrawing, as
            ' ChangeChannelCreditCount does.
            AutoChangeCountryFilter(channel)
            UpdateDisplay()
        End If

    End Sub

    ''' <summary>
    ''' Stores the level without redrawing; it shows on the next UpdateDisplay call.
    ''' </summary>
    Public Sub SetStoredLevel(channel As Integer, value As Integer) Implements IRunTabChannelData.SetStoredLevel
        If Me.InvokeRequired Then
            Me.Invoke(Sub() SetStoredLevel(channel, value))
        Else
            _channelData(channel).SetStoredLevel(value)
        End If
    End Sub

    ''' <summary>
    ''' Disables both buttons in every slot, hidden or shown, so no inhibit or route request can be
    ''' raised while disabled.
    ''' </summary>
    Public Sub DisableControls() Implements IRunTabChannelData.DisableControls
        If Me.InvokeRequired Then
            Me.Invoke(Sub() DisableControls())
        Else

            For Each slot As Integer In _channelDataBottomHalf.Keys
                ' Every display slot is covered, whatever channel it shows.
                EnableButtonControls(slot, False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Required before any slot button can be clicked, since OnFormLoad creates them disabled.
    ''' </summary>
    Public Sub EnableControls() Implements IRunTabChannelData.EnableControls
        If Me.InvokeRequired Then
            Me.Invoke(Sub() EnableControls())
        Else

            For Each slot As Integer In _channelDataBottomHalf.Keys
                EnableButtonControls(slot, True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Touches only index 0 (host-enable) and index 2 (route); the labels in the slot are left
    ''' alone.
    ''' </summary>
    Private Sub EnableButtonControls(slot As Integer, isEnabled As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() EnableButtonControls(slot, isEnabled))
        Else

            Dim controlListBottomHalf As List(Of Control) = _channelDataBottomHalf(slot)
            DirectCast(controlListBottomHalf(0), Button).Enabled = isEnabled
            DirectCast(controlListBottomHalf(2), Button).Enabled = isEnabled
        End If
    End Sub

    ''' <summary>
    ''' Stores the new state without redrawing; the tick or cross updates on the next UpdateDisplay
    ''' call.
    ''' </summary>
    Public Sub UpdateHardwareEnabledStatus(channel As Integer, enabled As Boolean) Implements IRunTabChannelData.UpdateHardwareEnabledStatus
        If Me.InvokeRequired Then
            Me.Invoke(Sub() UpdateHardwareEnabledStatus(channel, enabled))
        Else
            _channelData(channel).SetHardwareEnabled(enabled)
        End If
    End Sub

#End Region

#Region "Enable Pay-in Route"
    ' *********************************************************************************************************
    ' GetPayInRoute 0x86 - Added for Manager 5
    ' *********************************************************************************************************
    Private Function GetPayInRoute(channelNumber As Integer, country As String, value As Integer) As Integer
        ' SystemBusy stays set for the whole exchange and is cleared after the Try block on
        ' success, on failure reply and on exception alike.
        VMGlobals.gDeviceSystem.SystemBusy = True
        ' Stays -1 unless the device answers OK, which callers show as "N-A".
        GetPayInRoute = -1
        Dim countryBytes() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes(country)
        ' BitConverter uses host byte order; on a little-endian machine 500 (0x1F4) gives F4 01 00
        ' 00, least significant byte first.
        Dim denominationBytes() As Byte = BitConverter.GetBytes(value)
        ' Create an array for the command data
        Dim SSPComm(8) As Byte

        Try
            SSPComm(0) = 5 'length of following data
            SSPComm(1) = &H86 'GetPayInRoute command
            SSPComm(2) = denominationBytes(0) 'denomination value, byte 0
            SSPComm(3) = denominationBytes(1) 'denomination value, byte 1
            SSPComm(4) = denominationBytes(2) 'denomination value, byte 2
            SSPComm(5) = denominationBytes(3) 'denomination value, byte 3
            ' The country string must hold at least three characters; a shorter one throws
            ' IndexOutOfRangeException, which the Catch below turns into an error box and a -1
            ' result.
            SSPComm(6) = countryBytes(0) 'country code as three bytes, LSB (eg E = &H45H, U = &H55H, R = &H52H)
            SSPComm(7) = countryBytes(1) 'middle byte ( "  &H55H, R = &H52H)
            SSPComm(8) = countryBytes(2) 'MSB (eg E = &H45H, U = &H55H, R = &H52H)

            ' Sent as an SSP expansion command; the reply pairs a response code with its data
            ' bytes.
            Dim commandAndResponse As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = VMGlobals.gDeviceSystem.AttachedDevice.Device.SendSSPCommand(SharedEnumsComs.SSP_COMMAND.EXPANSION, SSPComm)

            If commandAndResponse.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                ' Only the first reply byte is used; the display maps 0 to Master and 1 to Slave.
                GetPayInRoute = commandAndResponse.Value(0)
                channelNumber = channelNumber + 1
                Console.WriteLine("Channel " & channelNumber.ToString & ": Get PayIn Route successful")
            Else
                Console.WriteLine("ChannelDataTwinSCS GetPayInRoute Channel " & (channelNumber + 1).ToString & ": Could not get PayIn Route")
            End If

        Catch ex As Exception
            MessageBox.Show("Channel " & (channelNumber + 1).ToString & ": Could not get PayIn Route " & ex.Message, "Error 1", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Console.WriteLine("ChannelDataTwinSCS GetPayInRoute Channel (Exception) " & (channelNumber + 1).ToString & ": Could not get PayIn Route " & ex.Message & vbNewLine)
        End Try

        ' Runs after every path because the Catch handles all exceptions.
        VMGlobals.gDeviceSystem.SystemBusy = False
    End Function

#End Region

#Region "Get Denomination Lateral Level"
    ' *********************************************************************************************************
    ' GetDenominationLateralLevel command 0x89
    ' *********************************************************************************************************
    Private Function GetDenominationLateralLevel(channelNumber As Integer, country As String, value As Integer) As Integer
        ' Same busy flag handling and payload layout as GetPayInRoute, with command byte 0x89.
        VMGlobals.gDeviceSystem.SystemBusy = True
        ' Failure value, which the display shows as "N-A".
        GetDenominationLateralLevel = -1
        Dim countryBytes() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes(country)
        ' Host byte order, so on a little-endian machine a value of 1000 gives E8 03 00 00.
        Dim denominationBytes() As Byte = BitConverter.GetBytes(value)
        ' Create an array for the command data
        Dim SSPComm(8) As Byte

        Console.WriteLine("GetLateralLevels() ")

        Try
            SSPComm(0) = 5 'length of following data
            SSPComm(1) = &H89 'GetDenominationLateralLevel command
            SSPComm(2) = denominationBytes(0) 'denomination value, byte 0
            Console.WriteLine("denominationBytes(0) " & denominationBytes(0).ToString)
            SSPComm(3) = denominationBytes(1) 'denomination value, byte 1
            Console.WriteLine("denominationBytes(1) " & denominationBytes(1).ToString)
            SSPComm(4) = denominationBytes(2) 'denomination value, byte 2
            Console.WriteLine("denominationBytes(2) " & denominationBytes(2).ToString)
            SSPComm(5) = denominationBytes(3) 'denomination value, byte 3
            Console.WriteLine("denominationBytes(3) " & denominationBytes(3).ToString)
            SSPComm(6) = countryBytes(0) 'country code as three bytes, LSB (eg E = &H45H, U = &H55H, R = &H52H)
            Console.WriteLine("countryBytes(0) " & countryBytes(0).ToString)
            SSPComm(7) = countryBytes(1) 'middle byte ( "  &H55H, R = &H52H)
            Console.WriteLine("countryBytes(1) " & countryBytes(1).ToString)
            SSPComm(8) = countryBytes(2) 'MSB (eg E = &H45H, U = &H55H, R = &H52H)
            Console.WriteLine("countryBytes(2) " & countryBytes(2).ToString)

            Dim commandAndResponse As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = VMGlobals.gDeviceSystem.AttachedDevice.Device.SendSSPCommand(SharedEnumsComs.SSP_COMMAND.EXPANSION, SSPComm)

            If commandAndResponse.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then

                ' The reply must hold at least two bytes, or ToInt16 below throws and the Catch
                ' reports the error.
                Dim cmdRespData() As Byte = commandAndResponse.Value
                Console.WriteLine("cmdRespData(0) " & cmdRespData(0).ToString)
                Console.WriteLine("cmdRespData(1) " & cmdRespData(1).ToString)
                ' The first two reply bytes form a signed 16-bit level in host byte order: bytes
                ' 03 00 give 3 on a little-endian machine.
                GetDenominationLateralLevel = BitConverter.ToInt16(cmdRespData, 0)

                channelNumber += 1
                Console.WriteLine("Channel " & channelNumber.ToString & ": GetDenominationLateralLevel successful")
            Else
                Console.WriteLine("Channel " & (channelNumber + 1).ToString & ": Could not get Denomination Lateral Level")
            End If

        Catch ex As Exception
            ' Exceptions show a modal error box on the calling thread, which for the UpdateDisplay
            ' variants is the UI thread, and the function returns -1.
            MessageBox.Show("Channel " & (channelNumber + 1).ToString & ": Could not get Denomination Lateral Level " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Console.WriteLine("Channel " & (channelNumber + 1).ToString & ": Could not get Denomination Lateral Level " & ex.Message & vbNewLine)
        End Try

        VMGlobals.gDeviceSystem.SystemBusy = False
    End Function

#End Region


End Class
