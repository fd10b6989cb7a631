/*
 * Declares the enumerations shared by the device layer and the program, plus the UtilsDLL class of
 * fields. SSPDevice holds the request kinds, payout route, payout responses, option value types
 * and unit request codes. SharedEnums holds the product option types, codes and access levels and
 * two device-code tables, and the download states sit in the global namespace. Values are either
 * implicit, counting on from 0 or from the last explicit value, or fixed numbers, some of which
 * are cast to bytes for device commands. Inserting or reordering members therefore changes the
 * numbers they stand for. Several names appear in more than one enum with different values, so a
 * cast between enums does not map them.
 */
using System.Xml.Serialization;

namespace SSPDevice
{
    /// <summary>
    /// Holds only fields. The two sbyte pointer fields need the assembly to be compiled with unsafe
    /// code allowed. The static fields are shared by all instances, while enc_copyright_ORIG and
    /// test belong to each instance.
    /// </summary>
    public class UtilsDLL
    {
        private int test;
        public static string enc_copyright = null;
        public static unsafe sbyte* enc_copyright_TEST;
        public byte[] enc_copyright_ORIG;
        private static unsafe sbyte* cs;
    }

    /// <summary>
    /// Implicit values 0 to 22 in declaration order, RESET 0 through GET_CASHBOX_OPERATION_DATA 22.
    /// Adding a member anywhere but the end renumbers every member after it.
    /// </summary>
    public enum NEW_REQUEST
    {
        RESET,
        DISABLE,
        ENABLE,
        PAYOUT_ENABLE,
        PAYOUT_DISABLE,
        DISPENSE,
        DISPENSE_DENOM,
        DISPENSE_NF,
        STACK_NF,
        HALT_PAYOUT,
        SET_ROUTE,
        GET_ROUTE,
        SET_LEVEL,
        GET_LEVEL,
        GET_NOTE_POSITIONS,
        GET_REJECT_CODE,
        SEND_CUSTOM_SSP_MESSAGE,
        EMPTY,
        SMART_EMPTY,
        ENABLE_COIN_MECH,
        DISABLE_COIN_MECH,
        SET_COIN_MECH_INHIBITS,
        GET_CASHBOX_OPERATION_DATA
    }

    /// <summary>
    /// A single member, COIN_MECH_DEACTIVE, with the value 0.
    /// </summary>
    public enum EVENT_TRIGGER { COIN_MECH_DEACTIVE }

    /// <summary>
    /// SSPDevice.SetRoute sends (byte)route as its first parameter byte, so PAYOUT must stay 0 and
    /// CASHBOX 1.
    /// </summary>
    public enum PAYOUT_ROUTE { PAYOUT, CASHBOX}

    /// <summary>
    /// Starts at 1, so a value of 0 has no name here and its ToString gives "0".
    /// </summary>
    public enum PAYOUT_RESPONSE
    {
        NOT_ENOUGH_VALUE_STORED = 1,
        UNABLE_TO_PAY_EXACT_VALUE = 2,
        PAYOUT_BUSY = 3,
        PAYOUT_DISABLED = 4,
    }

    /// <summary>
    /// BOOLEAN is 0 and BYTE is 1 here, the reverse of PRODUCT_OPTION_TYPE, where BYTE is 0 and
    /// BOOLEAN is 1. A cast between the two enums therefore swaps these two kinds.
    /// </summary>
    public enum OPTION_TYPE
    {
        BOOLEAN, BYTE, SHORT, STRING, BINARY, HEX, EIGHT_BYTE_KEY, INHIBIT_REG, SIX_BYTE_BNV_KEY
    }

}

// The product option enums and DEVICE_CODE are the SharedEnums ones that both device generations use.
namespace SharedEnums
{
    /// <summary>
    /// Implicit values 0 to 11, BYTE 0 through CHANNEL_LIST 11.
    /// </summary>
    public enum PRODUCT_OPTION_TYPE
    {
        BYTE,
        BOOLEAN,
        STRING,
        REGISTER,
        INHIBITS,
        COMMAND_EXP,
        LEGACY_BYTE,
        LEGACY_BOOLEAN,
        LEGACY_REGISTER,
        LEGACY_SSPOPTION,
        LEGACY_MDBOPTION,
        /// <summary>
        /// Several bytes, each a channel number, written as a hex list.
        /// </summary>
        CHANNEL_LIST
    }

