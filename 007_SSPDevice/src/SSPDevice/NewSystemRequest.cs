/*
 * Holds one request and its outcome: the request kind, payout mode and route, per-sub-request
 * country, value and level arrays, the command and payout responses, the last reject code, and the
 * raw message and reply bytes. Every property is a plain get and set with no checks. The arrays
 * are handed out by reference, so a caller writing Value[i] changes this object.
 * NumberOfSubRequests is a separate counter, and nothing ties it to the array lengths.
 */
namespace SSPDevice
{
    public class NewSystemRequest
    {
        private NEW_REQUEST mNewRequest;
        /// <summary>
        /// The constructor gives Value, Level and Country 100 slots each; the setters can replace
        /// any of them with an array of another length.
        /// </summary>
        private uint[] mValue;
        private ushort[] mLevel;
        private string[] mCountry;
        private int mNumberOfSubRequests;
        private PAYOUT_MODE mPayMode;
        private SSP_COMMAND_RESPONSE mRequestResponse;
        private PAYOUT_RESPONSE mPayResponse;
        private PAYOUT_ROUTE mRoute;
        /// <summary>
        /// Stored as given, with no check against NumberOfSubRequests or the array lengths.
        /// </summary>
        private int mSelectedIndex;
        private SSP_REJECT_CODE mLastRejectCode;
        /// <summary>
        /// Both byte arrays stay null until assigned, so readers must allow for null.
        /// </summary>
        private byte[] mMessageBytes;
        private byte[] mMessageReplyBytes;

        /// <summary>
        /// Allocates 100 slots in each array and sets the reject code to the enum value 0. The
        /// enums left unset here also start at their value 0.
        /// </summary>
        public NewSystemRequest()
        {
            this.mCountry = new string[0x64];
            this.mValue = new uint[0x64];
            this.mLevel = new ushort[0x64];
            this.mNumberOfSubRequests = 0;
            this.mLastRejectCode = (SSP_REJECT_CODE)0;
        }

        public SSP_REJECT_CODE LastRejectCode
        {
            get
            {
                return this.mLastRejectCode;
            }
            set
            {
                this.mLastRejectCode = value;
            }
        }

        public SSP_COMMAND_RESPONSE RequestResponse
        {
            get
            {
                return this.mRequestResponse;
            }
            set
            {
                this.mRequestResponse = value;
            }
        }

        public PAYOUT_ROUTE Route
        {
            get
            {
                return this.mRoute;
            }
            set
            {
                this.mRoute = value;
            }
        }

        public PAYOUT_RESPONSE PayResponse
        {
            get
            {
                return this.mPayResponse;
            }
            set
            {
                this.mPayResponse = value;
            }
        }

        public PAYOUT_MODE PayMode
        {
            get
            {
                return this.mPayMode;
            }
            set
            {
                this.mPayMode = value;
            }
        }

        public NEW_REQUEST NewRequest
        {
            get
            {
                return this.mNewRequest;
            }
            set
            {
                this.mNewRequest = value;
            }
        }

        public int SelectedIndex
        {
            get
            {
                return this.mSelectedIndex;
            }
            set
            {
                this.mSelectedIndex = value;
            }
        }

        public int NumberOfSubRequests
        {
            get
            {
                return this.mNumberOfSubRequests;
            }
            set
            {
                this.mNumberOfSubRequests = value;
            }
        }

        /// <summary>
        /// Replacing this array can leave it with a different length from Value and Level.
        /// </summary>
        public string[] Country
        {
            get
            {
                return this.mCountry;
            }
            set
            {
                this.mCountry = value;
            }
        }

        public uint[] Value
        {
            get
            {
                return this.mValue;
            }
            set
            {
                this.mValue = value;
            }
        }

        public ushort[] Level
        {
            get
            {
                return this.mLevel;
            }
            set
            {
                this.mLevel = value;
            }
        }

        public byte[] MessageBytes
        {
            get
            {
                return this.mMessageBytes;
            }
            set
            {
                this.mMessageBytes = value;
            }
        }

        public byte[] MessageReplyBytes
        {
            get
            {
                return this.mMessageReplyBytes;
            }
            set
            {
                this.mMessageReplyBytes = value;
            }
        }
    }
}
