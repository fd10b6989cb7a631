/*
 * Four byte-backed command access levels, from PUBLIC 0 through DEPRECATED 3.
 */
namespace SharedEnumsComs;

public enum SSP_COMMAND_ACCESS : byte
{
	PUBLIC,
	INTERNAL,
	HIDDEN,
	DEPRECATED,
}
