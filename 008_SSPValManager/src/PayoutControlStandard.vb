Imports SSPValManager.ZALTARO_Interface
Imports SSPValManager.ZALTARO_Interface.Utilities
Imports SharedUtils.Shared
Imports SharedUtils.Shared.ExceptionHandling
Imports SharedEnums
Imports SharedEnumsComs
Imports DLLDevice
Imports VMShared.Shared

Public Class PayoutControlStandard
    Implements IRunTabPayoutControl

    Public Event MakePayoutRequest As IRunTabPayoutControl.MakePayoutRequestEventHandler Implements IRunTabPayoutControl.MakePayoutRequest
    Private comboValues As Dictionary(Of SSP_COMMAND, List(Of String))
    Private Shared VALUE_VALIDATED As Boolean
    Private isNv4000 As Boolean = False
    ''' <summary>
    ''' Returns the given payout user amount in a double, or sets it.
    ''' </summary>
    Public Property UserAmount() As Double
        Get
            Return Utils.GetNumberDouble(txtPayoutAmount.Text)
        End Get
        Set(value As Double)
            txtPayoutAmount.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Simple read only to return true only when payout 'type' is amount and its checked.
    ''' </summary>
    Public ReadOnly Property IsPayByAmount() As Boolean
        Get
            If rdoAmount.Checked = True Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Intended as a quick on/off switch for the user to use the 'PAY' button.
    ''' </summary>
    Public WriteOnly Property EnablePayoutBtn() As Boolean
        Set(value As Boolean)
            btnPayout.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Constructor called by RunTab, showControls sets whether the payout controls are visible.
    ''' </summary>
    Public Sub New(ByVal showControls As Boolean, Optional ByVal NV4000 As Boolean = False)
        InitializeComponent()
        comboValues = New Dictionary(Of SSP_COMMAND, List(Of String))
        grpPayoutControls.Visible = showControls
        isNv4000 = NV4000
        ' isNv4000 must be set before this call, because DisableControls reads it to decide which
        ' controls are shown.
        DisableControls()
    End Sub

    ''' <summary>
    ''' Basic routine to request a payout of the given amount or denomination. else it warns user.
    ''' </summary>
    Private Function DoPayout2(ByVal payMode As PAYOUT_MODE) As Boolean
        Try
            ChangePayoutResultImage(Nothing) ' reset
            Dim requestedValue As Double = UserAmount
            Dim _currency As String = CStr(cmbCountryPayout.SelectedItem)
            Dim _shortCurrency As String = _currency.Substring(0, 3)
            ' In denomination mode the value is taken from the entry after the code and space, so
            ' "EUR 5.00" gives "5.00". In amount mode it is the typed amount.
            Dim _value As Object = If(IsPayByAmount, requestedValue, _currency.Substring(4, _currency.Length - 4))
            _value = ISOCurrency.CurrencyInfo.UnFormatDenomination(_shortCurrency, CStr(_value))
            Console.WriteLine("unformatted value = " & _value.ToString())

            Dim _result As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = DeviceCMD.CMD_FAIL_RESPONSE

            If (payMode = PAYOUT_MODE.PAYOUT) Then                        ' Direct request
                ' CUInt and CUShort throw on out-of-range values, and the Catch below logs that
                ' and returns False.
                Dim _reqPayout As ValueType = If(IsPayByAmount, gDeviceSystem.AttachedDevice.Device.PayoutAmount(CUInt(_value), _shortCurrency, payMode), gDeviceSystem.AttachedDevice.Device.PayoutDenomination(CUInt(_value), CUShort(requestedValue), _shortCurrency, payMode))
                _result = If(_reqPayout Is Nothing, New KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())(), CType(_reqPayout, KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())))
            Else
                ' Modes other than PAYOUT are not sent to the device here. The request goes to
                ' the MakePayoutRequest handler, and False is returned so no success is assumed.
                Dim _payreq As New SSPDevice.NewSystemRequest With {
                    .PayMode = payMode
                }                                   ' check payout routine
                _payreq.Value(0) = CUInt(_value)
                _payreq.Country(0) = _shortCurrency
                ' CUInt rounds to the nearest whole number with halves going to even, so 2.5 gives
                ' 2.
                _payreq.Level(0) = CUInt(requestedValue)
                _payreq.NewRequest = If(IsPayByAmount, SSPDevice.NEW_REQUEST.DISPENSE, SSPDevice.NEW_REQUEST.DISPENSE_DENOM)
                RaiseEvent MakePayoutRequest(Me, New PayoutCommandEventArgs(_payreq))
                Return False
            End If

            ' Do standard payout
            If (_result.Key = SSP_COMMAND_RESPONSE.OK) Then Return True

            ' The reason is the description of the first response byte read as a PAYOUT_RESPONSE,
            ' with underscores shown as spaces.
            Dim _GenFailReason As String = Utils.ConvertStringToTitleCase(Utils.GetEnumDescription(_result.Value(0), GetType(PAYOUT_RESPONSE)).Replace("_", " "))
            Dim _msg2user As String = "Can not pay the requested value. " & vbNewLine & vbNewLine & "Reason: " & _GenFailReason
            Dim _msgCaption As String = "Unable to pay given amount"
            WarnUser(_msg2user, _msgCaption)
            Return False
        Catch ex As Exception
            LogException(ex, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Warns user with given string and a caption, just standardizes the call for this control only.
    ''' </summary>
    Public Sub WarnUser(msg2user As String, msgCaption As String)
        ' The amount is cleared after every warning, so the user must enter it again.
        MessageBox.Show(Me, msg2user, msgCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        txtPayoutAmount.Clear()
        txtPayoutAmount.Focus()
    End Sub

    ''' <summary>
    ''' Called when the payout value text box or button was pressed, will start a payout
    ''' given by user inputed value.
    ''' </summary>
    Private Sub OnButtonPressed(sender As Object, e As EventArgs) Handles btnPayout.Click
        ' ValidateValue runs first so UserAmount is already rounded when DoPayout2 reads it, and
        ' AndAlso skips the payout when validation fails. The tick shows only after the payout
        ' returned CMD_OK; no second request follows it.
        If Not (ValidateValue() AndAlso DoPayout2(PAYOUT_MODE.PAYOUT)) Then Return
        PayoutSuccess()
    End Sub
    ''' <summary>
    ''' changes payout amount options given by payout type selection.
    ''' </summary>
    Private Sub PayoutTypeChanged(sender As Object, e As EventArgs) Handles rdoAmount.CheckedChanged, rdoValue.CheckedChanged
        Try
            ' SetPayoutValues always adds both keys, so a count below two means the lists have not
            ' been built yet.
            If (comboValues Is Nothing OrElse comboValues.Count < 2) Then
                Dim _payoutvalues As New List(Of String)
                Dim _dataset = gDeviceSystem.AttachedDevice.Device.DeviceDataset
                Dim _userVal As Integer
                ' With a HighestChannel of 0 the list stays empty and setting SelectedIndex below
                ' throws. The Catch logs it.
                For _index As Integer = 0 To _dataset.HighestChannel - 1
                    Dim _code As String = _dataset.ChannelCodes(_index)
                    _userVal = _dataset.ChannelValues(_index)
                    Dim _val As String = ISOCurrency.CurrencyInfo.FormatDenomination(_code, _userVal)
                    ' Entries look like "EUR 5.00". The first three characters are the currency
                    ' code and the value starts at index 4, which is how DoPayout2 splits them.
                    Dim _pval = $"{_code} {_val}"
                    _payoutvalues.Add(_pval)
                Next

                ' A fresh dictionary is needed because SetPayoutValues uses Add, which throws when
                ' a key already exists.
                comboValues = New Dictionary(Of SSP_COMMAND, List(Of String))
                comboValues.Clear()
                ' SetPayoutValues checks rdoAmount, which can re-enter this handler. By then the
                ' dictionary holds both keys, so the inner call skips this rebuild.
                SetPayoutValues(_payoutvalues)
            End If
            Dim _list As New List(Of String)
            If (IsPayByAmount) Then                ' pay by amounts
                UserAmount = "0"
                _list = comboValues(SSP_COMMAND.PAYOUT_AMOUNT) 'currencies
            Else
                UserAmount = "0"
                _list = comboValues(SSP_COMMAND.PAYOUT_BY_DENOMINATION) 'denominations
            End If
            cmbCountryPayout.Items.Clear()
            cmbCountryPayout.Items.AddRange(_list.ToArray)
            cmbCountryPayout.SelectedIndex = 0              ' On init set to first.
        Catch ex As Exception
            LogException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Called when the payout text box has a key pressed inside of it.
    ''' </summary>
    Private Sub OnTextBoxKeyDown(sender As Object, e As KeyEventArgs) Handles txtPayoutAmount.KeyDown
        ' Enter follows the same path as the Payout button. Any other key marks the value as not
        ' validated.
        If (e.KeyValue = Keys.Return) Then
            OnButtonPressed(Nothing, Nothing)
            Return
        End If
        VALUE_VALIDATED = False
    End Sub


    ''' <summary>
    ''' Only allow payouts for values that can be read as a positive number, then formats the value
    ''' to match the payout type.
    ''' </summary>
    Public Function ValidateValue() As Boolean
        Dim _uservalue As Double = UserAmount
        If Double.IsNaN(_uservalue) OrElse _uservalue <= 0 Then 'Initial test for user to get 0.00 or " 1.23 dd "
            WarnUser("Could not interpret payout request. Please " &
                     "make sure to not include any thousands separators." & vbNewLine & vbNewLine &
                     "Valid examples are:  " & " 0.20    1.88    or    2",
                     "Unable to parse value") _
                : Return False 'can't convert to num
        End If
        'Set number format to match payout type (2dp for amount mode, integer for denom)
        UserAmount = If(IsPayByAmount, Math.Round(_uservalue, 2), Utils.GetNumberInt2(CStr(_uservalue)))
        VALUE_VALIDATED = True
        Return True
    End Function

    ''' <summary>
    ''' Changes the image displaying the current payout result. null for no image.
    ''' </summary>
    Public Sub ChangePayoutResultImage(ByVal newImage As Image) Implements IRunTabPayoutControl.ChangePayoutResultImage
        ' Calls from other threads are re-run on the UI thread, and Invoke waits until that
        ' finishes.
        If (InvokeRequired) Then _
            Invoke(Sub() ChangePayoutResultImage(newImage)) : Return
        ChangeImage(picResult, newImage)
    End Sub

    ''' <summary>
    ''' Disables all the controls of this usercontrol.
    ''' </summary>
    Public Sub DisableControls() Implements IRunTabPayoutControl.DisableControls
        If InvokeRequired Then Invoke(Sub() DisableControls()) : Return
        ' Item(0) is tlpMain, the group's only child, so this toggles the table's controls while
        ' the group itself stays enabled. Adding another control to the group ahead of the table
        ' would change what this loop reaches.
        For Each _item As Control In grpPayoutControls.Controls.Item(0).Controls
            _item.Enabled = False
        Next
        ' EnableControls changes only Enabled, so the visibility set here stays in effect.
        If (isNv4000) Then
            picResult.Visible = False

        Else
            chkRouteToTray.Visible = False
            lblRouteToTray.Visible = False
            picResult.Visible = True
        End If

    End Sub


    ''' <summary>
    ''' Simple helper to enable all controls at once.
    ''' </summary>
    Public Sub EnableControls() Implements IRunTabPayoutControl.EnableControls
        If InvokeRequired Then Invoke(Sub() EnableControls()) : Return
        For Each _item As Control In grpPayoutControls.Controls.Item(0).Controls
            _item.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' Fires a series of images, a cross image that turns to nothing.
    ''' </summary>
    Public Sub PayoutFail() Implements IRunTabPayoutControl.PayoutFail
        Dim reset As New Threading.AutoResetEvent(False)                          ' init
        Dim _timer = New Timers.Timer(1500)                                        'Set up a timer

        ' The thread starts before the timer, and an AutoResetEvent stays signalled until waited
        ' on, so an early Elapsed still releases the wait. Repeated Set calls are harmless.
        AddHandler _timer.Elapsed, Sub() reset.Set()                              'Once the time is up, signal it with Set
        ' A background thread keeps the cross visible for about 1.5 seconds without blocking the
        ' caller.
        Dim _thread = New Threading.Thread(Sub()
                                               ChangeImage(picResult, My.Resources.cross)    ' change image
                                               reset.WaitOne()                           ' Wait for the reset event
                                               ChangeImage(picResult, Nothing)               ' clear the image
                                               _timer.Dispose()                          ' Dispose the timer
                                           End Sub)
        _thread.IsBackground = True 'Safe thread, will not 'jam' program when closing
        _thread.Start()
        _timer.Start()                                                        'Start the timer
    End Sub

    ''' <summary>
    ''' Simple helper for handling a successful payout.
    ''' </summary>
    Public Sub PayoutSuccess() Implements IRunTabPayoutControl.PayoutSuccess
        ChangeImage(picResult, My.Resources.tick)
    End Sub

    ''' <summary>
    ''' sets the payout values up to be used with the payout types, keeping the denominations and
    ''' the distinct currencies so the combobox can be refilled without reading the values again.
    ''' </summary>
    Public Sub SetPayoutValues(ByVal payoutValues As List(Of String), Optional Is_RC_Connected As Boolean = False) Implements IRunTabPayoutControl.SetPayoutValues
        ' Calling this twice on the same dictionary throws, since both keys are added with Add.
        comboValues.Add(SSP_COMMAND.PAYOUT_BY_DENOMINATION, payoutValues)
        Dim _items As New List(Of String)
        ' This keeps one code per currency, so "EUR 5.00", "EUR 10.00" and "GBP 5.00" give "EUR"
        ' and "GBP". An entry shorter than three characters throws.
        payoutValues.ForEach(Sub(item) _items.Add(item.Substring(0, 3)))
        _items = _items.Distinct().ToList()
        comboValues.Add(SSP_COMMAND.PAYOUT_AMOUNT, _items)
        payoutValues.GroupBy(Function(x) x).Any(Function(x) x.Skip(1).Any)
        ' Checking rdoAmount raises PayoutTypeChanged, which fills the combo box. If rdoAmount was
        ' already checked, no event fires.
        rdoAmount.Checked = True
    End Sub

    ''' <summary>simple interface implementation</summary>
    Private Sub ShowControl(visible As Boolean) Implements IRunTabPayoutControl.ShowControl

    End Sub
End Class
