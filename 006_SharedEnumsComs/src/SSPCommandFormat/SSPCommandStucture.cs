/*
 * Loads a table of SSP command definitions from a line-based text file into an array of
 * SSPCommandData records. InitialiseCommandStructure drives the parse. Each line containing <Type>
 * opens a record whose group and default device list come from the type name, and the tag lines
 * that follow fill its fields until a <CmdEnd> line closes it. The private helpers turn tag values
 * into enums, device-name arrays and parameter bytes. Callers read the results through
 * NumberOfCommands and sspCommandData after the load returns "OK"; if any exception occurs during
 * the load, its message is returned instead.
 */
using System;
using System.IO;
using System.Linq;

namespace SSPCommandFormat
{
    using SSPCommandData = DLLComs.SSPCommandData;

    public class SSPCommandStucture
    {
        /// <summary>
        /// Count of records whose &lt;CmdEnd&gt; line has been read. It is raised only after a
        /// block closes, so an entry that is still being filled is not counted.
        /// </summary>
        private int numberOfCommands;
        /// <summary>
        /// Null until the first &lt;Type&gt; line is read. It is replaced by an array one longer
        /// for each new record, so its length can exceed the count by one when a load stops
        /// mid-block.
        /// </summary>
        private SSPCommandData[] msspCommandData;
        private int mNumberOfCommands
        {
            get
            {
                return numberOfCommands;
            }
            set
            {
                numberOfCommands = value;
            }
        }


        public SSPCommandStucture()
        {
            numberOfCommands = 0;
        }

        public int NumberOfCommands
        {
            get { return numberOfCommands; }
        }

        /// <summary>
        /// Returns the field's array reference itself. Index it only below NumberOfCommands,
        /// because the array can hold an extra, partly filled entry, or keep a previous load's
        /// entries when the latest file held no &lt;Type&gt; line.
        /// </summary>
        public SSPCommandData[] sspCommandData
        {
            get {
                return msspCommandData;
            }
        }

