/*
 * Three serial data modes, numbered implicitly 0 to 2 in declaration order.
 */
namespace SharedEnumsComs;

public enum SERIAL_DATA_MODE : int
{
   SSP_PACKET,
   BULK_DATA,
   DUMP_RX,
}
