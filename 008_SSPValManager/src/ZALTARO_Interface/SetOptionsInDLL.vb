' Turns a text choice from the user into the value the attached device's option table expects and
' passes it to gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter. SetOption picks a
' handler by the option's type. Byte options translate display names into numeric codes, and
' boolean and register options map On and Off to the option's own OnValue and OffValue. Some
' choices also switch related options. Option Compare Text makes the = and Select Case string
' tests in this file case-insensitive, so "on" matches "On".
Option Compare Text

Imports MELMELINEssentials
Imports SharedUtils

Namespace ZALTARO_Interface
Public Class SetOptionsInDLL
    Private _currentlySelectedInterfaceIndex As Integer


    Public Sub New(currentlySelectedInterface As Integer)
        _currentlySelectedInterfaceIndex = currentlySelectedInterface
    End Sub

    Public Sub SetOption(ByRef productOption As DLLDevice.ProductOption, value As String, iFace As String)
        Select Case productOption.Type
            Case SharedEnums.PRODUCT_OPTION_TYPE.BYTE
                SetByteCellOptions(productOption, value, iFace)

            Case SharedEnums.PRODUCT_OPTION_TYPE.BOOLEAN
                SetBoolCellOptions(productOption, value)
            Case SharedEnums.PRODUCT_OPTION_TYPE.INHIBITS
                SetInhibitOptions(productOption, value)
            Case SharedEnums.PRODUCT_OPTION_TYPE.COMMAND_EXP
                SetCommandExpOptions(productOption, value)
            Case SharedEnums.PRODUCT_OPTION_TYPE.REGISTER
                SetRegisterCellOptions(productOption, value)
                'Multi profile select option. Set all SP options to Off.
                If ((productOption.OptionCode = SharedEnums.PRODUCT_OPTION_CODE.SP_enabled) OrElse (productOption.OptionCode = SharedEnums.PRODUCT_OPTION_CODE.sph_cct_enabled)) Then
                    ' Whatever the user picked for the profile option, all six profiles SP0 to SP5
                    ' are then switched off through new option objects, each sent its OffValue via
                    ' SetRegisterCellOptions.
                    value = "Off"
                    Dim sp0 = New DLLDevice.ProductOption(SharedEnums.PRODUCT_OPTION_CODE.SP0)
                    SetRegisterCellOptions(sp0, value)
                    Dim sp1 = New DLLDevice.ProductOption(SharedEnums.PRODUCT_OPTION_CODE.SP1)
                    SetRegisterCellOptions(sp1, value)
                    Dim sp2 = New DLLDevice.ProductOption(SharedEnums.PRODUCT_OPTION_CODE.SP2)
                    SetRegisterCellOptions(sp2, value)
                    Dim sp3 = New DLLDevice.ProductOption(SharedEnums.PRODUCT_OPTION_CODE.SP3)
                    SetRegisterCellOptions(sp3, value)
                    Dim sp4 = New DLLDevice.ProductOption(SharedEnums.PRODUCT_OPTION_CODE.SP4)
                    SetRegisterCellOptions(sp4, value)
                    Dim sp5 = New DLLDevice.ProductOption(SharedEnums.PRODUCT_OPTION_CODE.SP5)
                    SetRegisterCellOptions(sp5, value)
                End If
            ' Any other type is passed on with the text untouched.
            Case Else
                gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter(productOption, value)
        End Select
    End Sub

    ''' <summary>
    ''' For sh3_cct_8600, "None" becomes "0". Anything else has its first run of digits turned into
    ''' a byte, written in hex and followed by two zero bytes, so "Mode 12" gives "0xC, 0x00, 0x00".
    ''' No digits, or a number above 255, makes CByte throw, and nothing here catches it.
    ''' </summary>
    Private Sub SetCommandExpOptions(productOption As DLLDevice.ProductOption, value As String)
        Dim finalValue = ""
        Select Case productOption.OptionCode
            Case SharedEnums.PRODUCT_OPTION_CODE.sh3_cct_8600
                If (value = "None") Then
                    finalValue = CStr(&H0)
                Else
                    finalValue = $"0x{Hex(CByte(Text.RegularExpressions.Regex.Match(value, "\d+").Value))}, 0x00, 0x00"
                End If
            Case Else
                finalValue = value
        End Select
        gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter(productOption, finalValue)
    End Sub
    Private Sub SetInhibitOptions(productOption As DLLDevice.ProductOption, value As String)
        Dim finalValue As String = CommonUtilities.GetChannelInhibitStringForDLL(value)
        gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter(productOption, finalValue)
    End Sub
    ''' <summary>
    ''' Any exception inside, including a failed lookup or conversion, is logged and swallowed, so
    ''' the caller gets no signal and options already sent stay changed.
    ''' </summary>
    Private Sub SetByteCellOptions(productOption As DLLDevice.ProductOption, userSelection As String, iFace As String)
        Try
            Dim options() As DLLDevice.ProductOptions = gDeviceSystem.AttachedDevice.Device.InterfaceOptions
            Dim encryptionAlgorithmList = DLLDevice.ProductOption.CC2_PAYOUT_SECURITY
            Dim argEncryption = ""
            ' Column picked from each CC2_PAYOUT_SECURITY entry: 0 for cc2_payoutsecurity, 1 for
            ' sh3_cct_8400, and 2 for every other code, including sh2_cct_8400.
            Dim index As Integer = If(productOption.OptionCode = SharedEnums.PRODUCT_OPTION_CODE.cc2_payoutsecurity, 0, If(productOption.OptionCode = SharedEnums.PRODUCT_OPTION_CODE.sh3_cct_8400, 1, 2))
            Dim val = userSelection
            Select Case productOption.OptionCode
                Case SharedEnums.PRODUCT_OPTION_CODE.SH_STACK_SINGLE
                    ' Named stacking modes map to 255 down to 252; any other text, such as a plain
                    ' number, is sent unchanged.
                    Select Case userSelection.ToLower()
                        Case "free pay"
                            val = "255"
                        Case "highest split"
                            val = "254"
                        Case "all route free pay"
                            val = "253"
                        Case "all route highest"
                            val = "252"
                        Case Else
                    End Select
                Case SharedEnums.PRODUCT_OPTION_CODE.sh_stack_single_sp3
                    ' Same names as SH_STACK_SINGLE, except that free pay and highest split swap
                    ' codes: 254 and 255.
                    Select Case userSelection.ToLower()
                        Case "free pay"
                            val = "254"
                        Case "highest split"
                            val = "255"
                        Case "all route free pay"
                            val = "253"
                        Case "all route highest"
                            val = "252"
                        Case Else
                    End Select
                Case SharedEnums.PRODUCT_OPTION_CODE.SH_STACK_SINGLE_SP5
                    ' Choices "0", "1" and "2" become 253, 254 and 255; other text passes through.
                    Select Case userSelection
                        Case "0"
                            val = "253"
                        Case "1"
                            val = "254"
                        Case "2"
                            val = "255"
                        Case Else
                    End Select

                Case SharedEnums.PRODUCT_OPTION_CODE.SH_Supercashbox
                    ' Unlike the stacking options, unrecognised text is not passed through but
                    ' becomes 255.
                    Select Case userSelection
                        Case "No Cashbox"
                            val = "221"
                        Case "TEBS"
                            val = "238"
                        Case "Stackerless SI"
                            val = "187"
                        Case "Standard Cashbox with SI"
                            val = "1"
                        Case "TEBS with SI"
                            val = "170"
                        Case Else
                            val = "255"
                    End Select
                Case SharedEnums.PRODUCT_OPTION_CODE.sh2_cct_8400, SharedEnums.PRODUCT_OPTION_CODE.sh3_cct_8400
                    Dim encArray(2) As Integer
                    ' val becomes the index-th entry of the array listed under the chosen
                    ' algorithm name: entry 1 for sh3_cct_8400, entry 2 for sh2_cct_8400.
                    encryptionAlgorithmList.TryGetValue(userSelection, encArray)

                    val = CStr(encArray(index))
                    ' For sh2_cct_8400, DES is held by a separate option whose code is the DES
                    ' entry's column-2 value. That option is set On only when DES was chosen and
                    ' is sent at once, and the 8400 byte itself then gets 0.
                    If productOption.OptionCode = SharedEnums.PRODUCT_OPTION_CODE.sh2_cct_8400 Then
                        encryptionAlgorithmList.TryGetValue("DES", encArray)
                        Dim des = CInt(encArray(index))
                        Dim item = DLLDevice.ProductOptions.GetProductOptionForInterface(options, iFace, CType(des, SharedEnums.PRODUCT_OPTION_CODE))
                        item.Value = If(userSelection.Equals("DES"), item.OnValue, item.OffValue)
                        gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter(item, item.Value)
                        val = If(userSelection.Equals("DES"), CStr(0), val)
                    End If
                Case SharedEnums.PRODUCT_OPTION_CODE.cc2_payoutsecurity
                    Dim algorithmToSelect = String.Empty
                    Dim parsedCode As SharedEnums.PRODUCT_OPTION_CODE
                    ' Each listed algorithm name loses its spaces and hyphens and is matched,
                    ' ignoring case, to an option code named sh3_cct_<name>_encryption, so "X-1 Y"
                    ' gives sh3_cct_X1Y_encryption. A name with no such code, or one for which no
                    ' option comes back for this interface, is skipped.
                    For i = 0 To encryptionAlgorithmList.Count - 1
                        argEncryption = encryptionAlgorithmList.Keys(i)
                        argEncryption = argEncryption.Replace(" ", "").Replace("-", "")
                        Dim item = If([Enum].TryParse(Of SharedEnums.PRODUCT_OPTION_CODE)(String.Concat("sh3_cct_", argEncryption, "_encryption"), True, parsedCode), DLLDevice.ProductOptions.GetProductOptionForInterface(options, iFace, parsedCode), Nothing)
                        If item IsNot Nothing Then
                            userSelection = userSelection.Replace(" ", "").Replace("-", "")
                            ' String.Equals compares ordinally, ignoring Option Compare Text, so
                            ' only the option whose stripped name exactly matches the stripped
                            ' selection turns On; all others are sent Off.
                            item.Value = If(argEncryption.Equals(userSelection), item.OnValue, item.OffValue)
                            gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter(item, item.Value)
                        End If
                    Next
                    ' Leaves before the final send, so the cc2_payoutsecurity option itself is
                    ' never written.
                    Return
                Case Else
            End Select
            gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter(productOption, val)
        Catch ex As Exception
            SharedUtils.Shared.ExceptionHandling.LogException(ex, SharedUtils.Shared.SharedConstants.HOST_APP_LOCATION)
        End Try
    End Sub
    ''' <summary>
    ''' SetOptionON and SetOptionOFF are called only in the ALL_ROUTE_ENABLE and default branches.
    ''' Cashbox detection maps "High" to OnValue and anything else to OffValue. Hopper control sends
    ''' the literal word "Off" for hardware and "On" for anything else.
    ''' </summary>
    Private Sub SetBoolCellOptions(ByRef productOption As DLLDevice.ProductOption, ByVal value As String)
        Select Case productOption.OptionCode
            Case SharedEnums.PRODUCT_OPTION_CODE.SH_CASHBOX_DETECTION
                value = If(value = "High", productOption.OnValue, productOption.OffValue)
            Case SharedEnums.PRODUCT_OPTION_CODE.Hopper_control
                value = If(value.ToLower() = "hardware", "Off", "On")
            Case SharedEnums.PRODUCT_OPTION_CODE.ALL_ROUTE_ENABLE
                Dim oldValue = value
                value = If(value = "On", productOption.OnValue, productOption.OffValue)
                If (oldValue = "On") Then
                    productOption.SetOptionON()
                Else
                    productOption.SetOptionOFF()
                End If
            Case Else
                ' Any text other than "On" counts as off.
                If (value = "On") Then
                    productOption.SetOptionON()
                    value = productOption.OnValue
                Else
                    productOption.SetOptionOFF()
                    value = productOption.OffValue
                End If
        End Select

        gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter(productOption, value)
    End Sub

    Private Sub SetRegisterCellOptions(ByRef productOption As DLLDevice.ProductOption, ByVal value As String)
        ' Only "On" and "Off" are mapped to the option's values; any other text is sent as typed,
        ' with the option's on/off state unchanged.
        If value = "On" Then
            productOption.SetOptionON()
            value = productOption.OnValue
        End If
        If value = "Off" Then
            productOption.SetOptionOFF()
            value = productOption.OffValue
        End If

        gDeviceSystem.AttachedDevice.Device.ChangeOptionParameter(productOption, value)
    End Sub

End Class
End Namespace
