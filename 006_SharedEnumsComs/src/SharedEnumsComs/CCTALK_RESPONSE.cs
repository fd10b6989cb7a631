/*
 * Three CCTALK reply codes as sbyte: cct_ACK 0, cct_NACK 1, cct_BUSY 2.
 */
namespace SharedEnumsComs;

public enum CCTALK_RESPONSE : sbyte
{
   cct_ACK = 0,
   cct_NACK = 1,
   cct_BUSY = 2,
}
