namespace SharedEnums
{
	/// <summary>
	/// These enums are for passing data back and forwards between the SSP.DLL and the calling project
	/// </summary>
	public enum COLLECT_TYPE
	{
		MAC,
		AT
	}

	public enum COM_PORT_TYPE
	{
		MELMELIN_USB,
		TTL,
		SERIAL_COMS,
		UNKNOWN
	}

	public enum CURRENCY_TYPE
	{
		GENUINE,
		FAKE
	}

	public enum DEVICECONNECT_FAILREASON : byte
	{
		NONE = 0,
		SUCCESS = 1,
		SUCCESS_NOENCRYPTION = 2,
		UNSUPPORTED_DEVICE = 3,
		UNABLETO_OPENPORT = 4,
		TEST_FAILED = 5,
		USER_CANCELLED = 6
	}

	public enum DEVICE_SETUP_STATUS
	{
		IDLE = 0,
		KEY_SETUP = 1,
		TEST_CONNECTION = 2,
		VERSION_DATA = 3,
		DEVICE_DATA = 4,
		DATASET_DATA = 5,
		OPTION_DATA = 6,
		SENSOR_DATA = 7,
		MOTOR_DATA = 8,
		PAYOUT_DATA = 9,
		TEBS_DATA = 10
	}

	public enum DEVICE_STATE
	{
		NONE,
		INITIALISING,
		READY,
		READING,
		ACCEPTING,
		ESCROW,
		REJECTED,
		DATA_COLLECTING,
		DATA_COLLECTED,
		NEW_CREDIT,
		JAMMED,
		DISABLED,
		FALSE_DISABLED
	}

	public enum DOWNLOAD_STATUS_ENUM
	{
		IDLE_STATUS,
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

	public enum INTERFACE_OPTION_TYPE
	{
		BOOLEAN,
		BYTE,
		SHORT,
		STRING,
		BINARY,
		HEX,
		EIGHT_BYTE_KEY,
		INHIBIT_REG,
		SIX_BYTE_BNV_KEY
	}

	/// <summary>
	/// Modules that can be attached to a device, each with its own serial and build number.
	/// </summary>
	public enum ISATTACHED : byte
	{
		BNF,
		SECONDARY_HOPPER,
		LIFTER
	}

	/// <summary>
	/// The parts of an NV4000 that each have a serial and build number.
	/// </summary>
	public enum ISNV400ATTACHED : byte
	{
		RECYCLER,
		DOCK
	}

	public enum ISDEVICE : byte
	{
		NV9,
		NV10,
		NV11,
		NV12,
		NV22,
		BV20,
		BV30,
		BV50,
		BV100,
		NV150,
		NV200,
		NV201,
		TEBS,
		PAYOUT,
		PRINTER,
		SH3,
		SH4,
		COIN,
		BULK,
		TWIN,
		DA3,
		NV4000,
		BNV,
		BRS,
		icash,
		SSP_CCT
	}

	public enum ISMODEL : byte
	{
		NONE,
		USB,
		PLUS,
		ST,
		STACKLESS,
		HS,
		ASIC,
		NOVA_GREEN,
		GPT,
		CHINA,
		TICKET,
		SR_SERIES,
		AE_PCR
	}

	public enum ISPRINTER : byte
	{
		COUPON,
		FLATBED,
		NVR280,
		SMART
	}

	public enum ISSUPPORTED : byte
	{
		NOTE_PAY_IN,
		NOTE_PAY_OUT,
		COIN_PAY_IN,
		COIN_PAY_OUT,
		TICKET_PAY_IN,
		TICKET_PAY_OUT,
		SEPARATED_PAYOUT
	}

	public enum MELMELIN_PROJECT_TYPE
	{
		CANCEL,
		MODIFY_EXISTING,
		CREATE_NEW,
		ELIMINATE_FAKE,
		ADD_NEW,
		CONTINUE
	}

