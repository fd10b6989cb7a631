/*
 * Holds one named option as a string value with an OPTION_TYPE. The name and type are fixed at
 * construction, while the value can be replaced later through its setter.
 */
using System;

namespace SSPDevice
{
    public class OptionParameter
    {
        private string mName;
        private string mValue;
        private OPTION_TYPE mType;

        public OptionParameter(string name, string value, OPTION_TYPE type)
        {
            mName = name;
            mValue = value;
            mType = type;
        }

        public OPTION_TYPE Type
        {
            get { return mType; }
        }

        public string Name
        {
            get { return mName; }
        }

        public string Value
        {
            get { return mValue; }
            set { mValue = value; }
        }
    }
}