    /// <summary>
    /// NULL, 0, is the default of an unset field of this type. Every explicit code is below 100000,
    /// the start of the implicit run further down (the largest is 99005), so the two parts cannot
    /// collide.
    /// </summary>
    public enum PRODUCT_OPTION_CODE
    {
        NULL = 0x00,

        SSP_ADDRESS = 1006,//0x03EE,
        CCT_USE_BNV_CUSTOM_KEY = 1019,//0x3FB;
        CCT_ADDRESS = 1020,//0x03FC,

        MDB_NO_ESCROW_TIMEOUT = 10270,//0x281E,
        MDB_ESCROW_MODE = 10271,//0x281F,
        MDB_POLL_TIMEOUT = 10272,//0x2820,
        MDB_FLASHING_BEZEL = 10273,//0x2821,
        MDB_COMS_DELAY_ON_START = 10274,//0x2822,
        MDB_DISABLED_WHEN_NOTE_IN_ESCROW = 10275,//0x2823,
        MDB_DISABLE_FRAUD_EVENT = 10276,//0x2824,
        MDB_EARLY_CREDIT = 10277,//0x2825,
        MDB_LEVEL_1 = 14470,//0x3886,

        MDB_SET_NF_CHANNEL = 8600,//0x2198,

        STRIM_FUNCTION_ENABLE = 1034,//0x040A,
        NV200_CASHBOX_FLAG = 1035,//0x040B,
        TEBS_ENABLE_SWITCH = 1135,//0x046F,

        STACKER_RETRY_TIME = 1038,//0x040E,

        PSU_MONITOR = 1039,//0x040F,

        PAR_PULSE_LOW = 1050,//0x041A,

        BV_REVERSE_TEST = 1052,//0x041C,

        ESSP_MANDATORY = 1053,//0x041D,

        GIVE_CREDIT_AFTER_FRAUD = 10540,//0x292C,
        GIVE_CREDIT_AFTER_SAFE_JAM = 10541,//0x292D,
        ESCROW_REJECT_FOR_SECOND_NOTE = 10542,//0x292E,
        SIO_SERIAL_OUTPUT_ONLY = 10543,//0x292F,
        SIO_DISABLE_AFTER_ABORT_ESCROW = 10544,//0x2930,
        CCT_DES_ENCRYPTION = 10545,//0x2931,
        UNSAFE_JAM_ON_FRONT_REJECT = 10546,//0x2932,

        SH3_DEAL_MODE = 2900,//     0x0B54,
        SH3_MOTOR_SPEED = 2901,//     0x0B55,
        SH3_EXIT_SECURITY_LEVEL = 2902,//     0x0B56,
        SH3_LEVEL_CHECK = 2903,//     0x0B57,
        SH3_CC2_PAYOUT_SECURITY = 2916,//     0x0B64,
        /// <summary>
        /// These two values lie far apart from the other SH3 codes, which run from 2900 to 2916.
        /// </summary>
        SH3_CCT_BNV_ENCRYPTION = 29562,
        SH3_CCT_16BIT_ENCRYPTION = 29566,

        PROGRAM_CARD_FUNCTION = 3005,//     0x0BBD,
        PULSE_HIGH_TIME = 3012,//     0x0BC4,
        PULSE_LOW_TIME = 3013,//     0x0BC5,
        PULSE_MULTIPLIER = 3014,//     0x0BC6,
        CHANNEL_INHIBITS = 3015,//     0x0BC7,
        HIGH_SPEED_BAUD = 3019,//     0x0BCB,
        SIO_START_STATE = 3020,//     0x0BCC,
        CCT_BNV_ENCRYPTION = 3021,//     0x0BCD,
        CCT_16BIT_CHECKSUM = 3022,//     0x0BCE,
        LOW_POWER_MODE = 3023,//     0x0BCF,
        PAR_BINARY_PATTERN = 3024,//     0x0BD0,
        PULSE_CREDIT_HOLD = 3025,//     0x0BD1,
        ESCROW_TIMEOUT = 3026,//     0x0BD2,
        PULSE_SINGLE_INPUT_INHIBITS = 3055,//     0x0BEF,
        CC4_USE_MANUFACTURER_DATA = 3078,//     0x0C06,
        CC4_MANUFACTURER_DATA = 3079,//     0x0C07,
        CC2_PAYOUT_SECURITY = 4059,//     0x0FDB,
        IF32_PART_CODE = 5016,//     0x1398,
        NV200_BEZEL_COLOUR_ENABLED = 5055,//    0x13BF,

