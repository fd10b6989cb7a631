/*
 * Lists three serial data modes, with SSP_PACKET as the zero default.
 */
namespace SSPComs
{
    public enum SERIAL_DATA_MODE
    {
        SSP_PACKET = 0,
        BULK_DATA = 1,
        DUMP_RX = 2,
    }
}
