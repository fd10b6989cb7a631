''' <summary>
''' Holds the string labels, XML element names, network folder paths and a few numeric values shared
''' across the validator code. Most entries are Const, so their values are copied into any assembly
''' that reads them when it is compiled, and changing one means rebuilding those callers. A few
''' entries are Shared fields instead, which can be changed at runtime and are read live.
''' </summary>
Public Class VMConstants

    Public Const UNKNOWN_DEVICE As String = "Unknown Device"

    ' Device type constants
    Public Const COIN_FEEDER As String = "Coin-Feeder"
    Public Const NOTE_FLOAT As String = "Note-Float"
    Public Const NVR_280 As String = "NVR-280"

    Public Const ROUTE As String = "Route"
    Public Const PAYOUT As String = "Payout"
    Public Const PROTOCOLS As String = "Protocols"
    Public Const TEBS_BARCODE As String = "TEBS Barcode"
    Public Const DATASET As String = "Dataset"
    Public Const BARCODE As String = "Barcode"
    Public Const SERIAL_NUMBER As String = "Serial Number"
    Public Const CASHBOX As String = "Cashbox"
    Public Const HOPPER As String = "Hopper"
    Public Const DEVICE As String = "Device"

    ' CCT Option
    Public Const E2_CC1OPTION_NV200_STARTPAGE As Byte = 14
    Public Const E2_CC1OPTION_SH3_STARTPAGE As Byte = 8
    Public Const E2_CC1OPTION_NV9_STARTPAGE As Byte = 23

    ' Security levels constants
    Public Const DES_SECURITY As String = "DES"
    Public Const CMF21_SECURITY As String = "CMF 2-1"
    Public Const CMF13_SECURITY As String = "CMF 1-3"
    Public Const CMF12_SECURITY As String = "CMF 1-2"
    Public Const CMF11_SECURITY As String = "CMF 1-1"
    Public Const NO_SECURITY As String = "None"
    Public Const SERIAL_SECURITY As String = "Level 1"

    ' Checksum Encryption
    Public Const ENCRYPTION_16BIT As String = "Encrypted with 16 Bit Checksum"
    Public Const NO_ENCRYPTION_16BIT As String = "No Encryption, 16 Bit Checksum"
    Public Const NO_ENCRYPTION_8BIT As String = "No Encryption, 8 Bit Checksum"

    ' Denomination definition constants
    Public Const DENOMINATION As String = "Denomination"
    Public Const COUNTRY As String = "Country"
    Public Const CHANNEL As String = "Channel"
    Public Const DATASET_VERSION As String = "Dataset Version"
    Public Const CURRENCIES As String = "Currencies"

    'These are used on Settings Screens
    Public Const BNVEncryptionInvalid As String = "Invalid BNV Setting"
    Public Const HIGHEST_CHANNEL As String = "Highest Channel"

    Public Const ATTRIB_Code As String = "Code"
    Public Const ATTRIB_Validator As String = "Validator"
    Public Const ATTRIB_DatabaseID As String = "DatabaseID"
    Public Const ATTRIB_SettingID As String = "SettingID"

    ''' <summary>
    ''' Declared with no size or values, so the array is Nothing until other code assigns it. Check
    ''' it before indexing or looping over it.
    ''' </summary>
    Public Shared MELMELIN_IPADDRESSES() As String

    ''' <summary>
    ''' Every absolute share path here ends in a backslash, so a file or folder name can be appended
    ''' to it directly without adding a separator.
    ''' </summary>
    Public Const VM_NETPATH_TEST As String = "\\files.example\Shared\Example Devices\Software\Software Approvals\EXD Validator Manager\UN-RELEASED (FOR TESTING)\"
    Public Const VM_NETPATH_APPROV As String = "\\files.example\Shared\Example Devices\Software\Software Approvals\EXD Validator Manager\"
    Public Const VM_NETPATH_RELEASE As String = "\\files.example\Shared\Example Devices\Software\Software Releases\EXD Validator Manager\"
    Public Const RELIABTEST_LOCALPATH As String = "\\files.example\Test And Reliability\"
    Public Const SUPPORT_LOCALPATH As String = "\\files.example\Shared\Example Devices\Support\Documents\App Notes\"

    ''' <summary>
    ''' These are relative folder names with no share or drive prefix. They only resolve once they
    ''' are joined onto a base path.
    ''' </summary>
    Public Const MELMELIN_LOCALPATH_2 As String = "exdprint\"
    Public Const MELMELIN_LOCALPATH As String = "example devices inc\"
    Public Const SOFTWARE_APPROVALS As String = "\\files.example\Shared\Example Devices\Software\Software Approvals\"
    Public Const SOFTWARE_RELEASES As String = "\\files.example\Shared\Example Devices\Software\Software Releases\"
    Public Const MELMELIN_DOMAIN As String = "LOCAL.EXAMPLE-DEVICES.EXAMPLE"

    Public Const BYTE_SIZE As Byte = 8 'one byte is 8 bits
    Public Const MAX_REITERATIONS As Integer = 10

    Public Const NO_SPECTRAL As String = "Not available for Spectral devices."

    ' DO NOT CHANGE THE CONSTANTS FOR XML NODES
    
    Public Const NODE_FlagID As String = "flg_id"
    ''' <summary>
    ''' This is a display label placed among the XML node names. It is not an element name in the
    ''' flag files.
    ''' </summary>
    Public Const TextTotalDispensed As String = "Notes Dispensed"
    Public Const NODE_FlagName As String = "flg_name"
    Public Const NODE_FlagApproved As String = "flg_approved"
    Public Const TextTotalStacked As String = "Notes Stacked"

    'These are for Pulse and are agnostic the for current channel's value
    Public Const DISABLED As String = "Disabled"
    Public Const EMPTYING As String = "Emptying"
    Public Const TRANSFERING_TO_STACKER As String = "Note Transfered To Stacker"
    Public Const DISPENSING As String = "Dispensing"

    Public Const REJECT_REASON As String = "Reject Reason"

    ''' <summary>
    ''' Names with the set_ prefix are matched in the flag-settings file. GetDBFlagID finds a flag
    ''' there by set_page, set_byte_offset and set_bit_offset, then reads its flg_id. That id is
    ''' then looked up in the flags file for flg_name and flg_desc.
    ''' </summary>
    Public Const NODE_FlagOFFValue As String = "set_off_value"
    Public Const NODE_FlagDescription As String = "flg_desc"
    Public Const NODE_FlagONValue As String = "set_on_value"
    Public Const NODE_FlagBitOffset As String = "set_bit_offset"
    Public Const NODE_FlagByteOffset As String = "set_byte_offset"
    Public Const NODE_FlagPage As String = "set_page"
    Public Const NODE_FlagPlublic As String = "flg_public"
    Public Const NODE_FlagType As String = "flg_type"
    Public Const NODE_FlagSize As String = "flg_size"
    Public Const NODE_FlagActive As String = "flg_active"
    Public Const NODE_FlagDefault As String = "set_default"

    ''' <summary>
    ''' GetValidInterfaces uses both names. It selects the entry whose headerCode_decimal equals the
    ''' given code, then splits that entry's validInterfaces text on ";" and keeps the non-empty
    ''' parts.
    ''' </summary>
    Public Const NODE_HeaderCode_Decimal As String = "headerCode_decimal"
    Public Const NODE_ValidInterfaces As String = "validInterfaces"

    ' ******************************************************************************** 
    ' Modes for the SSP interface, it is best not to change these values
    ' ******************************************************************************** 
    Public Const MASTER As String = "Master"
    Public Const SLAVE As String = "Slave"
    Public Const PRIMARY As String = "Primary"
    Public Const SECONDARY As String = "Secondary"
    Public Const PRIMARY_HOPPER As String = "Primary Hopper"
    Public Const SECONDARY_HOPPER As String = "Secondary Hopper"

    Public Const LIFTER As String = "Lifter"

    Public Const PRIMARY_VALIDATOR As String = "Primary Validator"

    Public Const SPECTRAL_PAYOUT As String = "Spectral Payout"

    Public Const NV22_SPECTRAL As String = "NV22 Spectral"
    Public Const NV11_SPECTRAL As String = "NV11 Spectral"

    ''' <summary>
    ''' Unlike the Const entries, these are Shared fields. Any code can reassign them at runtime,
    ''' and every reader sees the current value rather than a copy fixed when it was compiled.
    ''' </summary>
    Public Shared BUNCH_NOTE_FEEDER As String = "BNF"
    Public Shared UNIVERSAL_ADAPTOR_PLATE As String = "UAP"

    Public Shared RECYCLER_1 As String = "Recycler 1"
    Public Shared RECYCLER_2 As String = "Recycler 2"
    Public Shared RECYCLER_3 As String = "Recycler 3"
    Public Shared RECYCLER_4 As String = "Recycler 4"
    Public Shared INTERFACE_MODULE As String = "Interface"
    Public Shared REPLENISH As String = "Replenish"
    Public Shared CONVEYOR As String = "Conveyor"
    Public Shared DOCK As String = "Dock"
    Public Shared REPLENISHMENT_CASSETTE As String = "Replenishment Cassette"

    Public Const TextTotalStored As String = "Notes Stored"
    Public Const TEBS As String = "TEBS"
    Public Const TextTotalRejected As String = "Notes Rejected"
    Public Const TextCoinOut As String = "Coins Paid Out"
    Public Const TextCoinsRejected As String = "Coins Rejected"
    Public Const TextCoinIn As String = "Coins Paid In"
    Public Const TextCoinsCashbox As String = "Coins to Cashbox"

End Class
