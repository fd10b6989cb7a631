/*
 * Records what the device is currently doing as a DEVICE_STATE, plus a growing list of integer
 * values, each paired with a data string at the same position. AddParameter appends a pair, and
 * get_StateValue and the StateData indexer read them back, returning 0 or "" for any index outside
 * 0 to NumberOfStateParameters - 1, negative indexes included.
 */
using SharedEnumsComs;
using System.Runtime.CompilerServices;

namespace DLLDevice
{
    /// <summary>
    /// This class is populated with information when the events occured and what the device is currently doing, i.e. 
    /// DEVICE_STATE_BUSY sent by the device in its response byte indicates it is currently busy, the DeviceState class state member 
    /// would then contain DEVICE_STATE_BUSY
    /// </summary>
    public class DeviceState
    {
        /// <summary>
        /// The arrays stay null until the first AddParameter call. The range checks in both getters
        /// keep them from being read before then.
        /// </summary>
        public DeviceState()
        {
            mNumberOfStateParameters = 0;
        }
        private SharedEnums.DEVICE_STATE mState;
        private int mNumberOfStateParameters;
        private int[] mStateValue;
        private string[] mStateData;
        private SharedEnums.DEVICE_STATE mCurrentState;
        public int NumberOfStateParameters
        {
            get
            {
                return mNumberOfStateParameters;
            }
        }
        public int get_StateValue(int index)
        {
            if (index <= (mNumberOfStateParameters - 1) && index >= 0)
            {
                return mStateValue[index];
            }
            return 0;
        }
        /// <summary>
        /// Reads and writes mCurrentState.
        /// </summary>
        public SharedEnums.DEVICE_STATE State
        {
            get
            {
                return this.mCurrentState;
            }
            set
            {
                this.mCurrentState = value;
            }
        }
        [IndexerName("StateData")]
        public string this[int index]
        {
            get
            {
                if (index <= (mNumberOfStateParameters - 1) && index >= 0)
                {
                    return mStateData[index];
                }
                return "";
            }
        }
        /// <summary>
        /// Unlike the event version, Code's length is not checked and it is stored as given. Each
        /// call copies the pairs out, recreates both arrays one slot larger and copies them back,
        /// so three calls leave values and data in slots 0, 1 and 2 in call order.
        /// </summary>
        public void AddParameter(int value, string Code)
        {
            if (mNumberOfStateParameters > 0)
            {
                int[] tempStateValue = new int[mNumberOfStateParameters];
                string[] tempStateData = new string[mNumberOfStateParameters];

                for (int i = 0; i < mNumberOfStateParameters; ++i)
                {
                    tempStateValue[i] = mStateValue[i];
                    tempStateData[i] = mStateData[i];
                }

                mNumberOfStateParameters++;
                mStateValue = new int[mNumberOfStateParameters];
                mStateData = new string[mNumberOfStateParameters];

                for (int i = 0; i < (mNumberOfStateParameters - 1); ++i)
                {
                    mStateValue[i] = tempStateValue[i];
                    mStateData[i] = tempStateData[i];
                }
                mStateValue[mNumberOfStateParameters - 1] = value;
                mStateData[mNumberOfStateParameters - 1] = Code;
            }

            else
            {
                mNumberOfStateParameters++;
                mStateValue = new int[mNumberOfStateParameters];
                mStateData = new string[mNumberOfStateParameters];

                mStateValue[mNumberOfStateParameters - 1] = value;
                mStateData[mNumberOfStateParameters - 1] = Code;
            }
        }
    }
}
