' Builds a payout panel that pays out either a money amount or a whole-number quantity of one
' chosen denomination. The Payout button and the Enter key both run ValidateValue, which
' normalises the text box, and then DoPayout2. DoPayout2 sends PAYOUT straight to the attached
' device and shows the device's refusal reason in a message box. Other payout modes are not sent
' here; they are packed into a request and raised through MakePayoutRequest for the host.
' SetPayoutValues reads the RC module info into comboValues, which PayoutTypeChanged loads into
' the currency combo. Enabled state, visibility and the result image are changed through methods
' that marshal onto the UI thread.
Imports MELMELINComms.CCommsMELMELIN.SSPComms
Imports System.Threading
Imports ISOCurrency.CurrencyInfo
Imports System.Linq
Imports SharedUtils
Imports SharedUtils.[Shared]
Imports SharedEnumsComs
Imports DLLDevice
Imports SharedEnums
Imports SSPValManager.ZALTARO_Interface.Utilities
Imports SSPValManager.ZALTARO_Interface.VMGlobals
Imports DLLDevice.DeviceCMD

Public Class PayoutControlRC

    Implements IRunTabPayoutControl

    ''' <summary>
    ''' Raised only by DoPayout2 for modes other than PAYOUT, carrying a NewSystemRequest that the
    ''' host is expected to send.
    ''' </summary>
    Public Event MakePayoutRequest As IRunTabPayoutControl.MakePayoutRequestEventHandler Implements IRunTabPayoutControl.MakePayoutRequest
    ''' <summary>
    ''' Item lists for the currency combo, keyed by the command they belong to. GET_ALL_LEVELS feeds
    ''' amount mode and GET_DENOMINATION_LEVEL feeds denomination mode.
    ''' </summary>
    Dim comboValues As Dictionary(Of SSP_COMMAND, List(Of String))
    ''' <summary>
    ''' Shared, so one flag serves every instance. ValidateValue sets it, and any key other than
    ''' Enter clears it.
    ''' </summary>
    Private Shared VALUE_VALIDATED As Boolean


    ''' <summary>
    ''' Decides in DisableControls whether the route-to-tray controls or the result picture stay
    ''' visible.
    ''' </summary>
    Private isNv4000 As Boolean = False


    ''' <summary>
    ''' Toggles only the button, leaving the text box, radios and combo as they are.
    ''' </summary>
    Public WriteOnly Property EnablePayoutBtn As Boolean
        Set(value As Boolean)
            btnPayout.Enabled = value
        End Set
    End Property

    Public Sub New(ByVal showControls As Boolean, Optional ByVal NV4000 As Boolean = False)

        InitializeComponent()
        comboValues = New Dictionary(Of SSP_COMMAND, List(Of String))
        grpPayoutControls.Visible = showControls
        isNv4000 = NV4000
        ' The panel starts inert until the host calls EnableControls.
        DisableControls()

    End Sub

    Private Function DoPayout2(payMode As PAYOUT_MODE) As Boolean
        Try
            ChangePayoutResultImage(Nothing)

            ' The combo item has the form "CCC value", as SetPayoutValues builds it. The first
            ' three characters are the currency, and the text after the space at index 3 is the
            ' denomination. For "EUR 20.00", sspChan is "EUR" and the denomination text is
            ' "20.00".
            Dim _val As Double = UserAmount
            Dim cn As String = CStr(cmbCountryPayout.SelectedItem)
            Dim sspChan As String = cn.Substring(0, 3)
            ' In amount mode the typed amount is sent. In denomination mode the combo's
            ' denomination is sent, and the typed number becomes the quantity passed as the second
            ' argument or as Level(0).
            Dim getValue = If(IsPayByAmount, _val, cn.Substring(4, cn.Length - 4))
            getValue = ISOCurrency.CurrencyInfo.UnFormatDenomination(sspChan, getValue)

            Console.WriteLine("unformatted value = " + getValue.ToString)

            ' Used as the response when PAYOUT is not the mode. A missing selection, a too-short
            ' item or an empty response byte array throws, and the Catch logs it and returns
            ' False.
            Dim respIn As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = CMD_FAIL_RESPONSE

            ' Only PAYOUT talks to the device and can return True; every other mode is
            ' handed to the host through MakePayoutRequest and returns False.
            If (payMode = PAYOUT_MODE.PAYOUT) Then
                respIn = If(IsPayByAmount,
                    gDeviceSystem.AttachedDevice.Device.PayoutAmount(getValue, sspChan, payMode),
                    gDeviceSystem.AttachedDevice.Device.PayoutDenomination(getValue, CInt(_val), sspChan, payMode))
            Else
                Dim con As New SSPDevice.NewSystemRequest()
                con.PayMode = payMode
                con.Value(0) = getValue
                con.Country(0) = sspChan
                con.Level(0) = CUInt(_val)
                con.NewRequest = If(IsPayByAmount, SSPDevice.NEW_REQUEST.DISPENSE, SSPDevice.NEW_REQUEST.DISPENSE_DENOM)

                RaiseEvent MakePayoutRequest(Me, New PayoutCommandEventArgs(con))

                'when using NV-200 payout thru RC, it takes device a few seconds to complete payout process
                'so we return this value so that VM processes device status until payout is completed.

                DoPayout2 = False
                Exit Function
            End If

            If respIn.Key = SSP_COMMAND_RESPONSE.OK Then
                Return True
            End If

            ' The first response byte is read as a PAYOUT_RESPONSE. Its description has
            ' underscores turned into spaces and is title-cased to form the reason shown to the
            ' user.
            Dim s As String = Utils.ConvertStringToTitleCase(Utils.GetEnumDescription(respIn.Value(0), GetType(PAYOUT_RESPONSE)).Replace("_", " "))
            Dim msg2user As String = "Can not pay the requested value. " & vbNewLine & vbNewLine & "Reason: " & s
            Dim msgCaption As String = "Unable to pay given amount"

            WarnUser(msg2user, msgCaption)

            Return False
        Catch ex As Exception
            Call ExceptionHandling.LogException(ex, Nothing)
            Return False
        End Try
    End Function

    Public Sub WarnUser(ByVal msg2user As String, ByVal msgCaption As String)
        ' Leaves the text box empty and focused, so the next Enter press starts from a fresh
        ' entry.
        MessageBox.Show(Me, msg2user, msgCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        txtPayoutAmount.Clear()
        txtPayoutAmount.Focus()
    End Sub

    ''' <summary>
    ''' Validation must run first, because it rounds or truncates the text box that DoPayout2 reads
    ''' again through UserAmount.
    ''' </summary>
    Private Sub OnButtonPressed(ByVal sender As Object, ByVal e As EventArgs) Handles btnPayout.Click


        If Not ValidateValue() Then

            Exit Sub

        End If

        ' A refusal has already warned the user. No second request follows a payout that the
        ' device answered with CMD_OK.
        If Not DoPayout2(PAYOUT_MODE.PAYOUT) Then
            Exit Sub
        End If

        PayoutSuccess()
    End Sub


    ''' <summary>
    ''' Both radios share this handler. It empties the amount and swaps the combo items for the list
    ''' stored under the mode's key. A missing key or an empty list throws, which is only logged,
    ''' and the combo may be left cleared.
    ''' </summary>
    Private Sub PayoutTypeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdoAmount.CheckedChanged, rdoValue.CheckedChanged
        Try
            Dim cL As New List(Of String)
            If IsPayByAmount Then
                UserAmount = CDbl("0")
                cL = comboValues(SSP_COMMAND.GET_ALL_LEVELS)
            Else
                UserAmount = CDbl("0")
                cL = comboValues(SSP_COMMAND.GET_DENOMINATION_LEVEL)
            End If
            cmbCountryPayout.Items.Clear()
            cmbCountryPayout.Items.AddRange(cL.ToArray)
            cmbCountryPayout.SelectedIndex = 0
        Catch ex As Exception
            Call ExceptionHandling.LogException(ex, Nothing)
        End Try

    End Sub

    Private Sub OnTextBoxKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPayoutAmount.KeyDown
        If e.KeyValue = Windows.Forms.Keys.Enter Then
            ' Enter reuses the button path, so both routes validate the same way.
            OnButtonPressed(Nothing, Nothing)
        Else
            VALUE_VALIDATED = False
        End If

    End Sub


    ''' <summary>
    ''' A NaN result or a value at or below zero is refused with a warning. An accepted value is
    ''' written back to the text box. Amount mode rounds to two decimals, so 1.888 becomes 1.89.
    ''' Denomination mode converts the value to a whole number through GetNumberInt2.
    ''' </summary>
    Public Function ValidateValue() As Boolean
        Dim Val As Double = UserAmount

        If Double.IsNaN(Val) OrElse Val <= 0.0# Then
            Dim msg2user As String = "Could not interpret payout request. Please make sure to not include any thousands separators." & vbNewLine & vbNewLine & "Valid examples are:   0.20    1.88    or    2"
            Dim msgCaption As String = "Unable to parse value"
            WarnUser(msg2user, msgCaption)
            Return False
        End If

        UserAmount = If(IsPayByAmount, Math.Round(Val, 2), Utils.GetNumberInt2(CStr(Val)))
        VALUE_VALIDATED = True
        Return True
    End Function

    Public Sub ChangePayoutResultImage(ByVal newImage As Image) Implements IRunTabPayoutControl.ChangePayoutResultImage
        ' Calls from worker threads are re-entered on the UI thread through Invoke. Passing
        ' Nothing clears the picture.
        If Me.InvokeRequired Then
            Me.Invoke(Sub()

                          ChangePayoutResultImage(newImage)

                      End Sub)
        Else
            ZALTARO_Interface.Utilities.ChangeImage(Me.picResult, newImage)
        End If
    End Sub

    Public Sub DisableControls() Implements IRunTabPayoutControl.DisableControls

        If Me.InvokeRequired Then
            Me.Invoke(Sub()

                          DisableControls()

                      End Sub)
        Else
            ' Only the children of the group's first child control are touched, not controls
            ' nested deeper.
            For Each ctrl As Control In grpPayoutControls.Controls(0).Controls

                ctrl.Enabled = False

            Next


            ' Only the NV4000 keeps the route-to-tray checkbox and label visible; other devices
            ' show the result picture instead.
            If (Not isNv4000) Then
                chkRouteToTray.Visible = False
                lblRouteToTray.Visible = False
                picResult.Visible = True

            Else
                picResult.Visible = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' Restores enabled state only; the visibility settings made in DisableControls stay as they
    ''' were.
    ''' </summary>
    Public Sub EnableControls() Implements IRunTabPayoutControl.EnableControls

        If Me.InvokeRequired Then
            Me.Invoke(Sub()

                          EnableControls()

                      End Sub)
        Else
            For Each ctrl As Control In grpPayoutControls.Controls(0).Controls
                ctrl.Enabled = True
            Next
        End If
    End Sub

    Public Sub PayoutFail() Implements IRunTabPayoutControl.PayoutFail
        ' Shows the cross for about 1.5 s without blocking the caller. The background thread waits
        ' on the event until the timer's first Elapsed sets it. It then clears the picture and
        ' disposes the timer, which stops any later ticks.
        Dim are As New AutoResetEvent(False)
        Dim tim As New System.Timers.Timer(1500)
        AddHandler tim.Elapsed, Sub()

                                    are.Set()

                                End Sub
        Dim td As New Thread(Sub()
                                 ChangeImage(Me.picResult, My.Resources.cross)
                                 are.WaitOne()
                                 ChangeImage(Me.picResult, Nothing)
                                 tim.Dispose()
                             End Sub)
        td.IsBackground = True
        td.Start()
        tim.Start()
    End Sub

    ''' <summary>
    ''' Has no body, so a successful button payout leaves no mark beyond what DoPayout2 did.
    ''' </summary>
    Public Sub PayoutSuccess() Implements IRunTabPayoutControl.PayoutSuccess

    End Sub

    Public Sub SetPayoutValues(ByVal payoutValues As List(Of String), Optional ByVal Is_RC_Connected As Boolean = False) Implements IRunTabPayoutControl.SetPayoutValues

        ' Checking rdoValue fires PayoutTypeChanged, which loads whatever denomination list is
        ' already stored before the RC is read.
        rdoValue.Checked = True

        If (Is_RC_Connected) Then

            Threading.Thread.Sleep(500)

            ' Bytes up to index 10 are read, so the reply must hold at least 11 bytes. A first
            ' byte of 3 is taken as a valid reply.
            Dim RC_Module_Response As Byte() = gDeviceSystem.AttachedDevice.Device.Get_RC_Module_Info()

            If RC_Module_Response(0) = 3 Then

                Dim Note_Count_IsSet As Boolean = False

                ' Set when the three currency bytes at 6 to 8 are all zero, meaning the module
                ' reports no currency.
                If (RC_Module_Response(6) = 0) AndAlso (RC_Module_Response(7) = 0) AndAlso (RC_Module_Response(8) = 0) Then
                    Note_Count_IsSet = True
                End If


                Dim CurrencyCode As String = System.Text.Encoding.ASCII.GetString(RC_Module_Response, 6, 3)

                Dim Note_Count_Array(1) As Byte
                Note_Count_Array(0) = RC_Module_Response(9)
                Note_Count_Array(1) = RC_Module_Response(10)

                Dim Denomination_Array(3) As Byte
                Denomination_Array(0) = RC_Module_Response(2)
                Denomination_Array(1) = RC_Module_Response(3)
                Denomination_Array(2) = RC_Module_Response(4)
                Denomination_Array(3) = RC_Module_Response(5)

                ' The module sends little-endian fields, so they are reversed on a big-endian
                ' host. For example, bytes 2 to 5 of E8 03 00 00 give a denomination of 1000.
                If BitConverter.IsLittleEndian = False Then
                    Array.Reverse(Note_Count_Array)
                    Array.Reverse(Denomination_Array)
                End If

                Dim Note_Count As Int16 = BitConverter.ToInt16(Note_Count_Array, 0)
                Dim Denomination As Int32 = BitConverter.ToInt32(Denomination_Array, 0)

                ' The right-hand test already needs currency bytes present and a nonzero
                ' denomination, and the left-hand test always holds when that is true. The note
                ' count therefore has no effect on whether the combo is replaced.
                If Not (Note_Count_IsSet And Denomination = 0 And Note_Count = 0) AndAlso Not (Note_Count_IsSet Or Denomination = 0) Then

                    Try

                        Dim _rc_currency_code As String = ISOCurrency.CurrencyInfo.FormatDenomination(CurrencyCode, Denomination).ToString


                        Dim toolTipText As String = CurrencyCode & " " & _rc_currency_code

                        ' The combo is reduced to the RC's single denomination. Its "CCC value"
                        ' text is what DoPayout2 later splits.
                        cmbCountryPayout.Items.Clear()
                        cmbCountryPayout.Items.Add(toolTipText)
                        cmbCountryPayout.SelectedIndex = 0

                        Dim rcCurrencyCodeList As New List(Of String)
                        rcCurrencyCodeList.Add(toolTipText)

                        toolTipRcDispense.SetToolTip(btnPayout, String.Format("For RC-only note dispensing, the RC must be the only module with a Note Count > 0 in the required denomination ({0})", toolTipText))

                        If comboValues IsNot Nothing Then

                            For Each cmb As KeyValuePair(Of SSP_COMMAND, List(Of String)) In comboValues

                                If cmb.Key = (SSP_COMMAND.GET_DENOMINATION_LEVEL) Then
                                    ' The list stored before gives way to the latest module
                                    ' reading, which the combo above shows.
                                    comboValues.Remove(cmb.Key)
                                    ' Leaving the loop right after Remove avoids enumerating a
                                    ' dictionary that has just changed, which would throw.
                                    Exit For
                                End If

                            Next

                            ' Stored so that switching back to denomination mode reloads this
                            ' single RC entry.
                            comboValues.Add(SSP_COMMAND.GET_DENOMINATION_LEVEL, rcCurrencyCodeList)

                        End If
                    Catch ex As Exception
                        Console.WriteLine(String.Format("RC cmbCountryPayout Exception: {0}", ex))
                    End Try
                End If

            Else
                Console.WriteLine("invalid RC_Module_Info_Response (SetPayoutValues)")
            End If

        Else
            Console.WriteLine(" is_RC_connected is False ")
        End If


    End Sub


    Public Property UserAmount As Double
        Get
            ' The text box is parsed on every read, so there is no cached value to keep in step.
            Return Utils.GetNumberDouble(txtPayoutAmount.Text)
        End Get
        Set(value As Double)
            ' The Double is converted to text, so setting 0 shows "0", which ValidateValue then
            ' rejects.
            txtPayoutAmount.Text = value
        End Set
    End Property

    Public ReadOnly Property IsPayByAmount As Boolean
        Get
            If rdoAmount.Checked Then
                Return True
            End If

            Return False
        End Get
    End Property

    Private Sub ShowControl(visible As Boolean) Implements IRunTabPayoutControl.ShowControl
        ' Called through the interface. Like the other public UI methods, it re-enters itself on
        ' the UI thread when needed.
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          ShowControl(visible)
                      End Sub)
        Else
            Me.Visible = visible
        End If
    End Sub
End Class
