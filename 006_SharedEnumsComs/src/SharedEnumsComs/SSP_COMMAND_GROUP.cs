/*
 * Twelve byte-backed command groups, from ALL at 0 through UNKNOWN at 11.
 */
namespace SharedEnumsComs;

public enum SSP_COMMAND_GROUP : byte
{
	ALL,
	GENERIC,
	BNV,
	PAYOUT,
	ESSP_KEY,
	COIN,
	BARCODE,
	COMMUNICATION,
	TEBS,
	TITO,
	CLOCK,
	UNKNOWN,
}
