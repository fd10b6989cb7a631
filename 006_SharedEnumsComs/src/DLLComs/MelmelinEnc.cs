/*
 * Encrypts and decrypts a caller's buffer in place with AES (Rijndael with a 128-bit block) in ECB
 * mode and no padding, and computes 16-bit CRC values over a byte range. Each cipher operation
 * comes in two overloads. One takes the key as raw bytes; the other takes two 64-bit words and
 * unpacks them low byte first into a sixteen-byte key. The two CRC methods run the same
 * shift-and-XOR loop and differ only in their starting value.
 */
namespace DLLComs
{
	using System.Security.Cryptography;
	/// <summary>
	/// Has no fields, so one instance can serve any number of calls; every method builds its own
	/// RijndaelManaged and transform objects.
	/// </summary>
	public class MelmelinEnc
	{
        /// <summary>
        /// Decrypts the first size bytes of block using a key given as two 64-bit words, and
        /// returns the same block array it was given. key needs at least two elements. The cipher
        /// works only on whole 16-byte blocks and adds or strips no padding bytes.
        /// </summary>
        public byte[] DecryptFileBlock ( byte[] block, ulong[] key, uint size)
        {

            RijndaelManaged lRijndaelManaged;
            lRijndaelManaged = new RijndaelManaged ();
            int lintLoop = 0;

            // Construct the Initialisation Vector -blank
            byte[] lbytIV = new byte[16];
            // The array is already zero on creation. ECB mode does not use an IV, so these zero
            // bytes do not change the result.
            for (lintLoop = 0; (lintLoop <= 15); lintLoop++)
            {
                lbytIV [lintLoop] = 0;
            }

            // Construct the key
            byte[] lbytKey = new byte[16];
            int lintKeyPoint = 0;

            // Unpacks key[0] low byte first, because the byte cast keeps only the lowest eight
            // bits of each shift. For example, key[0] = 0x0102030405060708 gives bytes 08 07 06 05
            // 04 03 02 01 in positions 0 to 7; lintKeyPoint advances in step with lintLoop.
            for (lintLoop = 0; (lintLoop <= 7); lintLoop++)
            {
                lbytKey [lintKeyPoint] =
                    (byte) (key [0] >> (lintLoop * 8));
                lintKeyPoint++;
            }

            // key[1] fills positions 8 to 15 in the same low-byte-first order, completing the
            // 16-byte key that matches KeySize 128.
            for (lintLoop = 0; (lintLoop <= 7); lintLoop++)
            {
                lbytKey [lintLoop + 8] =
                    (byte) (key [1] >> (lintLoop * 8));
            }


            // Define the encryption policy
            lRijndaelManaged.KeySize = 128;
            lRijndaelManaged.BlockSize = 128;
            // ECB transforms each 16-byte block on its own with no chaining, so any block of a
            // buffer can be decrypted independently of the others.
            lRijndaelManaged.Mode = CipherMode.ECB;
            // Without padding the output is the same length as the input, which is what lets the
            // result take the place of the original bytes in block.
            lRijndaelManaged.Padding = PaddingMode.None;

            // Create the decryptor and transforms
            var lTransform =
                lRijndaelManaged.CreateDecryptor (lbytKey,
                lbytIV);

            // Decrypt the block
            var lCryptoStream =
                new CryptoStream ((System.IO.Stream)
                new System.IO.MemoryStream (block), lTransform, CryptoStreamMode.Read);

            // Reads the plaintext straight into block, so the caller's array is overwritten and
            // the returned reference is the array that was passed in.
            lCryptoStream.Read (block, 0, (int)size);

            // Send back the completed block
            return block;

        }