	public enum Month
	{
		January = 1,
		February,
		March,
		April,
		May,
		June,
		July,
		August,
		September,
		October,
		November,
		December
	}

	public enum NEW_REQUEST
	{
		POLL,
		RESET_REQUEST,
		DISABLE,
		ENABLE,
		PAYOUT_ENABLE,
		PAYOUT_DISABLE,
		DISPENSE,
		DISPENSE_DENOM,
		DISPENSE_NF,
		STACK_NF,
		HALT_PAYOUT_REQUEST,
		SET_ROUTE_REQUEST,
		GET_ROUTE_REQUEST,
		SET_LEVEL,
		GET_LEVEL,
		GET_NOTE_POSITIONS_REQUEST,
		GET_REJECT_CODE,
		SEND_CUSTOM_SSP_MESSAGE,
		EMPTY_REQUEST,
		SMART_EMPTY_REQUEST,
		ENABLE_COIN_MECH,
		DISABLE_COIN_MECH,
		SET_COIN_MECH_INHIBITS,
		GET_CASHBOX_OPERATION_DATA_REQUEST
	}

	public enum PAYOUT_RESPONSE
	{
		NOT_ENOUGH_VALUE_STORED = 1,
		UNABLE_TO_PAY_EXACT_VALUE,
		PAYOUT_BUSY,
		PAYOUT_DISABLED,
		NO_INFORMATION
	}

	public enum REQUEST_CODE : byte
	{
		BANKNOTE_VALIDATOR = 0x00,
		COIN_MECH = 0x01,
		SMART_HOPPER = 0x03,
		BULK_COIN_VALIDATOR = 0x04,
		TWIN_COIN_SYSTEM = 0x05,
		SMART_PAYOUT = 0x06,
		NOTE_FLOAT = 0x07,
		ADDON_PRINTER = 0x08,
		SMART_COIN_SYSTEM = 0x09,
		BANKNOTE_PRINTER = 0x0A,
		CUPPON_PRINTER = 0x0B,
		MULTICURCY_VALIDATOR = 0x0C,
		TEBS = 0x0D,
		TEBS_PAYOUT = 0x0E,
		TEBS_TITO = 0x0F,
		SPECTRAL_PAYOUT = 0x12,
		/// <summary>
		/// NV4000 recycler: no unit type of its own is listed; this one follows SPECTRAL_PAYOUT.
		/// </summary>
		NV4000 = 0x13,
		DA_PROGRAMMING_UNIT = 0xDA,
		LIVECASH_CONFIGURATOR = 0xDC,
		NO_REQUEST_CODE = 0XFF
	}

	public enum SSP_KEY_INDEX
	{
		KEY_GENERATOR,
		KEY_MODULUS,
		KEY_HOST_INTER,
		KEY_HOST_RANDOM,
		KEY_SLAVE_INTER,
		KEY_SLAVE_RANDOM,
		KEY_HOST,
		KEY_SLAVE
	}

	public enum SSP_SYSTEM_MODE : byte
	{
		DATA_COLLECT = 1,
		RUN = 2,
		STOPPED = 3
	}

	/// <summary>
	/// Pay modes as the hopper's pay mode option holds them.
	/// </summary>
	public enum PayMode
	{
		LOGICDLL_ALL_ROUTE_HIGHEST = 252,
		LOGICDLL_ALL_ROUTE_FREE_PAY = 253,
		LOGICDLL_HIGHEST_SPLIT = 254,
		LOGICDLL_FREE_PAY = 255
	}

	/// <summary>
	/// Cashbox models as the currency model option holds them.
	/// </summary>
	public enum DBVCurrencyModelOption
	{
		StandardCashboxSI = 1,
		StandardTEBSSI = 170,
		StackerlessSI = 187,
		NoCashbox = 221,
		TEBS = 238
	}

	public enum MELMELIN_BoardTrackMode
	{
		STANDARD_MODE = 0
	}
}
