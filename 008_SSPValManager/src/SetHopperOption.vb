' Shows a dialog that reads a coin device's option bytes, shows them on check boxes and
' radio-button groups, and writes the edited values back. On load, UpdateInterface fetches the
' bytes from the globally attached device, and SetInterfaceControl treats each byte's position as
' a COIN_OPTIONS value and its content as that option's setting. Controls are found by name:
' GetHopperOPTION_Name reduces an option's description to a lowercase key. That key is matched
' against group names for radio choices, where a radio's TabIndex is its value, or against check
' boxes inside groups whose name contains "other". GetInterfaceOptions walks the same mapping in
' reverse to build the byte array that btnSet_Click sends with SetOptions, before it refreshes an
' open RunTabFrmNew and closes the dialog.
Imports System.Windows.Forms
Imports DLLDevice
Imports SharedUtils.[Shared]
Imports SSPValManagerLogic

Public Class SetHopperOption

    Private _hopperOption As Integer

    Public Sub New()
        InitializeComponent()
        ' The help label starts empty so that OnFormHover and OnOptionHover compare against a
        ' known blank state.
        wlblOptionHint.Text = ""
    End Sub

    Private Sub OnFormLoad(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Fills the controls from the device's current option bytes before the user sees the form.
        UpdateInterface()

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click
        ' The array is indexed by COIN_OPTIONS value, as GetInterfaceOptions builds it.
        Dim mybits As Byte() = GetInterfaceOptions()

        Dim sMsg As String
        ' This is the same globally attached device that UpdateInterface read from, so the write
        ' goes back to the unit that was displayed.
        Dim mdevice As DLLDevice.SSPDevice = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device

        Dim result As Boolean =
                ZALTARO_BLL.CoinValidators.SetOptions(mdevice, mybits)

        sMsg = ""
        If (result) Then
            sMsg = String.Format("Hopper Options set successfully.{0}{0} Please note these are volatile and they will revert to their default values when the device is reset or powered down.", vbCrLf, "Options Set")
        Else
            sMsg = "Hopper Option not set"
        End If

        ' Update RunTab Coin Counters
        For Each mFrm As RunTabFrmNew In Application.OpenForms().OfType(Of RunTabFrmNew)()
            ' Only the first open RunTabFrmNew with this name gets its counters refreshed.
            If (mFrm.Name.ToString() = "RunTabFrmNew") Then
                mFrm.UpdateCounters()
                Exit For
            End If
        Next

        ' The dialog closes after the message whether or not the options were accepted.
        MessageBox.Show(Me, sMsg, "Contoso Coin Validator Options Set", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.Close()
    End Sub

    Private Sub OnOptionHover(sender As Object, e As EventArgs) Handles grpMotorSpeed.MouseHover,
                                                                        chkLevel0Cashbox.MouseHover,
                                                                        chkCashboxPay.MouseHover, grpPayMode.MouseHover,
                                                                        grpUnknownCoinRoute.MouseHover, rdoHighSpeed.MouseHover, rdoLowSpeed.MouseHover, rdoHighSplit.MouseHover,
                                                                        rdoFreePay.MouseHover,
                                                                        rdoU2Payout.MouseHover, rdoU2Cashbox.MouseHover, chkLevelCheck.MouseHover, chkHighSpeedSplit.MouseHover, chkFull2cashbox.MouseHover, chkRejectEvent.MouseHover, chkSmartEmptyRoute.MouseHover, chkRejectEventFull.MouseHover, grpReportPayin.MouseHover, rdoCoinAdded.MouseHover, rdoValueAdded.MouseHover, grpReportPayout.MouseHover

        ' A radio button is swapped for its parent group, so hovering any choice shows the hint
        ' and title of the group that contains it.
        Dim ctrl As Control = CType(sender, Control)

        If (TypeOf (sender) Is RadioButton) Then
            ctrl = ctrl.Parent
        End If

        Dim options As String = ""

        Select Case ctrl.Name
            Case chkCashboxPay.Name
                options = "Enable to use coins that are routed to cashbox when making a payout request."
            Case chkHighSpeedSplit.Name
                options = "Enable to use a smarter, more efficient coin payout algorithm using coins with higher levels."
            Case chkLevelCheck.Name
                options = "Enable to require the device to check its store levels before processing a payout request."
            Case chkLevel0Cashbox.Name
                options = "Enable to route any coins detected with 0 level to the cashbox even if it is normally routed to payout."
            Case grpUnknownCoinRoute.Name
                options = "Set the route of unknown coins during a Smart Empty process."
            Case grpMotorSpeed.Name
                options = "Set the speed of the payout motor."
            Case grpPayMode.Name
                options = "Highest Split will pay from highest to lowest coin value. Free Pay will pay a coin if it can be used in the payout."
            Case grpReportPayin.Name
                options = "Set which event is reported when a coin is added to the coin feeder."
            Case grpReportPayout.Name
                options = "Set which event is reported when a coin is paid out. Ie: ""Coin Added"" gives individual coin payout events"
            Case chkRejectEvent.Name
                options = "Gives Coin Rejected event."
            Case chkRejectEventFull.Name
                options = "Gives Coin Rejected event with coin value if known."
            Case chkSmartEmptyRoute.Name
                options = "Routes all coins to payout when a Smart Empty command is received."
            Case chkFull2cashbox.Name
                options = "Will start moving coins to cashbox during payouts when full."
        End Select

        ' The label and title are rewritten only when the hint changes. A control with no case
        ' here yields an empty hint, which clears a previous one.
        If (wlblOptionHint.Text <> options) Then
            grpHelp.Text = ctrl.Text
            wlblOptionHint.Text = options
        End If

    End Sub

    ''' <summary>
    ''' Hovering the bare form or its main layout clears the help area.
    ''' </summary>
    Private Sub OnFormHover(sender As Object, e As EventArgs) Handles tlpMain.MouseHover, MyBase.MouseHover
        If (wlblOptionHint.Text <> String.Empty) Then
            wlblOptionHint.Text = ""
            grpHelp.Text = ""
        End If

    End Sub

    Private Function GetHopperOPTION_Name(devOpt As ZALTARO_BLL.COIN_OPTIONS) As String
        ' The enum description is lowercased and stripped of underscores and the pay-in and
        ' pay-out event words, giving the key used in control names. For example, a description
        ' such as Report_CoinAdded_Payout becomes "reportpayout", which grpReportPayout's
        ' lowercased name contains.
        Dim mReturn As String = Utils.GetEnumDescription(CUInt(devOpt), GetType(ZALTARO_BLL.COIN_OPTIONS)).ToLower().
            Replace("_", "").
            Replace("coinadded", "").
            Replace("valueadded", "")

        Return mReturn
    End Function

    Public Function GetRejectEvent() As Boolean
        Dim bReturn As Boolean
        ' Both reject options are read, and either one being on makes the result True.
        Dim myOpts = {CInt(ZALTARO_BLL.COIN_OPTIONS.Reject_Event), CInt(ZALTARO_BLL.COIN_OPTIONS.Reject_Event_Full)}
        Dim optName As String = String.Empty

        Dim opFound As Control
        Dim rValues(1) As Integer
        Dim ctr As Integer = 0

        For Each myOpt In myOpts

            optName = GetHopperOPTION_Name(myOpt)

            ' Find check box
            For Each ctrl As Control In tlpMain.Controls

                ' Only groups whose name contains "other" are searched, and every child there is
                ' cast to CheckBox. A key such as "rejectevent" is also contained in a longer name
                ' such as "chkrejecteventfull", so the first match in collection order wins.
                If (ctrl.Name.ToLower().Contains("other")) Then

                    opFound =
                    ctrl.Controls.Cast(Of Object)().
                        Select(Function(r) CType(r, CheckBox)).
                        Where(Function(r) r.Name.ToLower().Contains(optName)).
                        Select(Function(r) r).FirstOrDefault()

                    If (IsNothing(opFound) = False) Then
                        Exit For
                    End If
                End If
            Next

            Try
                ' A CheckBox gives 1 or 0. If the found control is not a CheckBox, the cast throws
                ' and its TabIndex is used as the value instead.
                rValues(ctr) = If(CType(opFound, CheckBox).Checked = True, 1, 0)
            Catch ex As Exception
                rValues(ctr) = CType(opFound, RadioButton).TabIndex
            End Try

            ctr += 1

        Next

        If ((rValues(0) + rValues(1)) > 0) Then
            bReturn = True
        Else
            bReturn = False
        End If

        Return bReturn

    End Function

    Public Function GetCoinsPaidOutEvent() As Boolean
        Dim bReturn As Boolean
        ' Only the pay-out report option is read; just rValues(0) is filled.
        Dim myOpts = {CInt(ZALTARO_BLL.COIN_OPTIONS.Report_CoinAdded_Payout)}
        Dim optName As String = String.Empty


        Dim opFound As Control
        Dim rValues(1) As Integer
        Dim ctr As Integer = 0

        For Each myOpt As Byte In myOpts

            optName = GetHopperOPTION_Name(myOpt)

            ' Find radio button
            For Each ctrl As Control In tlpMain.Controls

                ' Here the group's own name must contain the key, and its checked radio button is
                ' taken.
                If (ctrl.Name.ToLower().Contains(optName)) Then

                    opFound =
                    ctrl.Controls.Cast(Of Object)().
                        Select(Function(r) CType(r, RadioButton)).
                        Where(Function(r) r.Checked = True).
                        Select(Function(r) r).FirstOrDefault()

                    If (IsNothing(opFound) = False) Then
                        Exit For
                    End If
                End If
            Next

            rValues(ctr) = CType(opFound, RadioButton).TabIndex

            ctr += 1

        Next

        ' A checked radio with TabIndex 0 gives False, and any higher TabIndex gives True.
        If (rValues(0) > 0) Then
            bReturn = True
        Else
            bReturn = False
        End If

        Return bReturn

    End Function

    Private Function GetInterfaceOptions() As Byte()
        Try
            Dim mEnums As Array = [Enum].GetValues(GetType(ZALTARO_BLL.COIN_OPTIONS))
            Dim optName As String = String.Empty

            Dim opFound As Control

            ' Each enum value is used directly as an index, so the values must lie in 0 to
            ' count-1.
            Dim byteRet(mEnums.Length - 1) As Byte

            For Each myOpt As Byte In mEnums

                optName = GetHopperOPTION_Name(myOpt)

                ' Find radio button
                For Each ctrl As Control In tlpMain.Controls

                    ' A group whose name holds the key supplies its checked radio. If none is
                    ' checked the scan moves on, so "other" groups are also tried.
                    If (ctrl.Name.ToLower().Contains(optName)) Then

                        opFound =
                        ctrl.Controls.Cast(Of Object)().
                            Select(Function(r) CType(r, RadioButton)).
                            Where(Function(r) r.Checked = True).
                            Select(Function(r) r).FirstOrDefault()

                        If (IsNothing(opFound) = False) Then
                            Exit For
                        End If
                    End If

                    If (ctrl.Name.ToLower().Contains("other")) Then

                        opFound =
                        ctrl.Controls.Cast(Of Object)().
                            Select(Function(r) CType(r, CheckBox)).
                            Where(Function(r) r.Name.ToLower().Contains(optName)).
                            Select(Function(r) r).FirstOrDefault()

                        If (IsNothing(opFound) = False) Then
                            Exit For
                        End If
                    End If
                Next

                Try
                    ' The control type is chosen by the cast: a CheckBox stores 1 or 0, and
                    ' anything else throws here and is read as a radio whose TabIndex is the
                    ' stored value.
                    byteRet(myOpt) = If(CType(opFound, CheckBox).Checked = True, 1, 0)
                Catch ex As Exception
                    byteRet(myOpt) = CType(opFound, RadioButton).TabIndex
                End Try

            Next

            Return byteRet
        Catch ex As Exception
            ' On any failure the error is logged and Nothing is returned in place of a partial
            ' array.
            ExceptionHandling.LogException(ex, SharedConstants.HOST_APP_LOCATION)
            Return Nothing
        End Try
    End Function

    Private Sub UpdateInterface()
        Dim myBits As Byte()
        Dim myOption As Integer

        Dim mdevice As DLLDevice.SSPDevice = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device

        myBits = ZALTARO_BLL.CoinValidators.GetOptions(mdevice, False, False)

        ZALTARO_BLL.CoinValidators.GetBinaryNumber(myBits, True)
        ZALTARO_BLL.CoinValidators.GetBinaryNumber(myBits, False)

        ' If no bytes come back, the controls keep their designer defaults.
        If (myBits IsNot Nothing) Then
            ' -----------------------------------------
            ' Verify and update all data with new Options
            ' Clear all options
            myOption = 0

            ' The byte's position is the option identity, converted to COIN_OPTIONS, and its
            ' content is the setting. For example, position 3 holding 1 is applied to option 3
            ' with setting 1.
            For i = CShort(0) To CShort(myBits.Length() - 1)
                myOption = myBits(i)
                SetInterfaceControl(CByte(i), CByte(myOption))
            Next

        End If

    End Sub

    Private Function SetInterfaceControl(ctrOpt As ZALTARO_BLL.COIN_OPTIONS, optSetting As Byte) As Boolean
        Try
            ' -----------------------------
            ' Set Checkbox item on Screen
            Dim myItem As Boolean = Utils.GetBooleanFromString(optSetting.ToString())
            Dim optCtrlName As String = GetHopperOPTION_Name(ctrOpt)
            Dim opFound As Control
            ' An empty key would be contained in every control name, so such options are skipped
            ' and the function returns False.
            If (String.IsNullOrEmpty(optCtrlName)) Then
                Exit Try
            End If

            For Each ctrl As Control In tlpMain.Controls

                If (ctrl.Name.ToLower().Contains(optCtrlName)) Then

                    ' Within a matching group, the child whose TabIndex equals the setting is the
                    ' choice to select.
                    opFound =
                        ctrl.Controls.Cast(Of Object)().
                            Select(Function(r) CType(r, Control)).
                            Where(Function(r) r.TabIndex = optSetting).
                            Select(Function(r) r).FirstOrDefault()

                    If (IsNothing(opFound) = False) Then
                        Exit For
                    End If
                End If

                ' Check boxes are looked up by their own name inside groups named "other".
                If (ctrl.Name.ToLower().Contains("other")) Then

                    opFound =
                    ctrl.Controls.Cast(Of Object)().
                        Select(Function(r) CType(r, Control)).
                        Where(Function(r) r.Name.ToLower().Contains(optCtrlName)).
                        Select(Function(r) r).FirstOrDefault()

                    If (IsNothing(opFound) = False) Then
                        Exit For
                    End If
                End If
            Next

            Try
                ' A CheckBox takes the Boolean. For any other control the cast throws, and that
                ' control is treated as a radio button and checked.
                CType(opFound, CheckBox).Checked = myItem
            Catch ex As Exception
                CType(opFound, RadioButton).Checked = True
            End Try

            Return True
        Catch ex As Exception
            ' Failures are logged and reported as False, so one bad option does not stop
            ' UpdateInterface from applying the rest.
            ExceptionHandling.LogException(ex, SharedConstants.HOST_APP_LOCATION)
            Return False
        End Try
    End Function

End Class
