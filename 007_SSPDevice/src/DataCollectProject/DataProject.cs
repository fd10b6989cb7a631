/*
 * Keeps one data-collection project: its name, version strings, comment, user and type, a master
 * dataset, and two arrays that grow and shrink, the collected banknote records and the
 * denominations. Each array has its own count field. Every add or remove builds a new array at the
 * new size and copies the entries across, so the count and the array length stay equal as long as
 * callers use these methods. Removing a denomination first removes every collected record whose
 * value and type match it. The master dataset starts empty and is later filled from a file or
 * replaced by the one a device exposes.
 */
using System;
using System.Xml.Serialization;

using SharedEnums;

namespace DataCollectProject
{
    /// <summary>
    /// [Serializable] lets runtime serialization, which works on fields, carry the private arrays
    /// and their counts along with the rest of the object.
    /// </summary>
    [Serializable]
    public class DataProject
    {
        private string mProjectName;
        /// <summary>
        /// Must equal mCollectionData.Length. The NumberOfCollections setter changes this count
        /// without resizing the array, and AddNewData, RemoveData and RemoveDenomination all copy
        /// by the count.
        /// </summary>
        private int mNumberOfCollections;
        /// <summary>
        /// Must equal mDenominations.Length for the same reason; AddDenomination and
        /// RemoveDenomination copy by it.
        /// </summary>
        private int mNumberOfDonminations;
        private int mIdealDeviceNumber;
        private int mIdealFaceCollectNumber;
        private UserID.CollectUserID mUserid;
        private NoteDenomination.Denomination[] mDenominations;
        private ObteDor.dataset mDatasetMaster;
        private Banknote.banknote[] mCollectionData;
        private MELMELIN_PROJECT_TYPE mType;
        private DateTime mLastAccessTime;
        private string mSmartDataVersion;
        private string mDeviceDLLVersion;
        private string mSSPComsDLLVersion;
        private string mComment;

        /// <summary>
        /// Both arrays start at length 0 to match the zero counts. The name, comment and version
        /// strings stay null and LastAccessTime stays at default(DateTime) until they are set.
        /// </summary>
        public DataProject()
        {
            mDatasetMaster = new ObteDor.dataset();
            mNumberOfCollections = 0;
            mNumberOfDonminations = 0;
            mCollectionData = new Banknote.banknote[0];
            mDenominations = new NoteDenomination.Denomination[0];
            mUserid = new UserID.CollectUserID();
        }

        public string DeviceDLLVersion
        {
            get { return mDeviceDLLVersion; }
            set { mDeviceDLLVersion = value; }
        }

        public string Comment
        {
            get { return mComment; }
            set { mComment = value; }
        }

        public string SmartDataVersion
        {
            get { return mSmartDataVersion; }
            set { mSmartDataVersion = value; }
        }

        public string SSPComsDLLVersion
        {
            get { return mSSPComsDLLVersion; }
            set { mSSPComsDLLVersion = value; }
        }

        public MELMELIN_PROJECT_TYPE Projectype
        {
            get { return mType; }
            set { mType = value; }
        }

        public DateTime LastAccessTime
        {
            get { return mLastAccessTime; }
            set { mLastAccessTime = value; }
        }

        public UserID.CollectUserID UserId
        {
            get { return mUserid; }
            set { mUserid = value; }
        }

        /// <summary>
        /// A method pair in place of an indexer. The index must lie in 0 to NumberOfDonminations -
        /// 1, or the array access throws.
        /// </summary>
        public NoteDenomination.Denomination get_Denominations(int index)
        {
            return mDenominations[index];
        }

        public void set_Denominations(int index, NoteDenomination.Denomination value)
        {
            mDenominations[index] = value;
        }

        /// <summary>
        /// IndexerName gives the indexer's underlying property the name CollectionData instead of
        /// Item. It reads or replaces one record in place and leaves the count unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("CollectionData")]
        public Banknote.banknote this[int index]
        {
            get { return mCollectionData[index]; }
            set { mCollectionData[index] = value; }
        }

        public ObteDor.dataset DatasetMaster
        {
            get { return mDatasetMaster; }
            set { mDatasetMaster = value; }
        }

        public string ProjectName
        {
            get { return mProjectName; }
            set { mProjectName = value; }
        }

        public int NumberOfCollections
        {
            get { return mNumberOfCollections; }
            set { mNumberOfCollections = value; }
        }

        public int NumberOfDonminations
        {
            get { return mNumberOfDonminations; }
            set { mNumberOfDonminations = value; }
        }

        public int IdealDeviceNumber
        {
            get { return mIdealDeviceNumber; }
            set { mIdealDeviceNumber = value; }
        }

        public int IdealFaceCollectNumber
        {
            get { return mIdealFaceCollectNumber; }
            set { mIdealFaceCollectNumber = value; }
        }

        /// <summary>
        /// Grows the record array by one. With 2 records, both are copied aside, the count becomes
        /// 3, a new array of 3 gets them back at 0 and 1, and dt goes in at 2. A null dt is stored
        /// as it is.
        /// </summary>
        public void AddNewData(Banknote.banknote dt)
        {
            int iCount;
            int i;
            Banknote.banknote[] tempData;
            tempData = new Banknote.banknote[mNumberOfCollections];
            for (i = 0; i < mNumberOfCollections; i++)
            {
                tempData[i] = mCollectionData[i];
            }
            mNumberOfCollections++;
            mCollectionData = new Banknote.banknote[mNumberOfCollections];

            for (iCount = 0; iCount < mNumberOfCollections - 1; iCount++)
            {
                mCollectionData[iCount] = tempData[iCount];
            }
            mCollectionData[mNumberOfCollections - 1] = dt;
        }

       

