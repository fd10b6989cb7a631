/*
 * Builds and holds the list of configurable options that apply to one device on one interface. The
 * constructor stores the interface name, device code and request code, sets a display description,
 * then calls AddProductOption once per applicable option code. It picks those codes with
 * interface-name comparisons and UtilsDLL device and model tests. AddProductOption grows the
 * mOptions array by one entry per new code. CreateNewProductOption fills each entry with its
 * storage address, type, raw on and off strings and default, and may take its name and description
 * from UtilsDLL.GetDBDefault. Static helpers look up a set or a single option by interface name,
 * and Dispose releases every entry.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using SharedEnums;

namespace DLLDevice
{
    /// <summary>
    /// Owns the ProductOption instances in mOptions. Dispose passes on to every entry, including
    /// entries a caller got from Options or from the static lookups, so those entries share the
    /// lifetime of this set.
    /// </summary>
    public class ProductOptions : IDisposable
    {
        /// <summary>
        /// Interface code, compared as an exact, case-sensitive string throughout the constructor.
        /// SetInterfaceDescription can rewrite it (ID3 becomes IF3), and the static lookups match
        /// against the rewritten value, not the string that was passed in.
        /// </summary>
        private string mInterfaceName;

        /// <summary>
        /// Device code passed to every UtilsDLL classification test in the constructor. Changing it
        /// later through ProdDeviceCode does not rebuild mOptions, so the option list keeps
        /// matching the code given at construction.
        /// </summary>
        private DEVICE_CODE prodDevCode;

        /// <summary>
        /// Request code that narrows a few choices in the constructor. SPECTRAL_PAYOUT drops
        /// LIVE_COLLECT_SUPPORT on SSP, TWIN_COIN_SYSTEM adds twin mode and the sixteen coin
        /// routes, and NOTE_FLOAT adds the MDB note float channel.
        /// </summary>
        private REQUEST_CODE prodDevType;

        /// <summary>
        /// Display text set once by SetInterfaceDescription. Any interface name without a mapping
        /// is copied through unchanged, so names such as CC3, CC4 or IF4 are described by their own
        /// code.
        /// </summary>
        private string mInterfaceDesc;

        /// <summary>
        /// Maps the interface code to display text through a chain of exact string comparisons,
        /// where the first match wins. The ID3 branch is the only one that also rewrites
        /// mInterfaceName, so this call must come before the constructor's interface checks;
        /// otherwise an ID3 device would never reach the IF3 block. ADP and MDP both map to the
        /// same text.
        /// </summary>
        private void SetInterfaceDescription()
        {
            if (mInterfaceName == "ADP") { mInterfaceDesc = "NV201 IF"; }
            else if (mInterfaceName == "CCN") { mInterfaceDesc = "IF32"; }
            else if (mInterfaceName == "CCT") { mInterfaceDesc = "ccTalk BNV Protocol"; }
            else if (mInterfaceName == "CC1") { mInterfaceDesc = "ccTalk Hopper Emulation"; }
            else if (mInterfaceName == "CC2") { mInterfaceDesc = "ccTalk Protocol"; }
            else if (mInterfaceName == "ID3") { mInterfaceName = "IF3"; mInterfaceDesc = "IF3"; }
            else if (mInterfaceName == "CALVILIO") { mInterfaceDesc = "IF31"; }
            else if (mInterfaceName == "NIS") { mInterfaceDesc = "Non-Isolated Serial"; }
            else if (mInterfaceName == "MDB") { mInterfaceDesc = "Multi-Drop Bus"; }
            else if (mInterfaceName == "MDP") { mInterfaceDesc = "NV201 IF"; }
            else if (mInterfaceName == "PAR") { mInterfaceDesc = "Parallel 4 Line I/O"; }
            else if (mInterfaceName == "PL1") { mInterfaceDesc = "Pulse"; }
            else if (mInterfaceName == "SIO") { mInterfaceDesc = "Simple Serial"; }
            else if (mInterfaceName == "SSP") { mInterfaceDesc = "Secure Serial Protocol"; }
            else if (mInterfaceName == "SP1") { mInterfaceDesc = "Ardac2"; }
            else if (mInterfaceName == "SP4") { mInterfaceDesc = "Special pulse"; }
            else { mInterfaceDesc = mInterfaceName; }

            // The result is only traced. Debug.Print calls are dropped by the compiler unless
            // DEBUG is defined, so release builds print nothing here.
            string j = mInterfaceDesc;

            Debug.Print("Selected Interface is: " + j);
        }

        /// <summary>
        /// Option set in insertion order. The constructor starts it as an empty array, and each
        /// AddProductOption replaces it with a new array one slot longer. Codes added through that
        /// method appear at most once. AddProductOption, DisposeOptions and both static lookups
        /// read its Length, so it must never be null.
        /// </summary>
        private ProductOption[] mOptions;

        /// <summary>
        /// Builds one option with its display name, type, default, access level and storage
        /// location. The location is the option table, the byte offset in it and, for REGISTER (bit) options,
        /// the bit inside that byte. Value always starts equal to DefaultValue. When chckDb is
        /// true, the name and description may then be replaced from UtilsDLL.GetDBDefault, looked
        /// up by table, offset, bit and code. A null or false chckDb skips the lookup entirely.
        /// </summary>
        private ProductOption CreateNewProductOption(PRODUCT_OPTION_CODE optionCode, bool? chckDb)
        {
            // Fixed true. It is the value chckDb is compared with before the database lookup, so
            // the lookup runs only on an explicit true.
            bool flagToCheck_Db = true;
            // Placeholder built from the code alone. Every named case below replaces it. Codes
            // that fall to default keep this instance, with whatever name, table and offset that
            // constructor gives them. Examples are TEBS_ENABLE_SWITCH and the
            // CCT_USE_BNV_CUSTOM_KEY, CCT_DES_ENCRYPTION, CCT_BNV_ENCRYPTION and
            // CCT_16BIT_CHECKSUM codes that the constructor requests.
            ProductOption productOption = new ProductOption(optionCode);
            // Each case sets the storage address as OptionTable and OptionOffset, adds RegisterBit
            // for REGISTER options and SizeInBytes for multi-byte ones. Properties a case does not
            // set keep the value the three-argument ProductOption constructor gives them, and
            // those values still reach the database lookup below.
            switch (optionCode)
            {
                // For BOOLEAN (flag) options, Value holds the raw stored string, not a boolean. Always
                // compare it with OnValue or OffValue. Several options below store ON as "0" and
                // OFF as "255", "1" or "254".
                case PRODUCT_OPTION_CODE.SSP_ADDRESS:
                    // Default address 0 at table 1, offset 6. As a BYTE it has no On or Off
                    // strings. Coin systems on SSP get SH4_SSP_ADDRESS (table 5, default 16)
                    // instead, never both, because the constructor chooses one with an if/else.
                    productOption = new ProductOption("SSP Address (Decimal)",
                                                      PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description = "Set the address of the device when connecting using SSP.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 6;
                    break;

                case PRODUCT_OPTION_CODE.SSP_USE_CUSTOM_KEY:
                    // Default 255 equals OffValue, so a new option reads OFF and ON is written as
                    // 0. Table 1 offset 19 is a different byte from SH4_CCT_USE_BNV_CUSTOM_KEY,
                    // which uses offset 19 of table 5 with an 85/255 pair.
                    productOption = new ProductOption("Use BNV Encryption Custom Key",
                                                      PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When ON, uses the custom BNV Key. When OFF, the device's default key will be used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "255";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 19;
                    break;

                case PRODUCT_OPTION_CODE.CCT_ADDRESS:
                    // Note validators on the ccTalk interface names get this table 1 address with
                    // default 40. Coin systems on those interfaces get SH4_CCT_ADDRESS in table 5
                    // with default 10, and other coin validators on CC2 get SH3_CC2_ADDRESS.
                    productOption = new ProductOption("CCT Address (Decimal)",
                                                      PRODUCT_OPTION_TYPE.BYTE, "40");
                    productOption.Description = "Set the address of the device when connecting using ccTalk.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 20;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CC2_ADDRESS:
                    // Hopper address in table 2 at offset 16, default 16. The constructor adds it
                    // only for coin validators that are not coin systems, and only on CC2.
                    productOption = new ProductOption("CC2 Address (Decimal)",
                                                      PRODUCT_OPTION_TYPE.BYTE, "16");
                    productOption.Description =
                        "Set the address of the hopper unit when connecting using ccTalk.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 16;
                    break;

                case PRODUCT_OPTION_CODE.STRIM_FUNCTION_ENABLE:
                    // ON is 255 and the default is 255, so the sensors start enabled and OFF is
                    // written as 0. The constructor adds this for BV devices other than BV30.
                    productOption = new ProductOption("Strim Detect Function",
                                                      PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description = "When ON, the strim sensors will be enabled.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "255";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 34;
                    break;

                case PRODUCT_OPTION_CODE.CASHBOX_FLAG:
                    // ON is written as 238 and OFF as 0, and the default is ON. Table 1 offset 35
                    // is also the address of CASHBOX_TYPE and NV9S_CASHBOX_DETECT, both BYTE
                    // options defaulting to 255. All three therefore name the same stored byte.
                    productOption = new ProductOption("Cashbox Flag", PRODUCT_OPTION_TYPE.BOOLEAN, "238");
                    productOption.Description = "When ON, the cashbox flag sensor is enabled.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 35;
                    productOption.OffValue = "0";
                    productOption.OnValue = "238";
                    break;

                case PRODUCT_OPTION_CODE.CASHBOX_TYPE:
                    // Same byte as CASHBOX_FLAG but typed BYTE with no On or Off strings. The
                    // default 255 matches neither of the flag's two states, 238 and 0.
                    productOption = new ProductOption("Cashbox Type", PRODUCT_OPTION_TYPE.BYTE, "255");
                    productOption.Description = "Set Cashbox type of device.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 35;
                    break;

                case PRODUCT_OPTION_CODE.STACKER_RETRY_TIME:
                    // A byte of seconds, from 0 to 255, default 0. The constructor adds it for
                    // note validators that are neither BV devices nor NV201.
                    productOption = new ProductOption("Stacker Retry Time",
                                                      PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description =
                        "The time (in seconds) between stacker retries for full note detection.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 38;
                    break;

                case PRODUCT_OPTION_CODE.PSU_MONITOR:
                    // ON is 255 and is also the default, so monitoring starts enabled. An NV201
                    // gets this entry only from the SSP block of the constructor, because the
                    // note-validator block adds it only for other devices.
                    productOption = new ProductOption("PSU Monitor", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When ON, the device will go out of service if the PSU voltage is outside of acceptable limits.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "255";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 39;
                    break;

                case PRODUCT_OPTION_CODE.PAR_PULSE_LOW:
                    // Table 1 offset 50, used only on PAR. PULSE_LOW_TIME, at table 3 offset 13,
                    // is the separate low-time byte that the constructor adds for PL1 and SP4.
                    productOption = new ProductOption("Pulse Low Time", PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description = "Set the length of time a low signal is given (Parallel only).";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 50;
                    break;

                case PRODUCT_OPTION_CODE.BV_REVERSE_TEST:
                    // Default 0 equals OnValue, so the test starts ON and writing 1 turns it OFF.
                    // The constructor adds this only for BV20.
                    productOption = new ProductOption("Reverse Roller Test", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, the reverse roller test on note exit function is enabled.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 52;
                    break;

                case PRODUCT_OPTION_CODE.ESSP_MANDATORY:
                    // ON is the single value 114 and OFF is 0, which is also the default. Any
                    // other stored byte, such as 1, equals neither string. The constructor adds it
                    // on SSP for note validators other than NV201, and on IF4 for BV30.
                    productOption = new ProductOption("eSSP Mandatory", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, encryption must be set up before the device will accept commands. When OFF, commands can be send without encryption (unless encryption is required).";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "114";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 53;
                    break;

                case PRODUCT_OPTION_CODE.PULSE_SINGLE_INPUT_INHIBITS:
                    // Typed BYTE, yet given On 1 and Off 0 like a flag, with default 0, which
                    // reads OFF. The constructor adds it only on the PL1 interface.
                    productOption = new ProductOption("Single Input Inhibits",
                                                      PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description = "When ON, enables single pin global inhibit.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 55;
                    break;

                case PRODUCT_OPTION_CODE.SH3_DEAL_MODE:
                    // Table 2 offset 40, default 255, for SH3 devices. Other coin validators get
                    // SH4_DEAL_MODE at table 5 offset 22 with the same default and text.
                    productOption = new ProductOption("Deal Mode", PRODUCT_OPTION_TYPE.BYTE, "255");
                    productOption.Description =
                        "Determines how coins are paid when a payout request is received.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 40;
                    break;

                // A BOOLEAN flag whose two states are 255 and 254 rather than 0 and nonzero. A write of 0
                // would match neither state.
                case PRODUCT_OPTION_CODE.SH3_MOTOR_SPEED:
                    productOption = new ProductOption("Motor Speed", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "Set the speed of the motors controlling the coin belt.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 41;
                    productOption.OnValue = "255";
                    productOption.OffValue = "254";
                    break;

                case PRODUCT_OPTION_CODE.SH3_EXIT_SECURITY_LEVEL:
                    // Access is OBSOLETE and the description is empty. The constructor still adds
                    // it for every SH3 coin validator at table 2 offset 42, so readers of Options
                    // can tell it apart only by Access.
                    productOption = new ProductOption("Exit Security Level", PRODUCT_OPTION_TYPE.BYTE, "255");
                    productOption.Description = "";
                    productOption.Access = PRODUCT_OPTION_ACCESS.OBSOLETE;
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 42;
                    break;

                case PRODUCT_OPTION_CODE.SH3_LEVEL_CHECK:
                    // Uses the same 255/254 pair as the motor speed: ON is 255 and is the default,
                    // so level checking starts enabled.
                    productOption = new ProductOption("Level Check", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When ON, internal levels remaining in the hopper are checked before a payout.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 43;
                    productOption.OnValue = "255";
                    productOption.OffValue = "254";
                    break;

                case PRODUCT_OPTION_CODE.SH3_HIGH_SPEED_SPLIT:
                    // Same 254/255 byte pair as the level check, but reversed: ON is 254 and the
                    // default 255 reads OFF.
                    productOption = new ProductOption("High Speed Split", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description = "Sets the Default value for High Speed Split";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 44;
                    productOption.OnValue = "254";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.SH3_CC2_PAYOUT_SECURITY:
                    // Only the table is set here. OptionOffset keeps the ProductOption
                    // constructor's value, and that is the offset GetDBDefault receives with table
                    // 2. The constructor adds it for SH3-type coin validators on CC2.
                    productOption = new ProductOption("CC2 Payout Security Level",
                                                      PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description = "Set the CC2 payout security level of the device.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 2;
                    break;

                case PRODUCT_OPTION_CODE.NOTES_CC2_PAYOUT_SECURITY:
                    // Table 4 offset 59, default 0. The constructor adds it only for note
                    // validators on CC2. Coin systems on CC2 use SH4_CC2_PAYOUT_SECURITY instead.
                    productOption = new ProductOption("Payout Security Level", PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description = "Set the payout security level of the device.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 59;
                    break;

                case PRODUCT_OPTION_CODE.SH4_SSP_ADDRESS:
                    // Table 5 offset 1, default 16. It opens the table 5 block whose next bytes
                    // hold the ccTalk address (offset 2) and checksum type (offset 3).
                    productOption = new ProductOption("SSP Address (Decimal)", PRODUCT_OPTION_TYPE.BYTE,
                                                      "16");
                    productOption.Description =
                        "Set the address of the hopper unit when connecting using SSP.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 1;
                    break;

                case PRODUCT_OPTION_CODE.SH4_CCT_ADDRESS:
                    // Table 5 offset 2, default 10. The constructor adds it for coin systems on
                    // any of the ccTalk interface names.
                    productOption = new ProductOption("CCT Address (Decimal)",
                                                      PRODUCT_OPTION_TYPE.BYTE, "10");
                    productOption.Description =
                        "Set the address of the hopper unit when connecting using ccTalk.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 2;
                    break;

                case PRODUCT_OPTION_CODE.SH4_CCT_CHECKSUM_TYPE:
                    // A flag over 254 and 255: ON is 254 and the default 255 reads OFF. Only the
                    // raw pair is fixed here, not which checksum each state selects.
                    productOption = new ProductOption("Checksum Type", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "Set the type of checksum used when sending data packets.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "254";
                    productOption.OffValue = "255";
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 3;
                    break;

                case PRODUCT_OPTION_CODE.SH4_CCT_USE_DES_KEY:
                    // ON is 85 and is also the default, OFF is 255. Unlike the other custom-key
                    // flags in table 5, this one starts ON.
                    productOption = new ProductOption("Use DES Custom Key", PRODUCT_OPTION_TYPE.BOOLEAN, "85");
                    productOption.Description =
                        "When ON, uses the custom DES Key set. When OFF, the device's default key will be used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 12;
                    productOption.OnValue = "85";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_USE_DES_KEY:
                    // Same 85/255 pair as the SH4 DES key but defaults to 255, which reads OFF.
                    // Its address, table 5 offset 41, is also the address of
                    // SH4_FRAUD_FLAP_ENABLE.
                    productOption = new ProductOption("Use SH3 Custom DES Key", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description = "When ON, uses the Custom DES Key.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 41;
                    productOption.OnValue = "85";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_USE_BNV_CUSTOM_KEY:
                    // Table 5 offset 32, with 85 as ON and the default 255 as OFF. The constructor
                    // adds it for SH3-type coin validators on CC2.
                    productOption = new ProductOption("Use BNV Custom Key", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When ON, uses the custom BNV Key. When OFF, the device's default key will be used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 32;
                    productOption.OnValue = "85";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.SH4_HOPPER_VERIFICATION_STRING:
                    // An eight-byte STRING at table 6, offsets 7 to 14. The default is empty and
                    // Access is INTERNAL. A value longer than eight bytes does not fit the size
                    // declared here.
                    productOption = new ProductOption("Hopper Verification String",
                                                      PRODUCT_OPTION_TYPE.STRING, "");
                    productOption.Description =
                        "If matching name, special consideration is taken in the firmware to cater for custom requirements.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.INTERNAL;
                    productOption.OptionTable = 6;
                    productOption.OptionOffset = 7;
                    productOption.SizeInBytes = 8;
                    break;

                case PRODUCT_OPTION_CODE.SH4_CCT_USE_BNV_CUSTOM_KEY:
                    // Table 5 offset 19, 85 for ON and 255 for OFF, default OFF. It is requested
                    // together with the other SH4 ccTalk options for coin systems.
                    productOption = new ProductOption("Use BNV Custom Key", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When ON, uses the custom BNV Key. When OFF, the device's default key will be used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 19;
                    productOption.OnValue = "85";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.SH4_CCT_ENABLE_BNV_ENCRYPTION:
                    // Sits right after the BNV key flag at table 5 offset 20. ON is 254 and the
                    // default 255 reads OFF, a different pair from the 85/255 of the key flag
                    // beside it.
                    productOption = new ProductOption("Use BNV Encryption", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When ON, BNV encryption will used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 20;
                    productOption.OnValue = "254";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.SH4_CC2_PAYOUT_SECURITY:
                    // Table 5 offset 21, default 101. The constructor adds it only for coin
                    // systems on CC2.
                    productOption = new ProductOption("Payout Security Level", PRODUCT_OPTION_TYPE.BYTE, "101");
                    productOption.Description = "Set the payout security level of the device.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 21;
                    break;

                case PRODUCT_OPTION_CODE.SH4_DEAL_MODE:
                    // Table 5 offset 22, default 255. The constructor adds it for coin validators
                    // other than SH3 on any interface.
                    productOption = new ProductOption("Deal Mode", PRODUCT_OPTION_TYPE.BYTE, "255");
                    productOption.Description =
                        "Determines how coins are paid when a payout request is received.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 22;
                    break;

                case PRODUCT_OPTION_CODE.SH4_LEVEL_CHECK:
                    // The table 5 counterpart of SH3_LEVEL_CHECK, at offset 23, with the same
                    // pair: 255 is ON and the default, 254 is OFF.
                    productOption = new ProductOption("Level Check", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When ON, internal levels remaining in the hopper are checked before a payout.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 23;
                    productOption.OnValue = "255";
                    productOption.OffValue = "254";
                    break;

                case PRODUCT_OPTION_CODE.SH4_USB_MODE:
                    // Flag with 1 for ON and 0 for OFF, default 0. Only the raw pair is fixed
                    // here, not which USB protocol each value selects.
                    productOption = new ProductOption("Hopper HID USB Mode", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "Set the USB communication protocol to be used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 24;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    break;

                case PRODUCT_OPTION_CODE.SH4_RTC_TYPE:
                    // Flag at table 5 offset 36 with 1 for ON and default 0. The neighbouring
                    // offsets are the baud rate (34), the feeder address offset (35) and the SSP
                    // custom key (37).
                    productOption = new ProductOption("Real Time Clock Type", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "Set which real time clock type to use.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 36;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    break;

                case PRODUCT_OPTION_CODE.SH4_SSP_BAUD_RATE:
                    // A raw byte at table 5 offset 34, default 255. The code lists no allowed baud
                    // values and applies no range check.
                    productOption = new ProductOption("SSP Baud Rate", PRODUCT_OPTION_TYPE.BYTE, "255");
                    productOption.Description =
                        "Set the baud rate used by the hopper.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 34;
                    break;

                case PRODUCT_OPTION_CODE.SH4_USE_SSP_CUSTOM_KEY:
                    // Table 5 offset 37, 85 for ON and 255 for OFF, default OFF. The constructor
                    // adds it on SSP only for coin systems.
                    productOption = new ProductOption("Use SSP Custom Key",
                                                      PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When ON, uses the custom SSP Key. When OFF, the device's default is used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 37;
                    productOption.OnValue = "85";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.SH4_NO_PAYIN_COUNT:
                    // A byte count from 0 to 255, default 0. The constructor adds it on SSP for
                    // coin systems.
                    productOption = new ProductOption("No Payin Count", PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description =
                        "Set the number of coins required to pass through hopper before giving maintanence event.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 39;
                    break;

                case PRODUCT_OPTION_CODE.SH4_FRAUD_EXIT_ENABLE:
                    // INTERNAL flag where ON is 255 and the default, and OFF is 0.
                    // SH4_FRAUD_FLAP_ENABLE uses the same pair at the next offset, 41.
                    productOption = new ProductOption("Hopper Fraud Exit", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "Enable and disable payout exit fraud checking during payout.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.INTERNAL;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 40;
                    productOption.OnValue = "255";
                    productOption.OffValue = "0";
                    break;

                case PRODUCT_OPTION_CODE.SH4_FRAUD_FLAP_ENABLE:
                    productOption = new ProductOption("Hopper Fraud Flap", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "Enable and disable payout flap fraud checking during payout.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.INTERNAL;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 41;
                    productOption.OnValue = "255";
                    productOption.OffValue = "0";
                    break;

                case PRODUCT_OPTION_CODE.SH4_CMECH_PORT_FUNCTION:
                    // A BYTE whose meaning depends on the firmware version, as the description
                    // explains. The code fixes only the default 255 and the address at table 5
                    // offset 42. It checks neither the range nor the firmware here.
                    productOption = new ProductOption("Hopper CMECH Port Function",
                                                      PRODUCT_OPTION_TYPE.BYTE, "255");
                    productOption.Description =
                        "Select usage type (Firmware version dependent) of coin mech port:\n\n" +
                        "1.08 and earlier: 0 = Coin Mech, 1 = Coin Mech, 255 = Coin Mech\n" +
                        "1.09 - 1.21 : 0\n" +
                        "1.22 - 1.32 : 0 = SSPS Live Collect, 1 = Coin Mech, 2 = SSPS Live Collect, 5 = Lifter, 255 = SSPS Live Collect\n" +
                        "1.33 onwards : 0 = Coin Mech, 1 = Coin Mech, 2 = Coin Mech, 5 = Lifter, 255 = Coin Mech";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 42;
                    break;

                case PRODUCT_OPTION_CODE.SH4_FULL_REJECT:
                    // ON is 1, while OFF and the default are both 255, so rejection starts
                    // disabled.
                    productOption = new ProductOption("Hopper Full Reject", PRODUCT_OPTION_TYPE.BOOLEAN, "255");
                    productOption.Description =
                        "When set rejects coins from the feeder if the hopper is full.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 43;
                    productOption.OnValue = "1";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.SH4_FEEDER_ADDRESS_OFFSET:
                    // Table 5 offset 35, default 0. The constructor adds it on SSP for coin
                    // systems.
                    productOption = new ProductOption("Feeder Address Offset",
                                                      PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description = "Set the address offset for the attached coin feeder.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 35;
                    break;

                case PRODUCT_OPTION_CODE.GPT_EXCLUSIVITY:
                    // INTERNAL byte at table 5 offset 59, which is also the byte holding
                    // CC4_DECREMENT_REMAINING_NOTES as bit 0. Several constructor branches request
                    // it, and repeat requests are dropped.
                    productOption = new ProductOption("GPT Exclusivity", PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description = "Enables and Disable the GPT Exclusivity value.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.INTERNAL;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 59;
                    break;

                // REGISTER options name one bit of a byte shared with other options. Table 1, offset 54
                // holds bits 0 to 5 (credit after fraud or jam, escrow reject, serial output,
                // abort escrow, DES), bit 6 here and bit 7 for the bezel. A writer must change
                // only its own bit.
                case PRODUCT_OPTION_CODE.STRIM_SENSITIVIY:
                    // Bit 6 of the shared byte. It defaults to 0, which reads OFF, and 1 turns it
                    // ON. The constructor adds it only for BV20.
                    productOption = new ProductOption("Strim Sensitivity", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "Add further sensitivty to the STRIM Sensor.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 6;
                    break;

                case PRODUCT_OPTION_CODE.INTERNAL_BEZEL:
                    // Bit 7 with reversed polarity: ON (bezel disabled) is 0 and OFF is 1. The
                    // default 0 therefore reads ON. NV9S_INTERNAL_BEZEL names the same bit with ON
                    // as 1. The constructor adds one or the other for a device, never both.
                    productOption = new ProductOption("Disable internal bezel", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "Bezel will be disabled, to be used in applications where customer has it's own lit up bezel.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 7;
                    break;

                case PRODUCT_OPTION_CODE.NF_EMULATION:
                    // Bit 1 of table 4 offset 62. Bit 0 of that byte is NVS9_LEGACY_FIRMWSTRG, and
                    // CBA9_BEZEL_RETRY is a BYTE option at the same address.
                    productOption = new ProductOption("NoteFloat Emulation", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "Multinotefloat emulates notefloat (NV11) behaviour";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 62;
                    productOption.RegisterBit = 1;
                    break;

                case PRODUCT_OPTION_CODE.BEZEL_RETRY:
                    // A BYTE holding a hold time, where 255 stops the retry. On 0 and Off 255 let
                    // it be shown as a flag, and the default 0 matches On. Several constructor
                    // branches may request it for one device, and only the first request adds it.
                    productOption = new ProductOption("Note in bezel retry",
                                                      PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description =
                        "How long note is held in bezel before being pulled in and out of the device again. 255 switches it OFF";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "255";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 55;
                    break;

                case PRODUCT_OPTION_CODE.PROGRAM_CARD_FUNCTION:
                    // Table 3 offset 5, with 1 for ON and default 0. The constructor adds it for
                    // note validators outside the NV200 family, except BV30 and NV201.
                    productOption = new ProductOption("Program Card Function", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description = "When ON, the device will accept MELMELIN programming cards.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 5;
                    break;

                case PRODUCT_OPTION_CODE.PULSE_HIGH_TIME:
                    // Millisecond byte from 0 to 255, default 100. PULSE_LOW_TIME defaults to 50
                    // and PULSE_MULTIPLIER to 1. All three, with PULSE_CREDIT_HOLD, are added only
                    // for PL1 and SP4.
                    productOption = new ProductOption("High Time (ms)", PRODUCT_OPTION_TYPE.BYTE, "100");
                    productOption.Description = "Set the length of time a high signal is given.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 12;
                    break;

                case PRODUCT_OPTION_CODE.PULSE_LOW_TIME:
                    productOption = new ProductOption("Low Time (ms)", PRODUCT_OPTION_TYPE.BYTE, "50");
                    productOption.Description = "Set the length of time a low signal is given.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 13;
                    break;

                case PRODUCT_OPTION_CODE.PULSE_MULTIPLIER:
                    productOption = new ProductOption("Pulse Multiplier", PRODUCT_OPTION_TYPE.BYTE, "1");
                    productOption.Description =
                        "Set the multilpier for the number of pulses generated for each channel.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 14;
                    break;

                case PRODUCT_OPTION_CODE.CHANNEL_INHIBITS:
                    // INHIBITS type spanning two bytes, table 3 offsets 15 and 16, with default
                    // "0". It is on the IgnoreString list, so its name and description never come
                    // from the database.
                    productOption = new ProductOption("Channel Inhibits", PRODUCT_OPTION_TYPE.INHIBITS, "0");
                    productOption.Description =
                        "Set the channels which are disabled (inhibited) and will not accept a note.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 15;
                    productOption.SizeInBytes = 2;
                    break;

                case PRODUCT_OPTION_CODE.HIGH_SPEED_BAUD:
                    // Flag with 1 for ON and default 0. The constructor adds it for both CCN and
                    // SIO.
                    productOption = new ProductOption("High Speed Baud", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, 9600 baud for comms is used. When OFF, the default 300 baud will be used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 19;
                    break;

                case PRODUCT_OPTION_CODE.SIO_START_STATE:
                    // ON is 0 and OFF is 255, and the default 0 reads ON, so the device starts
                    // enabled.
                    productOption = new ProductOption("Start State", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, at start up while on SIO interface the device will be enabled. When OFF, When ON, at start up while on SIO interface the device will be disabled.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "255";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 20;
                    break;

                case PRODUCT_OPTION_CODE.SIO_USE_BNV_ENCRYPTION:
                    // Reversed pair: 0 is ON and is the default, 1 is OFF.
                    productOption = new ProductOption("Use BNV Encryption", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, BNV encryption will used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 21;
                    break;

                case PRODUCT_OPTION_CODE.SIO_USE_CHKSUM16:
                    // Reversed pair: 0 selects ON (16-bit) and is the default.
                    // SH3_CCT_CHKSUM_ENCRYPTION uses the opposite polarity, where 1 selects
                    // 16-bit.
                    productOption = new ProductOption("Use 16-Bit Checksum", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, 16 bit checksum is used when sending data packets. When OFF, 8 bit checksum is used instead.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 22;
                    break;

                case PRODUCT_OPTION_CODE.LOW_POWER_MODE:
                    // Flag with 1 for ON and default 0. The constructor adds it for PL1, SP4 and
                    // PAR, but not for NV9-family devices.
                    productOption = new ProductOption("Low Power Mode", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, the device will sleep if low power is detected.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 23;
                    break;

                case PRODUCT_OPTION_CODE.PAR_BINARY_PATTERN:
                    productOption = new ProductOption("Binary Pattern", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, the binary output signal pattern is enabled.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 24;
                    break;

                case PRODUCT_OPTION_CODE.PULSE_CREDIT_HOLD:
                    // Flag at table 3 offset 25, with 1 for ON and default 0. It is added only for
                    // PL1 and SP4.
                    productOption = new ProductOption("Credit Hold", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, the credit signal is held until the escrow pin is toggled. When OFF, the credit signal will given immediately.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 25;
                    break;

                case PRODUCT_OPTION_CODE.ESCROW_TIMEOUT:
                    // Reversed pair: 0 is ON and is the default, 1 is OFF. It is requested from
                    // several places: SSP and ccTalk note validators, CCN, SIO and PAR.
                    productOption = new ProductOption("Escrow Timeout", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Description =
                        "When ON, a note will be rejected from escrow after a time.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 26;
                    break;

                case PRODUCT_OPTION_CODE.CC4_USE_MANUFACTURER_DATA:
                    // Sets no Description, so the text stays as the ProductOption constructor
                    // leaves it unless the database lookup supplies one.
                    productOption = new ProductOption("Use Manufacturer Data", PRODUCT_OPTION_TYPE.BOOLEAN, "0");
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 78;
                    break;

                case PRODUCT_OPTION_CODE.CC4_MANUFACTURER_DATA:
                    // Thirteen bytes at table 3, offsets 79 to 91. The eight-character default
                    // fits within that size.
                    productOption = new ProductOption("Manufacturer Data", PRODUCT_OPTION_TYPE.STRING, "MELMELIN");
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 3;
                    productOption.OptionOffset = 79;
                    productOption.SizeInBytes = 13;
                    break;

                case PRODUCT_OPTION_CODE.GIVE_CREDIT_AFTER_FRAUD:
                    // Bit 0 of table 1 offset 54. It shares that byte with the safe-jam bit 1 and
                    // the other bits listed above. The constructor adds both credit bits only for
                    // NV10.
                    productOption = new ProductOption("Give Credit After Fraud",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "When ON, credit signals are given after a fraud is detected.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.GIVE_CREDIT_AFTER_SAFE_JAM:
                    productOption = new ProductOption("Give Credit After Safe Jam",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "When ON, credit signals are given after a safe jam is detected.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 1;
                    break;

                case PRODUCT_OPTION_CODE.ESCROW_REJECT_FOR_SECOND_NOTE:
                    // Bit 2 with reversed polarity: 0 is ON and is the default, 1 is OFF. The
                    // constructor requests it for NV201 on SSP, NV9 family, NV10 and BV devices.
                    // Repeat requests are dropped.
                    productOption = new ProductOption("Escrow Reject on Second Note Detect",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "When ON, a note in escrow will be rejected if a second note is then detected.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 2;
                    break;

                case PRODUCT_OPTION_CODE.SIO_SERIAL_OUTPUT_ONLY:
                    // Bit 3 of the shared byte, with 1 for ON. It is added only on SIO.
                    productOption = new ProductOption("Serial Output Only",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, serial output only is enabled.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 3;
                    break;

                case PRODUCT_OPTION_CODE.SIO_DISABLE_AFTER_ABORT_ESCROW:
                    // Bit 4 of the shared byte, with 1 for ON. It is added only on SIO, for non-BV
                    // devices and for BV30.
                    productOption = new ProductOption("Disable Device After Abort Escrow",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "When ON, the device will remain disabled after 45 seconds of an abort escrow event. When OFF, the device will re-enable after 45 seconds of an abort escrow event.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 4;
                    break;

                case PRODUCT_OPTION_CODE.USE_DES:
                    // Bit 5 of the shared byte, with 1 for ON and default 0.
                    productOption = new ProductOption("Use DES Encryption", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, DES encryption is used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 5;
                    break;

                case PRODUCT_OPTION_CODE.NVS9_LEGACY_FIRMWSTRG:
                    // Bit 0 of table 4 offset 62, with 1 for ON. The constructor adds it for
                    // HS-model devices in the NV9 family.
                    productOption = new ProductOption("NV9S Legacy firmware string", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, sets the NV9S version prefix to copy the NV9.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 62;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.BEZEL_FLICKER:
                    // Bit 7 of table 4 offset 54. Bit 6 is BEZEL_ON_WHEN_FULL, and bits 0 to 5 are
                    // the hidden unused-bit options below.
                    productOption = new ProductOption("Note in bezel flicker",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "The bezel will flicker in the enabled colour if a note is left in the bezel.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 7;
                    break;

                case PRODUCT_OPTION_CODE.BEZEL_ON_WHEN_FULL:
                    productOption = new ProductOption("Bezel on when full", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "The bezel will be turned red when the cashbox becomes full!";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 6;
                    break;

                case PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_0:
                    // Six HIDDEN options, bits 0 to 5, exist so that those bits are set to 0. With
                    // every default applied, all eight bits of table 4 offset 54 read 0, as the
                    // descriptions require. The constructor adds the six together with the flicker
                    // and on-when-full bits for NV200-family devices with a bezel.
                    productOption = new ProductOption("Unused Bezel Options Bit 0 is Set to 0",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "Unused Bezel Options Bits are to be Set to 0 to avoid the byte being read as 0xFF in which the flags \"Red When Full / Flicker on Note in Bezel\" will be ignored. ";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_1:
                    productOption = new ProductOption("Unused Bezel Options Bit 1 is Set to 0",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "Unused Bezel Options Bits are to be Set to 0 to avoid the byte being read as 0xFF in which the flags \"Red When Full / Flicker on Note in Bezel\" will be ignored. ";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 1;
                    break;

                case PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_2:
                    productOption = new ProductOption("Unused Bezel Options Bit 2 is Set to 0",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "Unused Bezel Options Bits are to be Set to 0 to avoid the byte being read as 0xFF in which the flags \"Red When Full / Flicker on Note in Bezel\" will be ignored. ";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 2;
                    break;

                case PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_3:
                    productOption = new ProductOption("Unused Bezel Options Bit 3 is Set to 0",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "Unused Bezel Options Bits are to be Set to 0 to avoid the byte being read as 0xFF in which the flags \"Red When Full / Flicker on Note in Bezel\" will be ignored. ";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 3;
                    break;

                case PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_4:
                    productOption = new ProductOption("Unused Bezel Options Bit 4 is Set to 0",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "Unused Bezel Options Bits are to be Set to 0 to avoid the byte being read as 0xFF in which the flags \"Red When Full / Flicker on Note in Bezel\" will be ignored. ";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 4;
                    break;

                case PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_5:
                    productOption = new ProductOption("Unused Bezel Options Bit 5 is Set to 0",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "Unused Bezel Options Bits are to be Set to 0 to avoid the byte being read as 0xFF in which the flags \"Red When Full / Flicker on Note in Bezel\" will be ignored. ";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 5;
                    break;

                case PRODUCT_OPTION_CODE.IF003_CUSTM_STRING:
                    // Sets no table, offset or size. Because it is on the IgnoreString list, no
                    // database lookup runs for it. It is added only on IF3.
                    productOption = new ProductOption("Custom String", PRODUCT_OPTION_TYPE.STRING, "");
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_LEVEL1_ENCRYPTION:
                    // Table 2 offset 56 holds eight bits, all defaulting to 0 with 1 for ON. Bits
                    // 0, 1, 4, 5 and 7 are HIDDEN, and bits 2, 3 and 6 are PUBLIC. The constructor
                    // adds all eight together for SH3-type coin validators on CC2.
                    productOption = new ProductOption("Use cc2 serial Encryption", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "SERIAL";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 56;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_CMF11_ENCRYPTION:
                    productOption = new ProductOption("Use CMF11 Encryption", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "CMF11";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 56;
                    productOption.RegisterBit = 1;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_BNV_ENCRYPTION:
                    productOption = new ProductOption("BNV Encryption", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, BNV encryption is enabled for the hopper device.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 56;
                    productOption.RegisterBit = 2;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_DES_ENCRYPTION:
                    productOption = new ProductOption("Use DES Encryption", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, DES encryption is used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 56;
                    productOption.RegisterBit = 3;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_CMF12_ENCRYPTION:
                    productOption = new ProductOption("Use CMF12 Encryption", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, CMF12 encryption is used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 56;
                    productOption.RegisterBit = 4;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_CMF13_ENCRYPTION:
                    productOption = new ProductOption("Use CMF13 Encryption", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, CMF13 encryption is used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 56;
                    productOption.RegisterBit = 5;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_CHKSUM_ENCRYPTION:
                    // Bit 6, where 1 selects the 16-bit checksum. This is the opposite polarity
                    // from SIO_USE_CHKSUM16.
                    productOption = new ProductOption("16-Bit Checksum", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "When ON, 16 bit checksum is used when sending data packets. When OFF, 8 bit checksum is used instead.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 56;
                    productOption.RegisterBit = 6;
                    break;

                case PRODUCT_OPTION_CODE.SH3_CCT_CMF21_ENCRYPTION:
                    productOption = new ProductOption("Use CMF21 Encryption", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, CMF21 encryption is used.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.HIDDEN;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 2;
                    productOption.OptionOffset = 56;
                    productOption.RegisterBit = 7;
                    break;

                case PRODUCT_OPTION_CODE.INVERT_INHIBITS:
                    // Bit 0 of table 5 offset 44, reversed: ON is 0, OFF is 1, and the default 1
                    // reads OFF. INVERT_VENDS is bit 1 of the same byte with the same pair. Both
                    // are added only on PL1, and INVERT_VENDS is skipped for NV10.
                    productOption = new ProductOption("Invert Inhibits",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description = "Inverts logical value of all Inhibit lines";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 44;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.INVERT_VENDS:
                    productOption = new ProductOption("Invert Vends", PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description = "Inverts logical value of all Inhibit lines";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 44;
                    productOption.RegisterBit = 1;
                    break;

                case PRODUCT_OPTION_CODE.ENABLE_TWIN_SCS_MODE:
                    // A BYTE whose description lists four modes, 0 to 3, with default 1. Its On 1
                    // and Off 0 cover only two of those four values. Address is table 6 offset 30.
                    productOption = new ProductOption("Enable Twin SCS mode", PRODUCT_OPTION_TYPE.BYTE, "1");
                    productOption.Description =
                        "0=Smart Coin System mode, 1=default (TSCS), 2= Single Twin Mode, 3 = Balanced Twin mode";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 6;
                    productOption.OptionOffset = 30;
                    break;

                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_1:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_2:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_3:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_4:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_5:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_6:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_7:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_8:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_9:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_10:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_11:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_12:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_13:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_14:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_15:
                case PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_16:
                    // Turns the code into a channel from 1 to 16, which relies on the sixteen
                    // route codes being consecutive in the enum. Example:
                    // CHANNEL_COIN_ROUTE_CHANNEL_5 minus CHANNEL_COIN_ROUTE_CHANNEL_1 is 4, so
                    // routeChannel is 5. The option is then named "Channel Coin Route - Channel 5"
                    // and stored at table 7 offset 4.
                    int routeChannel =
                        (int)(optionCode - PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_1) + 1;
                    productOption = new ProductOption("Channel Coin Route - Channel " + routeChannel,
                                                      PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description = "Coin routing for channel " + routeChannel;
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 7;
                    productOption.OptionOffset = (uint)(routeChannel - 1);
                    break;

                case PRODUCT_OPTION_CODE.SH3_COMPATIBILITY_MODE:
                    // BYTE at table 5 offset 54, with 165 as ON and 255 as OFF and default. The
                    // constructor adds it on SSP or CC2 for coin systems.
                    productOption = new ProductOption("SH3 compatibility mode",
                                                      PRODUCT_OPTION_TYPE.BYTE, "255");
                    productOption.Description =
                        "Enables customers to use SH4 in legacy host machines designed for SH3.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 54;
                    productOption.OnValue = "165";
                    productOption.OffValue = "255";
                    break;

                case PRODUCT_OPTION_CODE.MDB_NO_ESCROW_TIMEOUT:
                    // Table 1 offset 27 holds the MDB bits 0, 1, 2, 4, 5, 6 and 7. Bit 3 has no
                    // option in this switch. Bit 4 defaults to 0 and the others to 1. With all
                    // seven at their defaults and bit 3 at 0, the byte is 1+2+4+32+64+128 = 231.
                    productOption = new ProductOption("Escrow Reject After Timeout", PRODUCT_OPTION_TYPE.REGISTER,
                                                      "1");
                    productOption.Description =
                        "When ON, a note will be rejected after 30 seconds. When OFF, a note will remain in escrow indefinitely.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 27;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.MDB_ESCROW_MODE:
                    // ON is 0, so the default 1 reads OFF and escrow holding starts disabled.
                    productOption = new ProductOption("Escrow Function", PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description =
                        "When ON, notes will be held in escrow until an accept or reject command is received. When OFF, a note will be automatically accepted or rejected.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 27;
                    productOption.RegisterBit = 1;
                    break;

                case PRODUCT_OPTION_CODE.MDB_POLL_TIMEOUT:
                    // Reversed like the escrow mode bit: ON is 0 and the default 1 reads OFF.
                    productOption = new ProductOption("Escrow Poll Timeout", PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description =
                        "When ON, any note in escrow will be held and the device will disable if no command received within 5 seconds. When OFF, this function is disabled.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 27;
                    productOption.RegisterBit = 2;
                    break;

                case PRODUCT_OPTION_CODE.MDB_DELAY_COMMUNICATIONS:
                    // Bit 4 with an empty description. It is added on MDB for non-BV devices and
                    // for BV30.
                    productOption = new ProductOption("MDB Delay Communications", PRODUCT_OPTION_TYPE.REGISTER,
                                                      "0");
                    productOption.Description = "";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 27;
                    productOption.RegisterBit = 4;
                    break;

                case PRODUCT_OPTION_CODE.MDB_DISABLED_WHEN_NOTE_IN_ESCROW:
                    productOption = new ProductOption("Disabled When Note In Escrow",
                                                      PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description =
                        "The device is disabled until the note has been stacked after entering escrow.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 27;
                    productOption.RegisterBit = 5;
                    break;

                case PRODUCT_OPTION_CODE.MDB_DISABLE_FRAUD_EVENT:
                    productOption = new ProductOption("Fraud Event", PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description = "Disables the fraud event.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 27;
                    productOption.RegisterBit = 6;
                    break;

                case PRODUCT_OPTION_CODE.MDB_EARLY_CREDIT:
                    productOption = new ProductOption("Early Credit", PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description = "Give early credit.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 27;
                    productOption.RegisterBit = 7;
                    break;

                case PRODUCT_OPTION_CODE.MDB_LEVEL_1:
                    // Bit 0 of table 4 offset 63. It is added on MDB for every device outside the
                    // NV200 family.
                    productOption = new ProductOption("Set Level 1", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "Forces the level setting to 1.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 63;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.MDB_SET_NF_CHANNEL:
                    // CHANNEL_LIST of three bytes, with a default written as a comma-separated hex
                    // list. No table or offset is set, and it is on the IgnoreString list. It is
                    // added on MDB only when the request code is NOTE_FLOAT.
                    productOption = new ProductOption("Set Note Float Channel", PRODUCT_OPTION_TYPE.CHANNEL_LIST,
                                                      "0x01, 0x00, 0x00");
                    productOption.Description = "Set which channel is routed to the Note Float in MDB";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.SizeInBytes = 3;
                    break;

                case PRODUCT_OPTION_CODE.CREDIT_CARD_REJECT:
                    // Bit 2 of table 4 offset 57. HOLD_NOTE_AFTER_REJECT is bit 3 of the same
                    // byte. Both default to 0, with 1 for ON.
                    productOption = new ProductOption("Credit Card Reject", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "When ON, the device will reject credit cards inserted into the device.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 57;
                    productOption.RegisterBit = 2;
                    break;

                case PRODUCT_OPTION_CODE.HOLD_NOTE_AFTER_REJECT:
                    productOption = new ProductOption("Hold Note After Reject", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                        "When ON, note will be hold on bezel afer a reject or unjam.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 57;
                    productOption.RegisterBit = 3;
                    break;

                case PRODUCT_OPTION_CODE.SH3_ST_SOLLEVO_LS1:
                    // Bit 0 of table 4 offset 7. The default 1 equals OnValue. The constructor
                    // adds it for every SH3 coin validator.
                    productOption = new ProductOption("Sollevo Low Speed", PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description = "Sets SH3ST Low Speed to Off (Default Motor Speed)";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 7;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.CBA9_BEZEL_RETRY:
                    // A byte at table 4 offset 62, the same address as the NF_EMULATION and
                    // NVS9_LEGACY_FIRMWSTRG bits. It is added for CHINA-model devices in the NV9
                    // family or NV10.
                    productOption = new ProductOption("CBA9 Bezel timeout",
                                                      PRODUCT_OPTION_TYPE.BYTE, "0");
                    productOption.Description =
                        "CBA9 note held timeout, default value holds note for 10secs.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "255";
                    productOption.OptionTable = 4;
                    productOption.OptionOffset = 62;
                    break;

                case PRODUCT_OPTION_CODE.NV9S_INTERNAL_BEZEL:
                    // Same address as INTERNAL_BEZEL (table 1 offset 54, bit 7) but with ON as 1.
                    // Its name is on the IgnoreString list, so its text is never replaced from the
                    // database.
                    productOption = new ProductOption("NV9S internal bezel", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description =
                    "Bezel will be disabled, to be used in applications where customer has its own lit up bezel.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "1";
                    productOption.OffValue = "0";
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 54;
                    productOption.RegisterBit = 7;
                    break;
                case PRODUCT_OPTION_CODE.NV9S_CASHBOX_DETECT:
                    // BYTE at table 1 offset 35, default 255, the same byte as the cashbox flag
                    // and type. It is on the IgnoreString list and added for NV9 Spectral devices.
                    productOption = new ProductOption("NV9S Cashbox Detection",
                                                      PRODUCT_OPTION_TYPE.BYTE, "255");
                    productOption.Description = "Enable/Disable plastic cashbox detection";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OptionTable = 1;
                    productOption.OptionOffset = 35;
                    break;

                case PRODUCT_OPTION_CODE.LIVE_COLLECT_SUPPORT:
                    // Bit 2 of table 5 offset 47, reversed: the default 0 reads ON. DATA_LOGGING
                    // is bit 0 of the same byte, with default 1, which reads OFF.
                    productOption = new ProductOption("Live Collect Support", PRODUCT_OPTION_TYPE.REGISTER, "0");
                    productOption.Description = "When ON, Supports MELMELIN Live Collect System.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 47;
                    productOption.RegisterBit = 2;
                    break;

                case PRODUCT_OPTION_CODE.DATA_LOGGING:
                    productOption = new ProductOption("Enable Data Monitor", PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description = "When ON, data will be sent along the vend 2 pin.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 47;
                    productOption.RegisterBit = 0;
                    break;

                case PRODUCT_OPTION_CODE.CC4_DECREMENT_REMAINING_NOTES:
                    // Bit 0 of table 5 offset 59, reversed, with default 1 reading OFF. This byte
                    // is also the GPT_EXCLUSIVITY address, and CC4 NV9 Spectral devices get both.
                    productOption = new ProductOption("CC4 Note dispensed", PRODUCT_OPTION_TYPE.REGISTER, "1");
                    productOption.Description = "CC4 decrement remaining notes when in bezel hold.";
                    productOption.Access = PRODUCT_OPTION_ACCESS.PUBLIC;
                    productOption.OnValue = "0";
                    productOption.OffValue = "1";
                    productOption.OptionTable = 5;
                    productOption.OptionOffset = 59;
                    productOption.RegisterBit = 0;
                    break;

                // Leaves the placeholder built from the code alone in place.
                default:
                    break;
            }

            // Every path through the switch leaves a non-null instance, so this block runs for
            // each code.
            if (productOption != null)
            {
                // The named cases build through the constructor that takes no code, so the code is
                // set here. AddProductOption, ChangeOption and GetProductOptionForInterface all
                // match entries on it.
                productOption.OptionCode = optionCode;
                productOption.Value = productOption.DefaultValue;

                // Traces the storage address and the name before any database rename. These
                // Debug.Print calls exist only in DEBUG builds.
                Debug.Print(Environment.NewLine +
                            " --- ProductOptions::CreateNewProductOption(PRODUCT_OPTION_CODE optionCode)  --");

                Debug.Print("\tTable: " + productOption.OptionTable +
                            ", Byte Offset: " + productOption.OptionOffset +
                            ", Bit Offset: " + productOption.RegisterBit);

                Debug.Print(Environment.NewLine + "\t ** PROD OPTS OLD_NAME: " +
                            productOption.ProdOption_Name);

                // Every call in the constructor passes true, so each option built there reaches
                // the lookup unless IgnoreString excludes it.
                if (chckDb != null && chckDb == flagToCheck_Db)
                {
                    // The check uses the name set by the switch, before any rename. Renaming an
                    // option in the switch therefore changes whether it is excluded.
                    if (IgnoreString(productOption.ProdOption_Name) == false)
                    {
                        // The lookup key is the option's table, byte offset, bit number and code.
                        // Options whose case sets no table or offset pass whatever values the
                        // ProductOption constructor left.
                        Dictionary<Int16, string> toReceive =
                            UtilsDLL.GetDBDefault((UInt32)productOption.OptionTable,
                                               (UInt32)productOption.OptionOffset,
                                               (int)productOption.RegisterBit,
                                               optionCode);

                        // A null result keeps the switch's name and description unchanged.
                        if (toReceive != null)
                        {
                            // Key 0 holds the name and key 1 the description. Both keys must exist
                            // in a non-null result, because the Dictionary indexer throws
                            // KeyNotFoundException for a missing key.
                            productOption.ProdOption_Name = toReceive[0];
                            productOption.Description = toReceive[1];

                            Debug.Print(Environment.NewLine + "\t ** PROD OPTS NEW_NAME: " +
                                        productOption.ProdOption_Name);
                        }
                    }
                }
            }
            return productOption;
        }
        /// <summary>
        /// Returns true when the name exactly equals one of eleven fixed display names, compared
        /// case-sensitively with ==. The list is rebuilt on every call. The names must match the
        /// strings in the switch, or an option loses its exclusion. Example: "Channel Inhibits"
        /// returns true, but "Channel inhibits" returns false.
        /// </summary>
        internal bool IgnoreString(string prodOptionName)
        {
            var list = new List<string>();
            list.AddRange(new[]
                {
                    "Channel Inhibits","Set Note Float Channel",
                    "Unused Bezel Options Bit 0 is Set to 0",
                    "Unused Bezel Options Bit 1 is Set to 0",
                    "Unused Bezel Options Bit 2 is Set to 0",
                    "Unused Bezel Options Bit 3 is Set to 0",
                    "Unused Bezel Options Bit 4 is Set to 0",
                    "Unused Bezel Options Bit 5 is Set to 0",
                    "Custom String" , "NV9S internal bezel", "NV9S Cashbox Detection"
                });
            bool retVal = false;

            foreach (var item in list)
            {
                if (prodOptionName == item)
                {
                    retVal = true;
                    break;
                }
            }

            return retVal;
        }

        /// <summary>
        /// Sets Value on the first option in options with the given code, then stops. If no entry
        /// matches, nothing changes and nothing is reported. The string is stored as given, with no
        /// check against type, OnValue or OffValue. For a flag the caller must pass the raw stored
        /// form, for example "85" to turn on SH4_CCT_USE_DES_KEY.
        /// </summary>
        internal static void ChangeOption(ProductOptions options, PRODUCT_OPTION_CODE optionCode,
                                          string newValue)
        {
            foreach (ProductOption item in options.Options)
                if (item.OptionCode == optionCode)
                {
                    item.Value = newValue;
                    break;
                }
        }

        /// <summary>
        /// Appends the option for a code unless an entry with that code already exists. In that
        /// case it returns at once, so the first request wins and later requests from other
        /// constructor branches have no effect. Existing order is kept, so Options lists codes in
        /// the order they were first requested.
        /// </summary>
        internal void AddProductOption(PRODUCT_OPTION_CODE optionCode, bool? chckDb)
        {
            // Relies on every existing entry having OptionCode set, which CreateNewProductOption
            // always does.
            for (int i = 0; i < mOptions.Length; i++)
                if (mOptions[i].OptionCode == optionCode)
                {
                    return;
                }

            // Copies the current entries to a temporary array, reallocates mOptions one slot
            // longer, copies them back and fills the last slot. Example: with 3 entries, the new
            // option goes to index 3 of a 4-slot array. Each call copies the whole array twice.
            ProductOption[] productOptionArray = new ProductOption[mOptions.Length];
            for (int i = 0; i < productOptionArray.Length; i++)
                productOptionArray[i] = mOptions[i];

            mOptions = new ProductOption[productOptionArray.Length + 1];
            for (int i = 0; i < productOptionArray.Length; i++) mOptions[i] = productOptionArray[i];

            // chckDb is passed through unchanged, so this call decides whether the database lookup
            // runs for this option.
            ProductOption newOption = CreateNewProductOption(optionCode, chckDb);
            mOptions[productOptionArray.Length] = newOption;
        }

        /// <summary>
        /// Runs a fixed sequence of independent blocks: SSP, note validators on any interface, coin
        /// validators on any interface, coin devices on SSP or CC2, ccTalk names, CCN or SIO, pulse
        /// and parallel, MDB, IF3 and IF4. One device can enter several blocks. Codes requested
        /// more than once are added once, at the position of their first request.
        /// </summary>
        public ProductOptions(string interfaceName,
                              DEVICE_CODE baseDevCode,
                              REQUEST_CODE devType)
        {
            // All three fields must be set before any AddProductOption call, because the UtilsDLL
            // tests and interface checks below read them.
            this.mInterfaceName = interfaceName;
            this.prodDevCode = baseDevCode;
            this.prodDevType = devType;

            // Must be an empty array, not null, before the first AddProductOption call, since that
            // method reads mOptions.Length.
            this.mOptions = new ProductOption[0];

            // Must run before the interface checks, because it turns ID3 into IF3, which the IF3
            // block below tests.
            this.SetInterfaceDescription();

            // On SSP, coin systems get their address and hopper settings in table 5, and every
            // other device gets the table 1 SSP address.
            if (this.mInterfaceName == "SSP")
            {
                if (UtilsDLL.Is_Device_CoinSystem(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_SSP_ADDRESS, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_NO_PAYIN_COUNT, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_FEEDER_ADDRESS_OFFSET, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_USE_SSP_CUSTOM_KEY, true);
                }
                else
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.SSP_ADDRESS, true);
                }

                // Note validators on SSP get the escrow timeout. All except NV201 also get the
                // eSSP mandatory flag.
                if (UtilsDLL.Is_Device_NoteValidator(this.prodDevCode))
                {
                    if (!UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV201))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.ESSP_MANDATORY, true);
                    }
                    this.AddProductOption(PRODUCT_OPTION_CODE.ESCROW_TIMEOUT, true);
                }

                // NV200-family devices on SSP get GPT exclusivity, plus live collect unless the
                // request code is SPECTRAL_PAYOUT.
                if (UtilsDLL.Is_Device_NV200FTree(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.GPT_EXCLUSIVITY, true);
                    if (this.prodDevType != REQUEST_CODE.SPECTRAL_PAYOUT)
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.LIVE_COLLECT_SUPPORT, true);
                    }
                }

                if (UtilsDLL.Is_Device_NV9FTree_Spectral(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.GPT_EXCLUSIVITY, true);
                }

                // NV201 on SSP gets the PSU monitor and second-note reject here. On other
                // interfaces an NV201 gets neither from this block.
                if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV201))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.PSU_MONITOR, true);

                    this.AddProductOption(PRODUCT_OPTION_CODE.ESCROW_REJECT_FOR_SECOND_NOTE, true);
                }
            }

            // Runs for note validators on every interface, not only SSP, so for example an MDB or
            // PL1 note validator also gets channel inhibits from here.
            if (UtilsDLL.Is_Device_NoteValidator(this.prodDevCode))
            {
                this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_INHIBITS, true);

                if (!UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV201))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.PSU_MONITOR, true);
                }

                // Stacker retry time goes only to note validators that are neither BV devices nor
                // NV201.
                if (!UtilsDLL.Is_Device_BV(this.prodDevCode))
                {
                    if (!UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV201))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.STACKER_RETRY_TIME, true);
                    }
                }

                // NV9-family devices and NV10 share the second-note and credit-card reject
                // options. They then split: NV10 takes the two credit-after bits, and the NV9
                // family takes the model-dependent options.
                if (UtilsDLL.Is_Device_NV9FTree(this.prodDevCode) ||
                    UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV10))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.ESCROW_REJECT_FOR_SECOND_NOTE, true);

                    this.AddProductOption(PRODUCT_OPTION_CODE.CREDIT_CARD_REJECT, true);

                    if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV10))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.GIVE_CREDIT_AFTER_SAFE_JAM, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.GIVE_CREDIT_AFTER_FRAUD, true);
                    }
                    else
                    {
                        // Within the NV9 family, CHINA models skip hold-after-reject, and HS
                        // models get the legacy firmware string and bezel retry.
                        if (!UtilsDLL.Is_Model(this.prodDevCode, ISMODEL.CHINA))
                        {
                            this.AddProductOption(PRODUCT_OPTION_CODE.HOLD_NOTE_AFTER_REJECT, true);
                        }

                        if (UtilsDLL.Is_Model(this.prodDevCode, ISMODEL.HS))
                        {
                            this.AddProductOption(PRODUCT_OPTION_CODE.NVS9_LEGACY_FIRMWSTRG, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.BEZEL_RETRY, true);
                        }
                    }

                    // CHINA models of either the NV9 family or NV10 get data logging and the CBA9
                    // bezel timeout.
                    if (UtilsDLL.Is_Model(this.prodDevCode, ISMODEL.CHINA))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.DATA_LOGGING, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CBA9_BEZEL_RETRY, true);
                    }
                }

                // For devices with a bezel, NV200-family devices get every bit of the table 4
                // bezel byte. The NV9 family gets one of the two internal bezel options. Other
                // devices except NV201 get INTERNAL_BEZEL.
                if (UtilsDLL.Has_Bezel(this.prodDevCode))
                {
                    if (UtilsDLL.Is_Device_NV200FTree(this.prodDevCode))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.BEZEL_FLICKER, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.BEZEL_RETRY, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.BEZEL_ON_WHEN_FULL, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_0, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_1, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_2, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_3, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_4, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.UNUSED_BEZEL_BITS_5, true);
                    }
                    else if (UtilsDLL.Is_Device_NV9FTree(this.prodDevCode))
                    {
                        if (UtilsDLL.Is_Device_NV9FTree_Spectral(this.prodDevCode))
                            this.AddProductOption(PRODUCT_OPTION_CODE.NV9S_INTERNAL_BEZEL, true);
                        else
                            this.AddProductOption(PRODUCT_OPTION_CODE.INTERNAL_BEZEL, true);
                    }
                    else if (!UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV201))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.INTERNAL_BEZEL, true);
                    }
                }

                // BV devices get second-note reject. All except BV30 get the strim function. BV20
                // adds the reverse test and strim sensitivity, and BV50 adds hold-after-reject.
                if (UtilsDLL.Is_Device_BV(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.ESCROW_REJECT_FOR_SECOND_NOTE, true);

                    if (!UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.BV30))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.STRIM_FUNCTION_ENABLE, true);
                    }

                    if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.BV20))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.BV_REVERSE_TEST, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.STRIM_SENSITIVIY, true);
                    }

                    if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.BV50))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.HOLD_NOTE_AFTER_REJECT, true);
                    }
                }

                // Program card goes to note validators outside the NV200 family, except BV30 and
                // NV201.
                if (!UtilsDLL.Is_Device_NV200FTree(this.prodDevCode))
                {
                    if (!UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.BV30) &&
                        !UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV201))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.PROGRAM_CARD_FUNCTION,
                                              true);
                    }
                }

                // TEBS_ENABLE_SWITCH has no case in CreateNewProductOption, so this entry is the
                // placeholder built from the code alone.
                if (UtilsDLL.Is_Device_NV200FTree(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.TEBS_ENABLE_SWITCH, true);
                }

                if (UtilsDLL.Is_Device_NV9FTree_Spectral(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.NV9S_CASHBOX_DETECT, true);
                }

                // BEZEL_RETRY may already be present from the bezel or HS branches above. Only the
                // first request adds it.
                if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV11) &&
                    UtilsDLL.Is_Model(this.prodDevCode, ISMODEL.HS))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.BEZEL_RETRY, true);
                }

                if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV22))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.BEZEL_RETRY, true);
                }
            }

            // Runs for coin validators on every interface. SH3 devices get the table 2 hopper
            // options, and every other coin validator gets the table 5 SH4 set.
            if (UtilsDLL.Is_Device_CoinValidator(this.prodDevCode))
            {
                if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.SH3))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH3_DEAL_MODE, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH3_MOTOR_SPEED, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH3_EXIT_SECURITY_LEVEL, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH3_LEVEL_CHECK, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH3_HIGH_SPEED_SPLIT, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH3_ST_SOLLEVO_LS1, true);
                }
                else
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_DEAL_MODE, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_LEVEL_CHECK, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_USB_MODE, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_RTC_TYPE, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_HOPPER_VERIFICATION_STRING, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_SSP_BAUD_RATE, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_FRAUD_EXIT_ENABLE, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_FRAUD_FLAP_ENABLE, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_CMECH_PORT_FUNCTION, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SH4_FULL_REJECT, true);
                }
            }

            // Coin validators on SSP or CC2 get twin mode and all sixteen route channels when the
            // request code is TWIN_COIN_SYSTEM. Coin systems there also get SH3 compatibility
            // mode.
            if (this.mInterfaceName == "SSP" || this.mInterfaceName == "CC2")
            {
                if (UtilsDLL.Is_Device_CoinValidator(this.prodDevCode))
                {
                    if (this.prodDevType == REQUEST_CODE.TWIN_COIN_SYSTEM)
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.ENABLE_TWIN_SCS_MODE, true);

                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_1, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_2, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_3, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_4, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_5, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_6, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_7, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_8, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_9, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_10, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_11, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_12, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_13, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_14, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_15, true);
                        this.AddProductOption(PRODUCT_OPTION_CODE.CHANNEL_COIN_ROUTE_CHANNEL_16, true);
                    }

                    if (UtilsDLL.Is_Device_CoinSystem(this.prodDevCode))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.SH3_COMPATIBILITY_MODE, true);
                    }
                }
            }

            // CC3 and CC4 are accepted here even though SetInterfaceDescription has no text for
            // them, so their description is their own code.
            if (this.mInterfaceName == "CCT" ||
                this.mInterfaceName == "CC1" ||
                this.mInterfaceName == "CC2" ||
                this.mInterfaceName == "CC3" ||
                this.mInterfaceName == "CC4")
            {
                // Note validators on any of these names get the ccTalk address, keys, encryption,
                // checksum and escrow timeout. CC2 adds payout security, and CC4 adds NV9-family
                // options.
                if (UtilsDLL.Is_Device_NoteValidator(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.CCT_ADDRESS, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.CCT_USE_BNV_CUSTOM_KEY, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.CCT_DES_ENCRYPTION, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.CCT_BNV_ENCRYPTION, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.CCT_16BIT_CHECKSUM, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.ESCROW_TIMEOUT, true);

                    if (this.mInterfaceName == "CC2")
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.NOTES_CC2_PAYOUT_SECURITY, true);
                    }

                    if (this.mInterfaceName == "CC4")
                    {
                        if (UtilsDLL.Is_Device_NV9FTree(this.prodDevCode))
                        {
                            this.AddProductOption(PRODUCT_OPTION_CODE.CC4_DECREMENT_REMAINING_NOTES, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.CC4_USE_MANUFACTURER_DATA, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.CC4_MANUFACTURER_DATA, true);

                            // GPT_EXCLUSIVITY and CC4_DECREMENT_REMAINING_NOTES share table 5
                            // offset 59, and a CC4 NV9 Spectral device gets both.
                            if (UtilsDLL.Is_Device_NV9FTree_Spectral(this.prodDevCode))
                            {
                                this.AddProductOption(PRODUCT_OPTION_CODE.GPT_EXCLUSIVITY, true);
                            }
                        }
                    }
                }
                else
                {
                    // Coin systems on any ccTalk name get the SH4 ccTalk set. Other coin
                    // validators get the SH3 set only on CC2, so they receive nothing from this
                    // block on CCT, CC1, CC3 or CC4.
                    if (UtilsDLL.Is_Device_CoinValidator(this.prodDevCode))
                    {
                        if (UtilsDLL.Is_Device_CoinSystem(this.prodDevCode))
                        {
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH4_CCT_ADDRESS, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH4_CCT_ENABLE_BNV_ENCRYPTION, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH4_CCT_CHECKSUM_TYPE, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH4_CCT_USE_DES_KEY, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH4_CCT_USE_BNV_CUSTOM_KEY, true);

                            if (this.mInterfaceName == "CC2")
                            {
                                this.AddProductOption(PRODUCT_OPTION_CODE.SH4_CC2_PAYOUT_SECURITY, true);
                            }
                        }
                        else if (this.mInterfaceName == "CC2")
                        {
                            // Adds all eight bits of table 2 offset 56 plus the SH3 address, key
                            // and payout security. Five of the eight bits are HIDDEN.
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CC2_ADDRESS, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_USE_BNV_CUSTOM_KEY, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_BNV_ENCRYPTION, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_CHKSUM_ENCRYPTION, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CC2_PAYOUT_SECURITY, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_LEVEL1_ENCRYPTION, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_CMF11_ENCRYPTION, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_DES_ENCRYPTION, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_CMF12_ENCRYPTION, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_CMF13_ENCRYPTION, true);
                            this.AddProductOption(PRODUCT_OPTION_CODE.SH3_CCT_CMF21_ENCRYPTION, true);
                        }
                    }
                }
            }

            // CCN and SIO share baud rate and escrow timeout, and SIO adds its start state, output
            // mode and abort-escrow options.
            if (this.mInterfaceName == "CCN" || this.mInterfaceName == "SIO")
            {
                this.AddProductOption(PRODUCT_OPTION_CODE.HIGH_SPEED_BAUD, true);
                this.AddProductOption(PRODUCT_OPTION_CODE.ESCROW_TIMEOUT, true);

                if (this.mInterfaceName == "SIO")
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.SIO_START_STATE, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.SIO_SERIAL_OUTPUT_ONLY, true);
                    // Together with the BV30 check below, this adds the abort-escrow option for
                    // every non-BV device and for BV30. If both tests held, the second call would
                    // be dropped as a duplicate.
                    if (!UtilsDLL.Is_Device_BV(this.prodDevCode))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.SIO_DISABLE_AFTER_ABORT_ESCROW,
                                              true);
                    }

                    if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.BV30))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.SIO_DISABLE_AFTER_ABORT_ESCROW,
                                              true);
                    }
                }
            }

            // Pulse and parallel interfaces. Low power mode is skipped for NV9-family devices.
            if (this.mInterfaceName == "PL1" || this.mInterfaceName == "SP4" ||
                this.mInterfaceName == "PAR")
            {
                if (!UtilsDLL.Is_Device_NV9FTree(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.LOW_POWER_MODE, true);
                }

                if (this.mInterfaceName == "PAR")
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.ESCROW_TIMEOUT, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.PAR_BINARY_PATTERN, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.PAR_PULSE_LOW, true);
                }

                // Example: an NV10 on PL1 gets single input inhibits and invert inhibits but not
                // invert vends, plus the four pulse options from the block below.
                if (this.mInterfaceName == "PL1")
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.PULSE_SINGLE_INPUT_INHIBITS, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.INVERT_INHIBITS, true);
                    if (!UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV10))
                    {
                        this.AddProductOption(PRODUCT_OPTION_CODE.INVERT_VENDS, true);
                    }
                }
                if (this.mInterfaceName == "PL1" || this.mInterfaceName == "SP4")
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.PULSE_HIGH_TIME, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.PULSE_LOW_TIME, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.PULSE_MULTIPLIER, true);
                    this.AddProductOption(PRODUCT_OPTION_CODE.PULSE_CREDIT_HOLD, true);
                }
            }

            // MDB gets the table 1 offset 27 bits, except delay communications, which is
            // conditional below. Early credit is added only for the NV9 family, and level 1 is
            // skipped for the NV200 family.
            if (this.mInterfaceName == "MDB")
            {
                this.AddProductOption(PRODUCT_OPTION_CODE.MDB_NO_ESCROW_TIMEOUT, true);
                this.AddProductOption(PRODUCT_OPTION_CODE.MDB_ESCROW_MODE, true);
                this.AddProductOption(PRODUCT_OPTION_CODE.MDB_POLL_TIMEOUT, true);
                this.AddProductOption(PRODUCT_OPTION_CODE.MDB_DISABLED_WHEN_NOTE_IN_ESCROW, true);
                this.AddProductOption(PRODUCT_OPTION_CODE.MDB_DISABLE_FRAUD_EVENT, true);
                if (!UtilsDLL.Is_Device_NV200FTree(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.MDB_LEVEL_1, true);
                }
                if (UtilsDLL.Is_Device_NV9FTree(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.MDB_EARLY_CREDIT, true);
                }

                if (this.prodDevType == REQUEST_CODE.NOTE_FLOAT)
                    this.AddProductOption(PRODUCT_OPTION_CODE.MDB_SET_NF_CHANNEL, true);

                // Together with the BV30 check that follows, delay communications goes to every
                // non-BV device and to BV30. Any repeat request is dropped.
                if (!UtilsDLL.Is_Device_BV(this.prodDevCode))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.MDB_DELAY_COMMUNICATIONS, true);
                }
                if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.BV30))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.MDB_DELAY_COMMUNICATIONS, true);
                }
            }

            if (this.mInterfaceName == "IF3")
            {
                // && binds tighter than ||, so this reads NV200 family, or BV50, or (NV9 and not
                // HS). An HS NV9 outside the other two groups gets no custom string. baseDevCode
                // holds the same value as prodDevCode here.
                if (UtilsDLL.Is_Device_NV200FTree(this.prodDevCode) ||
                    UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.BV50) ||
                    UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.NV9) &&
                    !UtilsDLL.Is_Model(baseDevCode, ISMODEL.HS))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.IF003_CUSTM_STRING, true);
                }
            }

            // IF4 has no description mapping and gets only the eSSP mandatory flag, and only for
            // BV30.
            if (this.mInterfaceName == "IF4")
            {
                if (UtilsDLL.Is_Device(this.prodDevCode, ISDEVICE.BV30))
                {
                    this.AddProductOption(PRODUCT_OPTION_CODE.ESSP_MANDATORY, true);
                }
            }
        }

        /// <summary>
        /// Disposes each non-null entry in mOptions. The array itself is kept, so Options still
        /// returns the disposed entries afterwards.
        /// </summary>
        private void DisposeOptions()
        {
            ProductOption[] productOptionArray = mOptions;
            for (int i = 0; i < productOptionArray.Length; i++)
            {
                ProductOption productOption = productOptionArray[i];
                if (productOption != null)
                    productOption.Dispose();
            }
        }

        /// <summary>
        /// Linear search by exact, case-sensitive interface name. It returns the first match, or
        /// null when none matches. Every element of options must be non-null. A set built from
        /// "ID3" is found under "IF3", because the constructor rewrote its name.
        /// </summary>
        public static ProductOptions GetProductOptionsForInterface(DLLDevice.ProductOptions[] options, string interfaceName)
        {
            int i;
            DLLDevice.ProductOptions prodOpts = null;

            for (i = 0; i < options.Length; i++)
            {
                if (options[i].mInterfaceName == interfaceName)
                {
                    break;
                }
            }

            if (i < options.Length)
            {
                prodOpts = options[i];
            }

            return prodOpts;
        }

        /// <summary>
        /// Finds the first set whose interface name matches, then the first option in it with the
        /// code. It searches only that first matching set. If that set lacks the code, the result
        /// is null even if a later set with the same name has it. It also returns null when no set
        /// matches.
        /// </summary>
        public static ProductOption GetProductOptionForInterface(DLLDevice.ProductOptions[] options, string interfaceName, PRODUCT_OPTION_CODE optionCode)
        {
            int i,j;
            DLLDevice.ProductOption prodOption = null;
            DLLDevice.ProductOptions prodOpts;

            for (i = 0; i < options.Length; i++)
            {
                if (options[i].mInterfaceName == interfaceName)
                {
                    break;
                }
            }

            if (i < options.Length)
            {
                prodOpts = options[i];

                for (j = 0; j < prodOpts.mOptions.Length; j++)
                {
                    if (prodOpts.mOptions[j].OptionCode == optionCode)
                    {
                        break;
                    }
                }

                if (j < prodOpts.mOptions.Length)
                {
                    prodOption = prodOpts.mOptions[j];
                }
            }

            return prodOption;
        }

        /// <summary>
        /// Thin public wrappers over the UtilsDLL device tests, using the same tests the
        /// constructor uses to choose options.
        /// </summary>
        public static bool IsCoinValidator(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device_CoinValidator(deviceCode); }
        public static bool IsCoinSystem(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device_CoinSystem(deviceCode); }
        public static bool IsNoteValidator(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device_NoteValidator(deviceCode); }
        public static bool IsNV9FTree(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device_NV9FTree(deviceCode); }
        public static bool IsNV9FTree_Spectral(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device_NV9FTree_Spectral(deviceCode); }
        public static bool IsNV10Type(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device(deviceCode, ISDEVICE.NV10); }
        public static bool IsNV11Type(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device(deviceCode, ISDEVICE.NV11); }
        public static bool IsPRINTER_Type(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device(deviceCode, ISDEVICE.PRINTER); }
        public static bool IsNV200FTree(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device_NV200FTree(deviceCode); }
        public static bool IsBVType(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device_BV(deviceCode); }
        /// <summary>
        /// Returns the same answer as IsNV200FTree, matching the constructor, which requests
        /// TEBS_ENABLE_SWITCH for NV200-family note validators.
        /// </summary>
        public static bool IsSupportedTEBSType(DEVICE_CODE deviceCode) { return UtilsDLL.Is_Device_NV200FTree(deviceCode); }
        
        /// <summary>
        /// Settable, but changing it does not re-run SetInterfaceDescription or affect the options
        /// already built.
        /// </summary>
        public string InterfaceDescription { get => mInterfaceDesc; set => mInterfaceDesc = value; }
        /// <summary>
        /// Replacing the array with the setter bypasses the duplicate check in AddProductOption. A
        /// null value would break AddProductOption, DisposeOptions and the lookups, which all read
        /// Length.
        /// </summary>
        public ProductOption[] Options { get => mOptions; set => mOptions = value; }
        /// <summary>
        /// The internal setter changes the name used by the static lookups, but it does not rebuild
        /// mOptions or the description.
        /// </summary>
        public string InterfaceName { get => mInterfaceName; internal set => mInterfaceName = value; }
        public DEVICE_CODE ProdDeviceCode { get => prodDevCode; set => prodDevCode = value; }
        public REQUEST_CODE ProdDeviceType { get => prodDevType; set => prodDevType = value; }

        /// <summary>
        /// Releases the option entries only when called with true, which is the path Dispose takes.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                DisposeOptions();
            }
        }
        /// <summary>
        /// Disposes every option entry, then tells the garbage collector to skip finalization for
        /// this object.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