        DATA_LOGGING = 50470,//    0xC526,
        SSP_LOGGING = 50471,//     0xC527,
        CC4_DECREMENT_REMAINING_NOTES = 50590,//    0xC59E,

        /// <summary>
        /// SH4 codes run from 5401 to 5467 with gaps, and the numbers between them have no name.
        /// </summary>
        SH4_SSP_ADDRESS = 5401,
        SH4_CCT_ADDRESS = 5402,
        SH4_CCT_CHECKSUM_TYPE = 5403,
        SH4_CCT_USE_DES_CUSTOM_KEY = 5412,
        SH4_CCT_USE_BNV_CUSTOM_KEY = 5419,
        SH4_CCT_ENABLE_BNV_ENCRYPTION = 5420,
        SH4_CC2_PAYOUT_SECURITY = 5421,
        SH4_DEAL_MODE = 5422,
        SH4_LEVEL_CHECK = 5423,
        SH4_USB_MODE = 5424,
        SH4_HOPPER_CALIBRATION = 5429,
        SH4_SSP_BAUD_RATE = 5434,
        SH4_FEEDER_ADDRESS_OFFSET = 5435,
        SH4_RTC_TYPE = 5436,
        SH4_NO_PAYIN_COUNT = 5439,
        SH4_HOPPER_VERIFICATION_STRING = 5467,

        LEGACY_PULSE_LOW_TIME = 9000,//0x2328,
        LEGACY_SSP_ADDRESS = 9016,//0x2338,
        LEGACY_PULSE_HIGH_TIME = 9765,
        LEGACY_MDB_DISABLE_ESCROW = 90230,
        LEGACY_MDB_DISABLE_ESCROW_TIMEOUT = 90231,
        LEGACY_MDB_FAST_RESET = 90232,
        LEGACY_MDB_DISABLE_RESET_AFTER_JAM = 90233,
        LEGACY_MDB_ENABLE_POLL_TIMEOUT = 90234,
        LEGACY_ENABLE_CREDIT_ON_EXIT = 99000,
        LEGACY_GIVE_CREDIT_AFTER_SAFE_JAM = 99001,
        LEGACY_CCT_ENCRYPTION = 99003,
        LEGACY_DISABLE_ESCROW_REJECT_DETECT = 99004,
        LEGACY_CCT_16BIT_CHECKSUM = 99005,

