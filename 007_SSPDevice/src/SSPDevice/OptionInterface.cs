/*
 * Builds a named, described list of displayable option settings for one interface of a
 * note-handling device by decoding raw option bytes, and turns edits of those settings back into
 * raw bytes. Both constructors pick bytes and bit masks by device code and interface name, format
 * each value as text, and append it through the AddParameter overloads. Each overload grows the
 * shared mParameter array by one, so the array order is the order of the calls. ChangeParameter is
 * the reverse path. It takes a setting name and its current text, writes the opposite or the
 * entered value into the caller's byte arrays, and returns the new text without touching
 * mParameter.
 */
using System;
using SharedEnums;
using System.Linq;
using System.Text;
using System.Threading.Tasks;

namespace SSPDevice
{
    /// <summary>
    /// A class to represent a device's interface settings
    /// </summary>
    public class OptionInterface : IDisposable
    {
        /// <summary>
        /// The interface name.
        /// </summary>
        private string mInterfaceName;
        /// <summary>
        /// Holds the iface string exactly as passed to the constructor. Both constructors compare
        /// it case-sensitively against short codes such as "SSP" or "CC2".
        /// </summary>
        public string InterfaceName { get { return mInterfaceName; } }

        /// <summary>
        /// The interface description.
        /// </summary>
        private string mInterfaceDescription;
        /// <summary>
        /// Set only inside the constructors' interface branches. It stays null when the first
        /// constructor gets a device code other than NV9_10_SD or NV9_10_UK, or an iface it does
        /// not match.
        /// </summary>
        public string InterfaceDescription { get { return mInterfaceDescription; } }

        /// <summary>
        /// An array of OptionParameters.
        /// </summary>
        private OptionParameter[] mParameter;
        /// <summary>
        /// Stays null until the first AddParameter call, so an interface with no settings exposes
        /// null rather than an empty array. Only the constructors call AddParameter, so after
        /// construction the array reference no longer changes. ChangeParameter does not update the
        /// values stored here.
        /// </summary>
        public OptionParameter[] Parameter { get { return mParameter; } }

        /// <summary>
        /// the number of parameters.
        /// </summary>
        private int mNumberOfParameters = 0;

