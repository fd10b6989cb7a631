Namespace ZALTARO_Interface
''' <summary>
''' Turns DLLDevice.ProductOption records into DataGridView cells for an options grid. Each cell's
''' Tag ("BoolCell", "ByteCell", "StringCell", "InhibitCell", "UnknownCell") records which builder
''' made it.
''' </summary>
Public Class OptionsTabGridFactory

    ''' <summary>
    ''' The Value is left unset, so the cell only carries its Tag; GetOptionCell uses this for
    ''' option types it does not handle.
    ''' </summary>
    Private Function ReturnTextCell(ByVal tag As String) As Object
        Return New DataGridViewTextBoxCell() With {.Tag = tag}
    End Function

    Private Function ReturnTextCell(ByVal tag As String, ByVal value As String) As Object
        Return New DataGridViewTextBoxCell() With {.Tag = tag, .Value = value}
    End Function

    ''' <summary>
    ''' Boolean options with no special labels get the plain "On"/"Off" pair.
    ''' </summary>
    Private Function ReturnDropDownCell(ByVal productOption As DLLDevice.ProductOption) As DataGridViewComboBoxCell
        Return ReturnDropDownBoolCell(productOption, "On", "Off")
    End Function

    ''' <summary>
    ''' The raw inhibit value is shown as the text from
    ''' CommonUtilities.GetChannelInhibitsUserString, not as stored.
    ''' </summary>
    Private Function ReturnInhibitRegisterCell(ByVal value As String) As Object
        Return New DataGridViewTextBoxCell() With {.Value = CommonUtilities.GetChannelInhibitsUserString(value), .Tag = "InhibitCell"}
    End Function

    ''' <summary>
    ''' Dispatches first on productOption.Type, then on OptionCode for types whose codes need their
    ''' own labels. The iface argument reaches only the byte path, where payout-security lookups
    ''' need it. Any type not listed falls through to the "UnknownCell" text cell at the end.
    ''' </summary>
    Public Function GetOptionCell(ByVal productOption As DLLDevice.ProductOption, ByVal iface As String) As DataGridViewCell

        Select Case productOption.Type
            Case SharedEnums.PRODUCT_OPTION_TYPE.BOOLEAN
                Select Case productOption.OptionCode
                    Case SharedEnums.PRODUCT_OPTION_CODE.CDCMode
                        Return ReturnDropDownBoolCell(productOption, "HID", "CDC")
                    Case SharedEnums.PRODUCT_OPTION_CODE.EnableBootMode
                        Return ReturnDropDownBoolCell(productOption, "High", "Low")
                    Case SharedEnums.PRODUCT_OPTION_CODE.CDCFlowControlSetting
                        Return ReturnDropDownBoolCell(productOption, "Software", "Hardware")
                    Case Else
                        Return ReturnDropDownCell(productOption)
                End Select
            Case SharedEnums.PRODUCT_OPTION_TYPE.BYTE
                ' ReturnOptionByteCell returns Nothing both for codes that have no drop-down and
                ' after it has caught and logged an exception. In either case a plain numeric text
                ' cell is built instead.
                Dim byteCell = ReturnOptionByteCell(productOption, iface)
                If byteCell Is Nothing Then
                    ' AndAlso short-circuits, so CDbl runs only for HopperType on a coin
                    ' validator. A Value that CDbl or CInt cannot convert throws out of this
                    ' method, since nothing here catches it.
                    If productOption.OptionCode = SharedEnums.PRODUCT_OPTION_CODE.HopperType AndAlso
                   SSPValManagerLogic.ZALTARO_BLL.CommonMethods.IsCoinValidator(gDeviceSystem.AttachedDevice.Device.DeviceCode) AndAlso
                   CDbl(productOption.Value) = 0 Then

                        ' For example, a Value of "0" shows 16 on a coin validator, while the same
                        ' "0" on any other device shows 0 through the next branch.
                        Return New DataGridViewTextBoxCell() With {.Value = CInt(16), .Tag = "ByteCell"}
                    Else
                        Return New DataGridViewTextBoxCell() With {.Value = CInt(productOption.Value), .Tag = "ByteCell"}
                    End If
                Else
                    Return byteCell
                End If

            Case SharedEnums.PRODUCT_OPTION_TYPE.INHIBITS
                Return ReturnInhibitRegisterCell(productOption.Value)

            Case SharedEnums.PRODUCT_OPTION_TYPE.STRING
                Select Case productOption.OptionCode
                    Case SharedEnums.PRODUCT_OPTION_CODE.PrinterCode
                        ' String.Empty is one of the choices, so an option whose value is blank or
                        ' whitespace still matches an item.
                        Return ReturnDropDownStringCell(productOption, New String() {"Unidesa", "Cent", "Wincor", String.Empty})
                    Case Else
                        Return ReturnTextCell("StringCell", productOption.Value)
                End Select

            Case SharedEnums.PRODUCT_OPTION_TYPE.COMMAND_EXP
                ' ReturnCommandECell yields Nothing for every code except Data_MDBTubeLevels, so
                ' this path can return Nothing to the caller.
                Return ReturnCommandECell(productOption)

        End Select

        Return ReturnTextCell("UnknownCell")
    End Function

    ''' <summary>
    ''' Builds a channel-picker combo. Its items are "None" followed by "Channel 1" to "Channel N",
    ''' where N is the device's HighestChannel. A HighestChannel of 0 leaves only "None".
    ''' </summary>
    Public Function ReturnCommandECell(productOption As DLLDevice.ProductOption) As DataGridViewCell
        Dim ret As DataGridViewCell = Nothing

        Select Case productOption.OptionCode
            Case SharedEnums.PRODUCT_OPTION_CODE.Data_MDBTubeLevels

                ret = New DataGridViewComboBoxCell()
                With CType(ret, DataGridViewComboBoxCell)

                    .Items.Add("None")

                    For i = 0 To VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel - 1
                        .Items.Add(String.Format("Channel {0}", i + 1))
                    Next

                    ' The selection comes from the MDB interface's copy of this option code, not
                    ' from productOption.Value.
                    Dim mdbTubeLevelsOption = DLLDevice.ProductOptions.GetProductOptionForInterface(VMGlobals.gDeviceSystem.AttachedDevice.Device.InterfaceOptions, "MDB", productOption.OptionCode)
                    Dim mdbTubeLevels As String() = {"0"}
                    ' A missing or empty stored value keeps the default token "0", which leads to
                    ' "None". Otherwise the value is split on commas and spaces.
                    If Not String.IsNullOrEmpty(mdbTubeLevelsOption.Value) Then mdbTubeLevels = mdbTubeLevelsOption.Value.Split(","c, " "c)

                    ' Only the first token counts, and it is read as hexadecimal. For example,
                    ' "0A,05" gives 10 and selects "Channel 10".
                    Dim onChannelNumber As Integer = Convert.ToUInt32(mdbTubeLevels(0), 16)

                    ret.Value = String.Format("Channel {0}", onChannelNumber)

                    If onChannelNumber = 0 Then ret.Value = "None"

                End With

        End Select

        Return ret
    End Function

    ''' <summary>
    ''' Overload for the BNV setting. The two integers are summed and the sum picks the item, so
    ''' encryption 0 with checksum 1 gives 1 and "No Encryption, 16 Bit Checksum", as does 1 with 0.
    ''' </summary>
    Public Function GetOptionCell(ByVal productOption As DLLDevice.ProductOption, ByVal encryptionValue As Integer, ByVal checksumValue As Integer) As Object
        Dim bnvOption = encryptionValue + checksumValue
        Dim ret As New DataGridViewComboBoxCell()
        ret.Items.Add("Encrypted with 16 Bit Checksum")
        ret.Items.Add("No Encryption, 16 Bit Checksum")
        ret.Items.Add("No Encryption, 8 Bit Checksum")

        Select Case bnvOption
            Case 0
                ret.Value = "Encrypted with 16 Bit Checksum"
            Case 1
                ret.Value = "No Encryption, 16 Bit Checksum"
            Case 2
                ret.Value = "No Encryption, 8 Bit Checksum"
            Case Else
                ' For sums outside 0 to 2, the extra item is added before it is selected, so the
                ' chosen value is always one of the cell's items.
                ret.Items.Add("Invalid BNV Setting")
                ret.Value = "Invalid BNV Setting"
        End Select

        Return ret
    End Function

    ''' <summary>
    ''' Items are trimmed, and the option value is trimmed before it is compared. For example, "
    ''' Cent " selects "Cent", while a value not in the list leaves the cell blank. A Nothing value
    ''' makes Trim throw a NullReferenceException, which is not caught here.
    ''' </summary>
    Private Function ReturnDropDownStringCell(ByVal productOption As DLLDevice.ProductOption, ByVal ParamArray values As String()) As DataGridViewComboBoxCell
        Dim cell = New DataGridViewComboBoxCell()
        cell.Tag = "StringCell"

        For i As Integer = 0 To values.Length - 1
            cell.Items.Add(values(i).Trim())
        Next
        If values.Contains(productOption.Value.Trim()) Then cell.Value = productOption.Value.Trim()
        Return cell
    End Function

    ''' <summary>
    ''' IsOn is checked before IsOff, so the on label wins if both report true. When neither
    ''' matches, a few codes are judged by numeric range instead. Only codes without such a rule are
    ''' marked "Invalid".
    ''' </summary>
    Private Function ReturnDropDownBoolCell(ByVal productOption As DLLDevice.ProductOption, ByVal onOptionName As String, ByVal offOptionName As String) As DataGridViewComboBoxCell
        Dim cell = New DataGridViewComboBoxCell()
        cell.Tag = "BoolCell"
        cell.Items.Add(onOptionName)
        cell.Items.Add(offOptionName)


        If productOption.IsOn() Then
            cell.Value = onOptionName
        ElseIf productOption.IsOff() Then
            cell.Value = offOptionName
        Else
            Select Case productOption.OptionCode
                Case SharedEnums.PRODUCT_OPTION_CODE.DisableReCalibration,
                    SharedEnums.PRODUCT_OPTION_CODE.HaltCoinAcceptanceOnReelCall
                    ' A Value from 0 to 255 shows the on label, for example 100. A Value such as
                    ' 300 leaves the cell with no selection.
                    If CInt(productOption.Value) > -1 AndAlso CInt(productOption.Value) < 256 Then
                        cell.Value = onOptionName
                    End If
                Case SharedEnums.PRODUCT_OPTION_CODE.TurnOnTime,
                    SharedEnums.PRODUCT_OPTION_CODE.TurnOffTime
                    ' Only 1 to 253 count as on here. A Value of 0, 254 or 255 leaves the cell
                    ' unselected.
                    If CInt(productOption.Value) > 0 AndAlso CInt(productOption.Value) < 254 Then
                        cell.Value = onOptionName
                    End If

                Case SharedEnums.PRODUCT_OPTION_CODE.DispenseCash
                    ' For this code the in-range values show the off label, not the on label.
                    If CInt(productOption.Value) > -1 AndAlso CInt(productOption.Value) < 256 Then
                        cell.Value = offOptionName
                    End If

                Case Else
                    Dim invalidText = "Invalid"
                    ' "Invalid" is added as an item first so it can be the cell's value. The red
                    ' colour marks it.
                    cell.Items.Add(invalidText)
                    cell.Value = invalidText
                    cell.Style.ForeColor = Color.Red
                    ' The combo's drop-down button is drawn only while this cell is the current
                    ' cell.
                    cell.DisplayStyleForCurrentCellOnly = True
            End Select

        End If

        Return cell


    End Function

    ''' <summary>
    ''' Returns a combo for the byte codes listed below and Nothing for every other code. Any
    ''' exception is logged and also turns into Nothing, which makes GetOptionCell fall back to a
    ''' text cell.
    ''' </summary>
    Private Function ReturnOptionByteCell(ByVal productOption As DLLDevice.ProductOption, ByVal iface As String) As DataGridViewComboBoxCell
        Try
            Dim cell = New DataGridViewComboBoxCell()
            cell.Tag = "ByteCell"

            Select Case productOption.OptionCode
                Case SharedEnums.PRODUCT_OPTION_CODE.Data_PayMode
                    cell.Items.Add("Free Pay")
                    cell.Items.Add("Highest Split")
                    cell.Items.Add("All Route Free Pay")
                    cell.Items.Add("All Route Highest")

                    ' Each case compares the option value numerically with the enum's Long value.
                    ' Unlisted values show "Free Pay".
                    Select Case productOption.Value
                        Case CLng(SharedEnums.PayMode.LOGICDLL_ALL_ROUTE_HIGHEST)
                            cell.Value = "All Route Highest"
                        Case CLng(SharedEnums.PayMode.LOGICDLL_ALL_ROUTE_FREE_PAY)
                            cell.Value = "All Route Free Pay"
                        Case CLng(SharedEnums.PayMode.LOGICDLL_HIGHEST_SPLIT)
                            cell.Value = "Highest Split"
                        Case CLng(SharedEnums.PayMode.LOGICDLL_FREE_PAY)
                            cell.Value = "Free Pay"
                        Case Else
                            cell.Value = "Free Pay"
                    End Select
                Case SharedEnums.PRODUCT_OPTION_CODE.Data_ReversePayMode
                    cell.Items.Add("Free Pay")
                    cell.Items.Add("Highest Split")
                    cell.Items.Add("All Route Free Pay")
                    cell.Items.Add("All Route Highest")

                    Select Case productOption.Value
                        Case CLng(SharedEnums.PayMode.LOGICDLL_ALL_ROUTE_HIGHEST)
                            cell.Value = "All Route Highest"
                        Case CLng(SharedEnums.PayMode.LOGICDLL_ALL_ROUTE_FREE_PAY)
                            cell.Value = "All Route Free Pay"
                        Case CLng(SharedEnums.PayMode.LOGICDLL_HIGHEST_SPLIT)
                            cell.Value = "Free Pay"
                        Case Else
                            cell.Value = "Highest Split"
                    End Select
                Case SharedEnums.PRODUCT_OPTION_CODE.AutoUpdate
                    cell.Items.Add("0")
                    cell.Items.Add("1")
                    cell.Items.Add("2")

                    ' Stored values 253, 254 and 255 map to "0", "1" and "2". Any other value
                    ' leaves the combo unselected.
                    Select Case productOption.Value
                        Case 253
                            cell.Value = "0"
                        Case 254
                            cell.Value = "1"
                        Case 255
                            cell.Value = "2"
                    End Select

                Case SharedEnums.PRODUCT_OPTION_CODE.PayoutSecurity, SharedEnums.PRODUCT_OPTION_CODE.LSM_LowSecMode, SharedEnums.PRODUCT_OPTION_CODE.MaxCashUnitsStored
                    ' The prepared empty cell is replaced. GetPayoutSecurityOptionCell can itself
                    ' return Nothing after logging an error.
                    cell = GetPayoutSecurityOptionCell(productOption, iface)
                Case SharedEnums.PRODUCT_OPTION_CODE.DBVCurrencyModel
                    cell.Items.Add("Standard")
                    cell.Items.Add("TEBS")
                    cell.Items.Add("Stackerless SI")
                    cell.Items.Add("Standard Cashbox with SI")
                    cell.Items.Add("TEBS with SI")
                    ' "No Cashbox" is offered only when canAccessInternal is set and the attached
                    ' device is not an NV4000.
                    If My.Settings.canAccessInternal AndAlso Not SSPValManagerLogic.ZALTARO_BLL.CommonMethods.IsNV4000(gDeviceSystem.AttachedDevice.Device.DeviceCode) Then
                        cell.Items.Add("No Cashbox")

                    End If
                    Select Case productOption.Value
                        Case CLng(SharedEnums.DBVCurrencyModelOption.NoCashbox)
                            cell.Value = "No Cashbox"
                        Case CLng(SharedEnums.DBVCurrencyModelOption.TEBS)
                            cell.Value = "TEBS"
                        Case CLng(SharedEnums.DBVCurrencyModelOption.StackerlessSI)
                            cell.Value = "Stackerless SI"
                        Case CLng(SharedEnums.DBVCurrencyModelOption.StandardCashboxSI)
                            cell.Value = "Standard Cashbox with SI"
                        Case CLng(SharedEnums.DBVCurrencyModelOption.StandardTEBSSI)
                            cell.Value = "TEBS with SI"
                        ' Any value not matched above, including the standard model's own value,
                        ' shows "Standard".
                        Case Else
                            cell.Value = "Standard"
                    End Select
                Case SharedEnums.PRODUCT_OPTION_CODE.CoinBusBaudRate
                    cell.Items.Add("9600")
                    cell.Items.Add("38400")
                    cell.Items.Add("115200")
                    ' A value of 0 or the STANDARD_MODE value selects "9600", 1 selects "38400"
                    ' and 2 selects "115200". Other values leave the cell blank.
                    Select Case productOption.Value
                        Case CLng(SharedEnums.MELMELIN_BoardTrackMode.STANDARD_MODE),
                            CLng(0)
                            cell.Value = "9600"
                        Case CLng(1)
                            cell.Value = "38400"
                        Case CLng(2)
                            cell.Value = "115200"
                    End Select
                Case SharedEnums.PRODUCT_OPTION_CODE.EmergencyStop
                    cell.Items.Add("Off")
                    cell.Items.Add("On")
                    ' Only 165 shows "On". A value of 255, or any other value, shows "Off".
                    Select Case productOption.Value
                        Case 255
                            cell.Value = "Off"
                        Case 165
                            cell.Value = "On"
                        Case Else
                            cell.Value = "Off"
                    End Select
                Case Else
                    cell = Nothing
            End Select

            Return cell
        Catch ex As Exception
            SharedUtils.Shared.ExceptionHandling.LogException(ex, Nothing)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Offers each key of CC2_PAYOUT_SECURITY as an item. The option code chooses which column of
    ''' each entry's value array is compared (0, 1 or 2), and each code has its own rule for picking
    ''' the selected entry. If nothing is picked the cell falls back to "None", and any exception is
    ''' logged and returns Nothing.
    ''' </summary>
    Public Function GetPayoutSecurityOptionCell(ByVal productOption As DLLDevice.ProductOption, ByVal iface As String) As DataGridViewComboBoxCell
        Try


            Dim cell = New DataGridViewComboBoxCell()
            Dim temporaryProductOption As DLLDevice.ProductOption

            Dim interfaceOptions = gDeviceSystem.AttachedDevice.Device.InterfaceOptions

            Dim payoutSecurityDictionary = DLLDevice.ProductOption.CC2_PAYOUT_SECURITY

            Dim currentOptionSecurityString As String = ""
            Dim currentOptionSecurityValue As Integer = 0
            ' Codes not listed keep column 0. RouteManagementData1 uses column 2, but no selection
            ' rule in the loop covers it, so it ends at "None".
            Dim currentOptionSecurityIndex As Integer = 0

            Select Case productOption.OptionCode
                Case SharedEnums.PRODUCT_OPTION_CODE.PayoutSecurity
                    currentOptionSecurityIndex = 0
                Case SharedEnums.PRODUCT_OPTION_CODE.LSM_LowSecMode
                    currentOptionSecurityIndex = 1
                Case SharedEnums.PRODUCT_OPTION_CODE.MaxCashUnitsStored, SharedEnums.PRODUCT_OPTION_CODE.RouteManagementData1
                    currentOptionSecurityIndex = 2
            End Select

            For loopVal = 0 To payoutSecurityDictionary.Count - 1
                ' Entries are visited in the dictionary's order. That order sets the item order
                ' and decides which match is kept for MaxCashUnitsStored.
                currentOptionSecurityString = payoutSecurityDictionary.Keys(loopVal)
                currentOptionSecurityValue = payoutSecurityDictionary.Values(loopVal)(currentOptionSecurityIndex)

                cell.Items.Add(currentOptionSecurityString)

                Select Case productOption.OptionCode

                    Case SharedEnums.PRODUCT_OPTION_CODE.MaxCashUnitsStored

                        If New String() {"CMF 1-2", "CMF 1-3", "CMF 2-1"}.Contains(currentOptionSecurityString) Then
                            cell.Items.Remove(currentOptionSecurityString)
                        End If

                        ' Only the "DES" entry's column value is treated as an option code and
                        ' looked up for iface. That entry also matches when the looked-up option
                        ' is on.
                        temporaryProductOption = If(currentOptionSecurityString.Equals("DES"), DLLDevice.ProductOptions.GetProductOptionForInterface(interfaceOptions, iface, CType(currentOptionSecurityValue, SharedEnums.PRODUCT_OPTION_CODE)), Nothing)

                        ' Because of If(cell.Value, …), the first matching entry keeps the
                        ' selection and later matches are ignored.
                        If currentOptionSecurityValue <> SharedUtils.Shared.Utils.GetNumberInt2(productOption.Value) AndAlso (temporaryProductOption Is Nothing OrElse temporaryProductOption.Value <> temporaryProductOption.OnValue) Then
                            Continue For
                        Else
                            cell.Value = If(cell.Value, currentOptionSecurityString)
                        End If

                    Case SharedEnums.PRODUCT_OPTION_CODE.LSM_LowSecMode

                        ' Each later match overwrites the earlier one, so for this code the last
                        ' matching entry wins.
                        If currentOptionSecurityValue <> SharedUtils.Shared.Utils.GetNumberInt2(productOption.Value) Then Continue For
                        cell.Value = currentOptionSecurityString

                    Case SharedEnums.PRODUCT_OPTION_CODE.PayoutSecurity

                        ' This code ignores productOption.Value. An entry, other than "None", is
                        ' selected when the option named by its column value is on for iface, and
                        ' the last such entry wins.
                        temporaryProductOption = If(currentOptionSecurityString.Equals("None"), Nothing, DLLDevice.ProductOptions.GetProductOptionForInterface(interfaceOptions, iface, CType(currentOptionSecurityValue, SharedEnums.PRODUCT_OPTION_CODE)))

                        If temporaryProductOption IsNot Nothing AndAlso temporaryProductOption.Value = temporaryProductOption.OnValue Then
                            cell.Value = currentOptionSecurityString
                        End If

                End Select

            Next

            ' When no entry matched, "None" is selected.
            cell.Value = If(cell.Value, "None")

            ' The tag is set only on the finished cell because the caller replaced its own
            ' "ByteCell"-tagged cell with this one.
            cell.Tag = "ByteCell"

            Return cell
        Catch ex As Exception
            SharedUtils.Shared.ExceptionHandling.LogException(ex, Nothing)
            Return Nothing
        End Try
    End Function

End Class
End Namespace
