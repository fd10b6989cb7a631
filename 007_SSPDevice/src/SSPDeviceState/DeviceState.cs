/*
 * Records a DEVICE_STATE plus an ordered list of parameters, each an integer value paired with a
 * data string. AddParameter grows the list one pair at a time by copying into longer arrays.
 * get_StateValue and the indexer, named StateData in metadata, return 0 or an empty string for any
 * index below 0 or past the last parameter. This lets a state with no parameters be queried
 * without its null arrays being read.
 */
using SharedEnums;

namespace SSPDeviceState
{
    public class DeviceState
    {
        private DEVICE_STATE mState;
        private int mNumberOfStateParameters;
        private int[] mStateValue;
        private string[] mStateData;

        public DeviceState()
        {
            // The value and data arrays stay null until the first AddParameter call creates them.
            mNumberOfStateParameters = 0;
        }

        public int NumberOfStateParameters
        {
            get { return mNumberOfStateParameters; }
        }

        public int get_StateValue(int index)
        {
            // Both ends are checked: with 3 parameters, indexes -1 and 3 both return 0, while
            // indexes 0 to 2 read the array.
            if ((index > (mNumberOfStateParameters - 1)) || (index < 0))
            {
                return 0;
            }
            else
            {
                return mStateValue[index];
            }
        }

        [System.Runtime.CompilerServices.IndexerName("StateData")]
        public string this[int index]
        {
            get
            {
                // Uses the same two-sided bound as get_StateValue, returning an empty string
                // instead of 0.
                if ((index > (mNumberOfStateParameters - 1)) || (index < 0))
                {
                    return "";
                }
                else
                {
                    return mStateData[index];
                }
            }
        }

        public DEVICE_STATE State
        {
            get { return mState; }
            set { mState = value; }
        }

        public void AddParameter(int value, string Code)
        {
            int NumberOfStateParameters;
            int[] StateValue;
            string[] StateData;

            int NewParameterCount;

            NumberOfStateParameters = mNumberOfStateParameters;

            // Existing pairs are copied out, both fields are reallocated one slot longer and
            // refilled, and the new pair goes in the last slot, so both arrays stay as long as the
            // count.
            if (NumberOfStateParameters > 0)
            {
                StateValue = new int[NumberOfStateParameters];
                StateData = new string[NumberOfStateParameters];

                for (int i = 0; i < NumberOfStateParameters; i++)
                {
                    StateValue[i] = mStateValue[i];
                    StateData[i] = mStateData[i];
                }

                NewParameterCount = mNumberOfStateParameters + 1;

                mNumberOfStateParameters = NewParameterCount;

                mStateValue = new int[NewParameterCount];
                mStateData = new string[NewParameterCount];

                for (int i = 0; i < mNumberOfStateParameters - 1; i++)
                {
                    mStateValue[i] = StateValue[i];
                    mStateData[i] = StateData[i];
                }

                mStateValue[mNumberOfStateParameters - 1] = value;
                mStateData[mNumberOfStateParameters - 1] = Code;
            }
            else
            {
                NewParameterCount = NumberOfStateParameters + 1;

                mNumberOfStateParameters = NewParameterCount;

                StateValue = new int[NewParameterCount];

                // The first call shares the new one-slot array between the local and the field, so
                // writing through StateValue stores the value in mStateValue.
                mStateValue = StateValue;
                mStateData = new string[NewParameterCount];

                StateValue[NewParameterCount - 1] = value;
                mStateData[mNumberOfStateParameters - 1] = Code;
            }
        }
    }
}
