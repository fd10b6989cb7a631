''' <summary>
''' Collects shared constants under one module: named positions (LOC_ prefix), table and array
''' sizes, defaults, file extensions and bootloader values, followed by two enumerations whose
''' members take the implicit values 0 upward in declared order. Because these are Public Const,
''' each value is fixed into referencing code when it is compiled, so a changed value only takes
''' effect in code that is rebuilt.
''' </summary>
Public Module DatasetConsts

    Public Const LOC_RAM_FILE_LENGTH As Integer = 7

    ' Base config table consts
    Public Const CONFIG_DATA_AFTER_DSP As Integer = 80
    Public Const DEFAULT_CONFIG_TABLE_SIZE As Integer = 335
    Public Const SPF_ARRAY_SIZE As Integer = 576

    Public Const DEFAULT_LENGTH_TOLERANCE As Integer = 2

    Public Const LOC_NUM_FACES As Integer = 19
    Public Const LOC_SHORTEST_NOTE As Integer = 20
    Public Const LOC_LONGEST_NOTE As Integer = 21
    Public Const LOC_QT_RECORD_SIZE As Integer = 22
    Public Const LOC_PULSE_LOW_TIME As Integer = 236
    Public Const LOC_PULSE_HIGH_TIME As Integer = 237
    Public Const LOC_PULSE_MULTIPLIER As Integer = 238

    Public Const LOC_USER_CHANGE_FLAG As Integer = 24

    ' SSP type note descriptions
    Public Const LOC_SSP_NUMBER_OF_FACES As Integer = 29
    Public Const LOC_SSP_UNIT_TYPE As Integer = 30
    Public Const LOC_SSP_FIRMWARE_VERSION As Integer = 31
    Public Const LOC_SSP_COUNTRY_CODE As Integer = 35
    Public Const LOC_SSP_VALUE_MULTIPLIER As Integer = 38
    Public Const LOC_SSP_HIGHEST_CHANNEL As Integer = 41
    ''' <summary>
    ''' Channel values start at 42 and channel security at 58, leaving 16 positions for values;
    ''' security likewise spans 16 positions up to the reteach entry at 74.
    ''' </summary>
    Public Const LOC_SSP_CHANNEL_VALUE As Integer = 42
    Public Const LOC_SSP_CHANNEL_SECURITY As Integer = 58
    Public Const LOC_SSP_RETEACH As Integer = 74
    Public Const LOC_SSP_PROTOCOL_VERSION As Integer = 77
    Public Const LOC_SSP_DATASET_CODE As Integer = 78

    ' CCT validator type & width
    Public Const LOC_VALIDATOR_TYPE_ID As Integer = 83
    Public Const LOC_VALIDATOR_TYPE_SUB_ID As Integer = 84
    Public Const DEFAULT_VALIDATOR_SUB_ID As Integer = 1
    Public Const LOC_WIDTH As Integer = 85
    Public Const LOC_BEZEL_WIDTH_SUBID As Integer = 86
    Public Const LOC_GAIN_DIVIDER As Integer = 87

    ' CCT specific dataset code deatils
    Public Const LOC_CCT_NUMBER_OF_FACES As Integer = 88
    Public Const LOC_CCT_HIGHEST_CHANNEL As Integer = 89
    Public Const LOC_CCT_NUM_COUNTRIES As Integer = 90
    ''' <summary>
    ''' Countries start at 91, multipliers at 97 and decimal positions at 103, so each of these runs
    ''' occupies 6 positions.
    ''' </summary>
    Public Const LOC_CCT_COUNTRIES As Integer = 91
    Public Const LOC_CCT_MULTIPLIERS As Integer = 97
    Public Const LOC_CCT_DECIMAL_POS As Integer = 103
    Public Const LOC_CCT_CHANNEL_STRINGS As Integer = 106

    ' MDB specific dataset code details
    Public Const LOC_MDB_COUNTRY_CODE As Integer = 228
    Public Const LOC_MDB_VALUE_MULTIPLIER As Integer = 230
    Public Const LOC_MDB_DECIMAL_PLACES As Integer = 232


    ''' <summary>
    ''' The ID003 and pulse positions sit among the MDB entries (228 to 232) and the windowed notes
    ''' entry at 239, so a new position placed here must not reuse 233 or 236 to 238.
    ''' </summary>
    Public Const LOC_ID003_COUNTRY As Integer = 218
    Public Const LOC_ID003_NUMBER As Integer = 222
    Public Const LOC_ID003_NUMBER_2 As Integer = 233

    Public Const LOC_WINDOWED_NOTES As Integer = 239
    Public Const LOC_SPF_ARRAY_SIZE As Integer = 243
    Public Const LOC_SPF_VECTOR_DATA_SIZE As Integer = 245
    Public Const LOC_SPF_NUM_GRAPHS As Integer = 247
    Public Const LOC_SPF_GRAPH_CONFIG As Integer = 248
    Public Const LOC_SPF_MAX_DATA_POINT As Integer = 252
    Public Const LOC_SPF_LENGTH_NORM_VAL As Integer = 253
    Public Const LOC_SPF_DSP_DATA As Integer = 254

    ' QT position constants
    Public Const LOC_QT_FACE_ID As Integer = 2
    ''' <summary>
    ''' The low and high length positions are adjacent (3 and 4), while radius, vector offset and
    ''' channel sit 4 positions apart (6, 10, 14).
    ''' </summary>
    Public Const LOC_QT_LENGTH_LOW As Integer = 3
    Public Const LOC_QT_LENGTH_HIGH As Integer = 4
    Public Const LOC_QT_NUM_VECTORS As Integer = 5
    Public Const LOC_QT_RADIUS As Integer = 6
    Public Const LOC_QT_VECTOR_OFFSET As Integer = 10
    Public Const LOC_QT_CHANNEL As Integer = 14
    Public Const LOC_QT_PULSES As Integer = 15
    Public Const LOC_QT_LENGTH_TOL As Integer = 17
    Public Const LOC_QT_INHIBIT As Integer = 18
    Public Const LOC_QT_MEAN As Integer = 26

    Public Const DEFAULT_LENGTH_NORMALISATION As Integer = 32
    Public Const DEFAULT_NUM_GRAPHS As Integer = 14
    Public Const DEFAULT_MAX_DATA_POINT As Integer = 50

    Public Const DOWNLOAD_FILE_EXTENSION As String = "bv1"
    Public Const DATASET_FILE_EXTENSION As String = "cbv"

    'Platform Bootloader Commands
    Public Const RAM_PLAIN As Integer = 1
    Public Const ram_CURRENCY_UPDATE As Integer = 48
    ''' <summary>
    ''' &amp;H200000 is 2,097,152 in decimal.
    ''' </summary>
    Public Const BV_RAM_RUN_ADDRESS As Integer = &H200000
    Public Const BV_DWNL_BLOCK_SIZE As Integer = 4096

    ''' <summary>
    ''' Counting both ends, 24 to 31 spans 8 values.
    ''' </summary>
    Public Const EE_OPTION_PAGE As Integer = 24
    Public Const EE_OPTION_PAGE_END As Integer = 31

End Module
''' <summary>
''' The device reconnection enumeration, returns the state of reconnection to the user
''' </summary>
Public Enum ReconnectReason
    ''' <summary>
    ''' Null takes the value 0, which is also what an unassigned ReconnectReason variable holds, so
    ''' a result that is never set reads as Null rather than Success.
    ''' </summary>
    Null
    Success
    TestFail
    SerialNumberMismatch
    SetupChanged
End Enum
''' <summary>
''' As in ReconnectReason, None is 0 and is the default for an unassigned variable; Success is 1 and
''' SuccessNoEncryption is 2, so a test against Success alone does not match SuccessNoEncryption.
''' </summary>
Public Enum DeviceConnectFailReason
    None
    Success
    SuccessNoEncryption
    UnsupportedDevice
    UnableToOpenPort
    TestFailed
    UserCancelled
End Enum
