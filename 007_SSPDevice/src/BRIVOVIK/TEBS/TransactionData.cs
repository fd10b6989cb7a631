/*
 * Holds the record of one transaction: a table index and checksum, a barcode, a country code, note
 * counts for eight channels and a count of notes that match no channel. Callers fill the record
 * through the properties and the ChannelNoteCount indexer, and GetTotalNoteCount adds the counts
 * together.
 */
namespace BRIVOVIK.TEBS
{
    using System.Runtime.CompilerServices;

    public class TransactionData
    {
        private int mTableIndex;
        private int mTableChecksum;
        private string mBarcode;
        private string mCountryCode;
        /// <summary>
        /// The constructor sizes this at eight entries, and it is never resized, so the indexer
        /// accepts indexes 0 to 7 only and throws IndexOutOfRangeException for any other.
        /// </summary>
        private short[] mChannelNoteCount;
        private short mUnknownNoteCount;

        public TransactionData(int tableIndex)
        {
            this.mTableIndex = tableIndex;
            this.mChannelNoteCount = new short[8];
        }

        /// <summary>
        /// Starts from the unknown count and adds each channel count in an int, so the short values
        /// cannot wrap. For example, unknown 2, channel 0 at 3, channel 4 at 5 and the rest 0 gives
        /// 10.
        /// </summary>
        public int GetTotalNoteCount()
        {
            int index;
            int num;
            int num2;
            num = this.mUnknownNoteCount;
            index = 0;
            num2 = this.mChannelNoteCount.Length;
            if (0 < num2)
            {
                do
                {
                    num += this.mChannelNoteCount[index];
                    index += 1;
                }
                while (index < num2);
            }
            return num;
        }

        public int TableIndex
        {
            get
            {
                return this.mTableIndex;
            }
            set
            {
                this.mTableIndex = value;
            }
        }

        public int TableChecksum
        {
            get
            {
                return this.mTableChecksum;
            }
            set
            {
                this.mTableChecksum = value;
            }
        }

        public string Barcode
        {
            get
            {
                return this.mBarcode;
            }
            set
            {
                this.mBarcode = value;
            }
        }

        public string CountryCode
        {
            get
            {
                return this.mCountryCode;
            }
            set
            {
                this.mCountryCode = value;
            }
        }

        /// <summary>
        /// IndexerName gives the indexer the name ChannelNoteCount in languages that have no
        /// indexer syntax.
        /// </summary>
        [IndexerName("ChannelNoteCount")]
        public short this[int index]
        {
            get
            {
                return this.mChannelNoteCount[index];
            }
            set
            {
                this.mChannelNoteCount[index] = value;
            }
        }

        public short UnknownNoteCount
        {
            get
            {
                return this.mUnknownNoteCount;
            }
            set
            {
                this.mUnknownNoteCount = value;
            }
        }
    }
}