        /// <summary>
        /// Same steps as the ulong[] overload, except that key goes to the cipher unchanged instead
        /// of being built from two 64-bit words.
        /// </summary>
        public byte[] DecryptFileBlock ( byte[] block, byte[] key, uint size)
        {

            RijndaelManaged lRijndaelManaged;
            lRijndaelManaged = new RijndaelManaged ();
            int lintLoop = 0;

            // Construct the Initialisation Vector -blank
            byte[] lbytIV = new byte[16];
            for (lintLoop = 0; (lintLoop <= 15); lintLoop++)
            {
                lbytIV [lintLoop] = 0;
            }

            // Define the encryption policy
            lRijndaelManaged.KeySize = 128;
            lRijndaelManaged.BlockSize = 128;
            lRijndaelManaged.Mode = CipherMode.ECB;
            lRijndaelManaged.Padding = PaddingMode.None;

            // Create the decryptor and transforms
            var lTransform =
                lRijndaelManaged.CreateDecryptor (key,
                lbytIV);

            // Decrypt the block
            var lCryptoStream =
                new CryptoStream ((System.IO.Stream)
                new System.IO.MemoryStream (block), lTransform, CryptoStreamMode.Read);

            lCryptoStream.Read (block, 0, (int)size);

            // Send back the completed block
            return block;

        }

        /// <summary>
        /// Encrypts the first size bytes of block with a key unpacked from two 64-bit words exactly
        /// as in the matching DecryptFileBlock, so the two calls invert each other for the same key
        /// array. The ciphertext is copied over block, and block is returned.
        /// </summary>
        public byte[] EncryptFileBlock ( byte[] block, ulong[] key, uint size)
        {

            uint lintCounter = 0;

            RijndaelManaged lRijndaelManaged;
            lRijndaelManaged = new RijndaelManaged ();

            // Construct the key
            byte[] lbytKey = new byte[16];
            int lintKeyPoint = 0;
            int lintLoop;
            lintLoop = 0;
            // This unpacking must stay identical to the decrypt overload, or blocks encrypted here
            // will not decrypt there.
            for (lintLoop = 0; (lintLoop <= 7); lintLoop++)
            {
                lbytKey [lintKeyPoint] =
                    (byte) (key [0] >> (lintLoop * 8));
                lintKeyPoint++;
            }

            for (lintLoop = 0; (lintLoop <= 7); lintLoop++)
            {
                lbytKey [lintLoop + 8] =
                    (byte) (key [1] >> (lintLoop * 8));
            }

            // Construct the Initialisation Vector -blank
            byte[] lbytIV = new byte[16];
            for (lintLoop = 0; (lintLoop <= 15); lintLoop++)
            {
                lbytIV [lintLoop] = 0;
            }

            // Define the encryption policy
            lRijndaelManaged.KeySize = 128;
            lRijndaelManaged.BlockSize = 128;
            lRijndaelManaged.Mode = CipherMode.ECB;
            lRijndaelManaged.Padding = PaddingMode.None;

            // Create the encryptor and transforms
            var lTransform =
                lRijndaelManaged.CreateEncryptor (lbytKey,
                lbytIV);

            // Encrypt the block
            var lMemoryStream = new System.IO.MemoryStream ();
            // Writes through a CryptoStream into a growable MemoryStream. The result is copied out
            // afterwards rather than written over block while block is still the input.
            var lCryptoStream =
                new CryptoStream (lMemoryStream,
                lTransform, CryptoStreamMode.Write);

            lCryptoStream.Write (block, 0, (int)size);
            // FlushFinalBlock completes the transform before ToArray reads the output. With
            // PaddingMode.None, an input length that is not a multiple of 16 makes this call throw
            // a CryptographicException.
            lCryptoStream.FlushFinalBlock ();

            var lbytOutStream = lMemoryStream.ToArray ();

            // Place the encrypted result back into the block
            lintCounter = 0;
            // The guard is needed because a do-while body always runs once: with size 0 the output
            // array is empty and reading its element 0 would throw. For size 0, block comes back
            // unchanged.
            if (0 < size)
            {
                do
                {
                    // Only the first size bytes are replaced; any bytes of block beyond size keep
                    // their previous values.
                    block [lintCounter] =
                        lbytOutStream [lintCounter];
                    lintCounter++;

                }while (lintCounter < size);
            }

            // Send back the completed block
            return block;

        }

