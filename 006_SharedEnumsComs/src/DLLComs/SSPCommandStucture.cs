/*
 * Loads command definitions from a tagged text file into an array of SSPCommandData.
 * InitialiseCommandStructure reads the file line by line, and each line containing "<Type>" opens
 * a new record whose group and default device list come from the type text. The following lines,
 * up to one containing "<CmdEnd>", fill in the record's fields, and only then is the command
 * counted. Private helpers map type and access text to enum values and split comma- or
 * semicolon-separated lists.
 */
namespace DLLComs
{
	using System.IO;

	public class SSPCommandStucture
	{
		/// <summary>
		/// Counts fully read commands; after a successful load it equals the length of
		/// msspCommandData.
		/// </summary>
		int mNumberOfCommands;
		SSPCommandData[] msspCommandData;
		
		public SSPCommandStucture()
		{
			mNumberOfCommands = 0;
		}
		
	
		
		public int NumberOfCommands
		{
			get{return mNumberOfCommands;}
		}
		
		/// <summary>
		/// Returns the internal array, not a copy; it is null until a "&lt;Type&gt;" line has been
		/// read.
		/// </summary>
		public SSPCommandData[] sspCommandData
		{
			get{return msspCommandData;}
		}		
		
		/// <summary>
		/// Uses exact, case-sensitive comparison, and the caller upper-cases the text first.
		/// Several spellings share a group ("NOTE" and "BNV", "KEY" and "ESSP", "COMMUNICATION" and
		/// "COMS"); any other text gives UNKNOWN.
		/// </summary>
		private SharedEnumsComs.SSP_COMMAND_GROUP GetCommandGroup(string commandGroup)
		{
			SharedEnumsComs.SSP_COMMAND_GROUP retVal = SharedEnumsComs.SSP_COMMAND_GROUP.UNKNOWN;
			if (commandGroup == "GENERIC") retVal = SharedEnumsComs.SSP_COMMAND_GROUP.GENERIC;
			else if ((commandGroup == "NOTE") || (commandGroup == "BNV")) retVal = SharedEnumsComs.SSP_COMMAND_GROUP.BNV;
			else if (commandGroup == "PAYOUT") retVal = SharedEnumsComs.SSP_COMMAND_GROUP.PAYOUT;
			else if ((commandGroup == "KEY") || (commandGroup == "ESSP")) retVal = SharedEnumsComs.SSP_COMMAND_GROUP.ESSP_KEY;
			else if (commandGroup == "COIN") retVal = SharedEnumsComs.SSP_COMMAND_GROUP.COIN;
			else if (commandGroup == "BARCODE") retVal = SharedEnumsComs.SSP_COMMAND_GROUP.BARCODE;
			else if ((commandGroup == "COMMUNICATION") || (commandGroup == "COMS")) retVal = SharedEnumsComs.SSP_COMMAND_GROUP.COMMUNICATION;
			else if (commandGroup == "TEBS") retVal = SharedEnumsComs.SSP_COMMAND_GROUP.TEBS;
			else if (commandGroup == "TITO") retVal = SharedEnumsComs.SSP_COMMAND_GROUP.TITO;
			else if (commandGroup == "CLOCK") retVal = SharedEnumsComs.SSP_COMMAND_GROUP.CLOCK;
			
			return retVal;
						
		}
		
		/// <summary>
		/// Supplies the device list used when a record has no "&lt;Devices&gt;" line. An
		/// unrecognised type leaves retVal null, so GetSupportedDevices throws on Split, and
		/// InitialiseCommandStructure catches that and returns its message.
		/// </summary>
		private string[] GetDefaultSupportedDevices(string type)
		{
			string retVal = null;
			if (type == "GENERIC") retVal = "ALL";
			else if ((type == "BNV") || (type == "NOTE"))
				retVal = "BV20;BV20_ST;BV30;BV50;BV50_ST;BV100;NV9_USB;NV9_PLUS;NV9_ST;NV9_HS;NV9_STACKLESS;NV10_USB;NV10_ST;NV10_ST_;NV11;NV22;" + "NV200;NV200_ST;NV200_HS;NV200_HS_;NV200_ST;NV201;NV201_HS;SMART_PAYOUT;SMART_PAYOUT_ST;" + "TEBS;TEBS_PAYOUT;HS_PAYOUT;NV4000";
			else if (type == "PAYOUT") retVal = "NV11;NV22;SMART_PAYOUT;SMART_PAYOUT_ST;TEBS;TEBS_PAYOUT;HS_PAYOUT;SH3;SH4;BULK_COIN;NV4000";
			else if (type == "COIN")
				retVal = "SH3;SH3_ST;SH4;BULK_COIN";
			else if (type == "BARCODE") retVal = "NV12;NV200;NV200_ST;NV200_HS;NV200_HS_;NV201_HS";
			else if ((type == "KEY") || (type == "ESSP")) retVal = "ALL";
			else if ((type == "COMS") || (type == "COMMUNICATION")) retVal = "ALL";
			else if (type == "TEBS") retVal = "TEBS;TEBS_PAYOUT";
			else if (type == "TITO") retVal = "NV12;NV200;NV200_ST;NV200_HS;NV200_HS_;NVR280_PRINTER";
			else if (type == "CLOCK") retVal = "NV12;NVR280_PRINTER;BULK_COIN";
			
			return GetSupportedDevices(retVal);
		}
		
