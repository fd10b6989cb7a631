/*
 * Two protocol choices as sbyte: mode_SSP at 0, mode_CCTALK at 1.
 */
namespace SharedEnumsComs;

public enum PROTOCOL_MODE : sbyte
{
	mode_SSP = 0,
	mode_CCTALK = 1,
}
