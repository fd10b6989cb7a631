/*
 * Holds one device event: its type, a failure reason byte, and a growing list of integer values,
 * each paired with a code string at the same position. AddEventParameter appends a pair, and
 * get_EventValue and the EventCountyCode indexer read pairs back by position, falling back to 0 or
 * "" once the index reaches NumberOfEventParameters. Both arrays are kept at the same length as
 * the count.
 */
using System.Runtime.CompilerServices;
using SharedEnumsComs;

namespace DLLDevice
{
    /// <summary>
    /// This structure holds the event information for a response from the device, e.g. a SSP_EVENTS_CREDIT payout response
    /// indicates a note has been detected and credited, this class would hold the event and channel value details for the payout response
    /// </summary>
    public class DeviceEvent
    {
        /// <summary>
        /// The value and code arrays stay null until the first AddEventParameter call; with the
        /// count at zero, the getters return their fallbacks for any non-negative index instead of
        /// touching the arrays.
        /// </summary>
        public DeviceEvent()
        {
            mNumberOfEventParameters = 0;
        }
        private SharedEnumsComs.SSP_EVENTS mEventType;
        private int mNumberOfEventParameters;
        private int[] mEventValue;
        private string[] mEventCountyCode;
        private byte mFailedReason;
        public byte FailedReason { get => mFailedReason; set => mFailedReason = value; }
        public int NumberOfEventParameters
        {
            get
            {
                return mNumberOfEventParameters;
            }
        }
        /// <summary>
        /// Example: after two adds the count is 2, so index 1 returns the second value and index 2
        /// returns 0.
        /// </summary>
        public int get_EventValue(int index)
        {
            if (index > (mNumberOfEventParameters - 1))
            {
                return 0;
            }
            return mEventValue[index];
        }
        [IndexerName("EventCountyCode")]
        public string this[int index]
        {
            get
            {
                if (index > (mNumberOfEventParameters - 1))
                {
                    return "";
                }
                return mEventCountyCode[index];
            }
        }
        public SharedEnumsComs.SSP_EVENTS EventType
        {
            get
            {
                return mEventType;
            }
            set
            {
                mEventType = value;
            }
        }
        /// <summary>
        /// Code must not be null, because its Length is read before anything is stored.
        /// </summary>
        public void AddEventParameter(int value, string Code)
        {
            // The code is still stored, but its value is replaced by -1, so "ABCD" with value 5 is
            // kept as the pair (-1, "ABCD").
            if(Code.Length > 3)
            {
                //dodgy value
                value = -1;
            }
            // The existing pairs are copied aside, both arrays are recreated one slot larger, and
            // the pairs are copied back. For example, a count of 2 becomes 3: slots 0 and 1 are
            // restored and slot 2 takes the new pair.
            if (mNumberOfEventParameters > 0)
            {
                int[] tempEventValue = new int[mNumberOfEventParameters];
                string[] tempEventCode = new string[mNumberOfEventParameters];

                for (int i = 0; i < mNumberOfEventParameters; ++i)
                {
                    tempEventValue[i] = mEventValue[i];
                    tempEventCode[i] = mEventCountyCode[i];
                }

                mNumberOfEventParameters++;
                mEventValue = new int[mNumberOfEventParameters];
                mEventCountyCode = new string[mNumberOfEventParameters];

                for (int i = 0; i < (mNumberOfEventParameters - 1); ++i)
                {
                    mEventValue[i] = tempEventValue[i];
                    mEventCountyCode[i] = tempEventCode[i];
                }
                mEventValue[mNumberOfEventParameters - 1] = value;
                mEventCountyCode[mNumberOfEventParameters - 1] = Code;
            }

            else
            {
                // On the first add both arrays are created here with a single slot.
                mNumberOfEventParameters++;
                mEventValue = new int[mNumberOfEventParameters];
                mEventCountyCode = new string[mNumberOfEventParameters];

                mEventValue[mNumberOfEventParameters - 1] = value;
                mEventCountyCode[mNumberOfEventParameters - 1] = Code;
            }
        }
    }
}