        /// <summary>
        /// Same as the ulong[] EncryptFileBlock except that key is used as given rather than
        /// unpacked.
        /// </summary>
        public byte[] EncryptFileBlock ( byte[] block, byte[] key, uint size)
        {

            uint lintCounter = 0;

            RijndaelManaged lRijndaelManaged;
            lRijndaelManaged = new RijndaelManaged ();
            int lintLoop;

            // Construct the Initialisation Vector -blank
            byte[] lbytIV = new byte[16];
            for (lintLoop = 0; (lintLoop <= 15); lintLoop++)
            {
                lbytIV [lintLoop] = 0;
            }

            // Define the encryption policy
            lRijndaelManaged.KeySize = 128;
            lRijndaelManaged.BlockSize = 128;
            lRijndaelManaged.Mode = CipherMode.ECB;
            lRijndaelManaged.Padding = PaddingMode.None;

            // Create the encryptor and transforms
            var lTransform =
                lRijndaelManaged.CreateEncryptor (key,
                lbytIV);

            // Encrypt the block
            var lMemoryStream = new System.IO.MemoryStream ();
            var lCryptoStream =
                new CryptoStream (lMemoryStream,
                lTransform, CryptoStreamMode.Write);

            lCryptoStream.Write (block, 0, (int)size);
            lCryptoStream.FlushFinalBlock ();

            var lbytOutStream = lMemoryStream.ToArray ();

            // Place the encrypted result back into the block
            lintCounter = 0;
            if (0 < size)
            {
                do
                {
                    block [lintCounter] =
                        lbytOutStream [lintCounter];
                    lintCounter++;

                }while (lintCounter < size);
            }

            // Send back the completed block
            return block;

        }
        #region CRC calc

      //calculate CRC
        public ushort CalculateCRC ( byte[] data, uint offset, uint size)
        {

            // Starts from 0xFFFF and folds in each byte from offset to offset+size-1. Each byte is
            // XORed into the high half of the register and then put through eight shift steps. An
            // empty range returns 0xFFFF unchanged.
            ushort CRC_IV = 65535;
            uint pae;
            // dataend is exclusive. If offset + size wraps past uint.MaxValue, dataend ends up
            // below offset and the loop is skipped, returning the seed. Otherwise data must hold
            // at least offset+size bytes.
            uint dataend = size + offset;

            pae = offset;

            if (offset < dataend)
            {
                do
                {

                    // Example: with the register at 0xFFFF and a data byte 0x00, the XOR leaves
                    // 0xFFFF. The first step below then sees the top bit set and shifts to 0xFFFE;
                    // the bit pushed into bit 16 is dropped by the ushort cast. XORing 0x8005 then
                    // gives 0x7FFB.
                    CRC_IV = (ushort)( ( (uint)data [pae] << 8 ) ^
                        (uint)CRC_IV );
                    // Eight copies of this test, shift and XOR step follow, one per bit of the
                    // byte, highest bit first. All eight are needed for the whole byte to be
                    // folded in before the next one.
                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    // Advances only after all eight steps, so each byte in the range is folded in
                    // exactly once.
                    pae++;

                }while (pae < dataend);
            }

            return CRC_IV;

        }

        // Calculate CRC starting from a seed of 15
        public ushort CalculateCRC_EXOR ( byte[] data, uint offset,
            uint size)
        {

            // Only the starting value differs from CalculateCRC, so results from the two methods
            // are not interchangeable. An empty or wrapped range returns 15.
            ushort CRC_IV = 15;
            uint pae;
            uint dataend = size + offset;

            pae = offset;

            if (offset < dataend)
            {
                do
                {

                    // Example: a first byte of 0x12 with the seed gives 0x1200 ^ 0x000F = 0x120F
                    // before the eight shift steps.
                    CRC_IV = (ushort)( ( (uint)data [pae] << 8 ) ^
                        (uint)CRC_IV );
                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );

                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );

                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );

                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    if ((CRC_IV & 0x8000) != 0)
                    {
                        CRC_IV =
                            (ushort)( ( CRC_IV << 1 ) ^ 0x8005 );
                    }

                    else
                    {
                        CRC_IV = (ushort)( CRC_IV << 1 );
                    }

                    pae++;

                }while (pae < dataend);
            }

            return CRC_IV;

        }

        #endregion CRC calc
    }
}