        /// <summary>
        /// A method to add an OptionParameter with string fromat.
        /// </summary>
        /// <param name="type"></param>
        /// <param name="name"></param>
        /// <param name="data"></param>
        /// <param name="index"></param>
        /// <param name="length"></param>
        /// <param name="mode"></param>
        private void AddParameter(OPTION_TYPE type, string name, byte[] data, int index, int length, string mode)
        {
            // Formats length bytes starting at data[index] in one of three modes and appends the
            // result. An unknown mode adds nothing. The bytes data[index] to data[index + length -
            // 1] must exist, or the copy loops throw IndexOutOfRangeException.
            string newParamValue;

            byte[] byteValue = new byte[length];
            System.Text.Encoding enc = System.Text.Encoding.ASCII;

            //decide mode string or number
            if (mode == "STR")
            {
                // STR copies the bytes in their stored order, so the first byte becomes the first
                // character.
                for (int i = 0; i < length; ++i)
                    byteValue[i] = data[i + index];

                // Decodes with the ASCII encoding, which turns any byte above 0x7F into '?'.
                newParamValue = enc.GetString(byteValue);

                //string termination
                if (newParamValue.Contains("\0"))
                {
                    // Cuts the text at the first NUL, so a fixed-width field holding 'A','B',0,0
                    // displays as "AB". A field with no NUL keeps all length characters.
                    newParamValue = newParamValue.Substring(0, newParamValue.IndexOf('\0'));
                }
            }
            else if (mode == "HEX")
            {
                // HEX reads the bytes last to first, so the byte at the highest index is printed
                // first. For example, 0x12 at index and 0x34 at index + 1 become "3412".
                for (int i = 0; i < length; ++i)
                    byteValue[i] = data[length + index - 1 - i];

                newParamValue = BitConverter.ToString(byteValue);
                // BitConverter writes uppercase pairs joined by dashes, such as "34-12". Removing
                // the dashes leaves a plain hex string.
                newParamValue = newParamValue.Replace("-", "");
            }
            else if (mode == "BIN")
            {
                // BIN also reverses the bytes. With index 15 and length 2, byteValue[0] is
                // data[16] and byteValue[1] is data[15].
                for (int i = 0; i < length; ++i)
                    byteValue[i] = data[length + index - 1 - i];

                // Uses only the first two reversed bytes, so length must be at least 2. The byte
                // at the higher index is the high byte. For example, data[15] = 0x05 and data[16]
                // = 0x01 give 0x0105, which is 261.
                ushort numVal = (ushort)((byteValue[0] * 256) + byteValue[1]);

                newParamValue = "";
                // Prints bit 0 first, so the leftmost digit is the lowest bit. This is the reverse
                // of normal binary notation.
                for (int i = 0; i < 16; ++i)
                {
                    // After the eighth digit, inserts a seven-character separator, splitting the
                    // low byte from the high byte.
                    if (i == 8)
                        newParamValue = newParamValue + "   :   ";

                    if (((numVal >> i) & 0x1) != 0)
                        newParamValue = newParamValue + "1";
                    else
                        newParamValue = newParamValue + "0";
                }

                // The prefix is exactly 20 characters, and ChangeParameter starts reading digits
                // at index 20 to skip it. For 261 (bits 0, 2 and 8 set) the full value is "(Ch 1 -
                // 8 : 9 - 16) 10100000   :   10000000".
                newParamValue = "(Ch 1 - 8 : 9 - 16) " + newParamValue;
            }
            else
            {
                // An unrecognised mode returns before the count or the array is touched, so no
                // entry is added.
                return;
            }

            // The first entry creates a one-element array. The count and the array length stay
            // equal from here on.
            if (mNumberOfParameters == 0)
            {
                mParameter = new OptionParameter[1];
                mParameter[0] = new OptionParameter(name, newParamValue, type);
                mNumberOfParameters += 1;
            }
            else
            {
                // Each later add raises the count first and then rebuilds the array one slot
                // larger. Each add therefore copies every earlier entry, and the array order
                // matches the call order.
                mNumberOfParameters += 1;
                OptionParameter[] tempParam = new OptionParameter[mNumberOfParameters];

                // Copies each existing entry into a fresh OptionParameter built from its Name,
                // Value and Type.
                for (int i = 0; i < mNumberOfParameters - 1; ++i)
                    tempParam[i] = new OptionParameter(mParameter[i].Name, mParameter[i].Value, mParameter[i].Type);

                // The new entry always lands in the last slot.
                tempParam[mNumberOfParameters - 1] = new OptionParameter(name, newParamValue, type);

                // Replaces mParameter with a new array of the grown size, then fills it from the
                // temporary copies.
                mParameter = new OptionParameter[mNumberOfParameters];

                for (int i = 0; i < mNumberOfParameters; ++i)
                    mParameter[i] = new OptionParameter(tempParam[i].Name, tempParam[i].Value, tempParam[i].Type);

                // Disposes the temporary copies when OptionParameter implements IDisposable.
                // mParameter holds separately constructed instances built from them.
                for (int i = 0; i < mNumberOfParameters; ++i)
                {
                    if (tempParam[i] is IDisposable)
                    {
                        ((IDisposable)tempParam[i]).Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// A method to add an OptionParameter with byte formart
        /// </summary>
        /// <param name="type"></param>
        /// <param name="name"></param>
        /// <param name="data"></param>
        /// <param name="index"></param>
        /// <param name="length"></param>
        private void AddParameter(OPTION_TYPE type, string name, byte[] data, int index, int length)
        {
            //read string format
            string newParamValue = null;
            // Concatenates the decimal text of each byte with no separator. Bytes 1 and 23 give
            // "123", the same as bytes 12 and 3. The value starts as null, so a length of 0 stores
            // a null value.
            for (int i1 = 0; i1 < length; ++i1)
            {
                newParamValue = newParamValue + data[i1 + index];
            }

            // Appends using the same grow-and-copy steps as the formatted overload above.
            if (mNumberOfParameters == 0)
            {
                mParameter = new OptionParameter[1];
                mParameter[0] = new OptionParameter(name, newParamValue, type);
                mNumberOfParameters += 1;
            }
            else
            {
                mNumberOfParameters += 1;
                OptionParameter[] tempParam = new OptionParameter[mNumberOfParameters];

                for (int i = 0; i < mNumberOfParameters - 1; ++i)
                    tempParam[i] = new OptionParameter(mParameter[i].Name, mParameter[i].Value, mParameter[i].Type);

                tempParam[mNumberOfParameters - 1] = new OptionParameter(name, newParamValue, type);

                mParameter = new OptionParameter[mNumberOfParameters];

                for (int i = 0; i < mNumberOfParameters; ++i)
                    mParameter[i] = new OptionParameter(tempParam[i].Name, tempParam[i].Value, tempParam[i].Type);

                for (int i = 0; i < mNumberOfParameters; ++i)
                {
                    if (tempParam[i] is IDisposable)
                    {
                        ((IDisposable)tempParam[i]).Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// A method to add an OptionPatameter with unsigned short format
        /// </summary>
        /// <param name="type"></param>
        /// <param name="name"></param>
        /// <param name="value"></param>
        private void AddParameter(OPTION_TYPE type, string name, ushort value)
        {
            // Byte arguments such as op1[6] widen implicitly to ushort, so every BYTE-typed call
            // in the constructors lands here. The value is stored as decimal text, for example 16
            // becomes "16".
            string newParamValue = Convert.ToString(value);

            // Appends using the same grow-and-copy steps as the other overloads.
            if (mNumberOfParameters == 0)
            {
                mParameter = new OptionParameter[1];
                mParameter[0] = new OptionParameter(name, newParamValue, type);
                mNumberOfParameters += 1;
            }
            else
            {
                mNumberOfParameters += 1;
                OptionParameter[] tempParam = new OptionParameter[mNumberOfParameters];

                for (int i = 0; i < mNumberOfParameters - 1; ++i)
                    tempParam[i] = new OptionParameter(mParameter[i].Name, mParameter[i].Value, mParameter[i].Type);

                tempParam[mNumberOfParameters - 1] = new OptionParameter(name, newParamValue, type);

                mParameter = new OptionParameter[mNumberOfParameters];

                for (int i = 0; i < mNumberOfParameters; ++i)
                    mParameter[i] = new OptionParameter(tempParam[i].Name, tempParam[i].Value, tempParam[i].Type);

                for (int i = 0; i < mNumberOfParameters; ++i)
                {
                    if (tempParam[i] is IDisposable)
                    {
                        ((IDisposable)tempParam[i]).Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Method to add an OptionParameter with string format
        /// </summary>
        /// <param name="type"></param>
        /// <param name="name"></param>
        /// <param name="value"></param>
        private void AddParameter(OPTION_TYPE type, string name, string value)
        {
            // Receives the literal "Enabled" or "Disabled" text that the constructors choose for
            // BOOLEAN settings, and stores it unchanged.
            if (mNumberOfParameters == 0)
            {
                mParameter = new OptionParameter[1];
                mParameter[0] = new OptionParameter(name, value, type);
                mNumberOfParameters += 1;
            }
            else
            {
                mNumberOfParameters += 1;
                OptionParameter[] tempParam = new OptionParameter[mNumberOfParameters];

                for (int i = 0; i < mNumberOfParameters - 1; ++i)
                    tempParam[i] = new OptionParameter(mParameter[i].Name, mParameter[i].Value, mParameter[i].Type);

                tempParam[mNumberOfParameters - 1] = new OptionParameter(name, value, type);

                mParameter = new OptionParameter[mNumberOfParameters];

                for (int i = 0; i < mNumberOfParameters; ++i)
                    mParameter[i] = new OptionParameter(tempParam[i].Name, tempParam[i].Value, tempParam[i].Type);

                for (int i = 0; i < mNumberOfParameters; ++i)
                {
                    if (tempParam[i] is IDisposable)
                    {
                        ((IDisposable)tempParam[i]).Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// A construction method
        /// </summary>
        /// <param name="iface"></param>
        /// <param name="code"></param>
        /// <param name="op"></param>
        /// <param name="sspOptionByte"></param>
        public OptionInterface(string iface, DEVICE_CODE code, byte[] op, byte sspOptionByte)
        {
            // Decodes one option block op plus a separate sspOptionByte. Everything after setting
            // the name and count sits inside the NV9_10_SD / NV9_10_UK test, so any other device
            // code yields a null description and no parameters.
            mInterfaceName = iface;
            mNumberOfParameters = 0;

            // Only these two legacy codes are decoded here. Other devices are handled by the
            // five-array constructor below.
            if ((code == DEVICE_CODE.NV9_10_SD) || (code == DEVICE_CODE.NV9_10_UK))
            {
                if (iface == "SSP")
                {
                    mInterfaceDescription = "Secure Serial Protocol";
                    // The address is op[16], shown as a decimal number through the ushort
                    // overload.
                    AddParameter(OPTION_TYPE.BYTE, "SSP address", op[16]);

                    //test and decide value
                    if ((byte)(sspOptionByte & 0x01) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Enable Credit on Roller Exit Error Detection", "Disabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Enable Credit on Roller Exit Error Detection", "Enabled");

                    // In sspOptionByte a set bit means "Disabled". For sspOptionByte = 0x12, bit
                    // 0x01 is clear and reads Enabled, bit 0x02 is set and reads Disabled, and bit
                    // 0x10 is set and reads Disabled.
                    if ((byte)(sspOptionByte & 0x02) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Give Credit After Safe Jam", "Disabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Give Credit After Safe Jam", "Enabled");

                    // Bit 0x10 is the third SSP flag. Bits 0x04 and 0x20 of the same byte belong
                    // to the ccTalk branch below.
                    if ((byte)(sspOptionByte & 0x10) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Disable Escrow Reject Detection", "Disabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Disable Escrow Reject Detection", "Enabled");

                }
                else if (iface == "PL1")
                {
                    // The pulse times come from op[765] and op[0], so op must hold at least 766
                    // bytes for this branch.
                    mInterfaceDescription = "Pulse output";
                    AddParameter(OPTION_TYPE.BYTE, "Pulse high time (ms)", op[765]);
                    AddParameter(OPTION_TYPE.BYTE, "Pulse low time (ms)", op[0]);
                }
                else if (iface == "PAR")
                {
                    // No settings are added for the parallel interface here, so Parameter stays
                    // null.
                    mInterfaceDescription = "Parallel 4 line I/O";
                }
                else if ((iface == "CCT") || (iface == "CC2") || (iface == "CC1") || (iface == "CC4"))
                {
                    // All four ccTalk codes share the same two flags. Only the description
                    // differs.
                    if (iface == "CCT")
                    {
                        mInterfaceDescription = "ccTalk BNV protocol";
                    }
                    else if (iface == "CC2")
                    {
                        mInterfaceDescription = "ccTalk smart unit payout";
                    }
                    else if (iface == "CC1")
                    {
                        mInterfaceDescription = "ccTalk hopper emulation";
                    }
                    else if (iface == "CC4")
                    {
                        mInterfaceDescription = "cc4";
                    }

                    // Bits 0x04 and 0x20 of sspOptionByte follow the same rule as the SSP flags:
                    // set means Disabled.
                    if ((byte)(sspOptionByte & 0x04) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "CCTalk Encryption", "Disabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "CCTalk Encryption", "Enabled");

                    if ((byte)(sspOptionByte & 0x20) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "16 bit CRC", "Disabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "16 bit CRC", "Enabled");

                }
                else if (iface == "MDB")
                {
                    // In the MDB byte the rule is reversed: a set bit reads as Enabled.
                    mInterfaceDescription = "Multi-Drop-Bus vending protocol";

                    // All five MDB flags come from op[23]. For op[23] = 0x05, Disable Escrow and
                    // Fast Reset read Enabled, and the other three read Disabled.
                    byte mdbOptions = op[23];

                    if ((mdbOptions & 0x01) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Disable Escrow", "Enabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Disable Escrow", "Disabled");

                    if ((mdbOptions & 0x02) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Disable Escrow Timeout", "Enabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Disable Escrow Timeout", "Disabled");

                    if ((mdbOptions & 0x04) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Fast Reset", "Enabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Fast Reset", "Disabled");

                    if ((mdbOptions & 0x08) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Disable Reset After 5 Jam Clear Attempts", "Enabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Disable Reset After 5 Jam Clear Attempts", "Disabled");

                    if ((mdbOptions & 0x10) != 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Enable Poll Timeout", "Enabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Enable Poll Timeout", "Disabled");
                }
                else if (iface == "SIO")
                {
                    // Simple Serial gets a description but no parameters, leaving Parameter null.
                    mInterfaceDescription = "Simple Serial";
                }
            }
        }

        /// <summary>
        /// A construction method
        /// </summary>
        /// <param name="iface"></param>
        /// <param name="code"></param>
        /// <param name="op1"></param>
        /// <param name="op2"></param>
        /// <param name="op3"></param>
        /// <param name="op4"></param>
        /// <param name="op5"></param>
        public OptionInterface(string iface, DEVICE_CODE code, byte[] op1, byte[] op2, byte[] op3, byte[] op4, byte[] op5)
        {
            // Decodes the five option blocks op1 to op5. Device-wide settings are appended first,
            // then the interface-specific ones, and that call order is the order of the Parameter
            // array. Every block read for the given device and interface must be long enough, for
            // example op3 needs 94 bytes when the NV200 SSP baud rate is read.
            mInterfaceName = iface;
            mNumberOfParameters = 0;

            //global paramters
            switch (code)
            {
                case DEVICE_CODE.NV9_USB:
                case DEVICE_CODE.NV9_PLUS:
                case DEVICE_CODE.NV9_ST:
                case DEVICE_CODE.NV10_USB:
                case DEVICE_CODE.NV9_10_SD:
                case DEVICE_CODE.NV9_10_UK:
                case DEVICE_CODE.NV200:
                case DEVICE_CODE.NV200_HS:
                    {
                        // op1[54] is a bit field shared by many settings: 0x01 fraud credit, 0x02
                        // safe jam, 0x04 second-note escrow reject, 0x08 serial output only, 0x10
                        // disable after abort escrow, 0x20 DES. ChangeParameter edits one bit at a
                        // time with AND/OR masks, so the other bits survive.
                        byte opVal = op1[54];

                        if ((opVal & 0x01) != 0)
                            AddParameter(OPTION_TYPE.BOOLEAN, "Give credit after fraud detection", "Enabled");
                        else
                            AddParameter(OPTION_TYPE.BOOLEAN, "Give credit after fraud detection", "Disabled");
                    }
                    break;
                default:
                    break;
            }

            // NV200 and NV200_HS appear in both of the first two switches. For NV200 on SSP the
            // later SSP switch adds "Escrow reject for second note" again from the same bit,
            // giving two entries with that name.
            switch (code)
            {
                case DEVICE_CODE.BV100:
                case DEVICE_CODE.NV200:
                case DEVICE_CODE.NV200_HS:
                    {
                        byte opVal = op1[54];

                        // Here a set 0x04 bit means Disabled, matching what ChangeParameter writes
                        // for this setting.
                        if ((opVal & 0x04) != 0)
                            AddParameter(OPTION_TYPE.BOOLEAN, "Escrow reject for second note", "Disabled");
                        else
                            AddParameter(OPTION_TYPE.BOOLEAN, "Escrow reject for second note", "Enabled");
                    }
                    break;
                default:
                    break;
            }

            // Only the exact value 20 reads as Enabled. ChangeParameter writes 20 or 0.
            if (op1[34] == 20)
                AddParameter(OPTION_TYPE.BOOLEAN, "Strim Function", "Enabled");
            else
                AddParameter(OPTION_TYPE.BOOLEAN, "Strim Function", "Disabled");

            // Any nonzero op3[5] reads as Enabled.
            if (op3[5] == 0)
                AddParameter(OPTION_TYPE.BOOLEAN, "Enable Program Card Function", "Disabled");
            else
                AddParameter(OPTION_TYPE.BOOLEAN, "Enable Program Card Function", "Enabled");

            // The PSU monitor and channel inhibit entries are skipped for the two legacy NV9_10
            // codes and both SH3 codes.
            switch (code)
            {
                case DEVICE_CODE.NV9_10_SD:
                case DEVICE_CODE.NV9_10_UK:
                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH3_ST:
                    break;
                default:
                    // Any nonzero op1[39] reads as Enabled. ChangeParameter writes 1 or 0.
                    if (op1[39] == 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "PSU monitor", "Disabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "PSU monitor", "Enabled");
                    // Renders the 16 channel-inhibit bits from op3[15] (low byte) and op3[16]
                    // (high byte) as the BIN text that ChangeParameter parses back.
                    AddParameter(OPTION_TYPE.INHIBIT_REG, "Channel inhibits", op3, 15, 2, "BIN");
                    break;
            }

            //interface indepentent options
            switch (code)
            {
                //stacker retry is not applicable to these devices
                case DEVICE_CODE.BV20:
                // Only BV20 and BV20_ST get the reverse-test and line-reversal entries. A zero
                // op1[52] reads as Enabled.
                case DEVICE_CODE.BV20_ST:
                    {
                        if (op1[52] == 0)
                            AddParameter(OPTION_TYPE.BOOLEAN, "Reverse test", "Enabled");
                        else
                            AddParameter(OPTION_TYPE.BOOLEAN, "Reverse test", "Disabled");

                        //inhibit on E=1 L=3
                        if ((op5[44] & 0x01) == 0)
                            AddParameter(OPTION_TYPE.BOOLEAN, "Inhibit Line Reversal", "Enabled");
                        else
                            AddParameter(OPTION_TYPE.BOOLEAN, "Inhibit Line Reversal", "Disabled");
                    }
                    break;
                // These three codes get no stacker retry entry. BV20 codes are also excluded
                // because they take the case above.
                case DEVICE_CODE.NV10_USB:
                case DEVICE_CODE.SH3:
                case DEVICE_CODE.SH3_ST:
                    break;
                default:
                    // Every other device code shows op1[38] as a decimal byte.
                    AddParameter(OPTION_TYPE.BYTE, "Stacker retry time", op1[38]);
                    break;
            }

            // BV50 shows the line-reversal flag only on the PL1 interface. It uses bit 0x04 of
            // op5[44], and a clear bit reads as Enabled.
            if (code == DEVICE_CODE.BV50)
            {
                if (iface == "PL1")
                {
                    //inhibit on E=1 L=3
                    if ((op5[44] & 0x04) == 0)
                        AddParameter(OPTION_TYPE.BOOLEAN, "Inhibit Line Reversal (BV50)", "Enabled");
                    else
                        AddParameter(OPTION_TYPE.BOOLEAN, "Inhibit Line Reversal (BV50)", "Disabled");
                }
            }
            else if ((code == DEVICE_CODE.NV200) || (code == DEVICE_CODE.NV200_HS))
            {
                // A zero op5[36] reads as Enabled. ChangeParameter writes 0xFF for Disabled.
                if (op5[36] == 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "Card Pin", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "Card Pin", "Disabled");

                // 221 is 0xDD, the value ChangeParameter writes to disable the cashbox flag. Any
                // other value reads as Enabled.
                if (op1[35] == 221)
                    AddParameter(OPTION_TYPE.BOOLEAN, "Cashbox Flag", "Disabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "Cashbox Flag", "Enabled");
            }
            else if (code == DEVICE_CODE.NV10_USB)
            {
                // Only NV10_USB reads the safe-jam bit 0x02 here.
                if ((op1[54] & 0x02) != 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "Give credit after safe jam", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "Give credit after safe jam", "Disabled");
            }

            // Added for every device and interface. The SIO and PAR branches add it again from the
            // same byte, so their arrays hold two "Escrow time-out" entries.
            if (op3[26] == 0)
                AddParameter(OPTION_TYPE.BOOLEAN, "Escrow time-out", "Enabled");
            else
                AddParameter(OPTION_TYPE.BOOLEAN, "Escrow time-out", "Disabled");

            //interface dependent parameters
            //SSP
            if (iface == "SSP")
            {
                // The SSP branch shows the address, the eSSP flag, and then model-specific logging
                // and baud entries.
                mInterfaceDescription = "Secure Serial Protocol";

                switch (code)
                {
                    case DEVICE_CODE.SH3:
                    case DEVICE_CODE.SH3_ST:
                        {
                            // On SH3 models a stored address of 0 is shown as 16. For example,
                            // op1[6] = 0 displays "16" and op1[6] = 5 displays "5".
                            // ChangeParameter writes the entered number unchanged.
                            byte sspADDR = op1[6];
                            int sspAdr;

                            if (sspADDR == 0)
                                sspAdr = 16;
                            else
                                sspAdr = (int)sspADDR;

                            AddParameter(OPTION_TYPE.BYTE, "SSP address", (ushort)sspAdr);
                            // Pay Mode is op5[22] shown raw. Level Check reads Disabled only when
                            // op5[23] is exactly 254.
                            AddParameter(OPTION_TYPE.BYTE, "Pay Mode", (ushort)(op5[22]));
                            if (op5[23] == 254)
                                AddParameter(OPTION_TYPE.BOOLEAN, "Level Check", "Disabled");
                            else
                                AddParameter(OPTION_TYPE.BOOLEAN, "Level Check", "Enabled");
                        }
                        break;
                    default:
                        // Other devices show op1[6] raw, with no mapping of zero.
                        AddParameter(OPTION_TYPE.BYTE, "SSP address", op1[6]);
                        break;
                }

                // Only 0xFF reads as Disabled. Any other byte, including the one ChangeParameter
                // writes for Enabled, reads as Enabled.
                if (op1[53] == 0xff)
                    AddParameter(OPTION_TYPE.BOOLEAN, "eSSP mandatory", "Disabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "eSSP mandatory", "Enabled");

                switch (code)
                {
                    case DEVICE_CODE.NV9_USB:
                    case DEVICE_CODE.NV9_PLUS:
                    case DEVICE_CODE.NV9_ST:
                    case DEVICE_CODE.NV10_USB:
                    case DEVICE_CODE.NV11:
                    case DEVICE_CODE.NV11_PLUS:
                    case DEVICE_CODE.NV11_ST:
                        {
                            // Bit 0x02 of op5[47] set means SSP logging is Disabled.
                            if ((op5[47] & 0x02) != 0)
                                AddParameter(OPTION_TYPE.BOOLEAN, "SSP Logging", "Disabled");
                            else
                                AddParameter(OPTION_TYPE.BOOLEAN, "SSP Logging", "Enabled");
                        }
                        break;
                    default:
                        break;
                }

                switch (code)
                {
                    case DEVICE_CODE.NV9_USB:
                    case DEVICE_CODE.NV9_PLUS:
                    case DEVICE_CODE.NV9_ST:
                    case DEVICE_CODE.NV11:
                    case DEVICE_CODE.NV11_PLUS:
                    case DEVICE_CODE.NV11_ST:
                    case DEVICE_CODE.NV10_USB:
                    case DEVICE_CODE.NV200:
                        {
                            // Bit 0x01 of op5[47] set means data logging is Disabled. These models
                            // also get the second-note escrow entry, which duplicates it for
                            // NV200.
                            if ((op5[47] & 0x01) != 0)
                                AddParameter(OPTION_TYPE.BOOLEAN, "Data Logging", "Disabled");
                            else
                                AddParameter(OPTION_TYPE.BOOLEAN, "Data Logging", "Enabled");

                            if ((op1[54] & 0x04) != 0)
                                AddParameter(OPTION_TYPE.BOOLEAN, "Escrow reject for second note", "Disabled");
                            else
                                AddParameter(OPTION_TYPE.BOOLEAN, "Escrow reject for second note", "Enabled");

                            // NV200 alone in this group also shows the baud-rate byte op3[93].
                            if (code == DEVICE_CODE.NV200)
                                AddParameter(OPTION_TYPE.BYTE, "SSP High Speed Baud Rate", op3[93]);
                        }
                        break;
                    // NV200_HS gets only the baud-rate entry here, because its escrow-reject entry
                    // was added in the device-wide switch.
                    case DEVICE_CODE.NV200_HS:
                        {
                            AddParameter(OPTION_TYPE.BYTE, "SSP High Speed Baud Rate", op3[93]);
                        }
                        break;
                    default:
                        break;
                }
            }

            //PSU
            else if ((iface == "CCT") || (iface == "CC2") || (iface == "CC1") || (iface == "CC4"))
            {
                // The ccTalk branch. The bus address is op1[20] shown as a decimal byte.
                AddParameter(OPTION_TYPE.BYTE, "CCT Bus Address", op1[20]);

                // A zero op1[19] reads as Enabled. ChangeParameter's "BNV key" case writes key
                // bytes only while this byte is zero.
                if (op1[19] == 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "BNV encryption user key", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "BNV encryption user key", "Disabled");

                // Bit 0x20 of op1[54] set reads as Enabled.
                if ((op1[54] & 0x20) != 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "DES encryption", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "DES encryption", "Disabled");

                // For op3[21] and op3[22] a zero byte means Enabled. ChangeParameter writes 1 for
                // Disabled.
                if (op3[21] == 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "BNV encryption", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "BNV encryption", "Disabled");

                if (op3[22] == 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "16 Bit Packet checksum", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "16 Bit Packet checksum", "Disabled");

                // CC2 shows op4[59]. CC4 shows the bezel-hold flag unless the device is one of the
                // three NV9 codes.
                if (iface == "CC2")
                {
                    AddParameter(OPTION_TYPE.BYTE, "Payout security level", op4[59]);
                }
                else if ((iface == "CC4") && ((code != DEVICE_CODE.NV9_USB) && (code != DEVICE_CODE.NV9_PLUS) && (code != DEVICE_CODE.NV9_ST)))
                {
                    //CC4 on NV2 devices
                    if ((op5[59] & 0x01) != 0)
                    {
                        // Bit 0x01 of op5[59] set reads as Enabled.
                        AddParameter(OPTION_TYPE.BOOLEAN, "Decrement Remaining Notes When in Bezel Hold", "Enabled");
                    }
                    else
                    {
                        AddParameter(OPTION_TYPE.BOOLEAN, "Decrement Remaining Notes When in Bezel Hold", "Disabled");
                    }
                }

                // The description is chosen after the parameters. AddParameter never reads it, so
                // this order has no effect.
                if (iface == "CCT")
                {
                    mInterfaceDescription = "ccTalk BNV protocol";
                }
                else if (iface == "CC2")
                {
                    mInterfaceDescription = "ccTalk smart unit payout";
                }
                else if (iface == "CC1")
                {
                    mInterfaceDescription = "ccTalk hopper emulation";
                }
                else if (iface == "CC4")
                {
                    mInterfaceDescription = "cc4";
                }
            }

            else if (iface == "SIO")
            {
                // The SIO branch reads op3[19], op3[20] and op3[26] plus bits 0x10 and 0x08 of
                // op1[54].
                mInterfaceDescription = "Simple Serial";

                //SIO
                if (op3[19] == 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "SIO High speed baud (9600)", "Disabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "SIO High speed baud (9600)", "Enabled");

                // A zero op3[20] reads as Enabled, the reverse of the baud flag just above it.
                if (op3[20] == 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "SIO Start state", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "SIO Start state", "Disabled");

                // Bits 0x10 and 0x08 of op1[54] are read here with set meaning Enabled.
                if ((op1[54] & 0x10) != 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "Disable after abort escrow", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "Disable after abort escrow", "Disabled");

                // This repeats the device-wide escrow time-out entry from the same byte.
                if (op3[26] == 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "Escrow time-out", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "Escrow time-out", "Disabled");

                if ((op1[54] & 0x08) != 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "Serial output only", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "Serial output only", "Disabled");
            }

            else if (iface == "PAR")
            {
                // The parallel branch reads op3[24] (zero means Disabled) and op3[26].
                mInterfaceDescription = "Parallel 4 line I/O";

                //PARALLEL
                if (op3[24] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Binary Pin-out pattern", "Disabled");
                else AddParameter(OPTION_TYPE.BOOLEAN, "Binary Pin-out pattern", "Enabled");

                // This repeats the device-wide escrow time-out entry from the same byte.
                if (op3[26] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Escrow time-out", "Enabled");
                else AddParameter(OPTION_TYPE.BOOLEAN, "Escrow time-out", "Disabled");

                // The low power mode flag op3[23] is shown only for the four BV models. Any
                // nonzero value reads as Enabled.
                switch (code)
                {
                    case DEVICE_CODE.BV20:
                    case DEVICE_CODE.BV20_ST:
                    case DEVICE_CODE.BV50:
                    case DEVICE_CODE.BV100:
                        {
                            if (op3[23] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Low power mode", "Disabled");
                            else AddParameter(OPTION_TYPE.BOOLEAN, "Low power mode", "Enabled");
                        }
                        break;
                    default:
                        break;
                }
            }

            else if (iface == "PL1")
            {
                // The pulse branch shows op3[12], op3[13] and op3[14] as decimal bytes.
                // ChangeParameter writes these same bytes.
                mInterfaceDescription = "Pulse output";

                //PULSE
                AddParameter(OPTION_TYPE.BYTE, "Pulse high time (ms)", op3[12]);
                AddParameter(OPTION_TYPE.BYTE, "Pulse low time (ms)", op3[13]);
                AddParameter(OPTION_TYPE.BYTE, "Pulse multiplier", op3[14]);

                // Any nonzero op1[55] reads as Enabled.
                if (op1[55] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Single Input inhibits", "Disabled");
                else AddParameter(OPTION_TYPE.BOOLEAN, "Single Input inhibits", "Enabled");

                switch (code)
                {
                    case DEVICE_CODE.BV20:
                    case DEVICE_CODE.BV20_ST:
                    case DEVICE_CODE.BV50:
                    case DEVICE_CODE.BV100:
                        {
                            if (op3[23] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Low power mode", "Disabled");
                            else AddParameter(OPTION_TYPE.BOOLEAN, "Low power mode", "Enabled");
                        }
                        break;
                    default:
                        break;
                }

                // Pulse credit hold is omitted only for NV200. NV200_HS and other codes still show
                // it.
                if (code != DEVICE_CODE.NV200)
                {
                    if (op3[25] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Pulse credit hold", "Disabled");
                    else AddParameter(OPTION_TYPE.BOOLEAN, "Pulse credit hold", "Enabled");
                }
            }

            else if (iface == "MDB")
            {
                // op1[27] mixes senses: 0x01 and 0x10 set read as Enabled, while 0x02 and 0x04 set
                // read as Disabled. ChangeParameter keeps these senses.
                mInterfaceDescription = "Multi-Drop-Bus vending protocol";

                //MDB
                if ((op1[27] & 0x01) != 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "MDB Escrow time-out", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "MDB Escrow time-out", "Disabled");

                if ((op1[27] & 0x02) != 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "MDB Escrow", "Disabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "MDB Escrow", "Enabled");

                if ((op1[27] & 0x04) != 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "MDB Poll time-out", "Disabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "MDB Poll time-out", "Enabled");

                if ((op1[27] & 0x10) != 0)
                    AddParameter(OPTION_TYPE.BOOLEAN, "Coms delay on startup", "Enabled");
                else
                    AddParameter(OPTION_TYPE.BOOLEAN, "Coms delay on startup", "Disabled");
            }

            else if (iface == "SP4")
            {
                // Special pulse reads the same pulse bytes as PL1 and always shows credit hold,
                // but has no single-input entry.
                mInterfaceDescription = "Special pulse";

                //SPECIAL PULSE
                AddParameter(OPTION_TYPE.BYTE, "Pulse high time (ms)", op3[12]);
                AddParameter(OPTION_TYPE.BYTE, "Pulse low time (ms)", op3[13]);
                AddParameter(OPTION_TYPE.BYTE, "Pulse multiplier", op3[14]);

                if (op3[25] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Pulse credit hold", "Disabled");
                else AddParameter(OPTION_TYPE.BOOLEAN, "Pulse credit hold", "Enabled");

                switch (code)
                {
                    case DEVICE_CODE.BV20:
                    case DEVICE_CODE.BV20_ST:
                    case DEVICE_CODE.BV50:
                    case DEVICE_CODE.BV100:
                        {
                            if (op3[23] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Low power mode", "Disabled");
                            else AddParameter(OPTION_TYPE.BOOLEAN, "Low power mode", "Enabled");
                        }
                        break;
                    default:
                        break;
                }
            }

            else if (iface == "NIS")
            {
                // These interfaces only get a description. Their arrays hold just the device-wide
                // entries added above.
                mInterfaceDescription = "Non-Isolated Serial";
            }

            else if (iface == "CCN")
            {
                mInterfaceDescription = "IF32";

                // op3[19] is the same byte the SIO branch shows as its high-speed baud flag.
                if (op3[19] == 0) AddParameter(OPTION_TYPE.BOOLEAN, "Enable IF32 High Speed Baud", "Disabled");
                else AddParameter(OPTION_TYPE.BOOLEAN, "Enable IF32 High Speed Baud", "Enabled");
            }

            else if (iface == "IGT")
            {
                mInterfaceDescription = "IF31";
            }

            else if (iface == "SP1")
            {
                mInterfaceDescription = "Ardac2";
            }

            else if (iface == "MDP")
            {
                mInterfaceDescription = "NV201 IF";
            }

            else
            {
                // Any unrecognised iface gets a fixed fallback description. The device-wide
                // entries added above are still present.
                mInterfaceDescription = "Unknown interface - please contact Northwind for update";
            }
        }

        /// <summary>
        /// Change the value of a parameter.
        /// </summary>
        /// <param name="paramKey"></param>
        /// <param name="parameter"></param>
        /// <param name="op1"></param>
        /// <param name="op2"></param>
        /// <param name="op3"></param>
        /// <param name="op4"></param>
        /// <param name="op5"></param>
        /// <returns></returns>
        public string ChangeParameter(string paramKey, string parameter, byte[] op1, byte[] op2, byte[] op3, byte[] op4, byte[] op5)
        {
            // Toggles or sets one setting. For a BOOLEAN setting, parameter is the current text
            // and the method returns the opposite text after writing the raw value into the
            // caller's arrays. For numeric settings, parameter is the new value and is echoed
            // back. An unknown key changes nothing and returns the empty string.
            string newParamValue = "";

            // The ASCII encoding is used only by the "IF32 Part code" case.
            System.Text.Encoding enc = System.Text.Encoding.ASCII;

            // Keys must match the setting names used by the constructors exactly, including case.
            // "Coms disable on startup" is accepted as a second name for the startup delay flag.
            switch (paramKey)
            {
                #region operational
                case "Give credit after safe jam":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Clears only bit 0x02. For example, op1[54] = 0x07 becomes 0x05, leaving
                        // the other shared flags intact.
                        op1[54] &= 0xFD;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        // Sets bit 0x02. For example, op1[54] = 0x05 becomes 0x07.
                        op1[54] |= 0x02;
                    }
                    break;

                case "Strim Function":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 0 to switch off and 20 to switch on, matching the exact-20 test
                        // in the constructor.
                        op1[34] = 0;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[34] = 20;
                    }
                    break;

                case "Give credit after fraud detection":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Clears bit 0x01 of the shared op1[54] field.
                        op1[54] &= 0xFE;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[54] |= 0x01;
                    }
                    break;

                case "Escrow reject for second note":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // A set 0x04 bit means Disabled, so switching off sets the bit and
                        // switching on clears it.
                        op1[54] |= 0x04;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[54] &= 0xFB;
                    }
                    break;

                case "PSU monitor":
                    // This case tests "Disabled" rather than "Enabled": passing "Disabled" stores
                    // 1 and returns "Enabled". Any other value stores 0 and returns "Disabled".
                    if (parameter == "Disabled")
                    {
                        newParamValue = "Enabled";
                        op1[39] = 1;
                    }
                    else
                    {
                        newParamValue = "Disabled";
                        op1[39] = 0;
                    }
                    break;

                case "Stacker retry time":
                    // Parses decimal text. Non-numeric text throws FormatException and values
                    // above 255 throw OverflowException. The text is echoed unchanged, so "007"
                    // stores 7 but returns "007".
                    op1[38] = Convert.ToByte(parameter, 10);
                    newParamValue = parameter;
                    break;

                #endregion
                #region interface

                case "Low power mode":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 0 for Disabled and 1 for Enabled into op3[23], matching the
                        // nonzero test in the constructor.
                        op3[23] = 0;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[23] = 1;
                    }
                    break;

                case "Reverse test":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // A nonzero op1[52] reads as Disabled, so switching off writes 1.
                        op1[52] = 1;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[52] = 0;
                    }
                    break;

                case "SSP address":
                    // Writes the entered number unchanged. On SH3 models a stored 0 is later shown
                    // as 16.
                    op1[6] = Convert.ToByte(parameter, 10);
                    newParamValue = parameter;
                    break;

                case "eSSP mandatory":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // 0xFF is the only value the constructor reads as Disabled. 0x72 is the
                        // value written for Enabled.
                        op1[53] = 0xFF;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[53] = 0x72;
                    }
                    break;

                case "eSSP key (hex)":
                    {
                        int index = 0;
                        // Expects at least 16 hex digits. The first pair goes to op2[7] and the
                        // last to op2[0]. For example, "0102030405060708" stores 0x01 in op2[7]
                        // and 0x08 in op2[0]. Shorter text throws ArgumentOutOfRangeException and
                        // non-hex digits throw FormatException.
                        for (int i = 7; i >= 0; --i)
                        {
                            op2[i] = Convert.ToByte(parameter.Substring(index, 2), 16);
                            index += 2;
                        }
                    }
                    newParamValue = parameter;
                    break;

                case "Channel inhibits":
                    {
                        // Rebuilds the 16-bit inhibit field from the BIN text produced by the
                        // constructor. The first digit maps to bit 0, matching the display order.
                        ushort mask = 0x01;
                        ushort bitField = 0;

                        // Starts at index 20 to skip the 20-character "(Ch 1 - 8 : 9 - 16) "
                        // prefix, whose own '1' characters would otherwise be read as bits.
                        for (int j = 20; j < parameter.Length; j += 1)
                        {
                            // Skips the spaces and colon of the separator, so only digits move the
                            // mask. The ushort mask becomes 0 after 16 shifts, so any digits
                            // beyond the sixteenth have no effect.
                            if ((parameter.Substring(j, 1) == "1") || (parameter.Substring(j, 1) == "0"))
                            {
                                if (parameter.Substring(j, 1) == "1")
                                    bitField |= mask;

                                mask <<= 1;
                            }
                        }

                        // Splits the field back into low byte op3[15] and high byte op3[16]. For
                        // example, "10100000   :   10000000" gives 0x0105, stored as 0x05 and
                        // 0x01.
                        op3[15] = (byte)bitField;
                        op3[16] = (byte)(bitField >> 8);

                        newParamValue = parameter;
                    }
                    break;

                case "DES key (hex)":
                    {
                        int index = 0;
                        for (int i = 7; i >= 0; --i)
                        {
                            // Same pair order as the eSSP key, written into op1[63] down to
                            // op1[56], the bytes also used by the BNV key.
                            op1[i + 56] = Convert.ToByte(parameter.Substring(index, 2), 16);
                            index += 2;
                        }
                    }
                    newParamValue = parameter;
                    break;

                case "CCT Bus Address":
                    // Decimal parse with the same FormatException and OverflowException cases as
                    // the other numeric settings.
                    op1[20] = Convert.ToByte(parameter, 10);
                    newParamValue = parameter;
                    break;

                case "BNV encryption":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 1 for Disabled, since a zero op3[21] reads as Enabled.
                        op3[21] = 1;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[21] = 0;
                    }
                    break;

                case "BNV encryption user key":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // A zero op1[19] reads as Enabled. That state also decides whether "BNV
                        // key" writes anything.
                        op1[19] = 1;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[19] = 0;
                    }
                    break;

                case "BNV key":
                    // Writes only while op1[19] is zero. Otherwise nothing is stored and the empty
                    // string is returned. Each two-character pair is parsed as a decimal number,
                    // so "12" stores 12 (0x0C).
                    if (op1[19] == 0)
                    {
                        int index = 0;
                        for (int i = 7; i >= 0; --i)
                        {
                            op1[i + 56] = Convert.ToByte(parameter.Substring(index, 2), 10);
                            index += 2;
                        }

                        newParamValue = parameter;
                    }
                    break;

                case "16 Bit Packet checksum":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 1 for Disabled, since a zero op3[22] reads as Enabled.
                        op3[22] = 1;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[22] = 0;
                    }
                    break;

                case "DES encryption":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Clears bit 0x20 of op1[54]. The other flags sharing that byte are kept.
                        op1[54] &= 0xDF;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[54] |= 0x20;
                    }
                    break;

                case "SIO High speed baud (9600)":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 0 for Disabled and 1 for Enabled into op3[19], the same byte used
                        // by the IF32 baud flag.
                        op3[19] = 0;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[19] = 1;
                    }
                    break;

                case "SIO Start state":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Reversed sense: a nonzero op3[20] reads as Disabled.
                        op3[20] = 1;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[20] = 0;
                    }
                    break;

                case "Disable after abort escrow":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Clears or sets bit 0x10 of op1[54], keeping the other shared flags.
                        op1[54] &= 0xEF;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[54] |= 0x10;
                    }
                    break;

                case "Escrow time-out":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 1 for Disabled. Both the device-wide entry and the SIO and PAR
                        // duplicates read this same op3[26].
                        op3[26] = 1;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[26] = 0;
                    }
                    break;

                case "Serial output only":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Clears or sets bit 0x08 of op1[54], keeping the other shared flags.
                        op1[54] &= 0xF7;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[54] |= 0x08;
                    }
                    break;

                case "Binary Pin-out pattern":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 0 for Disabled and 1 for Enabled into op3[24].
                        op3[24] = 0;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[24] = 1;
                    }
                    break;

                case "Pulse high time (ms)":
                    // The three pulse numbers go to op3[12], op3[13] and op3[14], with the same
                    // parse exceptions as other numeric settings.
                    op3[12] = Convert.ToByte(parameter, 10);
                    newParamValue = parameter;
                    break;

                case "Pulse low time (ms)":
                    op3[13] = Convert.ToByte(parameter, 10);
                    newParamValue = parameter;
                    break;

                case "Pulse multiplier":
                    op3[14] = Convert.ToByte(parameter, 10);
                    newParamValue = parameter;
                    break;

                case "Pulse credit hold":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 0 for Disabled and 1 for Enabled into op3[25].
                        op3[25] = 0;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[25] = 1;
                    }
                    break;

                case "Single Input inhibits":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 0 for Disabled and 1 for Enabled into op1[55].
                        op1[55] = 0;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[55] = 1;
                    }
                    break;

                case "MDB Escrow time-out":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Bit 0x01 of op1[27] set reads as Enabled, so switching off clears it.
                        op1[27] &= 0xFE;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[27] |= 0x01;
                    }
                    break;

                case "MDB Escrow":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Bit 0x02 set reads as Disabled, so switching off sets it.
                        op1[27] |= 0x02;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[27] &= 0xFD;
                    }
                    break;

                case "MDB Poll time-out":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Bit 0x04 set reads as Disabled, so switching off sets it.
                        op1[27] |= 0x04;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[27] &= 0xFB;
                    }
                    break;

                case "Payout security level":
                    // Stores the parsed byte in op4[59] but leaves the return value as the empty
                    // string.
                    op4[59] = Convert.ToByte(parameter, 10);
                    break;

                case "Card Pin":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Any nonzero op5[36] reads as Disabled. 0xFF is the value written.
                        op5[36] = 0xFF;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op5[36] = 0;
                    }
                    break;

                case "Cashbox Flag":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // 0xDD is 221, the exact value the constructor reads as Disabled.
                        op1[35] = 0xDD;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[35] = 0;
                    }
                    break;

                case "SSP High Speed Baud Rate":
                    // Stores the parsed baud-rate byte raw in op3[93].
                    op3[93] = Convert.ToByte(parameter, 10);
                    newParamValue = parameter;
                    break;

                case "IF32 Part code":
                    {
                        // Stores up to 16 ASCII bytes in op5[16] to op5[31], and longer text is
                        // cut at 16 characters. The return value stays the empty string.
                        int length = parameter.Length;
                        if (length > 16)
                            length = 16;

                        for (int indx = 0; indx < length; ++indx)
                        {
                            // ASCII gives one byte per character, so index indx matches character
                            // indx. A non-ASCII character is stored as '?'.
                            byte oneByte = enc.GetBytes(parameter)[indx];
                            op5[indx + 16] = oneByte;
                        }

                        // Zero-fills the rest of the 16-byte field. For example, "AB" stores 0x41
                        // and 0x42, then fourteen zero bytes.
                        if (length < 16)
                        {
                            for (int i = length; i < 16; ++i)
                            {
                                op5[i + 16] = 0;
                            }
                        }
                    }
                    break;

                case "Enable IF32 High Speed Baud":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes the same op3[19] byte as the SIO high-speed baud case.
                        op3[19] = 0;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[19] = 1;
                    }
                    break;

                case "Enable Program Card Function":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Writes 0 for Disabled and 1 for Enabled into op3[5].
                        op3[5] = 0;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op3[5] = 1;
                    }
                    break;

                case "Data Logging":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Bit 0x01 of op5[47] set means Disabled, so switching off sets the bit.
                        op5[47] |= 0x01;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op5[47] &= 0xFE;
                    }
                    break;

                case "SSP Logging":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Bit 0x02 of op5[47] set means Disabled.
                        op5[47] |= 0x02;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op5[47] &= 0xFD;
                    }
                    break;

                case "Inhibit Line Reversal":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Bit 0x01 of op5[44] set means Disabled.
                        op5[44] |= 0x01;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op5[44] &= 0xFE;
                    }
                    break;

                case "Inhibit Line Reversal (BV50)":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // The BV50 variant uses bit 0x04 of the same op5[44].
                        op5[44] |= 0x04;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op5[44] &= 0xFB;
                    }
                    break;

                case "Decrement Remaining Notes When in Bezel Hold":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Bit 0x01 of op5[59] set reads as Enabled, so switching off clears it.
                        op5[59] &= 0xFE;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op5[59] |= 0x01;
                    }
                    break;

                case "Coms disable on startup":
                case "Coms delay on startup":
                    if (parameter == "Enabled")
                    {
                        newParamValue = "Disabled";
                        // Both key names toggle bit 0x10 of op1[27], where a set bit reads as
                        // Enabled.
                        op1[27] &= 0xEF;
                    }
                    else
                    {
                        newParamValue = "Enabled";
                        op1[27] |= 0x10;
                    }
                    break;

                case "Feeder Address Offset":
                    {
                        // Values 0 to 22 are stored in op5[35]. Larger values leave the byte
                        // unchanged. Either way the return value is the empty string.
                        byte newAddress = Convert.ToByte(parameter, 10);

                        if (newAddress <= 22)
                        {
                            op5[35] = newAddress;
                        }
                    }
                    break;

                    #endregion
            }

            // Returns the text for the new state, or the empty string for unmatched keys and for
            // the cases that never assign it.
            return newParamValue;
        }

        /// <summary>
        /// A method to dispose all OptionParameters.
        /// </summary>
        private void DisposeAllOptionParameters()
        {
            // Bounded by the count rather than the array, so an instance that never added a
            // parameter never touches the null array.
            for (int i = 0; i < mNumberOfParameters; ++i)
            {
                if (mParameter[i] is IDisposable)
                {
                    ((IDisposable)mParameter[i]).Dispose();
                }
            }
        }

        /// <summary>
        /// Only a true disposing argument releases the parameters. This class declares no
        /// finalizer, so false does nothing here.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                DisposeAllOptionParameters();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            // Suppresses finalization for this instance after its parameters have been disposed.
            GC.SuppressFinalize(this);
        }
    }
}