        /// <summary>
        /// Options of the newer product option tables. They have no number of their own: they follow
        /// on from 100000, in this order; CHANNEL_COIN_ROUTE_CHANNEL_1 to _16 must stay consecutive.
        /// </summary>
        BEZEL_FLICKER = 100000,
        /// <summary>
        /// Counting on from BEZEL_FLICKER at 100000, this member is 100001. Each later line adds
        /// one, up to USE_DES at 100066.
        /// </summary>
        BEZEL_ON_WHEN_FULL,
        BEZEL_RETRY,
        CASHBOX_FLAG,
        CASHBOX_TYPE,
        CBA9_BEZEL_RETRY,
        /// <summary>
        /// Channel n has the value 100005 + n: CHANNEL_COIN_ROUTE_CHANNEL_1 is 100006 and
        /// CHANNEL_COIN_ROUTE_CHANNEL_16 is 100021.
        /// </summary>
        CHANNEL_COIN_ROUTE_CHANNEL_1,
        CHANNEL_COIN_ROUTE_CHANNEL_2,
        CHANNEL_COIN_ROUTE_CHANNEL_3,
        CHANNEL_COIN_ROUTE_CHANNEL_4,
        CHANNEL_COIN_ROUTE_CHANNEL_5,
        CHANNEL_COIN_ROUTE_CHANNEL_6,
        CHANNEL_COIN_ROUTE_CHANNEL_7,
        CHANNEL_COIN_ROUTE_CHANNEL_8,
        CHANNEL_COIN_ROUTE_CHANNEL_9,
        CHANNEL_COIN_ROUTE_CHANNEL_10,
        CHANNEL_COIN_ROUTE_CHANNEL_11,
        CHANNEL_COIN_ROUTE_CHANNEL_12,
        CHANNEL_COIN_ROUTE_CHANNEL_13,
        CHANNEL_COIN_ROUTE_CHANNEL_14,
        CHANNEL_COIN_ROUTE_CHANNEL_15,
        CHANNEL_COIN_ROUTE_CHANNEL_16,
        CREDIT_CARD_REJECT,
        ENABLE_TWIN_SCS_MODE,
        GPT_EXCLUSIVITY,
        HOLD_NOTE_AFTER_REJECT,
        IF003_CUSTM_STRING,
        INTERNAL_BEZEL,
        INVERT_INHIBITS,
        INVERT_VENDS,
        LIVE_COLLECT_SUPPORT,
        MDB_DELAY_COMMUNICATIONS,
        NF_EMULATION,
        NOTES_CC2_PAYOUT_SECURITY,
        NV9S_CASHBOX_DETECT,
        NV9S_INTERNAL_BEZEL,
        NVS9_LEGACY_FIRMWSTRG,
        SH3_CC2_ADDRESS,
        SH3_CCT_CHKSUM_ENCRYPTION,
        SH3_CCT_CMF11_ENCRYPTION,
        SH3_CCT_CMF12_ENCRYPTION,
        SH3_CCT_CMF13_ENCRYPTION,
        SH3_CCT_CMF21_ENCRYPTION,
        SH3_CCT_DES_ENCRYPTION,
        SH3_CCT_LEVEL1_ENCRYPTION,
        SH3_CCT_USE_BNV_CUSTOM_KEY,
        SH3_CCT_USE_DES_KEY,
        SH3_COMPATIBILITY_MODE,
        SH3_HIGH_SPEED_SPLIT,
        SH3_ST_SOLLEVO_LS1,
        SH4_CCT_USE_DES_KEY,
        SH4_CMECH_PORT_FUNCTION,
        SH4_FRAUD_EXIT_ENABLE,
        SH4_FRAUD_FLAP_ENABLE,
        SH4_FULL_REJECT,
        SH4_USE_SSP_CUSTOM_KEY,
        SIO_USE_BNV_ENCRYPTION,
        SIO_USE_CHKSUM16,
        SSP_USE_CUSTOM_KEY,
        STRIM_SENSITIVIY,
        UNUSED_BEZEL_BITS_0,
        UNUSED_BEZEL_BITS_1,
        UNUSED_BEZEL_BITS_2,
        UNUSED_BEZEL_BITS_3,
        UNUSED_BEZEL_BITS_4,
        UNUSED_BEZEL_BITS_5,
        USE_DES,
        /// <summary>
        /// Further options that the program's options tab names; they follow on after USE_DES.
        /// </summary>
        ALL_ROUTE_ENABLE,
        /// <summary>
        /// ALL_ROUTE_ENABLE takes 100067, directly after USE_DES, and this member 100068. The run
        /// ends at TurnOnTime, 100119, so inserting a line anywhere above shifts every value below
        /// it.
        /// </summary>
        AutoUpdate,
        CDCFlowControlSetting,
        CDCMode,
        CoinBusBaudRate,
        Data_MDBTubeLevels,
        Data_PayMode,
        Data_ReversePayMode,
        DBVCurrencyModel,
        DEVICE_NAME,
        DisableReCalibration,
        DispenseCash,
        EmergencyStop,
        EnableBootMode,
        HaltCoinAcceptanceOnReelCall,
        HID_PROTOCOL,
        HID_PROTOCOLHHP,
        HOPPER_M_A_DMULITPLIER,
        Hopper_control,
        HopperType,
        KEYPAD_PROTOCOL,
        keypad_type,
        LSM_LowSecMode,
        MaxCashUnitsStored,
        MINIMUM_CHANNEL_LEVEL_AUTOTYPE,
        OPT_PROTOCOL,
        OPT_PROTOCOLHHP,
        OPTION_DEVICE_BAUD,
        PayoutSecurity,
        PrinterCode,
        PROTOCOL_CONFIG,
        RouteManagementData1,
        SH_CASHBOX_DETECTION,
        SH_STACK_SINGLE,
        SH_STACK_SINGLE_SP5,
        sh_stack_single_sp3,
        SH_Supercashbox,
        sh2_cct_8400,
        sh3_cct_8400,
        sh3_cct_8600,
        cc2_payoutsecurity,
        SP_enabled,
        sph_cct_enabled,
        SP0,
        SP1,
        SP2,
        SP3,
        SP4,
        SP5,
        SSPPROTOCOL_HHP,
        STACKER_RETRY_COUNT,
        TurnOffTime,
        TurnOnTime,
    };

