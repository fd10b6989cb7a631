' Translates a product option value chosen in the UI into the string the attached device's option
' layer expects, then sends it through
' gDeviceSystem.AttachedDevice.SSPDevice.ChangeOptionParameter. SetOption picks a handler by the
' option's type, and the byte and bool handlers then rewrite the value by option code. Unlisted
' codes and types pass the value through unchanged. Option Compare Text makes every string Select
' Case and equality test below case-insensitive, so "Free Pay" matches "free pay".
Option Compare Text

Imports MELMELINAutoVersionCheck
Imports SSPDevice
Imports ssphostbase
Imports SSPValManagerLogic.LocalSSPDevice
Imports System.Text.RegularExpressions

''' <summary>
''' handler around the options that need to be set before 
''' VM can work with a machines tau / firmware version
''' </summary>
Public Class SetOptionsInDLL
    Private _currentlySelectedInterfaceIndex As Integer

    Public Sub New(ByVal currentlySelectedInterface As Integer)
        _currentlySelectedInterfaceIndex = currentlySelectedInterface
    End Sub

    ''' <summary>
    ''' sets the wanted option based upon the product option value and 
    ''' type mapping
    ''' </summary>
    ''' <param name="productOption"></param>
    ''' <param name="value"></param>
    Public Sub SetOption(ByVal productOption As ProductOption, ByVal value As String)
        ' The type, not the option code, decides the handler. So an option such as PAYOUT_SECURITY
        ' is byte-mapped or bool-mapped depending on how its type is declared.
        Select Case productOption.Type
            Case PRODUCT_OPTION_TYPE.BYTE_OPTION
                SetByteCellOptions(productOption, value)
                Exit Select
            Case PRODUCT_OPTION_TYPE.BOOL
                SetBoolCellOptions(productOption, value)
                Exit Select
            Case PRODUCT_OPTION_TYPE.INHIBIT
                SetInhibitOptions(productOption, value)
                Exit Select
            Case PRODUCT_OPTION_TYPE.COMMAND_EXPLOER
                SetCommandExpOptions(productOption, value)
                Exit Select
            Case Else
                ' Types without a handler send the UI value unchanged.
                gDeviceSystem.AttachedDevice.SSPDevice.ChangeOptionParameter(productOption, value)
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' set the visual machine command explorer
    ''' options based upon their type and other information
    ''' </summary>
    ''' <param name="productOption"></param>
    ''' <param name="value"></param>
    Private Sub SetCommandExpOptions(ByVal productOption As ProductOption, ByVal value As String)
        Dim stringValue As String = ""

        ' OptionCode is converted to Integer so it can be compared with a plain number rather than
        ' an enum member.
        Select Case CInt(productOption.OptionCode)
            Case 8600
                ' Takes the first run of digits, converts it to a byte and writes it as unpadded
                ' hex followed by two zero bytes. For example, "level 12" gives "0xC, 0x00, 0x00".
                ' A digit run above 255 makes CByte throw an OverflowException.
                stringValue = String.Format("0x{0}, 0x00, 0x00", Hex(CByte(Regex.Match(value, "\d+").Value)))
                Exit Select
            Case Else
                stringValue = value
                Exit Select
        End Select

        gDeviceSystem.AttachedDevice.SSPDevice.ChangeOptionParameter(productOption, stringValue)
    End Sub

    ''' <summary>
    ''' set the product option for inhibit based upon the 
    ''' value passed back, will calculate the channel code
    ''' itself and pass the correct value back to the dll
    ''' </summary>
    ''' <param name="productOption"></param>
    ''' <param name="value"></param>
    Private Sub SetInhibitOptions(ByVal productOption As ProductOption, ByVal value As String)
        ' Channel code calculation is delegated to CommonUtilities, and its result is sent as is.
        Dim inhibtString As String = CommonUtilities.GetChannelInhibitStringForDLL(value)
        gDeviceSystem.AttachedDevice.SSPDevice.ChangeOptionParameter(productOption, inhibtString)
    End Sub

    ''' <summary>
    ''' set the product option from a byte type based on current
    ''' selection of UI drop down, or number up down whatever it takes
    ''' to assign a value from the UI, mapping to what the dll expects
    ''' </summary>
    ''' <param name="productOption"></param>
    ''' <param name="value"></param>
    Private Sub SetByteCellOptions(ByVal productOption As ProductOption, ByVal value As String)
        Select Case productOption.OptionCode
            ' In the byte path, payout security sends the UI value unmodified.
            Case PRODUCT_OPTION_CODE.PAYOUT_SECURITY
                Exit Select
            Case PRODUCT_OPTION_CODE.TEBS_HANDLING, PRODUCT_OPTION_CODE.HOST_MULT_SLIVERS
                ' Named split strategies become 255 down to 252. Any other text, such as a number
                ' typed directly, is sent unchanged.
                Select Case value
                    Case "free pay"
                        value = "255"
                        Exit Select
                    Case "highest split"
                        value = "254"
                        Exit Select
                    Case "all route free pay"
                        value = "253"
                        Exit Select
                    Case "all route highest"
                        value = "252"
                        Exit Select
                    Case Else
                        Exit Select
                End Select
                Exit Select
            Case PRODUCT_OPTION_CODE.BLUE_BACK_HANDLING
                ' Maps the UI indices 0, 1 and 2 to 253, 254 and 255, and sends other values
                ' unchanged.
                Select Case value
                    Case "0"
                        value = "253"
                        Exit Select
                    Case "1"
                        value = "254"
                        Exit Select
                    Case "2"
                        value = "255"
                        Exit Select
                    Case Else
                        Exit Select
                End Select
                Exit Select
            Case PRODUCT_OPTION_CODE.HOST_PROTOCOL
                Select Case value
                    Case "None"
                        ' Integer results are stored into the String parameter by implicit
                        ' conversion, so 1 is sent as "1". An unrecognised label falls back to 0,
                        ' the same as None.
                        value = 0
                        Exit Select
                    Case "Level 1"
                        value = 1
                        Exit Select
                    Case "CMF 1-1"
                        value = 2
                        Exit Select
                    Case Else
                        value = 0
                        Exit Select
                End Select
                Exit Select
            Case PRODUCT_OPTION_CODE.HOST_SMART_EMPTY
                ' Unrecognised labels fall back to 101, the same code as DES.
                Select Case value
                    Case "None"
                        value = 2
                        Exit Select
                    Case "Level 1"
                        value = 1
                        Exit Select
                    Case "CMF 1-1"
                        value = 11
                        Exit Select
                    Case "CMF 1-2"
                        value = 12
                        Exit Select
                    Case "CMF 1-3"
                        value = 13
                        Exit Select
                    Case "CMF 2-1"
                        value = 21
                        Exit Select
                    Case "DES"
                        value = 101
                        Exit Select
                    Case Else
                        value = 101
                        Exit Select
                End Select
                Exit Select
            Case PRODUCT_OPTION_CODE.CHECKSUM
                ' Unrecognised text falls back to 255, matching 8 Bit Checksum.
                Select Case value
                    Case "8 Bit Checksum"
                        value = "255"
                        Exit Select
                    Case "16 Bit Checksum"
                        value = "254"
                        Exit Select
                    Case Else
                        value = "255"
                        Exit Select
                End Select
                Exit Select
            Case PRODUCT_OPTION_CODE.SET_CASHBOX
                ' Any label other than No Cashbox or TEBS maps to 255.
                Select Case value
                    Case "No Cashbox"
                        value = "221"
                        Exit Select
                    Case "TEBS"
                        value = "238"
                        Exit Select
                    Case Else
                        value = "255"
                        Exit Select
                End Select
                Exit Select
        End Select

        ' Option codes not listed above reach this call with the UI value untouched.
        gDeviceSystem.AttachedDevice.SSPDevice.ChangeOptionParameter(productOption, value)
    End Sub

    ''' <summary>
    ''' set the product option for bool based on selection
    ''' of a checkbox, or True false radiobuttons
    ''' </summary>
    ''' <param name="productOption"></param>
    ''' <param name="value"></param>
    Private Sub SetBoolCellOptions(ByVal productOption As ProductOption, ByVal value As String)
        Select Case productOption.OptionCode
            Case PRODUCT_OPTION_CODE.HOST_MULT_SLIVERS
                ' Only "highest split" (ignoring case) turns multiple slivers Off, and any other
                ' value turns it On.
                value = If(value = "highest split", "Off", "On")
                Exit Select
            Case PRODUCT_OPTION_CODE.USE_CDC
                ' Only "cdc" yields Off, and everything else yields On.
                value = If(value = "cdc", "Off", "On")
                Exit Select
            Case PRODUCT_OPTION_CODE.PAYOUT_SECURITY
                ' Here the option's own OnValue and OffValue strings are sent instead of fixed
                ' On/Off text.
                value = If(value = "High", productOption.OnValue, productOption.OffValue)
                Exit Select
            Case PRODUCT_OPTION_CODE.USE_HOPPER_OPTO
                ' Only "hardware" yields Off.
                value = If(value = "hardware", "Off", "On")
                Exit Select
            Case PRODUCT_OPTION_CODE.USE_MECHANICAL_CLUTCH
                ' Besides choosing the value, this case also updates the option object's state
                ' through SetOptionON or SetOptionOFF before the value is sent. Any text other
                ' than "On" is treated as off.
                Select Case value
                    Case "On"
                        value = productOption.OnValue
                        productOption.SetOptionON()
                        Exit Select
                    Case Else
                        value = productOption.OffValue
                        productOption.SetOptionOFF()
                        Exit Select
                End Select
                Exit Select
        End Select

        gDeviceSystem.AttachedDevice.SSPDevice.ChangeOptionParameter(productOption, value)
    End Sub
End Class
