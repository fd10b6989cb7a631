/*
 * Describes one transaction identified by a table index, holding a barcode, a country code, a
 * table checksum string, note counts for eight channels and a count of unknown notes.
 * GetTotalNoteCount adds the unknown count to the sum of every channel count, and the
 * ChannelNoteCount indexer reads or writes a single channel.
 */
using System.Runtime.CompilerServices;

namespace DLLDevice
{
    /// <summary>
    /// This class contains all D-ID/Barcode data related to an individual transaction. 
    /// </summary>
    public class TEBSTransactionData
    {
        /// <summary>
        /// The eight channel counts start at zero. The strings stay null until they are set.
        /// </summary>
        public TEBSTransactionData(int tableIndex)
        {
            this.mTableIndex = tableIndex;
            this.mChannelNoteCount = new short[8];
        }
        private int mTableIndex;
        private string mBarcode;
        private string mCountryCode;
        private short[] mChannelNoteCount;
        private short mUnknownNoteCount;
        private string mTableChecksum;
        /// <summary>
        /// The total is built in an int, so nine short counts cannot overflow it. Example: channels
        /// 1, 0 and 2 with the rest zero, plus 1 unknown, gives 4.
        /// </summary>
        public int GetTotalNoteCount()
        {
            int ReturnValue;
            ReturnValue = mUnknownNoteCount;
            for (int i = 0, j = mChannelNoteCount.Length; i < j; i++)
            {
                ReturnValue += mChannelNoteCount[i];
            }
            return ReturnValue;
        }
        public int TableIndex
        {
            get
            {
                return mTableIndex;
            }
            set
            {
                mTableIndex = value;
            }
        }
        public string TableChecksum
        {
            get
            {
                return mTableChecksum;
            }
            set
            {
                mTableChecksum = value;
            }
        }
        public string Barcode
        {
            get
            {
                return mBarcode;
            }
            set
            {
                mBarcode = value;
            }
        }
        public string CountryCode
        {
            get
            {
                return mCountryCode;
            }
            set
            {
                mCountryCode = value;
            }
        }
        /// <summary>
        /// Indexer property to access channel counts
        /// </summary>
        [IndexerName("ChannelNoteCount")]
        public short this[int index]
        {
            get
            {
                return mChannelNoteCount[index];
            }
            set
            {
                mChannelNoteCount[index] = value;
            }
        }
        public short UnknownNoteCount
        {
            get
            {
                return mUnknownNoteCount;
            }
            set
            {
                mUnknownNoteCount = value;
            }
        }
    }
}