    /// <summary>
    /// Implicit values OBSOLETE 0, HIDDEN 1, INTERNAL 2, PUBLIC 3; any comparison by size follows
    /// this order.
    /// </summary>
    public enum PRODUCT_OPTION_ACCESS
    {
        OBSOLETE,
        HIDDEN,
        INTERNAL,
        PUBLIC
    }

}

namespace SSPDevice
{
    /// <summary>
    /// Numbering has gaps (no 11 or 12), so values cannot be treated as a dense index.
    /// </summary>
    public enum REQUEST_CODE
    {
        /// <summary>
        /// Casting any int to this enum succeeds, so a reported number outside these, such as 16,
        /// still yields a REQUEST_CODE. Enum.IsDefined separates the listed values from the rest.
        /// </summary>
        BANKNOTE_VALIDATOR = 0,
        COIN_MECH = 1,
        SINGLE_COIN_HOPPER = 2,
        SMART_HOPPER = 3,
        BULK_COIN = 4,
        TWIN_COIN_SYSTEM = 5,
        SMART_PAYOUT = 6,
        NOTE_FLOAT = 7,
        NVR280 = 8,
        SMART_COIN_SYSTEM = 9,
        BANKNOTE_PRINTER = 10,
        TEBS = 13,
        TEBS_PAYOUT = 14,
        TEBS_TITO = 15,
        DA_PROGRAMMING_UNIT = 218,
    }

}

