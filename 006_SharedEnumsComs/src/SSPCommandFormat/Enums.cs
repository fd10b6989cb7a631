// Contains enum definitions

public enum CCTALK_RESPONSE
{
    /// <summary>
    /// cct_ACK is 0, so a CCTALK_RESPONSE field that is never assigned reads as cct_ACK.
    /// </summary>
    cct_ACK = 0x00,
    cct_NACK = 0x01,
    cct_BUSY = 0x02
}

public enum PROTOCOL_MODE
{
    /// <summary>
    /// mode_SSP is 0 and is therefore the value of any PROTOCOL_MODE left unassigned.
    /// </summary>
    mode_SSP = 0x00,
    mode_CCTALK = 0x01
}

public enum SSP_COMMAND
{
    /// <summary>
    /// No member is 0, so default(SSP_COMMAND) has no name and Enum.IsDefined returns false for it.
    /// Every listed value fits in one byte, so a cast to byte keeps it unchanged.
    /// </summary>
    RESET = 0x01,
    SET_INHIBITS = 0x02,
    DISPLAY_ON = 0x03,
    DISPLAY_OFF = 0x04,
    SETUP_REQUEST = 0x05,
    HOST_PROTOCOL_VERSION = 0x06,
    POLL = 0x07,
    REJECT = 0x08,
    DISABLE = 0x09,
    ENABLE = 0x0A,
    PROGRAM_DOWNLOAD_CMD = 0x0B,
    GET_SERIAL_NUMBER = 0x0C,
    UINT_DATA = 0x0D,
    CHANNEL_VALUE_DATA = 0x0E,
    CHANNEL_SECURITY_DATA = 0x0F,
    CHANNEL_RE_TEACH_DATA = 0x10,
    SYNC = 0x11,
    LAST_REJECT_CODE = 0x17,
    HOLD = 0x18,
    GET_FIRMWARE_VERSION = 0x20,
    GET_DATASET_VERSION = 0x21,
    GET_ALL_LEVELS = 0x22,
    GET_BAR_CODE_READER_CONFIG = 0x23,
    SET_BAR_CODE_READER_CONFIG = 0x24,
    GET_BAR_CODE_INHIBIT = 0x25,
    SET_BAR_CODE_INHIBIT = 0x26,
    GET_BAR_CODE_DATA = 0x27,
    EXPANSION = 0x30,
    PAYOUT_AMOUNT = 0x33,
    SET_DENOMINATION_LEVEL = 0x34,
    GET_DENOMINATION_LEVEL = 0x35,
    HALT_PAYOUT = 0x38,
    SET_ROUTE = 0x3B,
    GET_ROUTE = 0x3C,
    FLOAT_AMOUNT = 0x3D,
    GET_MINIMUM_PAYOUT = 0x3E,
    EMPTY_ALL = 0x3F,
    SET_COIN_ACCEPTOR_INHIBITS = 0x40,
    GET_NOTE_POSITIONS = 0x41,
    PAYOUT_NOTE = 0x42,
    STACK_NOTE = 0x43,
    SET_VALUE_REPORT_TYPE = 0x45,
    PAYOUT_BY_DENOMINATION = 0x46,
    /// <summary>
    /// FLOAT_BY_DENOMINATION is declared out of numeric order. Because each value is explicit, the
    /// order of declaration does not change any number.
    /// </summary>
    FLOAT_BY_DENOMINATION = 0x44,
    SET_CALIBRATION_MODE = 0x47,
    RUN_CALIBRATION = 0x48,
    SET_COIN_MECH_GLOBAL_INHIBIT = 0x49,
    SET_GENERATOR = 0x4A,
    SET_MODULUS = 0x4B,
    REQUEST_KEY_EXCHANGE = 0x4C,
    SET_OPTIONS = 0x50,
    GET_OPTIONS = 0x51,
    SMART_EMPTY = 0x52,
    GET_CASHBOX_OPERATION_DATA = 0x53,
    CONFIGURE_BEZEL = 0x54,
    POLL_WITH_ACK = 0x56,
    EVENT_ACK = 0x57,
    GET_COUNTERS = 0x58,
    RESET_COUNTERS = 0x59,
    DISABLE_PAYOUT_DEVICE = 0x5B,
    ENABLE_PAYOUT_DEVICE = 0x5C,
    RESET_ESSP_KEY = 0x61,
    GET_RTC_TYPE = 0x62,
    GET_RTC_TIME = 0x63,
    SET_RTC = 0x64,
    REQUEST_TEBS_BARCODE = 0x65,
    REQUEST_TEBS_LOG = 0x66,
    TEBS_UNLOCK_ENABLE = 0x67,
    TEBS_UNLOCK_DISABLE = 0x68,
    /// <summary>
    /// These three share values with GET_RTC_TYPE (0x62), SET_RTC (0x64) and GET_RTC_TIME (0x63),
    /// so each pair compares equal. Two names of one pair cannot both be case labels in the same
    /// switch, and ToString on 0x62 may return either name.
    /// </summary>
    GET_REAL_TIME_CLOCK_CONFIG = 0x62,
    SET_REAL_TIME_CLOCK = 0x64,
    GET_REAL_TIME_CLOCK = 0x63,
    /// <summary>
    /// ENABLE_TITO_EVENTS (0x72) comes before TICKET_PRINT (0x70) and PRINTER_CONFIG (0x71).
    /// Together they fill 0x70 to 0x72 without a gap.
    /// </summary>
    ENABLE_TITO_EVENTS = 0x72,
    TICKET_PRINT = 0x70,
    PRINTER_CONFIG = 0x71
}

