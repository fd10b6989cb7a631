' A WinForms user control that shows per-channel note data for a hopper in two table layouts, one
' column per displayed channel, filtered by the country and channel range picked in
' cmbCountryFilter. AddNewChannelData appends records to _channelData. The comms methods then
' change a record by its list index and redraw through UpdateDisplay, first moving onto the UI
' thread when called from another thread. UpdateDisplay maps the channels of the selected range
' onto columns 0 to 16, whose controls OnFormLoad creates and keeps in two dictionaries. Button
' clicks only raise ChangeChannelInhibit or ChangeChannelRoute; the stored state changes only when
' the new state comes back through UpdateInhibitStatus or UpdatePayoutRouteStatus.
Imports System.Threading
Imports ISOCurrency.CurrencyInfo
Imports SSPValManager.ZALTARO_Interface.CommonUtilities
Imports SSPValManager.ZALTARO_Interface.Utilities

Imports System.Timers

Public Class ChannelDataControlHopper : Implements IRunTabChannelData

#Region "Member Variables"

    ''' <summary>
    ''' Records are kept in the order AddNewChannelData appended them, and every comms method
    ''' indexes this list directly with its channel argument. The click handlers use a button Tag of
    ''' Channel - 1 as the index here, so the code relies on the record for channel n sitting at
    ''' position n - 1.
    ''' </summary>
    Private _channelData As New List(Of RunChannelData)

    Private _highestChannelSingleCurrency As Integer

    'Data maintained outside of the Channel Data List
    Private _channelDataTopHalf As New Dictionary(Of Integer, List(Of Control))
    ''' <summary>
    ''' Both dictionaries are keyed by display column 0 to 16, not by channel number; which channel
    ''' a column shows depends on the current filter.
    ''' </summary>
    Private _channelDataBottomHalf As New Dictionary(Of Integer, List(Of Control))

