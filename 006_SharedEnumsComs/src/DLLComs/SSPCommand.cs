/*
 * Holds one command and its reply as mutable properties: a header byte, parameter and response
 * byte buffers with their lengths, a generic response code, a timeout, a retry count and two key
 * arrays. The copy constructor duplicates every buffer element by element, so the copy and the
 * original share no arrays. Apart from ParameterData, the setters store the caller's array
 * reference directly.
 */
namespace DLLComs
{
	using System.Runtime.InteropServices;

	public class SSPCommand
	{
        string mCommandName;
        byte mCommandHeader;
        byte mCommandParameterLength;
        byte[] mCommandParameterData;
        byte[] mResponseData;
        SharedEnumsComs.SSP_COMMAND_RESPONSE mGenericResponse;		
		byte mResponseDataLength;
        bool mESSPCommand;
        int mTimeOut;
        byte mRetry;
        byte[] mBNVKey;
        System.UInt64[] SSPKey;

        /// <summary>
        /// The parameter buffer is always 256 bytes, but the key setters accept any array, so a
        /// source whose SSPKey has fewer than 2 entries or whose BNVKey has fewer than 6 makes this
        /// throw. Response bytes are bounded by both lengths because ResponseData accepts arrays of
        /// any size: excess bytes are dropped and missing ones stay zero.
        /// </summary>
        public SSPCommand(SSPCommand cmd)
        {

            mESSPCommand = cmd.mESSPCommand;
            mCommandName = cmd.mCommandName;
            mCommandHeader = cmd.mCommandHeader;
            mCommandParameterLength = cmd.mCommandParameterLength;

            mCommandParameterData = new byte[256];
            for (int j = 0; j < mCommandParameterData.Length; j++)
            {
                mCommandParameterData[j] = cmd.mCommandParameterData[j];
            }

            mResponseDataLength = cmd.mResponseDataLength;
            mResponseData = new byte[256];
            for (int j = 0; j < mResponseData.Length && j < cmd.mResponseData.Length; j++)
            {
                mResponseData[j] = cmd.mResponseData[j];
            }

            mGenericResponse = cmd.mGenericResponse;

            mTimeOut = cmd.mTimeOut;
            mRetry = cmd.mRetry;
            SSPKey = new System.UInt64[2];
            for (int j = 0; j < 2; j++)
            {
                SSPKey[j] = cmd.SSPKey[j];
            }

            mBNVKey = new byte[6];
            for (int j = 0; j < 6; j++)
            {
                mBNVKey[j] = cmd.mBNVKey[j];
            }

        }
        /// <summary>
        /// Starts with ESSPCommand false, timeout 1000, retry 3, zeroed 256-byte parameter and
        /// response buffers, and a two-word key of zeros.
        /// </summary>
        public SSPCommand()
        {

            mESSPCommand = false;
            mCommandParameterData = new byte[256];
            mResponseData = new byte[256];
            mTimeOut = 1000;
            mRetry = 3;
            SSPKey = new System.UInt64[2];
            mBNVKey = new byte[6];

            //this is not random - but enables the DLL to be tested
            mBNVKey[0] = 1;
            mBNVKey[1] = 2;
            mBNVKey[2] = 3;
            mBNVKey[3] = 4;
            mBNVKey[4] = 5;
            mBNVKey[5] = 6;

        }

        public byte Retry
        {
            get { return mRetry; }
            set { mRetry = value; }
        }

        /// <summary>
        /// Returns and stores the array itself, so changes made through either reference alter this
        /// command's key.
        /// </summary>
        public System.UInt64[] Command_SSPKey
        {
            get
            {
                return SSPKey;
            }
            set
            {
                SSPKey = value;
            }
        }

        public byte[] BNVKey
        {
            get
            {
                return mBNVKey;
            }
            set
            {
                mBNVKey = value;
            }
        }

        public int TimeOut
        {
            get
            {
                return mTimeOut;
            }
            set
            {
                mTimeOut = value;
            }
        }

        public bool ESSPCommand 
        {
            // MarshalAs U1 marshals the bool as a single byte when the property is used across a
            // native interop boundary.
            [return: MarshalAs (UnmanagedType.U1)]
            get { return mESSPCommand; }
            [param: MarshalAs (UnmanagedType.U1)]
            set { mESSPCommand = value; }
        }


        public SharedEnumsComs.SSP_COMMAND_RESPONSE GenericResponse
        {
            get { return mGenericResponse; }
            set { mGenericResponse = value; }
        }

		public string CommandName 
		{ 
			get{return mCommandName;}
			set{mCommandName = value;}
		}

        public byte[] ResponseData 
        {
          get{return mResponseData;}
            set{mResponseData = value;}
        }

        public byte[] ParameterData
        {
            get{ return mCommandParameterData; }
            // A null value is ignored and the old buffer kept. Otherwise value is copied into a
            // fresh 256-byte array, so shorter input leaves zeros at the end and input longer than
            // 256 bytes throws IndexOutOfRangeException. ParameterLength is not changed here.
            set
            {
                if (value != null)
                {
                    mCommandParameterData = new byte[256];
                    for (int i = 0; i < value.Length; i++)
                    {
                        mCommandParameterData[i] = value[i];
                    }
                }

            }
        }

		public byte ResponseDataLength 
		{ 
			get{return mResponseDataLength;}
			set{mResponseDataLength = value;}
		}
		public byte CommandHeader 
		{ 
			get{return mCommandHeader;}
			set{mCommandHeader = value;}
		}

		public byte ParameterLength 
		{ 
			get{return mCommandParameterLength;}
			set{mCommandParameterLength = value;}
		}
	}
}
