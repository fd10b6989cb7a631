' Checks user-entered option values before they are applied. Both Validate overloads send
' byte-cell options to ValidateByteCell, which accepts or rejects by option code and may rewrite
' the value. The second overload also restores the option's current value when the check fails.
' Option Compare Text makes the tag test case-insensitive.
Option Compare Text

Namespace ZALTARO_Interface
Public Class ValidateOptionCell
    ''' <summary>
    ''' optionName must hold the numeric option code, since CUInt throws otherwise. BoolCell is
    ''' always accepted; the other listed tags and any unknown tag are rejected.
    ''' </summary>
    Public Function Validate(optionName As String, tag As String, value As String) As Boolean
        Select Case tag
            Case "ByteCell"
                Return ValidateByteCell(CType(CUInt(optionName), SharedEnums.PRODUCT_OPTION_CODE), value)
            Case "EightByteCell", "HexCell"
                Return False
            Case "ShortCell"
                Return False
            Case "BinaryCell"
                Return False
            Case "BoolCell"
                Return True
            Case "StringCell"
                Return False
        End Select

        Return False
    End Function

    Public Function Validate(productOption As DLLDevice.ProductOption, ByRef value As String) As Boolean
        ' String.Equals is ordinal, so only the exact text "Invalid" is rejected here.
        If value.Equals("Invalid") Then
            Return False
        End If
        Dim returnVal As Boolean = False
        Select Case productOption.Type
            Case SharedEnums.PRODUCT_OPTION_TYPE.ByteCell
                returnVal = ValidateByteCell(productOption.OptionCode, value)
            Case Else

                returnVal = True
        End Select
        ' Covertness is accepted even after a failed byte check.
        If productOption.OptionCode = SharedEnums.PRODUCT_OPTION_CODE.Covertness Then
            returnVal = True
        End If
        ' On failure the ByRef value is reset to the option's current Value, overwriting any
        ' replacement ValidateByteCell made. For hn, "200" first becomes the last connected
        ' address and then the stored value.
        If Not returnVal Then
            value = productOption.Value
        End If
        Return returnVal
    End Function

    Private Function ValidateByteCell(optionCode As SharedEnums.PRODUCT_OPTION_CODE, ByRef value As String) As Boolean
        Dim returnVal = False
        Dim validByte As Byte = 0
        Select Case optionCode
            ' Accepts 0 to 126; on failure the value is replaced by the saved last connected
            ' address.
            Case SharedEnums.PRODUCT_OPTION_CODE.hn
                If (Byte.TryParse(value, validByte) AndAlso (validByte >= 0) AndAlso (validByte < 127)) Then
                    returnVal = True
                End If
                If Not returnVal Then
                    value = My.Settings.lastConnectedAddress
                End If
            Case SharedEnums.PRODUCT_OPTION_CODE.Baud_Rate_Code, SharedEnums.PRODUCT_OPTION_CODE.Baud_rate_flags, SharedEnums.PRODUCT_OPTION_CODE.ccnet_Payout_Timing
                ' Any text that parses as a byte passes, that is 0 to 255; "256" or "-1" fails.
                If (Byte.TryParse(value, validByte) AndAlso (validByte <= 255)) Then
                    returnVal = True
                End If
            Case SharedEnums.PRODUCT_OPTION_CODE.Baudrate
                ' Only one of these exact strings passes; Contains compares ordinally, so "9600 "
                ' with a trailing space fails.
                Dim listOfBaudRates As String() = {"9600", "38400", "115200"}
                If ((listOfBaudRates.Contains(value))) Then
                    returnVal = True
                End If
            Case SharedEnums.PRODUCT_OPTION_CODE.Address
                ' Accepts 1 to 255; zero fails.
                If (Byte.TryParse(value, validByte) AndAlso ((validByte > 0) And (validByte <= 255))) Then
                    returnVal = True
                End If
            Case SharedEnums.PRODUCT_OPTION_CODE.Periodic_ID, SharedEnums.PRODUCT_OPTION_CODE.Poll_Timout
                If (Byte.TryParse(value, validByte) AndAlso (validByte < 256)) Then
                    returnVal = True
                End If
            Case SharedEnums.PRODUCT_OPTION_CODE.ccnet_Payin_Timing
                If (Byte.TryParse(value, validByte) AndAlso (validByte >= 1)) Then
                    returnVal = True
                End If
            ' Codes not listed here are accepted without checks.
            Case Else
                returnVal = True
        End Select
        Return returnVal
    End Function

End Class
End Namespace