namespace SharedEnums
{
/// <summary>
/// Codes are listed out of numeric order, for example SH3 0x20 before SH3_ST 0x1D. There is no 0x17
/// or 0x1B here, although DEVICE_CODE has both.
/// </summary>
public enum BRIVOVIK_CODE
{
    NULL = 0x00,							// Our invented default case |
    BV20 = 0x0B,							// 11
    BV50 = 0x0C,							// 12
    SMART_CURRENCY = 0x0D,						// 13
    BV100 = 0x0E,						// 14
    IF000 = 0x0F,							// 15
    NV200 = 0x10,							// 16
    BV20_ASIC = 0x11,						// 17
    BV100_ASIC = 0x12,						// 18
    BV20_ST = 0x13,						// 19
    NV9_10_UK = 0x14,						// 20		
    NV9_10_SD = 0x15,						// 21		
    NV9_STACKLESS = 0x16,					// 22		
    SMART_PAYOUT = 0x18,						// 24
    NVR280 = 0x19,                           // 25
    FLATBED_PRINTER = 0x1A,					// 26
    NV12 = 0x1c,								// 28
    SH3 = 0x20,								// 32
    SH3_ST = 0x1d,							// 29
    COUPON_PRINTER = 0x21,					// 33
    NV9USB = 0x22,							// 34
    NV10USB = 0x23,							// 35
    NOVA_GREEN = 0x24,						// 36
    NV11 = 0x25,								// 37
    NV9_PLUS = 0x26,							// 38
    SMART_COIN_SYSTEM = 0x27,					// 39
    NV200_HS = 0x28,							// 40
    NV9_ST = 0x29,							// 41
    NV200_ST = 0x2A,							// 42
    NV10_ST = 0x2B,							// 43
    SMART_PAYOUT_ST = 0x2C,					// 44
    BULK_COIN = 0x2D,						// 45
    NV150 = 0x44,							// 68
    NV201 = 0x45,							// 69
    TEBS = 0x46,                             // 70
    NV200_NG = 0x47,                         // 71
    TEBS_PAYOUT = 0x92,						// 146
    HS_PAYOUT = 0x93,						// 147
    SH4 = 0x94,                              // 148
    NV11_PLUS = 0x97,						// 151
    NV11_ST = 0x98,                          // 152
    NV11_STACKLESS = 0x99					// 153
}

/// <summary>
/// Some names share a code with BRIVOVIK_CODE but not all. NV12 is 0x1b here and 0x1c there. SH4
/// is 0x27 here and 0x94 there, and 0x27 is SMART_COIN_SYSTEM in BRIVOVIK_CODE. The two enums
/// cannot be converted by casting.
/// </summary>
public enum DEVICE_CODE
{
    /// <summary>
    /// UNKNOWN, 0, is the default of a field of this type and has the same value as
    /// BRIVOVIK_CODE.NULL.
    /// </summary>
    UNKNOWN = 0,
    NV9_ST = 0x29,                 // 41
    NV9_USB = 0x22,                // 34
    NV9_STACKLESS = 0x16,          // 22
    /// <summary>
    /// NV9_CHINA, 0x17, has no counterpart in BRIVOVIK_CODE.
    /// </summary>
    NV9_CHINA = 0x17,              // 23
    NV9_PLUS = 0x26,               // 38
    NV9_10_UK = 0x14,              // 20
    NV9_10_SD = 0x15,              // 21
    NV10_ST = 0x2B,                // 43
    NV10_USB = 0x23,               // 35
    NV11 = 0x25,                   // 37
    NV11_ST = 0x98,                // 152
    NV11_PLUS = 0x97,              // 151
    NV11_STACKLESS = 0x99,         // 153
    NV12 = 0x1b,                   // 27
    BV20 = 0x0B,                   // 11
    BV20_ASIC = 0x11,              // 17
    BV20_ST = 0x13,                // 19
    BV50 = 0x0C,                   // 12
    /// <summary>
    /// 0x1C here is BV50_ST, while BRIVOVIK_CODE uses 0x1C for NV12.
    /// </summary>
    BV50_ST = 0x1C,                // 28
    BV100 = 0x0E,                  // 14
    BV100_ASIC = 0x12,             // 18
    NV150 = 0x44,                  // 68
    NV200 = 0x10,                  // 16
    NV200_ST = 0x2A,               // 42
    NV200_NG = 0x47,               // 71
    NV200_HS = 0x28,               // 40
    NOVA_GREEN = 0x24,             // 36
    NV201 = 0x45,                  // 69        
    TEBS = 0x46,                   // 70
    TEBS_PAYOUT = 0x92,            // 146
    HS_PAYOUT = 0x93,              // 147
    SMART_PAYOUT = 0x18,           // 24
    SMART_PAYOUT_ST = 0x2C,        // 44        
    SMART_TICKET = 0x19,           // 25
    SH3 = 0x20,                    // 32
    SH3_ST = 0x1d,                 // 29
    SH4 = 0x27,                  // 39
    BULK_COIN = 0x2D,              // 45
    COUPON_PRINTER = 0x21,         // 33
    FLATBED_PRINTER = 0x1A,        // 26
    /// <summary>
    /// NVR280 is 0x08 here but 0x19 in BRIVOVIK_CODE, and 0x19 here is SMART_TICKET.
    /// </summary>
    NVR280 = 0x08,                 // 08
    SMART_CURRENCY = 0x0D,         // 13
    DA3 = 0x42,                    // 66
    IF000 = 0x0F,                  // 15
    /// <summary>
    /// NV10 USB+: no code of its own is listed.
    /// </summary>
    NV10_PLUS = 0x2E,
    /// <summary>
    /// The host names these from the base code and the unit type; a device never sends them.
    /// </summary>
    NV22 = 0x100,
    /// <summary>
    /// NV22 is 0x100 (256) and the next three are 257, 258 and 259, so all four need more than a
    /// byte. A cast to byte keeps only the low byte, so (byte)DEVICE_CODE.NV22 is 0, the value of
    /// UNKNOWN.
    /// </summary>
    NV4000 = 0x101,
    BRS_SR_100 = 0x102,
    SSP_CCT = 0x103,
}

}

/// <summary>
/// Declared outside any namespace, so code anywhere refers to it without a using directive.
/// </summary>
public enum DOWNLOAD_STATUS
{
    /// <summary>
    /// Implicit values IDLE 0 through COMPLETE 18. Failure states sit between progress states, for
    /// example UPDATING is 15, between UPDATE_HEADER_FAIL 14 and UPDATE_SECTION_TIMEOUT 16, so no
    /// single threshold separates success from failure.
    /// </summary>
    IDLE,
    READY_FOR_DOWNLOAD,
    RAM_FILE_UPDATE,
    FILE_IO_ERROR,
    NOT_MELMELIN_FILE,
    COMS_FAIL,
    PROGRAM_COMMAND_FAIL,
    HEADER_FAIL,
    RAM_CHECKSUM_FAIL,
    RAM_CHECKSUM_TIMEOUT,
    WAIT_FOR_RAM_START,
    UPDATE_CODE_TIMEOUT,
    UPDATE_CODE_RETURN_FAIL,
    UPDATE_HEADER_TIMEOUT,
    UPDATE_HEADER_FAIL,
    UPDATING,
    UPDATE_SECTION_TIMEOUT,
    UPDATE_SECTION_CHECKSUM_FAIL,
    COMPLETE
}

