using System;

namespace MELMELIN.Comms
{
    /// <summary>
    /// Container class for SSP keys
    /// </summary>
    internal class SSP_KEYS
    {
        /// <summary>
        /// All fields start at zero, and nothing in this class sets them.
        /// </summary>
        internal UInt64 Generator;
        internal UInt64 Modulus;
        internal UInt64 HostInter;
        internal UInt64 HostRandom;
        internal UInt64 SlaveInterKey;

        /// <summary>
        /// Class constructor
        /// </summary>
        public SSP_KEYS()
        {
        }
    }
}