public enum SSP_COMMAND_RESPONSE
{
    /// <summary>
    /// The 0xF0 to 0xFA codes hold no zero, so an unassigned SSP_COMMAND_RESPONSE matches no name.
    /// </summary>
    OK = 0xF0,
    COMMAND_NOT_KNOWN = 0xF2,
    WRONG_PARAMETERS = 0xF3,
    PARAMETER_OUT_OF_RANGE = 0xF4,
    CANNOT_PROCESS_COMMAND = 0xF5,
    SOFTWARE_ERROR = 0xF6,
    FAIL = 0xF8,
    HEADER_FAIL = 0xF9,
    KEY_NOT_SET = 0xFA,

    /// <summary>
    /// PORT_CLOSED is the value sspComs.SendCommand writes into a command's GenericResponse
    /// whenever the send returns false.
    /// </summary>
    TIME_OUT = 0x01,
    PORT_ERROR = 0x02,
    PORT_CLOSED = 0x03
}

public enum SSP_EXP_COMMAND
{
    /// <summary>
    /// Several pairs share a value: READ_DATA and MODE_DATA_COLLECT are both 0x01,
    /// SET_USER_FIXED_KEY and LENGTH_DATA are both 0x02, and SCS_INITIALIZE and GET_FULL_DATASET
    /// are both 0x16. The two names of a pair compare equal, and only one of them can be a case
    /// label in a given switch.
    /// </summary>
    READ_DATA = 0x01,
    MODE_DATA_COLLECT = 0x01,
    SET_USER_FIXED_KEY = 0x02,
    LENGTH_DATA = 0x02,
    EEPROM = 0x06,
    HOPPER_USER_OPTIONS = 0x08,
    WRITE_DATA = 0x11,
    WRITE_EE_MEMORY = 0x12,
    DIAGNOSTICS = 0x13,
    MEMORY = 0x15,
    SCS_INITIALIZE = 0x16,
    GET_FULL_DATASET = 0x16,
    GET_SENSOR_TYPE = 0x39,
    GET_FULL_FIRMWARE = 0x44,
    EEPROM_SH4 = 0x49,
    GET_SENSOR_INFO = 0x61,
    GET_NOTE_DATA = 0x62,
    DATA_COLLECT_MODE = 0x64,
    GET_SENSOR_CFG_DATA = 0x65,
    GET_MOTOR_INFO = 0x66,
    GET_MOTOR_CFG_DATA = 0x67,
    PROG_OPTION_PARMETERS = 0x68,
    OPTION_TABLE_2 = 0x72,
    BV_EXTENDED_OPTIONS = 0x7F,
    SMART_HOPPER = 0x81
}

public enum SSP_EXP_DIAGNOSTICS
{
    /// <summary>
    /// The values are not contiguous: 0x05 to 0x09, then 0x41, 0x42 and 0x44. A cast from any
    /// unlisted byte gives a value with no name.
    /// </summary>
    READ_SENSOR = 0x05,
    DISABLE_OP = 0x06,
    ENABLE_OP = 0x07,
    STACKER_CYCLE = 0x08,
    OPTO_SLOTS = 0x09,
    MOTOR_DIAG = 0x41,
    READ_FIXED_SENSOR = 0x42,
    BEZEL_SETUP_TEST = 0x44
}

