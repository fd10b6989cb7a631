' Declares the contracts between the host and its run-tab user controls, so callers can drive a
' control through an interface instead of a concrete class. Data goes into a control through its
' Set, Update, Enable and Disable methods. User actions come back out as events with typed
' argument objects, such as payout requests, channel inhibit or route changes, and commands to
' send. The session stats and NV4000 recycler contracts have the same label-and-dictionary
' members, and the recycler adds per-label visibility and top alignment.
Imports SSPValManagerLogic

Public Interface ICommandHelper
    Function GetDataBytes() As List(Of String)
    Function RequiredExpandedSize() As Integer
End Interface

Public Interface IRunTabSessionStats
    Property SessionData() As Dictionary(Of String, String)
    Sub UpdateDisplay()
    Sub IncreaseValue(ByVal stringID As String, ByVal amount As String)
    Sub SetValue(ByVal stringID As String, ByVal value As String)
    Sub CreateLabels(ByVal labelStrings As List(Of String))
End Interface

Public Interface IRunTabRecyclerControlNV4000

    Property SessionData() As Dictionary(Of String, String)
    Sub UpdateDisplay()
    Sub IncreaseValue(ByVal stringID As String, ByVal amount As String)
    Sub SetValue(ByVal stringID As String, ByVal value As String)
    Sub CreateLabels(ByVal labelStrings As List(Of String))
    Sub ShowLabel(ByVal stringID As String, ByVal boolValue As Boolean)
    Sub AlignControlTop()

End Interface

Public Interface IRunTabPayoutControl
    Event MakePayoutRequest(sender As Object, e As PayoutCommandEventArgs)

    ''' <summary>
    ''' Callers that leave out Is_RC_Connected pass False.
    ''' </summary>
    Sub SetPayoutValues(ByVal payoutValues As List(Of String), Optional Is_RC_Connected As Boolean = False)
    Sub DisableControls()
    Sub EnableControls()
    Sub PayoutSuccess()
    Sub PayoutFail()
    Sub ChangePayoutResultImage(ByVal newImage As Image)
    Sub ShowControl(ByVal visible As Boolean)

End Interface

Public Interface IUCNotify
    Event DialogResultSet(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' A delegate type nested in the interface. DialogResultSet does not use it, because that event
    ''' declares its own inline signature.
    ''' </summary>
    Delegate Sub OKClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Sub SetMessage(ByVal message As String)
    Sub EnableControls()
    Sub DisableControls()
    Property DialogResult() As DialogResult
    ''' <summary>
    ''' Callers can read RestartRequired but cannot set it. EnableRestart is the writable switch.
    ''' </summary>
    ReadOnly Property RestartRequired() As Boolean
    Property EnableRestart() As Boolean
End Interface

Public Interface IRunTabReplenishControlRC
    Sub EnableReplenish(ByVal enable As Boolean)
    Sub ShowControl(ByVal visible As Boolean)
End Interface

Public Interface IRunTabChannelDataTwinSCS
    Sub UpdateDisplay_After_GetPayInRoute()
End Interface

Public Interface IRunTabChannelData
    ''' <summary>
    ''' A control raises these events to report user changes to a channel's inhibit state or route.
    ''' The host subscribes to them and acts on them.
    ''' </summary>
    Event ChangeChannelInhibit(ByVal sender As Object, ByVal e As RunChannelInhibitChannelEventArgs)
    Event ChangeChannelRoute(ByVal sender As Object, ByVal e As RunChannelChangeRouteEventArgs)

    Sub EnableControls()
    Sub DisableControls()
    ''' <summary>
    ''' route is a RunChannelRoute, so its values are the enum's codes (0, 1, 17–20, 22) and not a
    ''' zero-based index.
    ''' </summary>
    Sub AddNewChannelData(ByVal channel As Integer, ByVal country As String, ByVal denomination As Integer, ByVal hardwareEnabled As Boolean, ByVal route As RunChannelRoute)
    Sub SetFilterCountries(ByVal countries As List(Of String))
    Sub UpdateDisplay()
    Sub UpdateDisplay_After_GetPayInRoute()
    Sub UpdateDisplay_After_GetDenominationLateralLevel()
    Sub ChangeChannelCreditCount(ByVal channel As Integer, ByVal amount As Integer)
    Sub ChangeChannelStoredCount(ByVal channel As Integer, ByVal amount As Integer)
    Sub AutoChangeCountryFilter(ByVal channel As Integer)
    Sub HighlightChannelRead(ByVal channel As Integer)
    Sub SetStoredLevel(ByVal channel As Integer, ByVal value As Integer)
    Sub UpdateInhibitStatus(ByVal channel As Integer, ByVal enabled As Boolean)
    Sub UpdatePayoutRouteStatus(ByVal channel As Integer, ByVal route As RunChannelRoute)
    Sub UpdateHardwareEnabledStatus(ByVal channel As Integer, ByVal enabled As Boolean)

End Interface

Public Interface IRunTabCommands
    Event SendCommand(ByVal sender As Object, ByVal e As ChannelCommandSendCommandEventArgs)
    Event UpdateLevelAndRoute(sender As Object, e As ChannelCommandUpdatePayoutEventArgs)
    Event MakeRequest(sender As Object, e As ChannelCommandMakeRequestEventArgs)

    Sub DeviceEnabled()
    Sub DeviceEnabled2()
    Sub DeviceOptionEnabled()
    Sub DeviceDisabled()
    Sub DeviceDisabled2()
    Sub DeviceOptionDisabled()
    Sub EnableDeviceState(ByVal enable As Boolean)
    Sub EnableDeviceOptionState(ByVal enable As Boolean)
    Sub EnableEscrowCommands(ByVal enable As Boolean)
    Sub EnableEscrowMode(ByVal enable As Boolean)
    Sub EnableBarcodeMode(ByVal enable As Boolean)
    Sub UpdateBarcodeStatus(ByVal enable As Boolean)
    Sub SetCashboxUnlock()
    Sub SetCashboxLock()
    Sub EnableCashboxButton(ByVal enable As Boolean)
    Sub EnableEmptyPayout(ByVal enable As Boolean)
    ''' <summary>
    ''' Callers can omit the argument here, which passes False. EmptyButtonClicked always needs an
    ''' explicit value.
    ''' </summary>
    Sub ReplenishButtonClicked(Optional value As Boolean = False)

    Sub EmptyButtonClicked(ByVal value As Boolean)

End Interface