#End Region

    Public Event ChangeChannelInhibit As IRunTabChannelData.ChangeChannelInhibitEventHandler Implements IRunTabChannelData.ChangeChannelInhibit
    Public Event ChangeChannelRoute As IRunTabChannelData.ChangeChannelRouteEventHandler Implements IRunTabChannelData.ChangeChannelRoute

    ''' <summary>
    ''' The layouts stay empty until the Load event runs OnFormLoad, so calls made before then stop
    ''' at UpdateDisplay's empty-dictionary check.
    ''' </summary>
    Public Sub New(highestChannelSingleCurrency As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        Me._highestChannelSingleCurrency = highestChannelSingleCurrency

    End Sub

    ''' <summary>
    ''' Builds the controls for channel indexes 0 to 16. Each index gets three top controls and
    ''' three bottom controls, stored under that index in the two dictionaries. The list order
    ''' matters because UpdateDisplay and EnableButtonControls read the controls back by position.
    ''' </summary>
    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Seventeen columns are made whatever the number of channels; UpdateDisplay fills them by
        ' position within the selected range.
        For channelID As Integer = 0 To 16

            Dim channelLbl = New Label() With {
                .TextAlign = ContentAlignment.MiddleCenter,
                .Top = lblChannelNo.Top,
                .Text = channelID
            }

            Dim denominationLbl = New Label() With {
                .TextAlign = ContentAlignment.MiddleCenter,
                .Top = lblDenomination.Top
            }

            Dim hardEnabledPicture = New PictureBox With {
                .Size = My.Resources.tick.Size,
                .Anchor = AnchorStyles.None,
                .Padding = New Padding(1),
                .AutoSize = True
            }

            ' Both buttons start disabled and only become clickable after EnableControls.
            Dim hostEnableButton = New Button() With {.Anchor = AnchorStyles.None, .Padding = New Padding(1), .Enabled = False}
            AddHandler hostEnableButton.Click, AddressOf HostEnableButtonClicked

            Dim storedLbl = New Label() With {
                .TextAlign = ContentAlignment.MiddleCenter,
                .Top = lblStored.Top
            }

            Dim routeChangeBtn = New Button() With {.Anchor = AnchorStyles.None, .Padding = New Padding(1), .Enabled = False}
            AddHandler routeChangeBtn.Click, AddressOf RouteChangedButtonClicked

            tlpChannelDataTop.SetColumn(channelLbl, channelID)
            tlpChannelDataTop.SetColumn(denominationLbl, channelID)
            tlpChannelDataTop.SetColumn(hardEnabledPicture, channelID)

            tlpChannelDataTop.SetRow(channelLbl, 0)
            tlpChannelDataTop.SetRow(denominationLbl, 1)
            tlpChannelDataTop.SetRow(hardEnabledPicture, 2)

            tlpChannelDataBottom.SetColumn(hostEnableButton, channelID)
            tlpChannelDataBottom.SetColumn(storedLbl, channelID)
            tlpChannelDataBottom.SetColumn(routeChangeBtn, channelID)

            tlpChannelDataBottom.SetRow(storedLbl, 0)
            tlpChannelDataBottom.SetRow(hostEnableButton, 1)
            tlpChannelDataBottom.SetRow(routeChangeBtn, 2)

            tlpChannelDataTop.Controls.Add(channelLbl)
            tlpChannelDataTop.Controls.Add(denominationLbl)
            tlpChannelDataTop.Controls.Add(hardEnabledPicture)

            tlpChannelDataBottom.Controls.Add(hostEnableButton)
            tlpChannelDataBottom.Controls.Add(storedLbl)
            tlpChannelDataBottom.Controls.Add(routeChangeBtn)

            Dim controlListTopHalf As New List(Of Control)
            controlListTopHalf.Add(channelLbl)
            controlListTopHalf.Add(denominationLbl)
            controlListTopHalf.Add(hardEnabledPicture)

            ' Order is host enable button, stored label, route button. HighlightChannelRead and
            ' EnableButtonControls rely on the buttons being at 0 and 2.
            Dim controlListBottomHalf As New List(Of Control)
            controlListBottomHalf.Add(hostEnableButton)
            controlListBottomHalf.Add(storedLbl)
            controlListBottomHalf.Add(routeChangeBtn)

            _channelDataTopHalf.Add(channelID, controlListTopHalf)
            _channelDataBottomHalf.Add(channelID, controlListBottomHalf)
        Next

        UpdateDisplay()

    End Sub

    ''' <summary>
    ''' Can be called from any thread: when off the UI thread it re-enters itself there through
    ''' Invoke and returns.
    ''' </summary>
    Public Sub UpdateDisplay() Implements IRunTabChannelData.UpdateDisplay

        'No harm in calling update display before the list has been initialised
        If Me.InvokeRequired Then

            ' Invoke blocks the calling thread until the UI thread has finished the redraw.
            Me.Invoke(New MethodInvoker(Sub() UpdateDisplay()))
            Exit Sub

        End If

        ' Returns before OnFormLoad has built the columns, so comms calls that arrive early only
        ' update data.
        If _channelDataTopHalf.Count = 0 Or _channelDataBottomHalf.Count = 0 Then Exit Sub

        ' Static keeps the last filter text across calls, so columns are hidden only when the
        ' selection changes. On an unchanged filter, columns shown earlier stay visible and are
        ' rewritten below.
        Static previous As String = ""

        Dim selected As String = cmbCountryFilter.SelectedItem

        If (previous <> selected) Then

            previous = selected

            For I As Integer = 0 To _channelDataTopHalf.Count - 1

                For Each itm As Control In _channelDataTopHalf.Item(I)

                    itm.Hide()
                Next

            Next

            For I As Integer = 0 To _channelDataTopHalf.Count - 1

                For Each itm As Control In _channelDataBottomHalf.Item(I)

                    itm.Hide()
                Next

            Next

        End If

        ' With no channel records there is nothing to fill, and the columns stay as the pass above
        ' left them.
        If _channelData.Count <= 0 Then Exit Sub

        ' The filter text is parsed by position. Its first three characters are the country, which
        ' is compared with each record's Country. Everything from character index 7 on is split at
        ' '-' into a lower and an upper channel bound. For example, if that tail reads 1-8,
        ' channels 1 to 8 pass.
        Dim country As String = selected.Substring(0, 3)
        Dim channelString As String = selected.Substring(7, selected.Length - 7)
        Dim indexes As String() = channelString.Split("-"c)

        Dim channelsInRange As New List(Of RunChannelData)

        For I As Integer = 0 To _channelData.Count - 1

            ' The bounds are strings, converted to numbers for the comparison with the Integer
            ' Channel; both bounds are inclusive.
            If Not _channelData(I).Channel >= indexes(0) Then Continue For
            If Not _channelData(I).Channel <= indexes(1) Then Continue For

            channelsInRange.Add(_channelData(I))

        Next

        ' The column used is I, the record's position within channelsInRange, not its channel
        ' number. A range entry skipped for another country or a zero denomination leaves its
        ' column untouched.
        For I As Integer = 0 To channelsInRange.Count - 1

            If channelsInRange(I).Country = country Then

                'Don't print an channel data if the denomination of the note is 0.
                If channelsInRange(I).Denomination <= 0 Then Continue For

                ' The denomination text is looked up by Channel - 1, the same zero-based index the
                ' buttons carry.
                Dim denomName As String = FormatDenomination(channelsInRange(I).Country, GetDenominationValue(channelsInRange(I).Channel - 1))

                Dim topControls As List(Of Control) = _channelDataTopHalf.Item(I)

                Dim bottomControls As List(Of Control) = _channelDataBottomHalf.Item(I)

                Dim topChannelLbl As Label = CType(topControls.Item(0), Label)
                topChannelLbl.Text = channelsInRange(I).Channel

                Dim denominationLabel As Label = CType(topControls(1), Label)
                denominationLabel.Text = denomName

                Dim hardEnabledIcon As PictureBox = CType(topControls(2), PictureBox)
                hardEnabledIcon.Image = If(channelsInRange(I).HardwareEnabled, My.Resources.tick, My.Resources.cross)

                Dim hostEnabledIcon As Button = CType(bottomControls(0), Button)
                hostEnabledIcon.Image = If(channelsInRange(I).HostEnabled, My.Resources.tick, My.Resources.cross)
                ' Tag stores Channel - 1 so HostEnableButtonClicked can index _channelData and
                ' HighlightChannelRead can find this column.
                hostEnabledIcon.Tag = channelsInRange(I).Channel - 1

                Dim storedLabel As Label = CType(bottomControls(1), Label)
                storedLabel.Text = channelsInRange(I).StoredCount

                Dim routeToPayoutIcon As Button = CType(bottomControls(2), Button)
                routeToPayoutIcon.Image = If(channelsInRange(I).RouteToPayout = RunChannelRoute.Payout, My.Resources.tick, My.Resources.cross)
                routeToPayoutIcon.Tag = channelsInRange(I).Channel - 1

                ' Shows all six controls of this column, which the filter-change pass above may
                ' have hidden.
                DisplayControls(I)

            End If

        Next

        RecalculateTotalInCountry()

    End Sub


    Private Sub UpdateDisplay_After_GetPayInRoute() Implements IRunTabChannelData.UpdateDisplay_After_GetPayInRoute
    End Sub

    Private Sub UpdateDisplay_After_GetDenominationLateralLevel() Implements IRunTabChannelData.UpdateDisplay_After_GetDenominationLateralLevel
    End Sub

    ''' <summary>
    ''' Uses the dictionary indexer, so a column outside 0 to 16 throws KeyNotFoundException.
    ''' </summary>
    Public Sub DisplayControls(channelIndex As Integer)

        Dim topControlList As List(Of Control) = _channelDataTopHalf.Item(channelIndex)
        Dim bottomControlList As List(Of Control) = _channelDataBottomHalf.Item(channelIndex)

        For Each itm As Control In topControlList
            itm.Show()
        Next

        For Each itm As Control In bottomControlList
            itm.Show()
        Next

    End Sub

    ''' <summary>
    ''' Requests the opposite of the record's current host enable state. _channelData is not changed
    ''' here, so the button image flips only when UpdateInhibitStatus reports back and a redraw
    ''' runs.
    ''' </summary>
    Public Sub HostEnableButtonClicked(sender As Object, e As EventArgs)

        Dim channelId As Integer = CInt(CType(sender, Button).Tag)
        Dim enabled As Boolean = Not _channelData(channelId).HostEnabled

        RaiseEvent ChangeChannelInhibit(Me, New RunChannelInhibitChannelEventArgs(channelId, enabled))

    End Sub

    ''' <summary>
    ''' Cashbox requests Payout, and any other route requests Cashbox. As with the inhibit button,
    ''' the record changes only when UpdatePayoutRouteStatus reports back.
    ''' </summary>
    Public Sub RouteChangedButtonClicked(sender As Object, e As EventArgs)

        Dim channelId As Integer = CInt(CType(sender, Button).Tag)
        Dim route As RunChannelRoute = If(_channelData(channelId).RouteToPayout = RunChannelRoute.Cashbox, RunChannelRoute.Payout, RunChannelRoute.Cashbox)

        RaiseEvent ChangeChannelRoute(Me, New RunChannelChangeRouteEventArgs(channelId, route))

    End Sub


    ''' <summary>
    ''' Moves onto the UI thread because it reads the filter combo box.
    ''' </summary>
    Private Sub RecalculateTotalInCountry()

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() RecalculateTotalInCountry()))
            Exit Sub

        End If

        Dim currency1 As String = cmbCountryFilter.SelectedItem

        Dim total As Integer = 0

        ' The sum covers every record in _channelData, whatever the selected filter.
        For Each channelDataItem As RunChannelData In _channelData

            total += channelDataItem.Denomination * channelDataItem.StoredCount

        Next

    End Sub

    ''' <summary>
    ''' The list needs at least one entry, since setting SelectedIndex to 0 on an empty list throws.
    ''' A selection change raises SelectedIndexChanged, which redraws through
    ''' OnSelectedFilterChanged.
    ''' </summary>
    Public Sub SetFilterCountries(countries As List(Of String)) Implements IRunTabChannelData.SetFilterCountries

        cmbCountryFilter.DataSource = countries
        cmbCountryFilter.SelectedIndex = 0

    End Sub

    Private Sub OnSelectedFilterChanged(sender As Object, e As EventArgs) Handles cmbCountryFilter.SelectedIndexChanged

        UpdateDisplay()
        ' UpdateDisplay already ends with this call when channel data exists, so it can run twice
        ' per filter change.
        RecalculateTotalInCountry()

    End Sub

    ''' <summary>
    ''' Only appends, with no check for a channel already added, so a repeat gives a second record.
    ''' The record's index is its list position, and nothing is redrawn until a later UpdateDisplay.
    ''' </summary>
    Public Sub AddNewChannelData(channel As Integer, country As String, denomination As Integer, hardwareEnabled As Boolean, route As RunChannelRoute) Implements IRunTabChannelData.AddNewChannelData

        Dim data As New RunChannelData(channel, country, denomination)

        data.SetRoute(route)
        data.SetHardwareEnabled(hardwareEnabled)
        Me._channelData.Add(data)

    End Sub

#Region "Comms Data"

#Region "Non-Threaded"

    ''' <summary>
    ''' channel is the zero-based index into _channelData, not the displayed channel number.
    ''' </summary>
    Public Sub UpdateInhibitStatus(channel As Integer, enabled As Boolean) Implements IRunTabChannelData.UpdateInhibitStatus

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() UpdateInhibitStatus(channel, enabled)))
            Exit Sub

        End If

        _channelData(channel).SetHostEnable(enabled)
        UpdateDisplay()

    End Sub

    Public Sub UpdatePayoutRouteStatus(channel As Integer, route As RunChannelRoute) Implements IRunTabChannelData.UpdatePayoutRouteStatus

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() UpdatePayoutRouteStatus(channel, route)))
            Exit Sub

        End If

        _channelData(channel).SetRoute(route)
        UpdateDisplay()

    End Sub

    ''' <summary>
    ''' Moves the filter to the channel's country before redrawing, so the column of the counted
    ''' note is on screen.
    ''' </summary>
    Public Sub ChangeChannelCreditCount(channel As Integer, amount As Integer) Implements IRunTabChannelData.ChangeChannelCreditCount

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() ChangeChannelCreditCount(channel, amount)))
            Exit Sub

        End If

        _channelData(channel).IncreaseReadCount(amount)

        AutoChangeCountryFilter(channel)

        UpdateDisplay()

    End Sub

    ''' <summary>
    ''' Each entry whose text contains the country code is selected in turn, so the last match wins.
    ''' For example, with two entries for the same country covering different ranges, the later
    ''' entry ends up selected even if the channel lies in the earlier range. Each real change of
    ''' index raises SelectedIndexChanged and a redraw.
    ''' </summary>
    Public Sub AutoChangeCountryFilter(channel As Integer) Implements IRunTabChannelData.AutoChangeCountryFilter

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() AutoChangeCountryFilter(channel)))
            Exit Sub

        End If

        For I As Integer = 0 To cmbCountryFilter.Items.Count - 1

            If cmbCountryFilter.Items(I).ToString().Contains(_channelData(channel).Country) Then

                cmbCountryFilter.SelectedIndex = I

            End If

        Next

    End Sub

    ''' <summary>
    ''' channel is compared with button Tags, which hold Channel - 1, so it is the zero-based list
    ''' index.
    ''' </summary>
    Public Sub HighlightChannelRead(channel As Integer) Implements IRunTabChannelData.HighlightChannelRead

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() HighlightChannelRead(channel)))
            Exit Sub

        End If

        ' The column shown for channel is found by the Tag that UpdateDisplay gives its host enable
        ' button.
        Dim controlList As List(Of Control) = _channelDataBottomHalf.Values.FirstOrDefault(Function(slot) slot(0).Visible AndAlso slot(0).Tag IsNot Nothing AndAlso CInt(slot(0).Tag) = channel)
        ' Nothing flashes when no visible column carries this index, for example when the channel
        ' is outside the selected range.
        If controlList Is Nothing Then Exit Sub
        Dim button As Button = CType(controlList(0), Button)

        ' Flashes the host enable button with tick2 for 250 ms, then back to tick or cross. The
        ' wait runs on a background thread so the UI thread is not blocked.
        Dim displayDefaultImageEvent As New AutoResetEvent(False)

        ' With AutoReset False, Elapsed fires once, and its handler releases the waiting thread.
        Dim t As New System.Timers.Timer(250) With {.AutoReset = False}
        AddHandler t.Elapsed, Sub() displayDefaultImageEvent.Set()

        Dim highlightThread As New Thread(
            Sub()

                'Note to future debugger, the reason this UI change is done in a new thread is because of the sleep timer
                ChangeImage(button, My.Resources.tick2)
                t.Start()
                displayDefaultImageEvent.WaitOne()
                ' The timer and the event are disposed by the thread that waited on them, once the
                ' wait has ended.
                t.Dispose()
                displayDefaultImageEvent.Dispose()
                ' HostEnabled is read after the wait, so a status change during the flash shows
                ' when the image is restored.
                ChangeImage(button, If(_channelData(channel).HostEnabled, My.Resources.tick, My.Resources.cross))


            End Sub) With {.IsBackground = True}
        highlightThread.Start()

    End Sub

    Public Sub ChangeChannelStoredCount(channel As Integer, amount As Integer) Implements IRunTabChannelData.ChangeChannelStoredCount

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() ChangeChannelStoredCount(channel, amount)))
            Exit Sub

        End If

        ' Zero counts as an increase. A negative amount is passed unchanged to
        ' DecreaseStoredCount.
        If amount >= 0 Then _channelData(channel).IncreaseStoredCount(amount) Else _channelData(channel).DecreaseStoredCount(amount)

        Dim selectedCountry As String = cmbCountryFilter.SelectedItem
        Dim currency1 As String = selectedCountry.Substring(0, 3)

        ' The filter follows the channel's country before the redraw, as in
        ' ChangeChannelCreditCount.
        AutoChangeCountryFilter(channel)
        UpdateDisplay()

    End Sub

    ''' <summary>
    ''' Sets the level without redrawing or moving the filter; the stored label shows it on the next
    ''' UpdateDisplay.
    ''' </summary>
    Public Sub SetStoredLevel(channel As Integer, value As Integer) Implements IRunTabChannelData.SetStoredLevel

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() SetStoredLevel(channel, value)))
            Exit Sub

        End If

        _channelData(channel).SetStoredLevel(value)

    End Sub

