/*
 * Two int-backed byte-order choices, LITTLE implicitly 0 and BIG 1.
 */
namespace SharedEnumsComs;

public enum ENDIANNESS : int
{
	LITTLE,
	BIG
}
