using System;

using SharedEnums;

namespace Banknote
{
    /// <summary>
    /// Marked [Serializable] so instances can be stored and restored as a whole; renaming or
    /// retyping a field changes the stored form.
    /// </summary>
    [Serializable]
    public class banknote
    {
        /// <summary>
        /// Defaults to 0 and is only stored here; it does not affect the size of the read buffer.
        /// </summary>
        private int mReadLength;
        /// <summary>
        /// Stays null until SetReadData is called, so ReadData returns null before then.
        /// </summary>
        private byte[] mReadData;
        /// <summary>
        /// Sets how many bytes SetReadData allocates; the constructor starts it at 1.
        /// </summary>
        private int mCollectLength;

        // Variable for Section Size setting
        private int mSectionSize;

        // Name of the Device
        private string mDeviceName;

        // Serial Number of the banknote
        private int mSerialNumber;

        // Value of the Banknote
        private string mValue;

        // Face text of the banknote
        private string mFaceName;

        // Country text of the banknote
        private string mCountry;

        // Country Code of the banknote
        private string mCountryCode;

        // Currency type of the banknote note
        private CURRENCY_TYPE mDataType;

        /*************************************
         *  Empty constructor for banknote.  *
         *************************************/
        public banknote()
        {
            // A default of 1 means SetReadData gives a one-byte buffer even if CollectLength is
            // never set.
            mCollectLength = 1;
        }

        /*************************************
         *  Property for the Read Data.      *
         *************************************/
        public byte[] ReadData
        {
            // Returns the buffer itself, not a copy, so callers that write into it change this
            // object's data.
            get { return mReadData; }
        }

        /*************************************
         *  Property for the Serial Number.  *
         *************************************/
        public int SerialNumber
        {
            get { return mSerialNumber; }
            set { mSerialNumber = value; }
        }

        /*************************************
         *  Property for the Current Type.   *
         *************************************/
        public CURRENCY_TYPE DataType
        {
            get { return mDataType; }
            set { mDataType = value; }
        }

        /*************************************
         *  Property for the Read Length.    *
         *************************************/
        public int ReadLength
        {
            get 
            { return mReadLength; }
            set { mReadLength = value; }
        }

        /*************************************
         *  Property for the Collect Length. *
         *************************************/
        public int CollectLength
        {
            get { return mCollectLength; }
            set { mCollectLength = value; }
        }


        /*************************************
         *  Property for the Section Size.   *
         *************************************/
        public int SectionSize
        {
            get { return mSectionSize; }
            set { mSectionSize = value; }
        }

        /*************************************
         *  Property for the Device Name.    *
         *************************************/
        public string DeviceName
        {
            get { return mDeviceName; }
            set { mDeviceName = value; }
        }

        /*************************************
         *  Property for the Value.          *
         *************************************/
        public string Value
        {
            get { return mValue; }
            set { mValue = value; }
        }

        /*************************************
         *  Property for the Face Name.      *
         *************************************/
        public string FaceName
        {
            get { return mFaceName; }
            set { mFaceName = value; }
        }

        /*************************************
         *  Property for the Country.        *
         *************************************/
        public string Country
        {
            get { return mCountry; }
            set { mCountry = value; }
        }

        /*************************************
         *  Property for the Country Code.   *
         *************************************/
        public string CountryCode
        {
            get { return mCountryCode; }
            set { mCountryCode = value; }
        }

        /*************************************
         *  Initialize the PC read data .    *
         *************************************/
        public void SetReadData()
        {
            // Each call replaces the buffer with a new zero-filled array of CollectLength bytes,
            // dropping earlier data. A negative CollectLength throws OverflowException here.
            mReadData = new byte[mCollectLength];
        }
    }
}
