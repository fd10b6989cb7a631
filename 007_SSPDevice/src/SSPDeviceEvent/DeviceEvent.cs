/*
 * Records one device event: an SSP_EVENTS type plus an ordered list of parameters, each an integer
 * value paired with a code string. AddParameter appends one pair at a time by copying both arrays
 * into new arrays one slot longer, so both arrays stay as long as the parameter count. Readers use
 * get_EventValue and the indexer, which return 0 or an empty string for an index past the last
 * parameter instead of reading the arrays.
 */
namespace SSPDeviceEvent
{
    public class DeviceEvent
    {
        private SSP_EVENTS          mEventType;
        private int                 mNumberOfEventParameters;
        private int []              mEventValue;
        private string []           mEventCountyCode;

        /*****************************************
         *  The DeviceEvent constructor.         *
         ****************************************/
        public DeviceEvent()
        {
            // With a count of zero, both arrays stay null; the readers' bound check keeps them
            // from being read until AddParameter creates them.
            mNumberOfEventParameters = 0;
        }

        /*****************************************
         *  Property for the number of event     *
         *  parameters.                          *
         ****************************************/
        public int NumberOfEventParameters
        {
            get { return mNumberOfEventParameters; }
        }

        /*****************************************
         *  Property for the event value .       *
         ****************************************/
        public int get_EventValue(int index)
        {
            // With count 0 the limit is -1, so any index from 0 upward returns 0 here. With count
            // 2, index 2 returns 0 and index 1 returns the second value.
            if (index > (mNumberOfEventParameters - 1))
            {
                return 0;
            }
            else
            {
                return mEventValue[index];
            }
        }

        /*****************************************
         *  Property for the event currency code.*
         ****************************************/
        [System.Runtime.CompilerServices.IndexerName("EventCountyCode")]
        public string this[int index]
        {
            get 
            {
                // Uses the same upper bound as get_EventValue; the IndexerName attribute names
                // this indexer EventCountyCode in metadata.
                if (index > (mNumberOfEventParameters - 1))
                {
                    return "";
                }
                else
                {
                    return mEventCountyCode[index];
                }
            }
        }

        /*****************************************
         *  Property for the event type .        *
         ****************************************/
        public SSP_EVENTS EventType
        {
            get { return mEventType; }
            set { mEventType = value; }
        }

        /************************************************
         *  Method to add value parameter to an event.  *
         ***********************************************/
        public void AddParameter(int value, string Code)
        {
            int NumberOfEventParameters;
            int[] EventValue;
            string[] EventCode;

            int NewParameterCount;

            NumberOfEventParameters = mNumberOfEventParameters;

            // Existing pairs are copied to temporary arrays, the fields are replaced with arrays
            // one slot longer, and the old pairs are copied back. The new pair goes in the last
            // slot, so with 2 parameters it lands at index 2 and the count becomes 3.
            if (NumberOfEventParameters > 0)
            {
                EventValue = new int[NumberOfEventParameters];
                EventCode = new string[NumberOfEventParameters];

                for (int i = 0; i < NumberOfEventParameters; i++)
                {
                    EventValue[i] = mEventValue[i];
                    EventCode[i] = mEventCountyCode[i];
                }

                NewParameterCount = mNumberOfEventParameters + 1;

                mNumberOfEventParameters = NewParameterCount;

                mEventValue = new int[NewParameterCount];
                mEventCountyCode = new string[NewParameterCount];

                for (int i = 0; i < mNumberOfEventParameters - 1; i++)
                {
                    mEventValue[i] = EventValue[i];
                    mEventCountyCode[i] = EventCode[i];
                }

                mEventValue[mNumberOfEventParameters - 1] = value;
                mEventCountyCode[mNumberOfEventParameters - 1] = Code;
            }
            else
            {
                // The first parameter creates one-slot arrays. The local EventValue and the field
                // mEventValue refer to the same array, so writing through the local stores the
                // value in the field.
                NewParameterCount = NumberOfEventParameters + 1;

                mNumberOfEventParameters = NewParameterCount;

                EventValue = new int[NewParameterCount];

                mEventValue = EventValue;
                mEventCountyCode = new string[NewParameterCount];

                EventValue[NewParameterCount - 1] = value;
                mEventCountyCode[mNumberOfEventParameters - 1] = Code;
            }
        }
    }
}