		/// <summary>
		/// Splits on both ',' and ';', so "NV11;NV22" gives two entries. Adjacent or trailing
		/// separators yield empty strings, and entries are not trimmed.
		/// </summary>
		private string[] GetSupportedDevices(string supportedDevices)
		{
			char []delimiters = {',',';'};
			string[] retVal = supportedDevices.Split(delimiters);
			return retVal;
		}
		
		/// <summary>
		/// Upper-cases before comparing, so "internal" matches INTERNAL; unrecognised text falls
		/// back to PUBLIC.
		/// </summary>
		private SharedEnumsComs.SSP_COMMAND_ACCESS GetSSPCommandAccess(string commandAccess)
		{
			
			SharedEnumsComs.SSP_COMMAND_ACCESS retVal = SharedEnumsComs.SSP_COMMAND_ACCESS.PUBLIC;
			if (commandAccess.ToUpper() == "PUBLIC") retVal = SharedEnumsComs.SSP_COMMAND_ACCESS.PUBLIC;
			else if (commandAccess.ToUpper() == "INTERNAL") retVal = SharedEnumsComs.SSP_COMMAND_ACCESS.INTERNAL;
			else if (commandAccess.ToUpper() == "HIDDEN") retVal = SharedEnumsComs.SSP_COMMAND_ACCESS.HIDDEN;
			else if (commandAccess.ToUpper() == "DEPRECATED") retVal = SharedEnumsComs.SSP_COMMAND_ACCESS.DEPRECATED;
			return retVal;
		}
		
		/// <summary>
		/// Turns a list such as "1,2;3" into {1, 2, 3}. Each entry must parse as a byte from 0 to
		/// 255; an empty entry or a value like 256 makes Convert.ToByte throw, which ends the load
		/// through the caller's catch.
		/// </summary>
		private byte[] GetSetParameters(string parameters)
		{			
			int i;
			char[] delimiters = {',',';'}; 
			string[] pString = parameters.Split(delimiters);
            
			int numParameters = pString.Length;
			byte[] retVal = new byte[numParameters];
			for (i = 0; i < pString.Length; i++)
			{
				retVal[i] = System.Convert.ToByte(pString[i]);
			}
			return retVal; 
		}

