Imports SSPValManager.ZALTARO_Interface
Imports SSPValManagerLogic

''' <summary>
''' The run tab's command buttons (IRunTabCommands): enable and disable the device, empty it,
''' replenish it, escrow and barcode modes, cashbox lock. Button presses are raised as MakeRequest
''' or SendCommand for the run tab to send; the run tab sets the buttons' state back through the
''' interface members.
''' </summary>
Public Class RunCommandsControl
    Inherits UserControl
    Implements IRunTabCommands

    ''' <summary>
    ''' Raised with a single SSP command for the run tab to send as-is; RaiseCommand builds the
    ''' frame, so handlers get the header and parameter bytes already filled in.
    ''' </summary>
    Public Event SendCommand(ByVal sender As Object, ByVal e As ChannelCommandSendCommandEventArgs) Implements IRunTabCommands.SendCommand
    ''' <summary>
    ''' Raised once per channel by the Set Levels and Set Routes buttons, carrying the country, the
    ''' channel value taken from the device dataset at the same index, the level and the route.
    ''' </summary>
    Public Event UpdateLevelAndRoute(sender As Object, e As ChannelCommandUpdatePayoutEventArgs) Implements IRunTabCommands.UpdateLevelAndRoute
    ''' <summary>
    ''' Raised for system-level requests such as enable, disable, payout enable or disable, and
    ''' empty, which the run tab sends through the device system instead of as raw commands.
    ''' </summary>
    Public Event MakeRequest(sender As Object, e As ChannelCommandMakeRequestEventArgs) Implements IRunTabCommands.MakeRequest

    Private WithEvents flpButtons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .AutoScroll = True}
    ''' <summary>
    ''' The Enable and Disable buttons get their enabled state only from the interface members
    ''' below; a click does not change them, so they stay as they are until the run tab reports the
    ''' new device state.
    ''' </summary>
    Friend WithEvents btnEnable As New Button With {.Text = "Enable", .Width = 140}
    Friend WithEvents btnDisable As New Button With {.Text = "Disable", .Width = 140}
    Friend WithEvents chkEnableOptions As New CheckBox With {.Text = "Device options enabled", .Width = 160}
    Friend WithEvents chkEscrow As New CheckBox With {.Text = "Escrow mode", .Width = 140}
    Friend WithEvents btnHold As New Button With {.Text = "Hold escrow", .Width = 140}
    Friend WithEvents btnReject As New Button With {.Text = "Reject escrow", .Width = 140}
    Friend WithEvents chkBarcode As New CheckBox With {.Text = "Barcode mode", .Width = 140}
    Friend WithEvents btnCashbox As New Button With {.Text = "Unlock cashbox", .Width = 140}
    Friend WithEvents btnEmpty As New Button With {.Text = "Empty", .Width = 140}
    Friend WithEvents btnReplenish As New Button With {.Text = "Replenish", .Width = 140}
    ''' <summary>
    ''' These seven buttons start hidden, and nothing in this class shows them.
    ''' </summary>
    Friend WithEvents btnSetLevels As New Button With {.Text = "Set Levels", .Width = 140, .Visible = False}
    Friend WithEvents btnHopperOptions As New Button With {.Text = "Set Hopper Options", .Width = 140, .Visible = False}
    Friend WithEvents btnSetRoutes As New Button With {.Text = "Set Routes", .Width = 140, .Visible = False}
    Friend WithEvents btnMoreRcCommands As New Button With {.Text = "More RC Commands", .Width = 140, .Visible = False}
    Friend WithEvents btnLateralLevels As New Button With {.Text = "Lateral Levels", .Width = 140, .Visible = False}
    Friend WithEvents btnPayInRoutes As New Button With {.Text = "PayIn Routes", .Width = 140, .Visible = False}
    Friend WithEvents btnTwinMode As New Button With {.Text = "Twin Mode", .Width = 140, .Visible = False}
    ''' <summary>
    ''' Starts True, so the first press of the cashbox button sends TEBS_UNLOCK_ENABLE. Only
    ''' SetCashboxUnlock and SetCashboxLock change it, so a press never flips it by itself; the run
    ''' tab must call one of them before the next press sends the opposite command.
    ''' </summary>
    Private _cashboxLocked As Boolean = True

    Public Sub New()
        Controls.Add(flpButtons)
        flpButtons.Controls.AddRange(New Control() {btnEnable, btnDisable, chkEnableOptions, chkEscrow, btnHold, btnReject, chkBarcode, btnCashbox, btnEmpty, btnReplenish, btnSetLevels, btnHopperOptions, btnSetRoutes, btnMoreRcCommands, btnLateralLevels, btnPayInRoutes, btnTwinMode})
        ' Everything that depends on the device's abilities starts disabled until the run tab
        ' turns it on through the interface. The handle does not exist yet, so InvokeRequired is
        ' False and OnUI runs these calls inline.
        EnableEscrowCommands(False)
        EnableEscrowMode(False)
        EnableBarcodeMode(False)
        EnableCashboxButton(False)
        EnableEmptyPayout(False)
    End Sub

    Private Sub RaiseRequest(request As SSPDevice.NewSystemRequest)
        RaiseEvent MakeRequest(Me, New ChannelCommandMakeRequestEventArgs(request))
    End Sub

    ''' <summary>
    ''' The header and parameters go into the object that CommonUtilities.GetSSPCommandCopy returns.
    ''' ParameterLength is set from the parameter count. For example, HOLD passes no parameters, so
    ''' the length is 0 and the loop does not run, while SET_BAR_CODE_INHIBIT passes one byte, so
    ''' the length is 1 and ParameterData(0) holds that byte.
    ''' </summary>
    Private Sub RaiseCommand(header As SharedEnumsComs.SSP_COMMAND, ParamArray parameters As Byte())
        Dim command = CommonUtilities.GetSSPCommandCopy()
        command.CommandHeader = CByte(header)
        command.ParameterLength = CByte(parameters.Length)
        For i As Integer = 0 To parameters.Length - 1
            command.ParameterData(i) = parameters(i)
        Next
        RaiseEvent SendCommand(Me, New ChannelCommandSendCommandEventArgs(command))
    End Sub

#Region "Buttons"

    Private Sub btnEnable_Click(sender As Object, e As EventArgs) Handles btnEnable.Click
        RaiseRequest(New SSPDevice.NewSystemRequest With {.NewRequest = SSPDevice.NEW_REQUEST.ENABLE})
    End Sub

    Private Sub btnDisable_Click(sender As Object, e As EventArgs) Handles btnDisable.Click
        RaiseRequest(New SSPDevice.NewSystemRequest With {.NewRequest = SSPDevice.NEW_REQUEST.DISABLE})
    End Sub

    ''' <summary>
    ''' Enable or disable the payout part of the device.
    ''' </summary>
    Private Sub chkEnableOptions_Click(sender As Object, e As EventArgs) Handles chkEnableOptions.Click
        ' The handler is bound to Click rather than CheckedChanged. DeviceOptionEnabled and
        ' DeviceOptionDisabled set Checked in code, and that raises no Click, so the run tab's own
        ' state updates send no request back. By the time Click runs, Checked already holds the
        ' new value.
        RaiseRequest(New SSPDevice.NewSystemRequest With {.NewRequest = If(chkEnableOptions.Checked, SSPDevice.NEW_REQUEST.PAYOUT_ENABLE, SSPDevice.NEW_REQUEST.PAYOUT_DISABLE)})
    End Sub

    ''' <summary>
    ''' Escrow mode is the SSP "set hold" style of working: a read note waits until it is held
    ''' again (HOLD) or rejected (REJECT).
    ''' </summary>
    Private Sub chkEscrow_Click(sender As Object, e As EventArgs) Handles chkEscrow.Click
        ' Only the Hold and Reject buttons are enabled or disabled here; no request is sent to the
        ' device.
        EnableEscrowCommands(chkEscrow.Checked)
    End Sub

    Private Sub btnHold_Click(sender As Object, e As EventArgs) Handles btnHold.Click
        RaiseCommand(SharedEnumsComs.SSP_COMMAND.HOLD)
    End Sub

    Private Sub btnReject_Click(sender As Object, e As EventArgs) Handles btnReject.Click
        RaiseCommand(SharedEnumsComs.SSP_COMMAND.REJECT)
    End Sub

    ''' <summary>
    ''' SET BAR CODE INHIBIT: bit 0 clear enables notes, bit 1 clear enables barcode tickets.
    ''' </summary>
    Private Sub chkBarcode_Click(sender As Object, e As EventArgs) Handles chkBarcode.Click
        ' Checked sends &HFC, where bits 0 and 1 are both clear, so notes and barcode tickets are
        ' both enabled. Unchecked sends &HFE, where only bit 1 is set, so notes stay enabled and
        ' tickets are inhibited.
        RaiseCommand(SharedEnumsComs.SSP_COMMAND.SET_BAR_CODE_INHIBIT, CByte(If(chkBarcode.Checked, &HFC, &HFE)))
    End Sub

    ''' <summary>
    ''' TEBS unlock enable or disable on a TEBS device.
    ''' </summary>
    Private Sub btnCashbox_Click(sender As Object, e As EventArgs) Handles btnCashbox.Click
        RaiseCommand(If(_cashboxLocked, SharedEnumsComs.SSP_COMMAND.TEBS_UNLOCK_ENABLE, SharedEnumsComs.SSP_COMMAND.TEBS_UNLOCK_DISABLE))
    End Sub

    ''' <summary>
    ''' Recyclers with several stores choose what to empty in EmptyRecyclerFrm; others are emptied
    ''' at once.
    ''' </summary>
    Private Sub btnEmpty_Click(sender As Object, e As EventArgs) Handles btnEmpty.Click
        ' Empty is disabled before either path so it cannot be pressed twice. On the dialog path
        ' it is enabled again through the parent form once the dialog closes. That cast needs
        ' ParentForm to be a RunTabFrmNew, or it throws InvalidCastException.
        EmptyButtonClicked(True)
        Dim device = VMGlobals.gDeviceSystem.AttachedDevice
        If ZALTARO_BLL.CommonMethods.IsNV4000(device.DeviceCode) OrElse device.Device.isRCConnected Then
            Dim frm As New EmptyRecyclerFrm
            frm.ShowDialog(Me)
            CType(ParentForm, RunTabFrmNew).CallEmptyButtonClicked(False)
        Else
            ' On this path the request is only raised, not awaited, so the button is enabled again
            ' straight after.
            RaiseRequest(New SSPDevice.NewSystemRequest With {.NewRequest = SSPDevice.NEW_REQUEST.EMPTY})
            EmptyButtonClicked(False)
        End If
    End Sub

    Private Sub btnReplenish_Click(sender As Object, e As EventArgs) Handles btnReplenish.Click
        ' Replenish is disabled while ReplenishFrm is open. It is enabled again through the parent
        ' form, which needs ParentForm to be a RunTabFrmNew.
        ReplenishButtonClicked(True)
        Dim frm As New ReplenishFrm
        frm.ShowDialog(Me)
        CType(ParentForm, RunTabFrmNew).CallReplenishButtonClicked(False)
    End Sub

    ''' <summary>
    ''' The levels and routes as the user sets them in SHSetLevelDialog (NV4000SetLevelDialog on an
    ''' NV4000), one UpdateLevelAndRoute per channel.
    ''' </summary>
    Private Sub btnSetLevels_Click(sender As Object, e As EventArgs) Handles btnSetLevels.Click
        Dim device = VMGlobals.gDeviceSystem.AttachedDevice
        ' Both dialog types are cast to Form so that If has one result type. DenominationLevels is
        ' then read late-bound through CObj, so whichever dialog is shown must expose a property
        ' of that name holding a List(Of DenominationLevel).
        Using frm As Form = If(ZALTARO_BLL.CommonMethods.IsNV4000(device.DeviceCode), CType(New NV4000SetLevelDialog, Form), New SHSetLevelDialog)
            ' Any result other than OK, including closing the dialog, sends nothing.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim dataset = device.Device.DeviceDataset
            Dim levels As List(Of DenominationLevel) = CObj(frm).DenominationLevels
            ' Index i pairs each level entry with ChannelValues(i), so the dialog's list must be
            ' in channel order. An entry past the end of ChannelValues throws.
            For i As Integer = 0 To levels.Count - 1
                With levels(i)
                    RaiseEvent UpdateLevelAndRoute(Me, New ChannelCommandUpdatePayoutEventArgs(.Country, CInt(dataset.ChannelValues(i)), .Level, RouteOf(.Route)))
                End With
            Next
        End Using
    End Sub

    ''' <summary>
    ''' "Recycler 1" to "Recycler 4", "Cashbox" or "Payout" as the route the device is sent.
    ''' </summary>
    Private Shared Function RouteOf(name As String) As RunChannelRoute
        ' The route takes the last character of the name as its number and offsets it from
        ' Recycler1. For example, "Recycler 3" gives the member two places after Recycler1. A name
        ' starting with "Recycler" must end in a digit, or CInt throws InvalidCastException.
        If name.StartsWith("Recycler") Then Return CType(RunChannelRoute.Recycler1 + CInt(name.Substring(name.Length - 1)) - 1, RunChannelRoute)
        ' Any name other than "Cashbox", including an empty one, maps to Payout.
        Return If(name = "Cashbox", RunChannelRoute.Cashbox, RunChannelRoute.Payout)
    End Function

    ''' <summary>
    ''' The NV4000 routes set in NV4000SetRouteDialog, one UpdateLevelAndRoute per channel with a
    ''' route ticked: the first of its recyclers (the fastest) or the cashbox; the level stays.
    ''' </summary>
    Private Sub btnSetRoutes_Click(sender As Object, e As EventArgs) Handles btnSetRoutes.Click
        Dim device = VMGlobals.gDeviceSystem.AttachedDevice.Device
        Using frm As New NV4000SetRouteDialog
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim routes = frm.DenominationMultiRoutes
            For i As Integer = 0 To routes.Count - 1
                ' This takes the first non-empty entry of the route list. If every entry is empty,
                ' or the list is empty, the result is Nothing and no event is raised for that
                ' channel.
                Dim route As String = routes(i).RouteList.FirstOrDefault(Function(r) r <> "")
                ' The level comes from device.StoredLevel(i), so the event carries the current
                ' stored count and only the route changes.
                If route IsNot Nothing Then RaiseEvent UpdateLevelAndRoute(Me, New ChannelCommandUpdatePayoutEventArgs(routes(i).Country, CInt(device.DeviceDataset.ChannelValues(i)), device.StoredLevel(i), RouteOf(route)))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The dialogs that send their own changes: hopper options, RC commands, twin mode. The twin
    ''' coin system's pay-in routes and lateral levels are read again when their dialogs return.
    ''' </summary>
    Private Sub OnDialogButtonClick(sender As Object, e As EventArgs) Handles btnHopperOptions.Click, btnMoreRcCommands.Click, btnLateralLevels.Click, btnPayInRoutes.Click, btnTwinMode.Click
        ' The form is chosen by comparing sender with each button in turn. Any sender that matches
        ' none of the first four gets SetTwinMode, which in practice means btnTwinMode.
        Using frm As Form = If(sender Is btnHopperOptions, New SetHopperOption, If(sender Is btnMoreRcCommands, CType(New MoreRcCommandsDialog, Form),
                               If(sender Is btnLateralLevels, CType(New SetLateralLevel, Form), If(sender Is btnPayInRoutes, CType(New SetPayInRoute, Form), New SetTwinMode))))
            ' Only lateral levels and pay-in routes, closed with OK, make the parent form read the
            ' twin channels again. The other dialogs send their own changes and need no refresh
            ' here.
            If frm.ShowDialog(Me) = DialogResult.OK AndAlso (sender Is btnLateralLevels OrElse sender Is btnPayInRoutes) Then CType(ParentForm, RunTabFrmNew).UpdateTwinChannels()
        End Using
    End Sub

#End Region

#Region "IRunTabCommands"

    Private Sub OnUI(action As Action)
        ' The run tab can call the interface members from a thread other than the UI thread.
        ' Invoke runs the action on the control's thread and blocks until it finishes, so the UI
        ' has changed by the time the member returns.
        If InvokeRequired Then Invoke(action) Else action()
    End Sub

    Public Sub DeviceEnabled() Implements IRunTabCommands.DeviceEnabled
        OnUI(Sub()
                 btnEnable.Enabled = False
                 btnDisable.Enabled = True
             End Sub)
    End Sub

    Public Sub DeviceEnabled2() Implements IRunTabCommands.DeviceEnabled2
        ' This behaves the same as DeviceEnabled; the interface's second form gets no separate
        ' handling here.
        DeviceEnabled()
    End Sub

    Public Sub DeviceOptionEnabled() Implements IRunTabCommands.DeviceOptionEnabled
        OnUI(Sub() chkEnableOptions.Checked = True)
    End Sub

    Public Sub DeviceDisabled() Implements IRunTabCommands.DeviceDisabled
        OnUI(Sub()
                 btnEnable.Enabled = True
                 btnDisable.Enabled = False
             End Sub)
    End Sub

    Public Sub DeviceDisabled2() Implements IRunTabCommands.DeviceDisabled2
        ' This behaves the same as DeviceDisabled.
        DeviceDisabled()
    End Sub

    Public Sub DeviceOptionDisabled() Implements IRunTabCommands.DeviceOptionDisabled
        ' Setting Checked here raises no Click, so no PAYOUT_DISABLE request goes back out.
        OnUI(Sub() chkEnableOptions.Checked = False)
    End Sub

    Public Sub EnableDeviceState(enable As Boolean) Implements IRunTabCommands.EnableDeviceState
        OnUI(Sub()
                 btnEnable.Enabled = enable
                 ' Both buttons are given the same state. Calling with True makes both clickable
                 ' at once until DeviceEnabled or DeviceDisabled picks one.
                 btnDisable.Enabled = enable
             End Sub)
    End Sub

    Public Sub EnableDeviceOptionState(enable As Boolean) Implements IRunTabCommands.EnableDeviceOptionState
        OnUI(Sub() chkEnableOptions.Enabled = enable)
    End Sub

    Public Sub EnableEscrowCommands(enable As Boolean) Implements IRunTabCommands.EnableEscrowCommands
        OnUI(Sub()
                 btnHold.Enabled = enable
                 btnReject.Enabled = enable
             End Sub)
    End Sub

    Public Sub EnableEscrowMode(enable As Boolean) Implements IRunTabCommands.EnableEscrowMode
        OnUI(Sub() chkEscrow.Enabled = enable)
    End Sub

    Public Sub EnableBarcodeMode(enable As Boolean) Implements IRunTabCommands.EnableBarcodeMode
        OnUI(Sub() chkBarcode.Enabled = enable)
    End Sub

    Public Sub UpdateBarcodeStatus(enable As Boolean) Implements IRunTabCommands.UpdateBarcodeStatus
        ' Setting Checked here raises no Click, so no SET_BAR_CODE_INHIBIT command is sent in
        ' response.
        OnUI(Sub() chkBarcode.Checked = enable)
    End Sub

    Public Sub SetCashboxUnlock() Implements IRunTabCommands.SetCashboxUnlock
        OnUI(Sub()
                 _cashboxLocked = False
                 ' The text shows the action the next press takes, which is the opposite of the
                 ' current state held in _cashboxLocked.
                 btnCashbox.Text = "Lock cashbox"
             End Sub)
    End Sub

    Public Sub SetCashboxLock() Implements IRunTabCommands.SetCashboxLock
        OnUI(Sub()
                 _cashboxLocked = True
                 btnCashbox.Text = "Unlock cashbox"
             End Sub)
    End Sub

    Public Sub EnableCashboxButton(enable As Boolean) Implements IRunTabCommands.EnableCashboxButton
        OnUI(Sub() btnCashbox.Enabled = enable)
    End Sub

    Public Sub EnableEmptyPayout(enable As Boolean) Implements IRunTabCommands.EnableEmptyPayout
        OnUI(Sub()
                 btnEmpty.Enabled = enable
                 ' Empty and Replenish are enabled together. EmptyButtonClicked and
                 ' ReplenishButtonClicked later toggle them one at a time during an operation.
                 btnReplenish.Enabled = enable
             End Sub)
    End Sub

    ''' <summary>
    ''' True while a replenish is under way: the button stays pressed until it is called with False.
    ''' </summary>
    Public Sub ReplenishButtonClicked(Optional value As Boolean = False) Implements IRunTabCommands.ReplenishButtonClicked
        ' Called with no argument, value defaults to False, so a bare call enables the button
        ' again.
        OnUI(Sub() btnReplenish.Enabled = Not value)
    End Sub

    Public Sub EmptyButtonClicked(value As Boolean) Implements IRunTabCommands.EmptyButtonClicked
        ' The button is disabled while value is True. btnEmpty_Click sets it True before it
        ' branches, and it is set back to False when the empty ends.
        OnUI(Sub() btnEmpty.Enabled = Not value)
    End Sub

#End Region

End Class