        /// <summary>
        /// Drops the record at dataIndex and closes the gap. With 3 records and dataIndex 1,
        /// records 0 and 2 move to positions 0 and 1 and the count becomes 2. With no records
        /// nothing happens. dataIndex must lie in 0 to count - 1.
        /// </summary>
        public void RemoveData(int dataIndex)
        {
            int iCount;
            int i;
            int count;

            if (mNumberOfCollections != 0)
            {
                Banknote.banknote[] temp_database;

                // One shorter than the current count, so the loop below must skip exactly one
                // index.
                temp_database = new Banknote.banknote[mNumberOfCollections - 1];
                count = 0;
                for (i = 0; i < mNumberOfCollections; i++)
                {
                    if (i != dataIndex)
                    {
                        temp_database[count] = mCollectionData[i];
                        count++;
                    }
                }
                mNumberOfCollections--;
                mCollectionData = new Banknote.banknote[mNumberOfCollections];
                for (iCount = 0; iCount < mNumberOfCollections; iCount++)
                {
                    mCollectionData[iCount] = new Banknote.banknote();
                    mCollectionData[iCount] = temp_database[iCount];
                }
            }
        }

        public void AddDenomination(string szValue)
        {
            int iCount;
            int j;
            NoteDenomination.Denomination[] temp;
            temp = new NoteDenomination.Denomination[mNumberOfDonminations];
            for (j = 0; j < mNumberOfDonminations; j++)
            {
                temp[j] = mDenominations[j];
            }

            mNumberOfDonminations++;
            mDenominations = new NoteDenomination.Denomination[mNumberOfDonminations];
            for (iCount = 0; iCount < mNumberOfDonminations - 1; iCount++)
            {
                mDenominations[iCount] = temp[iCount];
            }

            mDenominations[mNumberOfDonminations - 1] = new NoteDenomination.Denomination();
            mDenominations[mNumberOfDonminations - 1].Value = szValue;
        }

        /// <summary>
        /// Removes the denomination at index. It first drops every record whose Value and DataType
        /// both equal that denomination's Value and Type: with 5 records of which 2 match, 3 remain
        /// in their old order. With no denominations nothing is removed; otherwise index must be in
        /// range.
        /// </summary>
        public void RemoveDenomination(int index)
        {
            int iCount;
            int j;
            int diff;
            int count;
            if (mNumberOfDonminations != 0)
            {
                if (mNumberOfCollections > 0)
                {
                    Banknote.banknote[] tempData;
                    // Sized for all records because the number of matches is not known yet. Only
                    // the first count entries are filled and copied back.
                    tempData = new Banknote.banknote[mNumberOfCollections];
                    count = 0;
                    diff = 0;
                    for (j = 0; j < mNumberOfCollections; j++)
                    {
                        if ((mCollectionData[j].Value == mDenominations[index].Value)
                            && (mCollectionData[j].DataType == mDenominations[index].Type))
                        {
                            diff++;
                        }
                        else
                        {
                            tempData[count] = mCollectionData[j];
                            count++;
                        }
                    }
                    mNumberOfCollections = mNumberOfCollections - diff;
                    mCollectionData = new Banknote.banknote[mNumberOfCollections];
                    for (iCount = 0; iCount < mNumberOfCollections; iCount++)
                    {
                        mCollectionData[iCount] = new Banknote.banknote();
                        mCollectionData[iCount] = tempData[iCount];
                    }
                }


                // The denomination goes only after the filter, because the filter reads
                // mDenominations[index]. Removing it first would compare records against a shifted
                // or missing entry.
                NoteDenomination.Denomination[] tempDenomination;
                tempDenomination = new NoteDenomination.Denomination[mNumberOfDonminations];
                count = 0;
                for (j = 0; j < mNumberOfDonminations; j++)
                {
                    if (j != index)
                    {
                        tempDenomination[count] = mDenominations[j];
                        count++;
                    }
                }
                mNumberOfDonminations--;
                mDenominations = new NoteDenomination.Denomination[mNumberOfDonminations];
                for (iCount = 0; iCount < mNumberOfDonminations; iCount++)
                {
                    mDenominations[iCount] = tempDenomination[iCount];
                }

            }
        }



        /// <summary>
        /// Sets the two ideal counts to the fixed values 3 and 20, overwriting whatever was set
        /// through their properties.
        /// </summary>
        public void SetParameters()
        {
            mIdealDeviceNumber = 3;
            mIdealFaceCollectNumber = 20;
        }

        /// <summary>
        /// Fills the existing master dataset from the file at szDatasetPath through the dataset's
        /// own LoadDataset.
        /// </summary>
        public void LoadBaseDataSet(string szDatasetPath)
        {
            mDatasetMaster.LoadDataset(szDatasetPath);
        }


        /// <summary>
        /// Replaces the master dataset with the device's DeviceDataset, discarding the one built in
        /// the constructor or loaded by LoadBaseDataSet.
        /// </summary>
        public void LoadBaseDeviceData(SSPDevice.sspDevice dev)
        {
            mDatasetMaster = dev.DeviceDataset;
        }
    }

}
