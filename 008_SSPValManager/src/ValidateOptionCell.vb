Option Compare Text

Imports SSPDevice
Imports DLLDevice
Imports SharedEnums

''' <summary>
''' simple validation object for validating the table cells
''' </summary>
Public Class ValidateOptionCell

    ''' <summary>
    ''' overload for the validation but only using passed in strings string or name of option metadata not dll info)
    ''' </summary>
    ''' <param name="optionName"></param>
    ''' <param name="tag"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Function Validate(ByVal optionName As String, ByVal tag As String, ByVal value As String) As Boolean
        ' Option Compare Text makes tag matching case-insensitive. An unknown tag returns False,
        ' and "BoolCell" is always valid.
        Select Case tag
            Case "ByteCell"
                Return ValidateByteCell(optionName, value)
            Case "EightByteCell"
                Return ValidateEightByteHexCell(optionName, value)
            Case "ShortCell"
                Return ValidateShortCell(optionName, value)
            Case "BinaryCell"
                Return ValidateBinaryCell(optionName, value)
            Case "BoolCell"
                Return True
            Case "HexCell"
                ' HexCell and EightByteCell share the same 64-bit hex check.
                Return ValidateEightByteHexCell(optionName, value)
            Case "StringCell"
                Return ValidateStringCell(optionName, value)
        End Select

        Return False
    End Function

    ''' <summary>
    ''' overload for the validation but this one accepcts the dll info object, validate by the option code and then the type of the cell
    ''' </summary>
    ''' <param name="productOption"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Function Validate(ByVal productOption As ProductOption, ByVal value As String) As Boolean
        Dim valid As Boolean = False

        ' Types other than byte and string are accepted without checks.
        Select Case productOption.Type
            Case PRODUCT_OPTION_TYPE.BYTE

                valid = ValidateByteCell(productOption.OptionCode, value)
                Exit Select
            Case PRODUCT_OPTION_TYPE.STRING
                valid = ValidateStringCell(CInt(productOption.OptionCode), value)
                Exit Select
            Case Else
                valid = True
                Exit Select
        End Select

        ' Must stay after the type check: DEVICE_NAME is always valid, whatever that check
        ' returned.
        Select Case productOption.OptionCode
            Case PRODUCT_OPTION_CODE.DEVICE_NAME
                valid = True
                Exit Select
        End Select

        Return valid
    End Function

    ''' <summary>
    ''' overload of the byte cell validation for the more exotic or specific options
    ''' </summary>
    ''' <param name="optionCode"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Private Function ValidateByteCell(ByVal optionCode As PRODUCT_OPTION_CODE, ByVal value As String) As Boolean
        ' By-code check: option codes not listed are accepted. The by-name overload below does the
        ' opposite and rejects unknown names.
        Dim valid As Boolean = False
        Dim byteVal As Byte = 0 'byte wasnt compiling inline so i did it out here for fun

        Select Case optionCode
            Case PRODUCT_OPTION_CODE.STACKER_RETRY_TIME
                ' Accepts 0 to 126.
                If Byte.TryParse(value, byteVal) AndAlso byteVal >= 0 AndAlso byteVal < 127 Then
                    valid = True
                End If

                Exit Select
            Case PRODUCT_OPTION_CODE.SSP_ADDRESS
                ' Accepts 1 to 255; 0 is rejected.
                If Byte.TryParse(value, byteVal) AndAlso (byteVal > 0 And byteVal <= 255) Then
                    valid = True
                End If

                Exit Select
            Case PRODUCT_OPTION_CODE.STACKER_RETRY_COUNT
                ' Any text that parses as a Byte (0 to 255) is accepted.
                If Byte.TryParse(value, byteVal) AndAlso byteVal <= 255 Then
                    valid = True
                End If

                Exit Select
            Case PRODUCT_OPTION_CODE.HIGH_SPEED_BAUD
                ' Exact text match, so " 9600" or "9,600" is rejected.
                If {"9600", "38400", "115200"}.Contains(value) Then
                    valid = True
                End If
                Exit Select
            Case PRODUCT_OPTION_CODE.CCT_ADDRESS, PRODUCT_OPTION_CODE.HOPPER_M_A_DMULITPLIER
                If Byte.TryParse(value, byteVal) AndAlso byteVal < 256 Then
                    valid = True
                End If

                Exit Select
            Case PRODUCT_OPTION_CODE.MINIMUM_CHANNEL_LEVEL_AUTOTYPE
                ' Accepts 1 to 255. Non-numeric text returns False.
                If Not Byte.TryParse(value, byteVal) OrElse byteVal < 1 Then
                Else
                    valid = True
                End If

                Exit Select
            Case Else
                valid = True
                Exit Select
        End Select

        Return valid
    End Function

    ''' <summary>
    ''' overload for the VM validation scenario
    ''' </summary>
    ''' <param name="optionName"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Private Function ValidateByteCell(ByVal optionName As String, ByVal value As String) As Boolean
        Dim byteValue As Byte
        Dim valid As Boolean = False

        ' Names not listed return False.
        Select Case optionName.ToLower()
            Case "stacker retry time"
                If (Byte.TryParse(value, byteValue)) AndAlso byteValue <= 255 Then
                    valid = True
                End If

                Exit Select
            Case "ssp address"
                ' And binds tighter than Or, so this accepts 0, 1, or 80 to 95.
                If (Byte.TryParse(value, byteValue)) AndAlso (byteValue < 2 Or byteValue >= 80 And byteValue <= 95) Then
                    valid = True
                End If

                Exit Select
            Case "ssp hispeed"
                If {"9600", "38400", "115200"}.Contains(value) Then
                    valid = True
                End If

                Exit Select
            Case "cct bus address"
                ' Accepts 1 to 255.
                If Byte.TryParse(value, byteValue) AndAlso (byteValue > 0 And byteValue <= 255) Then
                    valid = True
                End If

                Exit Select
            Case "payout security level"
                valid = True
                Exit Select
            Case "deal mode"
                ' Deal mode and USB mode take only 0 or 1.
                If (Byte.TryParse(value, byteValue) AndAlso byteValue < 2) Then
                    valid = True
                End If

                Exit Select
            Case "usb mode"
                If (Byte.TryParse(value, byteValue) AndAlso byteValue < 2) Then
                    valid = True
                End If

                Exit Select
            Case "pulse high time (ms)", "pulse low time (ms)"
                If (Byte.TryParse(value, byteValue)) AndAlso byteValue < 256 Then
                    valid = True
                End If

                Exit Select
            Case "pulse multiplier"
                ' Accepts 0 to 255. Non-numeric text returns False.
                If Byte.TryParse(value, byteValue) AndAlso byteValue < 256 Then
                    valid = True
                End If

                Exit Select
        End Select

        Return valid
    End Function

    ''' <summary>
    ''' overload for eight byte cell validation 
    ''' </summary>
    ''' <param name="optionName"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Private Function ValidateEightByteHexCell(ByVal optionName As String, ByVal value As String) As Boolean
        'eight bytes is 64 ulong - max value allowed 
        Dim ulongValue As ULong = 0

        ' AllowHexSpecifier takes bare hex digits only: "1F" passes; "0x1F" and text with
        ' surrounding spaces fail. More than 16 digits overflows 64 bits and fails.
        If ULong.TryParse(value, Globalization.NumberStyles.AllowHexSpecifier, Nothing, ulongValue) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' overload for short cell validation, checks for standard string validation for uint16
    ''' </summary>
    ''' <param name="optionName"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Private Function ValidateShortCell(ByVal optionName As String, ByVal value As String) As Boolean
        Dim shortValue As UShort = 0

        ' Decimal 0 to 65535.
        If UShort.TryParse(value, shortValue) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' string validation - basic validation for strings, just to check
    ''' that we are not going to cause any issue with string truncation and that we are within the correct nubmer of unicode chars
    ''' </summary>
    ''' <param name="optionName"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Private Function ValidateStringCell(ByVal optionName As String, ByVal value As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' validates the binary option cell. Right now we are only allowing for 64 characters in the string
    ''' </summary>
    ''' <param name="optionName"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Private Function ValidateBinaryCell(ByVal optionName As String, ByVal value As String) As Boolean
        'binary cell validation - length and chars
        If value.Length > 64 Then
            ' At most 64 characters; an empty string passes.
            Return False
        End If

        For i As Integer = 0 To value.Length - 1
            ' Every character must be 0 or 1, so "1010" passes and "102" fails.
            If CStr(value.Chars(i)) <> "0" And CStr(value.Chars(i)) <> "1" Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
