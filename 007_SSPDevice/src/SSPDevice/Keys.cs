using System;
using HidLibrary;

namespace SSPDevice
{
    /// <summary>
    /// Holds the key material as fixed-size arrays. DefaultBNVKey and UserBNVKey are 6 bytes; the
    /// other three are 8 bytes.
    /// </summary>
    public class Keys
    {
        // default NV11 key
        private byte[]              mDefaultBNVKey;

        // user key for protected memory read
        private byte[]              mUserBNVKey;

        // DES Key to encrypt data.
        private byte[]              mDESKey;

        // user key for e_SSP memory
        private byte[]              mSSPInterKey;

        // device key for e_SSP memory
        private byte[]              mSSPDeviceKey;

        // slave's key
        public byte[]               SlaveKey;

        /***********************************
         *  Convert a ULong array into a   *
         *  byte array                     *
         ***********************************/
        private byte[] ConvertToByteArray(ulong value)
        {
            // BitConverter uses the machine's byte order, which is little-endian on usual Windows
            // hardware, so the low byte comes first.
            return BitConverter.GetBytes(value);
        }

        /***********************************
         *  Convert a string array into a  *
         *  byte array                     *
         ***********************************/
        private byte[] ConvertToByteArray(string value, int arrayCount, int convertNum)
        {
            // Reads arrayCount groups of convertNum hex digits, each group making one byte. Any
            // text after the last group is ignored. A non-hex character throws FormatException,
            // and text that is too short throws ArgumentOutOfRangeException.
            byte[] byteArray = new byte[arrayCount];
            int i = 0;
            int p = 0;

            for (i = 0; i < arrayCount; i++)
            {
                byteArray[i] = Convert.ToByte(value.Substring(p, convertNum), 16);
                p = convertNum + p;
            }

            return byteArray;
        }

        /***********************************
         *  Keys class constructor         *
         ***********************************/
        public Keys()
        {
            // The arrays are allocated once here; the property setters copy into them and never
            // replace them.
            mDefaultBNVKey = new byte[6];
            mUserBNVKey    = new byte[6];
            mDESKey        = new byte[8];
            mSSPDeviceKey  = new byte[8];
            mSSPInterKey   = new byte[8];
        }

        /*********************************************
         *  Set the Default BNV Key via a string in   *
         *  hex format.                               *
         ********************************************/
        public void SetDefaultBNVKey(string defaultKey)
        {
            byte[] byteArray;

            // One hex digit per byte, so each byte holds 0 to 15. For example, "ABC" is padded to
            // "000ABC" and gives the bytes 0,0,0,10,11,12.
            defaultKey = defaultKey.PadLeft(6, '0');  // make sure 6 bytes are setup
            byteArray  = ConvertToByteArray(defaultKey, 6, 1);
            DefaultBNVKey = byteArray;
        }

        /*********************************************
         *  Set the Default BNV Key via a byte array  *
         *  in hex format.                            *
         ********************************************/
        public void SetDefaultBNVKey(byte[] defaultKey)
        {
            DefaultBNVKey = defaultKey;
        }

        /*********************************************
         *  Set the User BNV Key via a string.        *
         ********************************************/
        public void SetUserBNVKey(string userKey)
        {
            byte[] byteArray;

            // Same layout as the default key: one hex digit per byte, padded on the left to six
            // digits. Only the first six digits of a longer string are used.
            userKey  = userKey.PadLeft(6, '0');  // make sure 6 bytes are setup
            byteArray = ConvertToByteArray(userKey, 6, 1);
            UserBNVKey = byteArray;
        }

        /*********************************************
         *  Set the User BNV Key via a byte.          *
         ********************************************/
        public void SetUserBNVKey(byte[] userKey)
        {
            UserBNVKey = userKey;
        }

        /*********************************************
         *  Set the DES Key via a string in hex       *
         *  format.                                   *
         ********************************************/
        public void SetDESKey(string desKey)
        {
            byte[] byteArray;

            // Two hex digits per byte. For example, "1" is padded to "0000000000000001" and gives
            // seven zero bytes followed by 1.
            desKey    = desKey.PadLeft(16, '0'); // make sure 8 bytes are setup
            byteArray = ConvertToByteArray(desKey, 8, 2);
            DESKey    = byteArray;
        }

        /*********************************************
         *  Set the DES Key via a byte array in hex   *
         *  format.                                   *
         ********************************************/
        public void SetDESKey(byte[] desKey)
        {
            DESKey = desKey;
        }

        /*********************************************
         *  Set the inter key via an unsigned         *
         *  long value.                               *
         ********************************************/
        public void SetSSPInterKey(ulong interKey)
        {
            byte[] byteArray;

            // Gives 8 bytes in machine byte order, so on a little-endian machine 0x0102 is stored
            // as 02,01,0,0,0,0,0,0.
            byteArray    = BitConverter.GetBytes(interKey);
            SSPInterKey  = byteArray;
        }