public enum PAYOUT_MODE
{
    /// <summary>
    /// Neither member is 0, so an unassigned PAYOUT_MODE matches no name.
    /// </summary>
    TEST = 0x19,
    PAYOUT = 0x58
}

public enum SSP_EVENTS
{
    /// <summary>
    /// Codes from 0x81 to 0xFF leave gaps, for example 0xC0 and 0xD0. Casting such a byte gives a
    /// value that Enum.IsDefined rejects.
    /// </summary>
    LID_OPEN = 0x81,
    LID_CLOSED = 0x82,
    CALIBRATION_FAIL = 0x83,
    CASHBOX_OUT_OF_SERVICE = 0x90,
    CASHBOX_TAMPER = 0x91,
    CASHBOX_BACK_IN_SERVICE = 0x92,
    CASHBOX_UNLOCK_ENABLE = 0x93,
    JAM_RECOVERY = 0xB0,
    PAYOUT_ERROR = 0xB1,
    LOW_PAYOUT_LEVEL = 0xB2,
    SMART_EMPTYING = 0xB3,
    SMART_EMPTIED = 0xB4,
    CHANNEL_DISABLE = 0xB5,
    INITIALISING = 0xB6,
    COIN_MECH_ERROR = 0xB7,
    TEST_STARTED = 0xB8,
    TEST_END = 0xB9,
    COIN_REJECTED = 0xBA,
    COIN_DETECTED = 0xBB,
    SCAN_DATA_READY = 0xBC,
    COIN_MECH_DISABLED = 0xBD,
    COIN_MECH_ENABLED = 0xBE,
    COIN_MECH_VALUE_REPORT = 0xBF,
    COIN_MECH_ACTIVE = 0xC1,
    EMPTYING = 0xC2,
    EMPTIED = 0xC3,
    COIN_MECH_JAM = 0xC4,
    COIN_MECH_RETURN = 0xC5,
    PAYOUT_OUT_OF_SERVICE = 0xC6,
    PAYOUT_REMOVED = 0xC7,
    PAYOUT_REPLACED = 0xC8,
    NOTE_TRANSFERED_TO_STACKER = 0xC9,
    NOTE_PAID_TO_STACKER_AT_PWR_UP = 0xCA,
    NOTE_PAID_TO_STORE_AT_PWR_UP = 0xCB,
    STACKING = 0xCC,
    NOTE_DISPENSED_AT_PWR_UP = 0xCD,
    NOTE_HELD_IN_BEZEL = 0xCE,
    DEVICE_FULL = 0xCF,
    BARCODE_TICKET_ACK = 0xD1,
    DISPENSED = 0xD2,
    LOW_LEVEL_ALERT = 0xD3,
    EMPTY = 0xD4,
    PAYOUT_JAMMED = 0xD5,
    PAYOUT_HALTED = 0xD6,
    FLOATING = 0xD7,
    FLOATED = 0xD8,
    PAYOUT_TIMED_OUT = 0xD9,
    DISPENSING = 0xDA,
    NOTE_STORED_IN_PAYOUT = 0xDB,
    INCOMPLETE_PAYOUT = 0xDC,
    INCOMPLETE_FLOAT = 0xDD,
    CASHBOX_PAID = 0xDE,
    COIN_MECH_VALUE_ADDED = 0xDF,
    NOTE_PATH_OPEN = 0xE0,
    NOTE_FROM_FRONT_AT_PWR_UP = 0xE1,
    NOTE_INTO_STACKER_AT_PWR_UP = 0xE2,
    CASHBOX_REMOVED = 0xE3,
    CASHBOX_REPLACED = 0xE4,
    BARCODE_TICKET_VALIDATED = 0xE5,
    FRAUD = 0xE6,
    STACKER_FULL = 0xE7,
    DISABLED = 0xE8,
    UNSAFE_JAM = 0xE9,
    SAFE_JAM = 0xEA,
    STACKED = 0xEB,
    REJECTED = 0xEC,
    REJECTING = 0xED,
    CREDIT = 0xEE,
    READ = 0xEF,
    RESET = 0xF1,
    READY = 0xFF,

    /// <summary>
    /// The printer events span 0xA0 to 0xAC, with no member at 0xA3, 0xA7 or 0xAA.
    /// </summary>
    TICKETS_LOW = 0xA0,
    TICKETS_REPLACED = 0xA1,
    PRINTER_HEAD_REMOVED = 0xA2,
    TICKET_JAM = 0xA4,
    TICKET_PRINTING = 0xA5,
    TICKET_PRITED = 0xA6,
    TICKET_PRINTING_ERROR = 0xA8,
    PRINTER_HEAD_REPLACED = 0xA9,
    NO_PAPER = 0xAB,
    PAPER_REPLACED = 0xAC
}

