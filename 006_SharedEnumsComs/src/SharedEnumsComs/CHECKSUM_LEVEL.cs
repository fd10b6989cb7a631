/*
 * Three checksum choices as sbyte: 16-bit CRC, 16-bit sum, 8-bit sum.
 */
namespace SharedEnumsComs;

public enum CHECKSUM_LEVEL : sbyte
{
   chk_16_bit_CRC = 0,
   chk_16_bit_SUM = 1,
   chk_8_bit_SUM = 2,
}
