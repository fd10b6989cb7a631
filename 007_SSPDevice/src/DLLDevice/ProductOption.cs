namespace DLLDevice
{
    using System;
    using SharedEnums;

    public class ProductOption : IDisposable
    {
        /// <summary>
        /// The cc2 payout security choices by name. Each entry holds: the code of the option that
        /// turns the algorithm on (0 for None), its number in the sh3 list, and its number in the
        /// sh2 list, where DES instead gives the code of its own on/off option.
        /// </summary>
        public static readonly System.Collections.Generic.Dictionary<string, int[]> CC2_PAYOUT_SECURITY = new System.Collections.Generic.Dictionary<string, int[]>
        {
            { "None", new[] { 0, 0, 0 } },
            { "Level 1", new[] { (int)PRODUCT_OPTION_CODE.SH3_CCT_LEVEL1_ENCRYPTION, 1, 1 } },
            { "CMF 1-1", new[] { (int)PRODUCT_OPTION_CODE.SH3_CCT_CMF11_ENCRYPTION, 2, 2 } },
            { "BNV", new[] { (int)PRODUCT_OPTION_CODE.SH3_CCT_BNV_ENCRYPTION, 3, 3 } },
            { "DES", new[] { (int)PRODUCT_OPTION_CODE.SH3_CCT_DES_ENCRYPTION, 4, (int)PRODUCT_OPTION_CODE.SH3_CCT_DES_ENCRYPTION } },
            { "CMF 1-2", new[] { (int)PRODUCT_OPTION_CODE.SH3_CCT_CMF12_ENCRYPTION, 5, 5 } },
            { "CMF 1-3", new[] { (int)PRODUCT_OPTION_CODE.SH3_CCT_CMF13_ENCRYPTION, 6, 6 } },
            { "CMF 2-1", new[] { (int)PRODUCT_OPTION_CODE.SH3_CCT_CMF21_ENCRYPTION, 7, 7 } },
        };

        private string mName;
        private string mDescription;
        private uint mMinimumFirmwareVersion;
        /// <summary>
        /// Specifies what type of option this is.
        /// Intended not to be obtained for the use of end user, for they should assume their program knows what option it wants to change
        /// and does so and that it is the same option that is internally returned by the option searching functions.
        /// </summary>
        private PRODUCT_OPTION_TYPE mOptionType;

        /// <summary>
        /// Specifies the access rights this option holds.
        /// </summary>
        private PRODUCT_OPTION_ACCESS mOptionAccess;

        /// <summary>
        /// The value this product option represents
        /// </summary>
        private string mOptionValue;

        /// <summary>
        /// Used internally for custom options.
        /// </summary>
        private PRODUCT_OPTION_CODE mOptionCode;

        /// <summary>
        /// This is used by inhibits as the product option table location.
        /// </summary>
        private short mOptionTable;

        /// <summary>
        /// Location along the serial line, measured in bytes, where if applicable this option is to be found.
        /// </summary>
        private uint mOptionOffset;

        /// <summary>
        /// Location along byte offset (where 0 is the LSB and 7 is the MSB in case of a byte-based product option type) where this option resides.
        /// </summary>
        private uint mOptionBit;

        /// <summary>
        /// The value to set this option to when resetting back to factory default
        /// </summary>
        private string mDefaultValue;

        private uint mSizeInBytes;

        /// <summary>
        /// The value/state representing "on", defaults to "1". It is specified in hexadecimal - i.e. 
        /// </summary>
        public string mOnValue;

        /// <summary>
        /// The value/state representing "off", defaults to "0"
        /// </summary>
        public string mOffValue;

        /// <summary>
        /// Internal use only
        /// </summary>
        internal short OptionTable
        {
            get
            {
                return mOptionTable;
            }
            set
            {
                mOptionTable = value;
            }
        }

        /// <summary>
        /// Internal use only, does not represent the current set declarable value
        /// </summary>
        internal string DefaultValue
        {
            get
            {
                return mDefaultValue;
            }
            set
            {
                mDefaultValue = value;
            }
        }

        /// <summary>
        /// This is intended for internal used only, do not change the value of options declared extrinsically from the firmware.
        /// </summary>
        internal uint SizeInBytes
        {
            get
            {
                return mSizeInBytes;
            }
            set
            {
                mSizeInBytes = value;
            }
        }

        /// <summary>
        /// INTERNAL USE ONLY!
        /// </summary>
        internal void SetOptionAccess(PRODUCT_OPTION_ACCESS access)
        {
            mOptionAccess = access;
        }

        /// <summary>
        /// INTERNAL USE ONLY!
        /// </summary>
        internal void SetBooleanOption(string stateValue)
        {
            // Matching ignores case, so "ON" and "On" both select the on value. Any other text
            // leaves the current value unchanged. A null argument throws because ToLower is called
            // on it.
            if(stateValue.ToLower() == "on")
            {
                mOptionValue = mOnValue;
            }
            else if(stateValue.ToLower() == "off")
            {
                mOptionValue = mOffValue;
            }
        }

        /// <summary>
        /// Used internally
        /// </summary>
        public ProductOption(ProductOption option)
        {
            // A null source leaves every field at its type default, so the copy has null strings
            // and zero table, offset and bit.
            if(option != null)
            {
                // The current value and the access rights are not copied, so a copy starts with a
                // null Value and default access until they are assigned.
                mName = option.mName;
                mDescription = option.mDescription;
                mOptionType = option.mOptionType;
                mOptionCode = option.mOptionCode;
                mDefaultValue = option.mDefaultValue;
                mOnValue = option.mOnValue;
                mOffValue = option.mOffValue;
                mOptionTable = option.mOptionTable;
                mOptionOffset = option.mOptionOffset;
                mOptionBit = option.mOptionBit;
                mSizeInBytes = option.mSizeInBytes;
                mMinimumFirmwareVersion = option.mMinimumFirmwareVersion;
            }
        }
        /// <summary>
        /// Three parameter constructor
        /// </summary>
        /// <param name="name">The name to give this option</param>
        /// <param name="type">The type of data this option represents</param>
        /// <param name="defaultValue">The default value this option represents as a string</param>
        public ProductOption(string name, PRODUCT_OPTION_TYPE type, string defaultValue)
        {
            mName = name;
            mOptionType = type;
            mDefaultValue = defaultValue;
            mDescription = "No description given.";
            mOptionCode = PRODUCT_OPTION_CODE.NULL;
            // Table 1, offset 0 and bit 0 are the starting location until the owner assigns the
            // real position.
            mOptionTable = 1;
            mOptionOffset = 0 ;
            mOptionBit =  0 ;
            // On starts as "1" and off as "0", matching the documented defaults, until OnValue or
            // OffValue is assigned.
            mOnValue = "1";
            mOffValue = "0";
            // Sets the size through the property, which has the same effect as assigning the field
            // directly.
            SizeInBytes = 1;
            mMinimumFirmwareVersion = 0;
        }

        /// <summary>
        /// An option known only by its code, named after it, until a product option table gives it its place.
        /// </summary>
        public ProductOption(PRODUCT_OPTION_CODE optionCode) : this(optionCode.ToString(), PRODUCT_OPTION_TYPE.BYTE, "0")
        {
            mOptionCode = optionCode;
        }

        /// <summary>
        /// Finalise this instance.
        /// </summary>
        /// <seealso cref="Dispose()"/>
        private void Finalise()
        {
        }

        /// <summary>
        /// Restores the value to the declarable default.
        /// </summary>
        /// <seealso cref="GetDefaultValue()"/>
        public void RestoreToDefault()
        {
            // Assigns the stored default string as is, with no conversion against the on and off
            // values.
            this.mOptionValue = mDefaultValue;
        }

        /// <summary>
        /// Returns the default value this option represents, as a string.
        /// </summary>
        /// <returns>A string representation of the default value.</returns>
        /// <seealso cref="RestoreToDefault()"/>
        public string GetDefaultValue()
        {
            switch(mOptionType)
            {
                case PRODUCT_OPTION_TYPE.BYTE:
                case PRODUCT_OPTION_TYPE.STRING:
                case PRODUCT_OPTION_TYPE.REGISTER:
                case PRODUCT_OPTION_TYPE.INHIBITS:
                    return mDefaultValue;

                case PRODUCT_OPTION_TYPE.BOOLEAN:
                    // A default equal to the on value gives "On", any other gives "Off", whatever
                    // the current value.
                    return mDefaultValue == mOnValue ? "On" : "Off";
            }

            // Any type not listed above yields an empty string rather than the stored default.
            return "";
        }

        /// <summary>
        /// Specifies whether this option is "on", if not then it is asummed off.
        /// </summary>
        /// <returns>True if on, false if off</returns>
        public bool IsOn()
        {
            // Compares with ordinal string equality, so "01" and "1" count as different values
            // even though both are meant as hex.
            return this.mOptionValue == this.mOnValue;
        }

        /// <summary>
        /// Specifies whether or not this option is off
        /// </summary>
        /// <returns></returns>
        public bool IsOff()
        {
            // IsOff is not the negation of IsOn: a value matching neither on nor off makes both
            // return false, and equal on and off values make both return true.
            return this.mOptionValue == this.mOffValue;
        }

        /// <summary>
        /// Sets this option on by assigning it the on value.
        /// </summary>
        /// <seealso cref="Value"/>
        public void SetOptionON()
        {
            // The on value is assigned by reference with no check that it was ever set, so a null
            // OnValue leaves Value null.
            this.mOptionValue = this.mOnValue;
        }

        /// <summary>
        /// Sets this option off by assigning it the off value.
        /// </summary>
        /// <seealso cref="Value"/>
        public void SetOptionOFF()
        {
            // A null OffValue likewise leaves Value null.
            this.mOptionValue = mOffValue;
        }

        /// <summary>
        /// Gets the name of this option
        /// </summary>
        /// <seealso cref="Description"/>
        public string Name
        {
            get
            {
                return this.mName;
            }
            internal set
            {
                this.mName = value;
            }
        }

        /// <summary>
        /// The option's name as the option tables and the flag database give it: the same value as Name.
        /// </summary>
        public string ProdOption_Name
        {
            get { return this.mName; }
            internal set { this.mName = value; }
        }

        /// <summary>
        /// Gets a description of this option.
        /// </summary>
        /// <seealso cref="Name"/>
        public string Description
        {
            get
            {
                return this.mDescription;
            }
            internal set
            {
                this.mDescription = value;
            }
        }

        /// <summary>
        /// Gets the type of this option
        /// </summary>
        public PRODUCT_OPTION_TYPE Type
        {
            get
            {
                return mOptionType;
            }

            internal set
            {
                mOptionType = value;
            }
        }

        /// <summary>
        /// Gets or sets the value/state representing "on", defaults to "1". Set the decimal number on hex format, examples: "1", "2", "22", "25", "3" unless you need a specific value set.
        /// </summary>
        public string OnValue
        {
            get
            {
                return mOnValue;
            }
            // Changing the on value does not update the current value, so IsOn may change without
            // Value changing.
            set
            {
                this.mOnValue = value;
            }
        }

        /// <summary>
        /// Gets or sets the value/state representing "off", defaults to "0". Set the decimal number on hex format, examples: "1", "2", "22", "25", "3" unless you need a specific value set.
        /// </summary>
        public string OffValue
        {
            get
            {
                return mOffValue;
            }
            // Changing the off value likewise leaves the current value as it is.
            set
            {
                this.mOffValue = value;
            }	
        }

        /// <summary>
        /// Gets the current set value this option represents.
        /// </summary>
        public string Value
        {
            get
            {
                return mOptionValue;
            }

            set
            {
                mOptionValue = value;
            }
        }

        /// <summary>
        /// Used for obtaining spesific information about custom options.
        /// </summary>
        public uint OptionOffset
        {
            get
            {
                return mOptionOffset;
            }
            internal set
            {
                mOptionOffset = value;
            }
        }

        /// <summary>
        /// Used for obtaining spesific information about custom options.
        /// </summary>
        public uint RegisterBit
        {
            get
            {
                return mOptionBit;
            }
            internal set
            {
                mOptionBit = value;
            }
        }

        /// <summary>
        /// Gets the optionn access rights for this option
        /// </summary>
        public PRODUCT_OPTION_ACCESS Access
        {
            get
            {
                return mOptionAccess;
            }

            internal set
            {
                mOptionAccess = value;
            }
        }

        /// <summary>
        /// Gets the product option code - the id of this particular option when it was declared by the firmware
        /// </summary>
        public PRODUCT_OPTION_CODE OptionCode
        {
            get
            {
                return mOptionCode;
            }

            internal set
            {
                mOptionCode = value;
            }
        }

        /// <summary>
        /// Gets the minimum required firmware version required to use this option. Otherwise an error may be thrown upon
        /// </summary>
        public uint MinimumFirmwareVersion
        {
            get
            {
                return mMinimumFirmwareVersion;
            }
            internal set
            {
                mMinimumFirmwareVersion = value;
            }
        }
        // Override protected virtual void Dispose method in safe finaliser manner.
        protected virtual void Dispose(bool disposing)
        {
            // If disposing is true, the depict explicit disposal of managed and unmanaged resources has taken place and hence finalisation has already, or is taking place.
            // Therefore, any finalisation code can be omitted.
            if(disposing)
            {
                // Finalise has an empty body, so explicit disposal releases nothing held by this
                // instance.
                Finalise();
            }
        }

        // Implement public non-virtual Dispose classa
        public void Dispose()
        {
            // True indicates explicit disposal
            Dispose(true);

            // Prevent the finalise method from being called by the garbage collector.
            GC.SuppressFinalize(this);
        }
    }
}