public enum SSP_REJECT_CODE
{
    /// <summary>
    /// RJR_NOTE_ACCEPTED is 0 and so is the default. The 28 codes cover every value from 0x00 to
    /// 0x1B, so any byte above RJR_PAYOUT_NOTE has no name.
    /// </summary>
    RJR_NOTE_ACCEPTED = 0x00,
    RJR_LENGTH_FAIL = 0x01,
    RJR_AVERAGE_FAIL = 0x02,
    RJR_COASTLINE_FAIL = 0x03,
    /// <summary>
    /// RJR_BURIED_FAIL (0x05) is declared before RJR_GRAPH_DATA_FAIL (0x04). Only the explicit
    /// values matter, not their order.
    /// </summary>
    RJR_BURIED_FAIL = 0x05,
    RJR_GRAPH_DATA_FAIL = 0x04,
    RJR_CHANNEL_INHIBIT = 0x06,
    RJR_SECOND_NOTE_DET = 0x07,
    RJR_REJECT_BY_HOST = 0x08,
    RJR_CROSS_DETECTED = 0x09,

    RJR_REAR_SENSOR_ERR = 0x0A,
    RJR_NOTE_TOO_LONG = 0x0B,
    RJR_DISABLED_BY_HOST = 0x0C,
    RJR_SLOW_MECH = 0x0D,
    RJR_STRIM_ATTEMPT = 0x0E,
    RJR_FRAUD_CHANNEL = 0x0F,
    RJR_NO_NOTES_DETECTED = 0x10,
    RJR_PEAK_DETECT_FAIL = 0x11,
    RJR_TWISTED_NOTE_DETECT = 0x12,
    RJR_ESCROW_TIME_OUT = 0x13,

    RJR_BAR_CODE_SCAN_FAIL = 0x14,
    RJR_NO_CAM_ACTIVATE = 0x15,
    RJR_SLOT_FAIL_1 = 0x16,
    RJR_SLOT_FAIL_2 = 0x17,
    RJR_LENS_OVER_SAMPLE = 0x18,
    RJR_WIDTH_DETECTION = 0x19,
    RJR_SHORT_NOTE_DETECT = 0x1A,
    RJR_PAYOUT_NOTE = 0x1B
}

public enum CHECKSUM_LEVEL
{
    /// <summary>
    /// chk_16_bit_CRC is 0 and so is the level used when none is set.
    /// </summary>
    chk_16_bit_CRC = 0x00,
    chk_16_bit_SUM = 0x01,
    chk_8_bit_SUM = 0x02
}


namespace SSPCommandFormat
{
   // Define which commands are accessed by different user groups
   public enum SSP_COMMAND_GROUP
   {
      /// <summary>
      /// ALL is 0 and so is the default group. UNKNOWN takes the highest value, 0x0B.
      /// </summary>
      ALL = 0x00,
      GENERIC = 0x01,
      BNV = 0x02,
      PAYOUT = 0x03,
      ESSP_KEY = 0x04,
      COIN = 0x05,
      BARCODE = 0x06,
      COMMUNICATION = 0x07,
      TEBS = 0x08,
      TITO = 0x09,
      CLOCK = 0x0A,
      UNKNOWN = 0x0B
   }

   public enum SSP_COMMAND_ACCESS
   {
      /// <summary>
      /// PUBLIC is 0, so an access level left unset reads as PUBLIC.
      /// </summary>
      PUBLIC = 0x00,
      INTERNAL = 0x01,
      HIDDEN = 0x02,
      DEPRECATED = 0x03
   }

   // Define the endianness of generic commands
   public enum ENDIANNESS
   {
      /// <summary>
      /// LITTLE is 0 and is the default when no endianness is set.
      /// </summary>
      LITTLE = 0x00,
      BIG = 0x01
   }
}

namespace SSP_ERROR_CODES
{
   public enum TEBS_ERROR
   {
      /// <summary>
      /// The values start at 0x01 with no zero member, so default(TEBS_ERROR) is an unnamed value.
      /// </summary>
      NO_DEVICE_CONNECTED = 0x01,
      UNABLE_TO_READ_BARCODE = 0x02,
      CASHBOX_OUT_OF_POSITION = 0x03,
      CASHBOX_REMOVED = 0x04,
      CASHBOX_UNLOCKED = 0x05
   }
}
