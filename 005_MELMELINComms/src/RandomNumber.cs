using System;
using System.Numerics;
using System.Security.Cryptography;

namespace MELMELIN.Comms
{
    /// <summary>
    /// Random bytes, primes and modular powers for the key exchange and the padding of encrypted
    /// packets. Primes stay below 2^31 when the exchange is limited to 32-bit keys, else below
    /// 2^63; the powers are taken with BigInteger, so no product overflows.
    /// </summary>
    internal class RandomNumber
    {
        private readonly RandomNumberGenerator source = RandomNumberGenerator.Create();

        public byte GetRNDbyte()
        {
            byte[] value = new byte[1];
            source.GetBytes(value);
            return value[0];
        }

        public ulong GenerateRandomNumber()
        {
            byte[] value = new byte[8];
            source.GetBytes(value);
            return BitConverter.ToUInt64(value, 0);
        }

        public ulong GeneratePrime(bool limit32bit)
        {
            ulong number = (GenerateRandomNumber() & (limit32bit ? 0x7FFFFFFFuL : 0x7FFFFFFFFFFFFFFFuL)) | 1;
            while (!IsPrime(number))
            {
                number += 2;
            }
            return number;
        }

        public ulong XpowYmodN(ulong x, ulong y, ulong n)
        {
            return (ulong)BigInteger.ModPow(x, y, n);
        }

        /// <summary>
        /// Miller-Rabin with five random bases.
        /// </summary>
        private bool IsPrime(ulong n)
        {
            if (n < 4)
            {
                return n > 1;
            }
            ulong odd = n - 1;
            int twos = 0;
            while ((odd & 1) == 0)
            {
                odd >>= 1;
                twos++;
            }
            for (int trial = 0; trial < 5; trial++)
            {
                ulong x = XpowYmodN(GenerateRandomNumber() % (n - 3) + 2, odd, n);
                bool composite = x != 1 && x != n - 1;
                for (int i = 1; i < twos && composite && x != 1; i++)
                {
                    x = (ulong)(BigInteger.Multiply(x, x) % n);
                    composite = x != n - 1;
                }
                if (composite)
                {
                    return false;
                }
            }
            return true;
        }
    }
}