        /*********************************************
         *  Set the inter key via an string value.    *
         ********************************************/        
        public void SetSSPInterKey(string interKey)
        {
            byte[] byteArray;

            interKey    = interKey.PadLeft(16, '0'); // make sure 8 bytes are setup
            byteArray   = ConvertToByteArray(interKey, 8, 2);
            SSPInterKey = byteArray;
        }

        /*********************************************
         *  Set the inter key via a byte array.       *
         ********************************************/
        public void SetSSPInterKey(byte[] interKey)
        {
            SSPInterKey = interKey;
        }

        /*********************************************
         *  Set the SSP device key via an unsigned    *
         *  long value.                               *
         ********************************************/
        public void SetSSPDeviceKey(ulong deviceKey)
        {
            byte[] byteArray;

            byteArray      = BitConverter.GetBytes(deviceKey);
            SSPDeviceKey   = byteArray;
        }

        /*******************************************
         *  Set the SSP device key via a string.   *
         ********************************************/
        public void SetSSPDeviceKey(string deviceKey)
        {
            byte[] byteArray;

            deviceKey    = deviceKey.PadLeft(16, '0'); // make sure 8 bytes are setup
            byteArray    = ConvertToByteArray(deviceKey, 8, 2);
            SSPDeviceKey = byteArray;
        }

        /*********************************************
        *  Set the SSP device key via aa byte array. *
        ********************************************/
        public void SetSSPDeviceKey(byte[] deviceKey)
        {
            SSPDeviceKey = deviceKey;
        }

        /*********************************************
         *  The keys as the setters take them, one    *
         *  dash-separated hex part per byte.         *
         *********************************************/
        public string GetSSPDeviceKey()
        {
            return BitConverter.ToString(mSSPDeviceKey);
        }

        public string GetCCT_DESKey()
        {
            return BitConverter.ToString(mDESKey);
        }

        public string GetCCT_DefKey()
        {
            return string.Join("-", Array.ConvertAll(mDefaultBNVKey, b => b.ToString("X")));
        }

        public string GetCCT_CustKey()
        {
            return string.Join("-", Array.ConvertAll(mUserBNVKey, b => b.ToString("X")));
        }

        /*********************************************
         *  Get the ESSP masked encryption key        *
         *********************************************/
        public ulong[] GetESSPKey()
        {
            // Element 0 is the device key and element 1 is the inter key. Each is read back with
            // BitConverter, so both use machine byte order.
            ulong[] key = new ulong[2];

            key[0] = BitConverter.ToUInt64(mSSPDeviceKey, 0);
            key[1] = BitConverter.ToUInt64(mSSPInterKey, 0);

            return key;
        }

        /*********************************************
         *  Property for the Default BNV Key          *
         ********************************************/
        public byte[] DefaultBNVKey
        {
            get { return mDefaultBNVKey; }
            set
            {
                // An array of any other length is ignored without an error, and the old key stays.
                // A null value throws NullReferenceException.
                if (value.Length == 6)
                {
                    for (int i = 0; i < 6; i++)
                    {
                        // The bytes are copied in, so changing the caller's array later does not
                        // change the key. The getter, however, returns the internal array itself.
                        mDefaultBNVKey[i] = value[i];
                    }
                }
            }
        }

        /*********************************************
         *  Property for the User BNV Key             *
         ********************************************/
        public byte[] UserBNVKey
        {
            get { return mUserBNVKey; }
            set
            {
                if (value.Length == 6)
                {
                    for (int i = 0; i < 6; i++)
                    {
                        mUserBNVKey[i] = value[i];
                    }
                }
            }
        }

        /*********************************************
         *  Property for the DES Key                  *
         ********************************************/
        public byte[] DESKey
        {
            get { return mDESKey; }
            set 
            {
                if (value.Length == 8)
                {
                    for (int i = 0; i < 8; i++)
                    {
                        mDESKey[i] = value[i];
                    }
                }
            }
        }

        /*********************************************
         *  Property for the inter key                *
         ********************************************/
        public byte[] SSPInterKey
        {
            get { return mSSPInterKey; }
            set
            {
                if (value.Length == 8)
                {
                    for (int i = 0; i < 8; i++)
                    {
                        mSSPInterKey[i] = value[i];
                    }
                }
            }
        }

        /*********************************************
         *  Property for the SSP device key           *
         ********************************************/
        public byte[] SSPDeviceKey
        {
            get { return mSSPDeviceKey; }
            set
            {
                if (value.Length == 8)
                {
                    for (int i = 0; i < 8; i++)
                    {
                        mSSPDeviceKey[i] = value[i];
                    }
                }
            }
        }
    }
}
