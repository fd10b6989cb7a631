/*
 * Holds descriptive data for one motor: a name and three integer identifiers. Each is read and
 * written through a plain property with no checks, so any value is stored as given, including a
 * negative number or a null name. The [Serializable] mark lets instances be serialized together
 * with their private fields.
 */
using System;

namespace Motor
{
    [Serializable]
    public class DeviceMotor
    {
        /// <summary>
        /// Until set, the name is null and the three integers are zero, so a new instance reports
        /// no name and zero for its index, code and type.
        /// </summary>
        private string mMotorName;
        private int mMotorType;
        private int mMotorCode;
        private int mMotorIndex;

        /*************************************
         *  Property for the Motor Name      *
         *************************************/
        public string MotorName
        {
            get { return mMotorName; }
            set { mMotorName = value; }
        }

        /*************************************
         *  Property for the Motor Index     *
         *************************************/
        public int MotorIndex
        {
            get { return mMotorIndex; }
            set { mMotorIndex = value; }
        }

        /*************************************
         *  Property for the Motor Code      *
         *************************************/
        public int MotorCode
        {
            get { return mMotorCode; }
            set { mMotorCode = value; }
        }

        /*************************************
         *  Property for the Motor Type      *
         *************************************/
        public int MotorType
        {
            get { return mMotorType; }
            set { mMotorType = value; }
        }
    }
}
