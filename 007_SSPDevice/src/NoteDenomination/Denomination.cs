/*
 * Records one note denomination: a value string, a code string, a currency type, an integer
 * collect power, and four numbered slots that each pair a face label with a count. The constructor
 * fills the four labels with default text and sets the counts to zero. Labels are then read and
 * written through get_Face and set_Face, and counts through the indexer. Both use index 0 to 3
 * with no range check, so any other index fails in the array access with IndexOutOfRangeException.
 */
using System;
using SSPDevice;
using SharedEnums;

namespace NoteDenomination
{
    [Serializable]
    public class Denomination
    {
        private string          mValue;
        private string[]        mFace;
        private int[]           mCount;
        private string          mCode;
        private int             mCollectPower;
        private CURRENCY_TYPE   mType;

        /*************************************
         *  Constructor for Denomination.    *
         *************************************/
        public Denomination()
        {
            // Both arrays have the same four slots, so a face label and its count share an index;
            // slot 2, for example, pairs "Direction 3" with mCount[2].
            mFace = new string[4];
            mCount = new int[4];

            mFace[0] = "Direction 1";
            mFace[1] = "Direction 2";
            mFace[2] = "Direction 3";
            mFace[3] = "Direction 4";

            // new int[4] already holds zeros, so this loop only restates the starting counts.
            for (int i = 0; i < 4; i++)
            {
                mCount[i] = 0;
            }
        }

        /*************************************
         *  Property for the Current Type    *
         *************************************/
        public CURRENCY_TYPE Type
        {
            get { return mType; }
            set { mType = value; }
        }

        /*************************************
         *  Property for the Face Name array.*
         *************************************/
        public string get_Face(int index)
        {
            // The value comes straight from the array, so an index outside 0 to 3 throws rather
            // than returning a default.
            return mFace[index];
        }

        public void set_Face(int index, string value)
        {
            mFace[index] = value;
        }
        
        /*************************************
         *  Property for the Count array.    *
         *************************************/
        [System.Runtime.CompilerServices.IndexerName("Count")]
        public int this[int index]
        {
            // The IndexerName attribute gives this indexer the name Count in compiled metadata. C#
            // callers still write d[i], and slot i here belongs to the same direction as
            // get_Face(i).
            get { return mCount[index]; }
            set { mCount[index] = value; }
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
         *  Property for the Code.           *
         *************************************/
        public string Code
        {
            get { return mCode; }
            set { mCode = value; }
        }

        /*************************************
         *  Property for the Collect Power.  *
         *************************************/
        public int CollectPower
        {
            get { return mCollectPower; }
            set { mCollectPower = value; }
        }
    }
}