        /// <summary>
        /// Matching is case-sensitive on exact strings, and the caller upper-cases the type first.
        /// Some groups accept two spellings, so "NOTE" and "BNV" both give BNV. Any other name,
        /// such as "XYZ", leaves the result UNKNOWN.
        /// </summary>
        private SharedEnumsComs.SSP_COMMAND_GROUP GetCommandGroup(string commandGroup)
        {
            SharedEnumsComs.SSP_COMMAND_GROUP commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.UNKNOWN;

            if (commandGroup == "GENERIC")
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.GENERIC;
            }
            else if ((commandGroup == "BNV") || (commandGroup == "NOTE"))
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.BNV;
            }
            else if (commandGroup == "PAYOUT")
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.PAYOUT;
            }
            else if ((commandGroup == "KEY") || (commandGroup == "ESSP"))
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.ESSP_KEY;
            }
            else if (commandGroup == "COIN")
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.COIN;
            }
            else if (commandGroup == "BARCODE")
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.BARCODE;
            }
            else if ((commandGroup == "COMMUNICATION") || (commandGroup == "COMS"))
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.COMMUNICATION;
            }
            else if (commandGroup == "TEBS")
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.TEBS;
            }
            else if (commandGroup == "TITO")
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.TITO;
            }
            else if (commandGroup == "CLOCK")
            {
                commandGroups = SharedEnumsComs.SSP_COMMAND_GROUP.CLOCK;
            }

            return commandGroups;
        }

        /// <summary>
        /// These lists match the same names as the group lookup above, including "ESSP" and
        /// "COMMUNICATION".
        /// </summary>
        private string[] GetDefaultSupportedDevices(string type)
        {
            string supportedDevices = null;
            string[] supportedDevicesArr;
            char[] delimiterChars = { ',', ';' };

            if (type == "GENERIC")
            {
                supportedDevices = "ALL";
            }
            else if ((type == "NOTE") || (type == "BNV"))
            {
                supportedDevices = "NV9_USB;NV10_USB;NV10_ST;NV9_PLUS;NV9_ST;NV9_STACKLESS;NV11;NV11_PLUS;NV11_ST;NV200;NV200_HS;;NV200_ST;NV201;BV20;BV20_ST;BV50;BV100;SMART_PAYOUT;SMART_PAYOUT_ST;TEBS;TEBS_PAYOUT;TEBS_TITO;HS_PAYOUT";
            }
            else if (type == "PAYOUT")
            {
                supportedDevices = "SMART_PAYOUT;SMART_PAYOUT_ST;SH3;SH4;SMART_COIN_SYSTEM;NV11;NV11_PLUS;NV11_ST;TEBS_PAYOUT;TEBS;HS_PAYOUT;BULK_COIN";
            }
            else if (type == "COIN")
            {
                supportedDevices = "SH3;SH4;SMART_COIN_SYSTEM;BULK_COIN";
            }
            else if (type == "BARCODE")
            {
                supportedDevices = "NV9_USB;NV9_PLUS;NV9_ST;NV11;NV11_PLUS;NV11_ST;NV200;NV200_HS;NV201;NV200_ST;NV12";
            }
            else if ((type == "KEY") || (type == "ESSP"))
            {
                supportedDevices = "ALL";
            }
            else if ((type == "COMS") || (type == "COMMUNICATION"))
            {
                supportedDevices = "ALL";
            }
            else if (type == "TEBS")
            {
                supportedDevices = "TEBS;TEBS_TITO;TEBS_PAYOUT";
            }
            else if (type == "TITO")
            {
                supportedDevices = "NV200;NV200_HS;TEBS_TITO;NV12;NVR280";
            }
            else if (type == "CLOCK")
            {
                supportedDevices = "NV12;NVR280;SMART_COIN_SYSTEM;BULK_COIN";
            }

            // Either delimiter separates names, so "SH3;SH4,BULK_COIN" gives three entries, while
            // "ALL" gives a single-entry array.
            supportedDevicesArr = supportedDevices.Split(delimiterChars);

            return supportedDevicesArr;
        }

        /// <summary>
        /// Splits a &lt;Devices&gt; value on commas or semicolons without trimming, so "NV11, NV12"
        /// keeps the leading space in its second entry.
        /// </summary>
        private string[] GetSupportedDevices(string supportedDevices)
        {
            string[] supportedDevicesArr;
            char[] delimiterChars = { ',', ';' };

            supportedDevicesArr = supportedDevices.Split(delimiterChars);

            return supportedDevicesArr;
        }

        /// <summary>
        /// Unlike the group lookup, this compares upper-cased input, so "Hidden" and "HIDDEN" both
        /// match. Any unrecognised text falls back to PUBLIC rather than to a separate unknown
        /// value.
        /// </summary>
        private SharedEnumsComs.SSP_COMMAND_ACCESS GetSSPCommandAccess(string commandAccess)
        {
            SharedEnumsComs.SSP_COMMAND_ACCESS commandAccessLevel = SharedEnumsComs.SSP_COMMAND_ACCESS.PUBLIC;

            if (commandAccess.ToUpper() == "PUBLIC")
            {
                commandAccessLevel = SharedEnumsComs.SSP_COMMAND_ACCESS.PUBLIC;
            }
            else if (commandAccess.ToUpper() == "INTERNAL")
            {
                commandAccessLevel = SharedEnumsComs.SSP_COMMAND_ACCESS.INTERNAL;
            }
            else if (commandAccess.ToUpper() == "HIDDEN")
            {
                commandAccessLevel = SharedEnumsComs.SSP_COMMAND_ACCESS.HIDDEN;
            }
            else if (commandAccess.ToUpper() == "DEPRECATED")
            {
                commandAccessLevel = SharedEnumsComs.SSP_COMMAND_ACCESS.DEPRECATED;
            }

            return commandAccessLevel;
        }

        /// <summary>
        /// Parses a delimited list of decimal byte values, so "16;2,255" gives {16, 2, 255}. Each
        /// entry must be in 0 to 255 and no entry may be empty; otherwise Convert.ToByte throws and
        /// the caller's catch returns the message.
        /// </summary>
        private byte[] GetSetParameters(string parameters)
        {
            int i;
            string[] parametersArr;
            char[] delimiterChars = { ',', ';' };
            int numOfParams;
            byte[] parametersList;

            parametersArr = parameters.Split(delimiterChars);
            numOfParams = parametersArr.Length;

            parametersList = new byte[numOfParams];

            for (i = 0; i < numOfParams; i++)
            {
                parametersList[i] = Convert.ToByte(parametersArr[i]);
            }
            
            return parametersList;
        }

        /// <summary>
        /// Parses the whole file in one pass and returns "OK" or the message of the first
        /// exception. Records completed before an exception stay in the array and in the count.
        /// </summary>
        public string InitialiseCommandStructure(string szSSPCommandFileName)
        {
            string result = "OK", line, type = null;
            StreamReader sr;
            string[] parameters;
            int i, j, n, len, size = 0, count;
            SSPCommandData[] backup;

            // Only the count is reset here. The array is replaced when this file's first <Type>
            // line is read.
            numberOfCommands = 0;

            try
            {
                using (sr = new StreamReader(szSSPCommandFileName))
                {
                    while (!sr.EndOfStream)
                    {
                        line = sr.ReadLine();

                        // The outer loop ignores any line outside a <Type> … <CmdEnd> block.
                        if ((line).Contains("<Type>") == true)
                        {
                            size = numberOfCommands;

                            // Grows the array by exactly one. Existing references are copied
                            // through a backup array into a new array of count + 1, and the new
                            // record goes at index numberOfCommands. With two records loaded, the
                            // third <Type> line gives a length-3 array with the new entry at index
                            // 2.
                            if (size == 0)
                            {
                                msspCommandData = new SSPCommandData[1];
                                msspCommandData[0] = new SSPCommandData();
                            }
                            else
                            {
                                backup = new SSPCommandData[size];
                                for (i = 0; i < numberOfCommands; i++)
                                {
                                    backup[i] = msspCommandData[i];
                                }

                                msspCommandData = new SSPCommandData[numberOfCommands + 1];

                                for (j = 0; j < numberOfCommands; j++)
                                {
                                    msspCommandData[j] = backup[j];
                                }

                                msspCommandData[numberOfCommands] = new SSPCommandData();
                            }

                            // The offset 6 is the length of "<Type>", so the tag must start the
                            // line and the rest of the line is the value; "<Type>note" yields
                            // "NOTE". The same rule holds for every Substring offset below, each
                            // equal to its tag's length.
                            type = line.Substring(6, line.Length - 6);
                            type = type.ToUpper();

                            msspCommandData[numberOfCommands].CommandGroup = GetCommandGroup(type);
                            // This sets the type's default device list; a later <Devices> line in
                            // the block overwrites it.
                            msspCommandData[numberOfCommands].SupportedDevices = GetDefaultSupportedDevices(type);

                            // Reads the block's lines up to and including the <CmdEnd> line. Each
                            // block must be closed before the end of the file, because ReadLine
                            // then returns null and the Contains call throws into the catch.
                            do
                            {
                                line = sr.ReadLine();

                                if ((line).Contains("<Name>") == true)
                                {
                                    msspCommandData[numberOfCommands].Name = line.Substring(6, line.Length - 6);
                                }
                                else if ((line).Contains("<HeaderCode>") == true)
                                {
                                    // <HeaderCode> and <Header> both set the header byte from a
                                    // decimal value in 0 to 255, and whichever appears last in the
                                    // block wins.
                                    msspCommandData[numberOfCommands].CommandHeader = Convert.ToByte(line.Substring(12, line.Length - 12));
                                }
                                else if ((line).Contains("<Header>") == true)
                                {
                                    msspCommandData[numberOfCommands].CommandHeader = Convert.ToByte(line.Substring(8, line.Length - 8));
                                }
                                else if ((line).Contains("<Parameters>") == true)
                                {
                                    // Values parsed with Convert.ToByte must be decimal text in 0
                                    // to 255; "300" or "0x10" throws and ends the load.
                                    msspCommandData[numberOfCommands].NumberOfCommandParameters = Convert.ToByte(line.Substring(12, line.Length - 12));
                                }
                                else if ((line).Contains("<SetParameters>"))
                                {
                                    msspCommandData[numberOfCommands].SetParameters = GetSetParameters(line.Substring(15, line.Length - 15));
                                }
                                else if ((line).Contains("<IsSubCommand>") == true)
                                {
                                    // Flag tags need no value: the tag's presence alone sets the
                                    // field, and nothing later in the parse clears it.
                                    msspCommandData[numberOfCommands].IsSubCommand = true;
                                }
                                else if ((line).Contains("<Response>") == true)
                                {
                                    msspCommandData[numberOfCommands].NumberOfReturnParameters = Convert.ToByte(line.Substring(10, line.Length - 10));
                                }
                                else if ((line).Contains("<BigEndian>") == true)
                                {
                                    msspCommandData[numberOfCommands].Endian = SharedEnumsComs.ENDIANNESS.BIG;
                                }
                                else if ((line).Contains("<EncryptionRequired>") == true)
                                {
                                    msspCommandData[numberOfCommands].EncryptionRequired = true;
                                }
                                else if ((line).Contains("<UserString>") == true)
                                {
                                    msspCommandData[numberOfCommands].UserString = true;
                                }
                                else if ((line).Contains("<StringEncoding>") == true)
                                {
                                    msspCommandData[numberOfCommands].StringEncoding = line.Substring(16, line.Length - 16);
                                }
                                else if ((line).Contains("<Devices>") == true)
                                {
                                    parameters = GetSupportedDevices(line.Substring(9, line.Length - 9));
                                    len = parameters.Length;

                                    if (len == 0)
                                    {
                                        msspCommandData[numberOfCommands].SupportedDevices = new string[1];
                                        msspCommandData[numberOfCommands].SupportedDevices[0] = "ALL";
                                    }
                                    else
                                    {
                                        msspCommandData[numberOfCommands].SupportedDevices = new string[len];
                                        n = 0;

                                        // Copies the split names in order into a fresh array, so
                                        // the default list is replaced rather than extended.
                                        foreach (string szDevices in parameters)
                                        {
                                            msspCommandData[numberOfCommands].SupportedDevices[n] = szDevices;
                                            n++;
                                        }
                                    }
                                }
                                else if ((line).Contains("<Access>") == true)
                                {
                                    // Deprecated and hidden access also set Hidden, so an
                                    // "<Access>Deprecated" line marks the command hidden. Public
                                    // and internal access leave Hidden untouched.
                                    msspCommandData[numberOfCommands].Access = GetSSPCommandAccess(line.Substring(8, line.Length - 8));

                                    if ((msspCommandData[numberOfCommands].Access == SharedEnumsComs.SSP_COMMAND_ACCESS.DEPRECATED) || (msspCommandData[numberOfCommands].Access == SharedEnumsComs.SSP_COMMAND_ACCESS.HIDDEN))
                                    {
                                        msspCommandData[numberOfCommands].Hidden = true;
                                    }
                                }
                            } while ((line).Contains("<CmdEnd>") != true);

                            // The count rises only here, after <CmdEnd>, which is why a block
                            // interrupted by an exception is left out of NumberOfCommands.
                            count = numberOfCommands;
                            count++;

                            numberOfCommands = count;
                        }
                    }

                    sr.Close();
                }
            }
            catch (Exception ex)
            {
                // Any I/O, parse or format exception ends the load and becomes the return value,
                // so callers must compare the result with "OK".
                result = ex.Message;
            }

            return result;
        }
    }
}
