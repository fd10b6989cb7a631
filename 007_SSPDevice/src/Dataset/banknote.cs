/*
 * Holds one banknote's text details (value, face name, country, country code), a currency type and
 * a byte buffer. Callers set CollectLength, then call SetReadData to get a fresh ReadData array of
 * that size.
 */
#region Using directives

using System;

#endregion

namespace Dataset
{
    [SerializableAttribute]
    public class banknote
    {
        #region Declarations
        private int mReadLength;
        /// <summary>
        /// Null until SetReadData runs, and read-only from outside, so only SetReadData replaces
        /// it.
        /// </summary>
        private byte[] mReadData;
        private int mCollectLength;
        private int mSectionSize;

        private string mValue;
        private string mFaceName;
        private string mCountry;
        private string mCountryCode;

        private SharedEnums.CURRENCY_TYPE mDataType;
        #endregion

        #region Constructor

        public banknote()
        {
            // Defaults to 1, so calling SetReadData with no setup still yields a one-byte buffer.
            mCollectLength = 1;
        }
        #endregion

        #region Properties

        public byte[] ReadData
        {
            get { return mReadData; }
        }

        public SharedEnums.CURRENCY_TYPE DataType
        {
            get { return mDataType; }
            set { mDataType = value; }
        }

        public int ReadLength
        {
            get { return mReadLength; }
            set { mReadLength = value; }
        }

        public int CollectLength
        {
            get { return mCollectLength; }
            set { mCollectLength = value; }
        }

        public int SectionSize
        {
            get { return mSectionSize; }
            set { mSectionSize = value; }
        }

        public string Value
        {
            get { return mValue; }
            set { mValue = value; }
        }

        public string FaceName
        {
            get { return mFaceName; }
            set { mFaceName = value; }
        }

        public string Country
        {
            get { return mCountry; }
            set { mCountry = value; }
        }

        public string CountryCode
        {
            get { return mCountryCode; }
            set { mCountryCode = value; }
        }
        #endregion

        #region Methods

        #region Export

        public void SetReadData()
        {
            // Replaces any earlier buffer with a zeroed array; changing CollectLength afterwards
            // does not resize it. Zero gives an empty array, and a negative length throws
            // OverflowException.
            mReadData = new byte[mCollectLength];
        }
        #endregion

        #endregion

    }
}