        /// <summary>
        /// Returns "OK" on success, or the message of any exception raised while opening or parsing
        /// the file. Records completed before a failure stay in sspCommandData and are counted in
        /// NumberOfCommands.
        /// </summary>
        public string InitialiseCommandStructure(string szSSPCommandFileName)
        {
            string retVal = "OK";
            // Resetting the count makes the next "<Type>" line start a fresh one-element array,
            // replacing commands from an earlier load. A file with no "<Type>" line leaves the old
            // array in place with a count of 0.
            mNumberOfCommands = 0;
            try
            {
                using (StreamReader sr = new StreamReader(szSSPCommandFileName))
                {
                    string sLineText;
                    int i, j, k;
                    string [] Devices;
                    string sGroup = null;
                    SSPCommandData[] tempCommandData = null;
                    while (!sr.EndOfStream)
                    {
                        sLineText = sr.ReadLine();
                        
                        // Contains matches the tag anywhere in the line, but the Substring calls
                        // below assume the tag starts the line; for example, "<Type>note" gives
                        // "NOTE".
                        if (sLineText.Contains("<Type>") == true)
                        {
                            if (mNumberOfCommands == 0)
                            {
                                msspCommandData = new SSPCommandData[1];
                                msspCommandData[0] = new SSPCommandData();
                            }
                            else
                            {
                                // Grows the array by one per command, copying existing references
                                // through tempCommandData into a new array of length count+1. The
                                // records themselves are not duplicated.
                                tempCommandData = new SSPCommandData[mNumberOfCommands];
                                for (i = 0; i < mNumberOfCommands; i++)
                                {
                                    tempCommandData[i] = msspCommandData[i];
                                }
                                
                                msspCommandData = new SSPCommandData[mNumberOfCommands + 1];
                                for (i = 0; i < mNumberOfCommands; i++)
                                {
                                    msspCommandData[i] = tempCommandData[i];
                                }
                                msspCommandData[mNumberOfCommands] = new SSPCommandData();
                            }
                            
                            // Skips the six characters of "<Type>" and upper-cases the rest, so
                            // group and device-list matching ignore case.
                            sGroup = sLineText.Substring(6, sLineText.Length - 6).ToUpper();
                            msspCommandData[mNumberOfCommands].CommandGroup = GetCommandGroup(sGroup);
                            // Sets the default device list now; a later "<Devices>" line in the
                            // same record replaces it.
                            msspCommandData[mNumberOfCommands].SupportedDevices = GetDefaultSupportedDevices(sGroup);
                            // Reads at least one line after "<Type>". If the file ends before a
                            // "<CmdEnd>" line, ReadLine returns null and the Contains call throws,
                            // which ends the load through the catch.
                            do
                            {
                                sLineText = sr.ReadLine();
                                if (sLineText.Contains("<Name>") == true)
                                {
                                    string sName = sLineText.Substring(6, sLineText.Length - 6);
                                    msspCommandData[mNumberOfCommands].Name = sName;
                                }

                                else if (sLineText.Contains("<HeaderCode>") == true)
                                {
                                    // Each Substring offset equals the length of its tag
                                    // ("<HeaderCode>" is 12 characters). "<HeaderCode>" and
                                    // "<Header>" set the same field, so whichever comes later in
                                    // the record wins.
                                    msspCommandData[mNumberOfCommands].CommandHeader = System.Convert.ToByte(sLineText.Substring(12, sLineText.Length - 12));
                                }
                                else if (sLineText.Contains("<Header>") == true)
                                {
                                    msspCommandData[mNumberOfCommands].CommandHeader = System.Convert.ToByte(sLineText.Substring(8, sLineText.Length - 8));
                                }
                                else if (sLineText.Contains("<Parameters>") == true)
                                {
                                    msspCommandData[mNumberOfCommands].NumberOfCommandParameters = System.Convert.ToByte(sLineText.Substring(12, sLineText.Length - 12));
                                }
                                else if (sLineText.Contains("<SetParameters>") == true)
                                {
                                    msspCommandData[mNumberOfCommands].SetParameters = GetSetParameters(sLineText.Substring(15, sLineText.Length - 15));
                                }
                                else if (sLineText.Contains("<IsSubCommand>") == true)
                                {
                                    // Flag tags take effect by presence alone, and any text after
                                    // them is ignored. Endian is only ever set to BIG here, so
                                    // records without "<BigEndian>" keep the enum's default value.
                                    msspCommandData[mNumberOfCommands].IsSubCommand = true;
                                }
                                else if (sLineText.Contains("<Response>") == true)
                                {
                                    msspCommandData[mNumberOfCommands].NumberOfReturnParameters = System.Convert.ToByte(sLineText.Substring(10, sLineText.Length - 10));
                                }
                                else if (sLineText.Contains("<BigEndian>") == true)
                                {
                                    msspCommandData[mNumberOfCommands].Endian = SharedEnumsComs.ENDIANNESS.BIG;
                                }
                                else if (sLineText.Contains("<EncryptionRequired>") == true)
                                {
                                    msspCommandData[mNumberOfCommands].EncryptionRequired = true;
                                }
                                else if (sLineText.Contains("<UserString>") == true)
                                {
                                    msspCommandData[mNumberOfCommands].UserString = true;
                                }
                                else if (sLineText.Contains("<StringEncoding>") == true)
                                {
                                    msspCommandData[mNumberOfCommands].StringEncoding = sLineText.Substring(16, sLineText.Length - 16);
                                }
                                else if (sLineText.Contains("<Devices>") == true)
                                {
                                    
                                    Devices = GetSupportedDevices(sLineText.Substring(9, sLineText.Length - 9));
                                    int l = Devices.Length;
                                    if (l == 0)
                                    {
                                        msspCommandData[mNumberOfCommands].SupportedDevices = new string[1];                                        
                                        msspCommandData[mNumberOfCommands].SupportedDevices[0] = "ALL";
                                    }
                                    else
                                    {
                                        msspCommandData[mNumberOfCommands].SupportedDevices = new string[l];
                                        // Sorts the names before storing them, so "NV22;BV20" is
                                        // stored as BV20, NV22.
                                        System.Array.Sort(Devices);
                                        for (k = 0; k < Devices.Length; k++)
                                            msspCommandData[mNumberOfCommands].SupportedDevices[k] = Devices[k];
                                    }
                                   
                                }
                                else if (sLineText.Contains("<Access>"))
                                {
                                    msspCommandData[mNumberOfCommands].Access = GetSSPCommandAccess(sLineText.Substring(8, sLineText.Length - 8));
                                    // DEPRECATED and HIDDEN access also set Hidden. PUBLIC and
                                    // INTERNAL leave Hidden at the false value set by the
                                    // SSPCommandData constructor.
                                    if ((msspCommandData[mNumberOfCommands].Access == SharedEnumsComs.SSP_COMMAND_ACCESS.DEPRECATED) || (msspCommandData[mNumberOfCommands].Access == SharedEnumsComs.SSP_COMMAND_ACCESS.HIDDEN))
                                        msspCommandData[mNumberOfCommands].Hidden = true;

                                }
                           } while (sLineText.Contains("<CmdEnd>") == false);
                            // Counting only after "<CmdEnd>" keeps a half-read record out of
                            // NumberOfCommands when parsing fails.
                            i = mNumberOfCommands;
                            j = i;
                            j++;
                            mNumberOfCommands = j;
                        }
                    }


                }

            }
            catch (System.Exception e)
            {
                // The exception is not rethrown, so callers must compare the return value with
                // "OK" to detect failure.
                retVal = e.Message;
            }
            return retVal;

        }
	}
}
