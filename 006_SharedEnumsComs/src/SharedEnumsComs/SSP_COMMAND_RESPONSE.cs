namespace SharedEnumsComs;

public enum SSP_COMMAND_RESPONSE : byte
{
	OK = 0xF0,
	COMMAND_NOT_KNOWN = 0xF2,
	WRONG_PARAMETERS = 0xF3,
	PARAMETER_OUT_OF_RANGE = 0xF4,
	CANNOT_PROCESS_COMMAND = 0xF5,
	SOFTWARE_ERROR = 0xF6,
	FAIL = 0xF8,
	HEADER_FAIL = 0xF9,
	KEY_NOT_SET = 0xFA,
	//virtual responses
	TIME_OUT = 1,
	PORT_ERROR = 2,
	PORT_CLOSED = 3,
	// a reply that carries warning information; the options tab counts it as read
	SSP_RESPONSE_WITH_WARNING_INFO = 4,
}
