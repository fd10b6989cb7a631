/*
 * Holds the settings and measurements of one sensor as a flat record of independent values:
 * identity data, gain and phase settings, targets with their achieved results, thresholds, and
 * current readings. Every member is a plain property over its own field, with no checks and no
 * links between members. Setting one value never changes another, and any integer, including a
 * negative, is stored as given. Until set, the integers are zero, the flag is false and the name
 * is null. The [Serializable] mark lets instances be serialized together with all of these private
 * fields.
 */
using System;

namespace Sensor
{
    [Serializable]
    public class DeviceSensor
    {
        /// <summary>
        /// SensorName is the only reference-type field, so it is the only value that can be null
        /// when read.
        /// </summary>
        private string mSensorName;
        private int mSensorType;
        private int mSensorCode;
        private int mSensorIndex;
        /// <summary>
        /// Gain1 and Gain2 are separate from InitGain1 and InitGain2. Writing one pair leaves the
        /// other pair as it was, and nothing here copies one into the other.
        /// </summary>
        private int mGain1;
        private int mGain2;
        /// <summary>
        /// GainDivide is the only boolean field, and it reads false until set. None of the gain
        /// properties consult it.
        /// </summary>
        private bool mGainDivide;
        private int mPhaseDelay;
        private int mReading;
        /// <summary>
        /// PaperTarget and PathTarget are plain integers. Nothing here compares them with the
        /// matching achieved values or with Reading.
        /// </summary>
        private int mPaperTarget;
        private int mPathTarget;
        /// <summary>
        /// Clear, Detect and Reading are independent integers. Setting Reading does not update
        /// Detect or Clear, so any link between them has to be kept by the code that writes them.
        /// </summary>
        private int mClear;
        private int mDetect;
        private int mCalGain;
        /// <summary>
        /// Threshold and ClearThreshold are separate fields, and no order between them is enforced;
        /// either can be set higher than the other.
        /// </summary>
        private int mThreshold;
        private int mInitGain1;
        private int mInitGain2;
        /// <summary>
        /// PathTargetAchieved and PaperTargetAchieved are stored as integers rather than flags.
        /// They keep whatever number the caller writes and are not derived from the targets.
        /// </summary>
        private int mPathTargetAchieved;
        private int mPaperTargetAchieved;
        /// <summary>
        /// ClearThreshold is independent of Clear, so changing one leaves the other at its last
        /// value.
        /// </summary>
        private int mClearThreshold;

        /*************************************
         *  Property for the Paper           *
         *  Target Achieve                   *
         *************************************/
        public int PaperTargetAchieved
        {
            get { return mPaperTargetAchieved; }
            set { mPaperTargetAchieved = value; }
        }

        /*************************************
         *  Property for the Clear           *
         *  Threshold                        *
         *************************************/
        public int ClearThreshold
        {
            get { return mClearThreshold; }
            set { mClearThreshold = value; }
        }

        /*************************************
         *  Property for the Initial         *
         *  Gain 1                           *
         *************************************/
        public int InitGain1
        {
            get { return mInitGain1; }
            set { mInitGain1 = value; }
        }

        /*************************************
         *  Property for the Initial         *
         *  Gain 2                           *
         *************************************/
        public int InitGain2
        {
            get { return mInitGain2; }
            set { mInitGain2 = value; }
        }

        /*************************************
         *  Property for the Path Target     *
         *  Achieved                         *
         *************************************/
        public int PathTargetAchieved
        {
            get { return mPathTargetAchieved; }
            set { mPathTargetAchieved = value; }
        }

        /*************************************
         *  Property for the Detect          *
         *************************************/
        public int Detect
        {
            get { return mDetect; }
            set { mDetect = value; }
        }

        /*************************************
         *  Property for the Calibration     *
         *  Gain                             *
         *************************************/
        public int CalGain
        {
            get { return mCalGain; }
            set { mCalGain = value; }
        }

        /*************************************
         *  Property for the Threshold       *
         *************************************/
        public int Threshold
        {
            get { return mThreshold; }
            set { mThreshold = value; }
        }

        /*************************************
         *  Property for the PAper Target    *
         *************************************/
        public int PaperTarget
        {
            get { return mPaperTarget; }
            set { mPaperTarget = value; }
        }

        /*************************************
         *  Property for the Path Target     *
         *************************************/
        public int PathTarget
        {
            get { return mPathTarget; }
            set { mPathTarget = value; }
        }

        /*************************************
         *  Property for the Clear           *
         *************************************/
        public int Clear
        {
            get { return mClear; }
            set { mClear = value; }
        }

        /*************************************
         *  Property for the Reading         *
         *************************************/
        public int Reading
        {     
            get { return mReading; }
            set { mReading = value; }
        }

        /*************************************
         *  Property for the Gain Divide     *
         *************************************/
        public bool GainDivide
        {
            get { return mGainDivide; }
            set { mGainDivide = value; }
        }

        /*************************************
         *  Property for the Gain 2          *
         *************************************/
        public int Gain2
        {
            get { return mGain2; }
            set { mGain2 = value; }
        }

        /*************************************
         *  Property for the Gain 1          *
         *************************************/
        public int Gain1
        {
            get { return mGain1; }
            set { mGain1 = value; }
        }
              
        /*************************************
         *  Property for the Phase Delay     *
         *************************************/
        public int PhaseDelay
        {
            get { return mPhaseDelay; }
            set { mPhaseDelay = value; }
        }

        /*************************************
         *  Property for the Sensor Name     *
         *************************************/
        public string SensorName
        {
            get { return mSensorName; }
            set { mSensorName = value; }
        }

        /*************************************
         *  Property for the Sensor Index    *
         *************************************/
        public int SensorIndex
        {
            // SensorIndex has no range check, so a negative or very large index is kept as given.
            get { return mSensorIndex; }
            set { mSensorIndex = value; }
        }

        /*************************************
         *  Property for the Sensor Code     *
         *************************************/
        public int SensorCode
        {
            get { return mSensorCode; }
            set { mSensorCode = value; }
        }

        /*************************************
         *  Property for the Sensor Type     *
         *************************************/
        public int SensorType
        {
            get { return mSensorType; }
            set { mSensorType = value; }
        }
    }
}