#End Region

#Region "Vending Machine Active"

    ''' <summary>
    ''' Hidden columns are set too, so columns revealed later by a filter change already have the
    ''' right state.
    ''' </summary>
    Public Sub DisableControls() Implements IRunTabChannelData.DisableControls

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() DisableControls()))
            Exit Sub

        End If

        For Each column In _channelDataBottomHalf.Keys

            ' Every column is set, since columns follow the position in the displayed range.
            EnableButtonControls(column, False)

        Next

    End Sub

    Public Sub EnableControls() Implements IRunTabChannelData.EnableControls

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() EnableControls()))
            Exit Sub

        End If

        For Each column In _channelDataBottomHalf.Keys

            EnableButtonControls(column, True)

        Next

    End Sub

    ''' <summary>
    ''' Toggles only the host enable and route buttons at list positions 0 and 2; the stored label
    ''' at position 1 is left alone.
    ''' </summary>
    Private Sub EnableButtonControls(column As Integer, isEnabled As Boolean)

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() EnableButtonControls(column, isEnabled)))
            Exit Sub

        End If


        Dim controlList As List(Of Control) = _channelDataBottomHalf(column)

        CType(controlList.Item(0), Button).Enabled = isEnabled
        CType(controlList.Item(2), Button).Enabled = isEnabled

    End Sub

#End Region

    ''' <summary>
    ''' Changes the record only; the tick or cross in the top row changes on the next UpdateDisplay.
    ''' </summary>
    Public Sub UpdateHardwareEnabledStatus(channel As Integer, enabled As Boolean) Implements IRunTabChannelData.UpdateHardwareEnabledStatus

        If Me.InvokeRequired Then

            Me.Invoke(New MethodInvoker(Sub() UpdateHardwareEnabledStatus(channel, enabled)))
            Exit Sub

        End If

        _channelData(channel).SetHardwareEnabled(enabled)

    End Sub

#End Region

End Class
