/*
 * Three payout modes as sbyte, two of them valued from character literals.
 */
namespace SharedEnumsComs;

public enum PAYOUT_MODE : sbyte
{
	TEST = (sbyte)0x19,
	PAYOUT_MD = (sbyte)'X',
	PAYOUT_WITHOUT_VALIDATION = (sbyte)'i'
}
