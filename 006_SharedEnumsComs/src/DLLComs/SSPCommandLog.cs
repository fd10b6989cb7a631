/*
 * Stores one log record as a set of independent get/set properties: an address byte, send and
 * receive times, reply time, device and port names, a record number, timestamps, and packet text
 * in plain and encrypted form. No property validates or derives any other, so each value is
 * whatever the caller last assigned.
 */
namespace DLLComs
{
    public class SSPCommandLog
    {
        byte mAddress;
        /// <summary>
        /// Typed as System.ValueType, so the DateTime stored here is boxed. Readers must cast it
        /// back to DateTime, and the setter accepts any value type, not only dates.
        /// </summary>
        System.ValueType mRxDateTime;
        System.ValueType mTxDateTime;
        /// <summary>
        /// Reply time and the two timestamps are kept as preformatted strings, so they must be
        /// parsed before any time arithmetic.
        /// </summary>
        string mReplyTime;
        string mDevice;
        string mPortName;
        int mRecordNumber;
        string mCommandName;
        string mTxTimeStamp;
        string mRxTimeStamp;
        string mRxPacketPlain;
        string mTxPacketPlain;
        string mRxPacketEncrypted;
        string mTxPacketEncrypted;

        /// <summary>
        /// Both times start at the moment of construction and the record number at 0; each string
        /// property is null until set.
        /// </summary>
        public SSPCommandLog()
        {
            mRecordNumber = 0;
            mRxDateTime = System.DateTime.Now;
            mTxDateTime = System.DateTime.Now;
        }

        public byte Address
        {
            get
            {
                return mAddress;
            }
            set
            {
                mAddress = value;
            }
        }



        /// <summary>
        /// Casting the result with (System.DateTime) unboxes it, and throws InvalidCastException if
        /// a value of another type was assigned.
        /// </summary>
        public System.ValueType RxDateTime
        {
            get
            {
                return mRxDateTime;
            }
            set
            {
                mRxDateTime = value;
            }
        }

        public System.ValueType TxDateTime
        {
            get
            {
                return mTxDateTime;
            }
            set
            {
                mTxDateTime = value;
            }
        }
        public string ReplyTime
        {
            get
            {
                return mReplyTime;
            }
            set
            {
                mReplyTime = value;
            }
        }

        public string Device
        {
            get
            {
                return mDevice;
            }
            set
            {
                mDevice = value;
            }
        }

        public string PortName
        {
            get
            {
                return mPortName;
            }
            set
            {
                mPortName = value;
            }
        }

        public int RecordNumber
        {
            get
            {
                return mRecordNumber;
            }
            set
            {
                mRecordNumber = value;
            }
        }

        public string CommandName
        {
            get
            {
                return mCommandName;
            }
            set
            {
                mCommandName = value;
            }
        }

        public string TxTimeStamp
        {
            get
            {
                return mTxTimeStamp;
            }
            set
            {
                mTxTimeStamp = value;
            }
        }

        public string RxTimeStamp
        {
            get
            {
                return mRxTimeStamp;
            }
            set
            {
                mRxTimeStamp = value;
            }
        }

        public string RxPacketPlain
        {
            get
            {
                return mRxPacketPlain;
            }
            set
            {
                mRxPacketPlain = value;
            }
        }


        public string TxPacketPlain
        {
            get
            {
                return mTxPacketPlain;
            }
            set
            {
                mTxPacketPlain = value;
            }
        }


        public string RxPacketEncrypted
        {
            get
            {
                return mRxPacketEncrypted;
            }
            set
            {
                mRxPacketEncrypted = value;
            }
        }


        public string TxPacketEncrypted
        {
            get
            {
                return mTxPacketEncrypted;
            }
            set
            {
                mTxPacketEncrypted = value;
            }
        }

    }
}
