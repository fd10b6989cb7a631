/*
 * Builds the host half of a Diffie-Hellman style key exchange over 64-bit integers, keeping every
 * value in the public eSSPKeys array. GetKeyData makes two random probable primes. It stores the
 * smaller in slot 0 as the base and the larger in slot 1 as the modulus. It then picks a random
 * exponent for slot 3 and stores base^exponent mod modulus in slot 2. After a caller puts a value
 * in slot 4, CreateSSPHostEncryptionKey raises it to the slot 3 exponent and stores the result in
 * slot 6, so GetKeyData must run first.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Cryptography;

namespace DLLComs
{
    public class eSSP
    {
        /// <summary>
        /// One shared cryptographic generator feeds every random value drawn in this class.
        /// </summary>
        private static readonly RandomNumberGenerator RandomSource = RandomNumberGenerator.Create();

        /// <summary>
        /// Eight slots: 0 base, 1 modulus, 2 host intermediate value, 3 host exponent, 4 input to
        /// the final key, 6 final key. Slots 5 and 7 are not touched here.
        /// </summary>
        public ulong[] eSSPKeys;
        private ulong GeneratePrime()
        {
            // Masking to 31 bits keeps candidates small, so two residues multiplied together stay
            // well inside a ulong.
            ulong nNumber = GenerateRandomNumber() & 0x7FFFFFFFuL;
            if ((nNumber & 1) == 0L)
            {
                nNumber++;
            }

            // Steps through odd numbers only, two at a time, until one passes five Miller-Rabin
            // rounds.
            if (MillerRabin(nNumber, 5u) == SharedEnumsComs.primality.NotPrime)
            {
                do
                {
                    nNumber += 2L;
                } while (MillerRabin(nNumber, 5u) == SharedEnumsComs.primality.NotPrime);
            }
            return nNumber;
        }
        /// <summary>
        /// Returns Prime only after the given number of random bases all pass. The first failing
        /// base returns NotPrime, and zero trials return Prime.
        /// </summary>
        private static SharedEnumsComs.primality MillerRabin(ulong n, uint trials)
        {
            uint trial = 0u;
            if (trial < trials)
            {
                // The modulo plus 2 puts each base in the range 2 to n-1.
                ulong range = n - 2;
                while (SingleMillerRabin(n, GenerateRandomNumber() % range + 2) != SharedEnumsComs.primality.NotPrime)
                {
                    trial++;
                    if (trial >= trials)
                    {
                        return SharedEnumsComs.primality.Prime;
                    }
                }
                return SharedEnumsComs.primality.NotPrime;
            }
            return SharedEnumsComs.primality.Prime;
        }
        /// <summary>
        /// Writes n-1 as 2^twos times an odd part. For n = 13, 12 = 2^2 * 3, so twos is 2 and
        /// oddPart is 3. An even n gives an odd n-1 and falls through to NotPrime.
        /// </summary>
        private static SharedEnumsComs.primality SingleMillerRabin(ulong n, ulong a)
        {
            ulong nMinusOne = n - 1;
            ulong oddPart = nMinusOne;
            uint twos = 0u;
            if ((oddPart & 1) == 0L)
            {
                do
                {
                    twos++;
                    oddPart >>= 1;
                } while ((oddPart & 1) == 0L);
                if (twos != 0)
                {
                    // Square-and-multiply computes a^oddPart mod n.
                    ulong exponent = oddPart;
                    ulong power = a;
                    ulong witness = 1uL;
                    if (oddPart != 0L)
                    {
                        do
                        {
                            if ((exponent & 1) != 0L)
                            {
                                witness = witness * power % n;
                            }
                            power = power * power % n;
                            exponent >>= 1;
                        } while (exponent != 0L);
                    }
                    // A result of 1 or n-1 passes at once. Otherwise the value is squared up to
                    // twos-1 times, looking for n-1.
                    ulong square = witness;
                    if (witness == 1L)
                    {
                        return SharedEnumsComs.primality.Prime;
                    }

                    if (witness == nMinusOne)
                    {
                        return SharedEnumsComs.primality.Prime;
                    }

                    uint round = 1u;
                    if (1u < twos)
                    {
                        do
                        {
                            square = square * square % n;
                            if (square == 1L)
                            {
                                return SharedEnumsComs.primality.NotPrime;
                            }

                            if (square == nMinusOne)
                            {
                                return SharedEnumsComs.primality.Prime;
                            }

                            round++;
                        } while (round < twos);
                    }

                    // No squaring reached n-1, so a is a witness that n is composite.
                    return SharedEnumsComs.primality.NotPrime;
                }
            }
            return SharedEnumsComs.primality.NotPrime;
        }
        private static ulong GenerateRandomNumber()
        {
            uint mixed = (uint)GetRandomUInt64() ^ 0xB3B06C3u;
            // Adds a second 64-bit draw to the first draw's low 32 bits, XORed and rotated left by
            // 7. The sum wraps modulo 2^64.
            return GetRandomUInt64() + (mixed >> 25 | mixed << 7);
        }
        private static ulong GetRandomUInt64()
        {
            byte[] buffer = new byte[8];
            RandomSource.GetBytes(buffer);
            return BitConverter.ToUInt64(buffer, 0);
        }
        /// <summary>
        /// Square-and-multiply: for 3^5 mod 7, y = 101b gives result 3, then 3 * 4 = 12 mod 7 = 5.
        /// </summary>
        private static ulong XpowYmodN(ulong x, ulong y, ulong N)
        {
            ulong result = 1uL;
            ulong power = x;
            if (y != 0L)
            {
                do
                {
                    if ((y & 1) != 0L)
                    {
                        result = result * power % N;
                    }

                    power = power * power % N;
                    y >>= 1;
                } while (y != 0L);
            }
            return result;
        }
        /// <summary>
        /// Needs base and modulus already in slots 0 and 1, and returns -1 if either is zero.
        /// </summary>
        private int CreateHostInterKey()
        {
            if ((eSSPKeys[0] != 0L) && (eSSPKeys[1] != 0L))
            {
                // A fresh 31-bit exponent, which can be zero, in which case slot 2 becomes 1.
                ulong nNumber = GenerateRandomNumber() & 0x7FFFFFFFuL;
                eSSPKeys[3] = nNumber;
                ulong[] keys = eSSPKeys;
                ulong result = 1L;
                ulong modulus = keys[1];
                ulong exponent = keys[3];
                ulong power = keys[0];
                if (keys[3] != 0L)
                {
                    do
                    {
                        if ((exponent & 1) != 0L)
                        {
                            result = result * power % modulus;
                        }

                        power = power * power % modulus;
                        exponent >>= 1;
                    } while (exponent != 0L);
                }
                // Slot 2 holds base^exponent mod modulus.
                keys[2] = result;
                return 0;
            }
            return -1;
        }
        [return: MarshalAs(UnmanagedType.U1)]
        private bool InitiateSSPHostKey()
        {
            eSSPKeys[0] = GeneratePrime();
            eSSPKeys[1] = GeneratePrime();
            ulong[] keys = eSSPKeys;
            ulong first = keys[0];
            ulong second = keys[1];
            // Sorting the two primes keeps the base below the modulus.
            if (first > second)
            {
                ulong swap = first;
                keys[0] = second;
                eSSPKeys[1] = swap;
            }
            bool result;
            if (CreateHostInterKey() != -1)
            {
                result = true;
            }
            else
            {
                result = false;
            }
            return result;
        }
        public eSSP()
        {
            // Slots start at zero, so the key methods have nothing to work with before GetKeyData
            // runs.
            eSSPKeys = new ulong[8];
        }
        /// <summary>
        /// Reads the modulus from slot 1, the exponent from slot 3 and the input value from slot 4.
        /// Nothing in this class writes slot 4, so a caller must set it first.
        /// </summary>
        public ulong CreateSSPHostEncryptionKey()
        {
            ulong[] keys = eSSPKeys;
            ulong result = 1L;
            ulong modulus = keys[1];
            ulong exponent = keys[3];
            ulong power = keys[4];
            if (keys[3] != 0L)
            {
                do
                {
                    if ((exponent & 1) != 0L)
                    {
                        result = result * power % modulus;
                    }

                    power = power * power % modulus;
                    exponent >>= 1;
                } while (exponent != 0L);
            }
            keys[6] = result;
            return eSSPKeys[6];
        }
        /// <summary>
        /// Makes new primes and a new exponent on every call, then returns the same live array
        /// rather than a copy.
        /// </summary>
        public ulong[] GetKeyData()
        {
            InitiateSSPHostKey();
            return eSSPKeys;
        }
    }
}
