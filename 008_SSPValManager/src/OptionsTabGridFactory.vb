' Builds DataGridView cells that show and edit a device's product options. GetOptionCell first
' checks the option type, then the option code, and hands off to a helper that picks either a
' drop-down or a text cell. The helper also sets the shown value from the option's raw value. Byte
' options fall back to a plain text cell when no helper handles the code. The second overload
' covers special cases selected by an integer setting. Each cell gets a Tag string that marks its
' kind. The MDB channel cell reads the attached device through VMGlobals, so a device must be
' attached before that cell is built.
Imports SSPDevice
Imports SSPDevice.ProductOptions
Imports SSPDevice.ProductOption

''' <summary>
''' Provides access to all of the different helper functions for different types of product options and special option cases
''' </summary>
Public Class OptionsTabGridFactory

    ''' <summary>
    ''' Each of these texts is used both as a drop-down item and as the cell value. A
    ''' DataGridViewComboBoxCell shows its value only when it matches one of its items.
    ''' </summary>
    Private ReadOnly BNVEncryptionWith16BitChecksum As String = "Encrypted with 16-bit Checksum"
    Private ReadOnly NoBNVEncryptionWith16BitChecksum As String = "Unencrypted with 16-bit Checksum"
    Private ReadOnly NoBNVEncryptionWith8BitChecksum As String = "Unencrypted with 8-bit Checksum"
    Private ReadOnly BNVEncryptionInvalid As String = "Invalid BNV Setting"

    ''' <summary>
    ''' This overload gives an empty text cell that carries only a tag. The next overload also sets
    ''' the value.
    ''' </summary>
    Private Function ReturnTextCell(tag As String) As Object
        Return New DataGridViewTextBoxCell() With {.Tag = tag}
    End Function
    Private Function ReturnTextCell(tag As String, value As String) As Object
        Return New DataGridViewTextBoxCell() With {.Tag = tag, .Value = value}
    End Function
    ''' <summary>
    ''' Builds the default boolean drop-down, labelled On and Off.
    ''' </summary>
    Private Function ReturnDropDownCell(productOption As ProductOption) As DataGridViewComboBoxCell
        Return Me.ReturnDropDownBoolCell(productOption, "On", "Off")
    End Function
    ''' <summary>
    ''' CommonUtilities turns the raw register string into the text the user sees. The cell is
    ''' tagged InhibitCell.
    ''' </summary>
    Private Function ReturnInhibitRegisterCell(value As String) As Object
        Dim x = CommonUtilities.GetChannelInhibitsUserString(value)
        Return New DataGridViewTextBoxCell() With {.Value = x, .Tag = "InhibitCell"}
    End Function

    Public Function GetOptionCell(productOption As ProductOption) As DataGridViewCell
        Dim cell As DataGridViewCell

        ' Int, Class and Highest options also become two-item boolean drop-downs. Only the codes
        ' listed below get labels other than On/Off.
        Select Case productOption.Type
            Case PRODUCT_OPTION_TYPE.BasicBool, PRODUCT_OPTION_TYPE.BlockBool, PRODUCT_OPTION_TYPE.Int, PRODUCT_OPTION_TYPE.Class, PRODUCT_OPTION_TYPE.Highest
                Select Case productOption.OptionCode
                    Case PRODUCT_OPTION_CODE.CommsType
                        cell = ReturnDropDownBoolCell(productOption, "HID", "CDC")
                    Case PRODUCT_OPTION_CODE.DOSClockspeed
                        cell = Me.ReturnDropDownBoolCell(productOption, "High", "Low")
                    Case PRODUCT_OPTION_CODE.CTETransportType
                        cell = Me.ReturnDropDownBoolCell(productOption, "Software", "Hardware")
                    Case Else
                        cell = ReturnDropDownCell(productOption)
                End Select
            Case PRODUCT_OPTION_TYPE.Byte
                ' ReturnOptionByteCell returns Nothing for codes that have no mapped names. Those
                ' codes then show the raw value in an editable text cell.
                Dim tmpByteCell = ReturnOptionByteCell(productOption)
                If tmpByteCell Is Nothing Then
                    cell = New DataGridViewTextBoxCell() With {.Value = productOption.Value, .Tag = "ByteCell"}
                Else
                    cell = tmpByteCell
                End If
            Case PRODUCT_OPTION_TYPE.InhibitRegister
                cell = ReturnInhibitRegisterCell(productOption.Value)
            Case PRODUCT_OPTION_TYPE.String
                Select Case productOption.OptionCode
                    Case PRODUCT_OPTION_CODE.CashoutCohendCapability
                        ' The list includes an empty entry alongside the three names.
                        ' ReturnDropDownStringCell trims each entry when it adds it.
                        cell = ReturnDropDownStringCell(productOption, "Unidesa", "Cent", "Wincor", String.Empty)
                    Case Else
                        cell = ReturnTextCell("StringCell", productOption.Value)
                End Select
            Case PRODUCT_OPTION_TYPE.CommandE
                cell = Me.ReturnCommandECell(productOption)
            ' Any other option type gets an empty text cell tagged UnknownCell.
            Case Else
                cell = ReturnTextCell("UnknownCell")
        End Select

        Return cell
    End Function

    ''' <summary>
    ''' Returns Nothing for every code except MDB_DISABLED_CHANNELS, and GetOptionCell passes that
    ''' Nothing on to its caller.
    ''' </summary>
    Function ReturnCommandECell(productOption As ProductOption) As DataGridViewCell
        Dim cell As DataGridViewCell = Nothing


        Select Case productOption.OptionCode
            Case PRODUCT_OPTION_CODE.MDB_DISABLED_CHANNELS
                cell = New DataGridViewComboBoxCell
                Dim dropDown = DirectCast(cell, DataGridViewComboBoxCell)
                ' Adds one item per channel, and the labels start at 1. For example,
                ' HighestChannel 4 gives "Channel 1" through "Channel 4".
                For n = 0 To VMGlobals.gDeviceSystem.AttachedDevice.SSPDevice.DeviceDataset.HighestChannel - 1
                    dropDown.Items.Add($"Channel {n + 1}")
                Next
                ' Reads the MDB interface option that has the same code, splits its value on
                ' commas or spaces, and parses the first token as hexadecimal. For example,
                ' "0A,00" gives 10, which displays as "Channel 10".
                Dim ch As Integer = Convert.ToUInt32(GetProductOptionForInterface(VMGlobals.gDeviceSystem.AttachedDevice.SSPDevice.InterfaceOptions, "MDB", productOption.OptionCode).Value.Split(","c, " "c)(0), 16)
                cell.Value = $"Channel {ch}"
                dropDown = Nothing
            Case Else

        End Select


        Return cell
    End Function

    ''' <summary>
    ''' The value argument is the raw setting that chooses which item is preselected. Unknown
    ''' special cases get an empty UnknownCell text cell.
    ''' </summary>
    Public Function GetOptionCell(productOption As ProductOption, specialCase As VMSpecialOptionCase, value As Integer) As Object
        Dim cell As Object

        Select Case specialCase
            Case Is = VMSpecialOptionCase.SH4CCTBNVEncryption
                Dim regularCell As New DataGridViewComboBoxCell
                regularCell.Items.Add(BNVEncryptionWith16BitChecksum)
                regularCell.Items.Add(NoBNVEncryptionWith8BitChecksum)
                regularCell.Items.Add(NoBNVEncryptionWith16BitChecksum)
                ' Raw 0, 2 and 3 map to the three valid texts. Any other value, including 1, adds
                ' the invalid entry as a fourth item, so the cell can display it.
                Select Case value
                    Case Is = 0
                        regularCell.Value = BNVEncryptionWith16BitChecksum
                    Case Is = 2
                        regularCell.Value = NoBNVEncryptionWith16BitChecksum
                    Case Is = 3
                        regularCell.Value = NoBNVEncryptionWith8BitChecksum
                    Case Else
                        regularCell.Items.Add(BNVEncryptionInvalid)
                        regularCell.Value = BNVEncryptionInvalid
                End Select

                cell = regularCell
            Case Else
                cell = ReturnTextCell("UnknownCell")
        End Select

        Return cell
    End Function

    ''' <summary>
    ''' The option's trimmed value is preselected only if it equals one of the values passed in.
    ''' Otherwise the cell's Value stays unset.
    ''' </summary>
    Private Function ReturnDropDownStringCell(productOption As ProductOption, ParamArray values() As String) As DataGridViewComboBoxCell
        Dim cell As New DataGridViewComboBoxCell
        cell.Tag = "StringCell"
        For i As Integer = 0 To values.Length - 1
            cell.Items.Add(values(i).Trim)
        Next

        If values.Contains(productOption.Value.Trim) Then
            cell.Value = productOption.Value.Trim
        End If

        Return cell
    End Function

    Private Function ReturnDropDownBoolCell(productOption As ProductOption, onOptionName As String, offOptionName As String) As DataGridViewComboBoxCell
        Dim cell As New DataGridViewComboBoxCell
        cell.Tag = "BoolCell"
        cell.Items.Add(onOptionName)
        cell.Items.Add(offOptionName)

        ' IsOn and IsOff are checked first. The code-specific handling below runs only when
        ' neither is true.
        If productOption.IsOn Then
            cell.Value = onOptionName
        ElseIf productOption.IsOff Then
            cell.Value = offOptionName
        Else
            Select Case productOption.OptionCode
            ' For these two codes, a value from 1 to 253 counts as on. For example, 5 selects the
            ' on label, while 0, 254 or 255 leave the cell blank. CInt throws if the value is not
            ' numeric.
            Case PRODUCT_OPTION_CODE.TEBSFreepayMode, PRODUCT_OPTION_CODE.TEBSLevel2AutoLearnMode
                If CInt(productOption.Value) > 0 AndAlso CInt(productOption.Value) < 254 Then
                    cell.Value = onOptionName
                End If
            Case Else
                ' The default is assigned as it stands, so it appears selected only if it matches
                ' one of the two labels.
                cell.Value = productOption.GetDefaultValue
            End Select
        End If

        Return cell
    End Function
    ''' <summary>
    ''' Returns Nothing for codes without named values. GetOptionCell then falls back to a text cell
    ''' tagged ByteCell.
    ''' </summary>
    Private Function ReturnOptionByteCell(productOption As ProductOption) As DataGridViewComboBoxCell
        Dim cell As New DataGridViewComboBoxCell
        cell.Tag = "ByteCell"
        Select Case productOption.OptionCode
            Case PRODUCT_OPTION_CODE.CashboxType
                cell.Items.Add("Standard")
                cell.Items.Add("TEBS")
                cell.Items.Add("No Cashbox")

                ' 221 means No Cashbox and 238 means TEBS. Every other value, including an
                ' unexpected one, displays as Standard.
                Select Case productOption.Value
                    Case Is = 221
                        cell.Value = "No Cashbox"
                    Case Is = 238
                        cell.Value = "TEBS"
                    Case Else
                        cell.Value = "Standard"
                End Select

            Case PRODUCT_OPTION_CODE.PayoutType, PRODUCT_OPTION_CODE.CashoutType
                cell.Items.Add("Free Pay")
                cell.Items.Add("Highest Split")
                cell.Items.Add("All Route Free Pay")
                cell.Items.Add("All Route Highest")

                ' 252, 253 and 254 select the routing modes. Any other value displays as Free Pay.
                Select Case productOption.Value
                    Case Is = 252
                        cell.Value = "All Route Highest"
                    Case Is = 253
                        cell.Value = "All Route Free Pay"
                    Case Is = 254
                        cell.Value = "Highest Split"
                    Case Else
                        cell.Value = "Free Pay"
                End Select
            Case PRODUCT_OPTION_CODE.HopperRangeChangeType
                cell.Items.Add("0")
                cell.Items.Add("1")
                cell.Items.Add("2")

                ' These comparisons are on strings, mapping "253"–"255" to items "0"–"2". Any
                ' other value leaves the cell with no selection.
                Select Case productOption.Value
                    Case Is = "253"
                        cell.Value = "0"
                    Case Is = "254"
                        cell.Value = "1"
                    Case Is = "255"
                        cell.Value = "2"
                End Select
            Case PRODUCT_OPTION_CODE.PayoutSecurityLevel, PRODUCT_OPTION_CODE.SH4CCTChangerModeSecurity, PRODUCT_OPTION_CODE.CashoutSecurityLevel
                ' Replaces the cell built above with the security-level cell, which sets its own
                ' ByteCell tag.
                cell = Me.GetPayoutSecurityOptionCell(productOption)
            Case Else
                cell = Nothing
        End Select

        Return cell
    End Function

    ''' <summary>
    ''' The item list and the mapping from raw values to items depend on the option code.
    ''' </summary>
    Public Function GetPayoutSecurityOptionCell(productOption As ProductOption) As DataGridViewComboBoxCell
        Dim cell As New DataGridViewComboBoxCell
        Select Case productOption.OptionCode
            Case PRODUCT_OPTION_CODE.SH4CCTChangerModeSecurity
                cell.Items.Add("None")
                cell.Items.Add("Level 1")
                cell.Items.Add("CMF 1-1")

                ' Values 0 to 2 match item positions directly. Out-of-range values show None.
                Select Case productOption.Value
                    Case Is = 0
                        cell.Value = cell.Items(0)
                    Case Is = 1
                        cell.Value = cell.Items(1)
                    Case Is = 2
                        cell.Value = cell.Items(2)
                    Case Else
                        cell.Value = cell.Items(0)
                End Select
            Case PRODUCT_OPTION_CODE.CashoutSecurityLevel
                cell.Items.Add("None")
                cell.Items.Add("Level 1")
                cell.Items.Add("DES")
                cell.Items.Add("CMF 1-1")
                cell.Items.Add("CMF 1-2")
                cell.Items.Add("CMF 1-3")
                cell.Items.Add("CMF 2-1")

                ' Here raw codes are not item positions. For example, 2 gives None, 11 gives "CMF
                ' 1-1" at index 3, and 101 and any unlisted value give DES.
                Select Case productOption.Value
                    Case Is = 2
                        cell.Value = cell.Items(0)
                    Case Is = 1
                        cell.Value = cell.Items(1)
                    Case Is = 11
                        cell.Value = cell.Items(3)
                    Case Is = 12
                        cell.Value = cell.Items(4)
                    Case Is = 13
                        cell.Value = cell.Items(5)
                    Case Is = 21
                        cell.Value = cell.Items(6)
                    Case Is = 101
                        cell.Value = cell.Items(2)
                    Case Else
                        cell.Value = cell.Items(2)
                End Select
        End Select

        ' The tag is set after the Select, so every cell returned from here is tagged ByteCell.
        cell.Tag = "ByteCell"
        Return cell
    End Function

End Class
