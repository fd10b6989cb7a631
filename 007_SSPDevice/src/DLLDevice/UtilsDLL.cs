/*
 * Static helpers that classify device codes, build display names and answer capability and
 * option-table questions for the device layer. Most checks fetch the text description of an enum
 * value through SharedUtils.Shared.Utils.GetEnumDescription and test it for substrings, so
 * matching depends on how the DEVICE_CODE, ISDEVICE, ISMODEL and ISPRINTER descriptions are
 * spelled. GetDeviceName combines GetDeviceNameAndModel, IsSupported and the family checks, and
 * can also rewrite the caller's device code. The other methods map option table numbers to
 * database pages, build a product option set with every option set to false, and fill device
 * dictionaries with default serials and builds.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using SharedEnums;

namespace DLLDevice
{
	public class UtilsDLL
	{
		int test = 0;

		private static unsafe sbyte* cs;
		public static string enc_copyright;

		public static unsafe sbyte* enc_copyright_TEST;
		public byte[] enc_copyright_ORIG;

		public bool doX = false;

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool doY(int value)
		{
			return false;
		}

		public static int maxNumX()
		{
			return 42;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device(DEVICE_CODE deviceCode, ISDEVICE device2Look)
		{
			return (SharedUtils.Shared.Utils.GetEnumDescription((uint)deviceCode, typeof(DEVICE_CODE)).Contains(SharedUtils.Shared.Utils.GetEnumDescription((uint)device2Look, typeof(ISDEVICE))));
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_NV9FTree(DEVICE_CODE deviceCode)
		{
			if (!Is_Device(deviceCode, ISDEVICE.NV9) && !Is_Device(deviceCode, ISDEVICE.NV11) && !Is_Device(deviceCode, ISDEVICE.NV12) && !Is_Device(deviceCode, ISDEVICE.NV22))
				return false;
			else
				return true;

		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_NV9FTree_Spectral(DEVICE_CODE deviceCode)
		{
			if (Is_Device_NV9FTree(deviceCode) && Is_Model(deviceCode, ISMODEL.HS))
				return true;
			else
				return false;

		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_NV200FTree(DEVICE_CODE deviceCode)
		{
			if ((Is_Device(deviceCode, ISDEVICE.NV200) || Is_Device(deviceCode, ISDEVICE.NV150) || Is_Device(deviceCode, ISDEVICE.PAYOUT) || Is_Device(deviceCode, ISDEVICE.TEBS) || deviceCode == DEVICE_CODE.SMART_TICKET))
				return true;
			else
				return false;

		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_BV(DEVICE_CODE deviceCode)
		{
			return SharedUtils.Shared.Utils.GetEnumDescription((uint)deviceCode, typeof(DEVICE_CODE)).Contains("BV");

		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_BV30(DEVICE_CODE deviceCode)
		{
			return SharedUtils.Shared.Utils.GetEnumDescription((uint)deviceCode, typeof(DEVICE_CODE)).Contains("BV30");
		}


		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_BV50(DEVICE_CODE deviceCode)
		{
			return SharedUtils.Shared.Utils.GetEnumDescription((uint)deviceCode, typeof(DEVICE_CODE)).Contains("BV50");
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_CoinValidator(DEVICE_CODE deviceCode)
		{

			if (Is_Device(deviceCode, ISDEVICE.SH3) || Is_Device(deviceCode, ISDEVICE.SH4) || Is_Device(deviceCode, ISDEVICE.COIN)) return true; else return false;

		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_CoinSystem(DEVICE_CODE deviceCode)
		{
			if (Is_Device(deviceCode, ISDEVICE.SH4) || Is_Device(deviceCode, ISDEVICE.COIN)) return true; else return false;
		}
		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_NoteValidator(DEVICE_CODE deviceCode)
		{
			if (Is_Printer(deviceCode, default(ISPRINTER)) == false && Is_Device_CoinValidator(deviceCode) == false) return true; else return false;


		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Device_Obsolete(DEVICE_CODE deviceCode)
		{
			if (deviceCode == DEVICE_CODE.NV9_10_SD || deviceCode == DEVICE_CODE.NV9_10_UK)
				return true;
			else
				return false;

		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Model(DEVICE_CODE deviceCode, ISMODEL model2Look)
		{
			string tempCode = SharedUtils.Shared.Utils.GetEnumDescription((uint)deviceCode, typeof(DEVICE_CODE)).Trim();
			if (model2Look == 0 && tempCode.Length == 0) return true;

			return tempCode.Contains("_" + SharedUtils.Shared.Utils.GetEnumDescription((uint)model2Look, typeof(ISMODEL)));
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Is_Printer(DEVICE_CODE deviceCode, Nullable<ISPRINTER> printerl2Look)
		{
			bool printerDevice = Is_Device(deviceCode, ISDEVICE.PRINTER);
			bool printerType;

			if (printerl2Look.HasValue)
			{
				printerType = SharedUtils.Shared.Utils.GetEnumDescription((uint)deviceCode, typeof(DEVICE_CODE)).Contains(SharedUtils.Shared.Utils.GetEnumDescription((uint)printerl2Look.Value, typeof(ISPRINTER)) + "_");
				if (Module1.lz != null && printerType)
				{
					return  true;
				}
				return false;
			}

			return printerDevice;
		}


		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Has_Bezel(DEVICE_CODE baseDevCode)
		{
			if (!Is_Device_NV200FTree(baseDevCode) && !Is_Device_NV9FTree(baseDevCode) &&
				!Is_Device(baseDevCode, ISDEVICE.NV10) && !Is_Device(baseDevCode, ISDEVICE.BV30) && !Is_Device(baseDevCode, ISDEVICE.NV201))
				return false;
			else
				return true;
		}

		public static byte[] ConvertToByteArray(ulong value)
		{
			// The eight bytes come out in the machine's byte order (BitConverter.IsLittleEndian).
			return BitConverter.GetBytes(value);
		}

		/// <summary>
		/// Parses plain hex digits with no "0x" prefix and no whitespace, using the invariant
		/// culture. Input that is empty, invalid or longer than 64 bits leaves the all-zero array.
		/// For example, "1A" gives {0x1A,0,0,0,0,0,0,0} on a little-endian machine.
		/// </summary>
		public static byte[] ConvertToByteArray(string  eightByteString)
		{
			byte[] eightByteArray = { 0, 0, 0, 0, 0, 0, 0, 0 };
			ulong returnValue = 0;
			bool isOk = ulong.TryParse(eightByteString, System.Globalization.NumberStyles.AllowHexSpecifier, System.Globalization.CultureInfo.InvariantCulture, out returnValue);
			if (isOk) eightByteArray = BitConverter.GetBytes(returnValue);
			return eightByteArray;
		}

		public static string GetDeviceName(ref DEVICE_CODE devCode, REQUEST_CODE requestCode, bool changeDevCode)
		{
			// A separated payout comes only from the SMART_PAYOUT, NOTE_FLOAT, TEBS_PAYOUT and
			// SPECTRAL_PAYOUT request codes, as set out in IsSupported.
			bool SeparatePayOut = IsSupported(requestCode, ISSUPPORTED.SEPARATED_PAYOUT);
			bool TicketPayOut = IsSupported(requestCode, ISSUPPORTED.TICKET_PAY_OUT);

			System.Diagnostics.Debug.Print("String^ myName = UtilsDLL::GetDeviceName(mDeviceCode, DeviceType, true); ");
			string devName = GetDeviceNameAndModel(devCode, true);
			// The model keeps a leading space so it can be appended directly to a name.
			string  devModel = " " + GetDeviceNameAndModel(devCode, false, true);
			System.Diagnostics.Debug.Print("devName " + devName);
			System.Diagnostics.Debug.Print("devModel " + devModel);

			string OutStrg = "Unknown Device";
			string returnStrg = OutStrg;

			// When the name lookup fails, the default stays "Unknown Device", but the
			// device-specific branches below can still overwrite it.
			if (devName != OutStrg)
				returnStrg = devName + devModel;

			System.Diagnostics.Debug.Print("returnStrg " + returnStrg);

			// retCode collects the code that the request turns this device into. devCode itself
			// changes only at the end, and only when changeDevCode is set.
			DEVICE_CODE retCode = devCode;

			if (Is_Device_CoinValidator(devCode))
			{
				switch (devCode)
				{
				case DEVICE_CODE.SH3:
				case DEVICE_CODE.SH3_ST:
					returnStrg = "SMART Hopper" + devModel;
					break;
				case DEVICE_CODE.SH4:
					switch (requestCode)
					{
					case REQUEST_CODE.SMART_HOPPER:
						returnStrg = "SMART Hopper 4" + devModel;
						break;
					case REQUEST_CODE.TWIN_COIN_SYSTEM:
						returnStrg = "Twin SMART Coin System";
						break;
					case REQUEST_CODE.SMART_COIN_SYSTEM:
						returnStrg = "SMART Coin System";
						break;
					}
					break;
				case DEVICE_CODE.BULK_COIN:
					returnStrg = "BULK COIN Validator";
					break;
				default:
					break;

				}
			}

			// An NV9 base is renamed after the role it is requested for. For example, a NOTE_FLOAT
			// request on a non-China model gives "NV11" plus the model, and the code becomes NV11.
			// A BANKNOTE_VALIDATOR request on a non-China model keeps the earlier name and code.
			if (Is_Device(devCode, ISDEVICE.NV9))
			{

				switch (requestCode)
				{
				case REQUEST_CODE.BANKNOTE_VALIDATOR:
					if (Is_Model(devCode, ISMODEL.CHINA))
						returnStrg = "CBA9";
					break;
				case REQUEST_CODE.NOTE_FLOAT:
					if (Is_Model(devCode, ISMODEL.CHINA))
						returnStrg = "CBA11";
					else
						returnStrg = "NV11" + devModel;
					retCode = DEVICE_CODE.NV11;
					break;
				case REQUEST_CODE.SMART_PAYOUT:
					returnStrg = "NV22" + devModel;
					retCode = DEVICE_CODE.NV22;
					break;
				case REQUEST_CODE.BANKNOTE_PRINTER:
					returnStrg = "NV12" + devModel;
					retCode = DEVICE_CODE.NV12;
					break;
				}
			}

			// The separated-payout name is applied first and the request switch below may replace
			// it. For example, TEBS_PAYOUT first sets "SMART Payout" and then ends as "TEBS
			// <model> Payout" with the TEBS_PAYOUT code. ADDON_PRINTER appends to whatever name is
			// current instead of replacing it.
			if (Is_Device(devCode, ISDEVICE.NV200))
			{
				if (SeparatePayOut)
				{
					returnStrg = "SMART Payout" + devModel;
					retCode = DEVICE_CODE.SMART_PAYOUT;
				}

				switch (requestCode)
				{
				case REQUEST_CODE.ADDON_PRINTER:
					returnStrg += " SMART Ticket";
					retCode = DEVICE_CODE.SMART_TICKET;
					break;
				case REQUEST_CODE.TEBS:
					returnStrg = "TEBS" + devModel;
					retCode = DEVICE_CODE.TEBS;
					break;
				case REQUEST_CODE.TEBS_PAYOUT:
					returnStrg = "TEBS" + devModel + " Payout";
					retCode = DEVICE_CODE.TEBS_PAYOUT;
					break;
				case REQUEST_CODE.NV4000:
					returnStrg = "NV4000";
					retCode = DEVICE_CODE.NV4000;
					break;
				}
			}

			if (changeDevCode == true)
			{
				devCode = retCode;
				// This test runs after the assignment, so an unresolved base name forces UNKNOWN
				// even when a branch above chose a specific code.
				if (devName == "Unknown Device")
					devCode = DEVICE_CODE.UNKNOWN;
			}

			return returnStrg;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool IsSupported(REQUEST_CODE requestCode, ISSUPPORTED supRequest)
		{
			bool NoteIn  = false;
			bool NoteOut = false;
			bool CoinIn  = false;
			bool CoinOut = false;
			bool TicketIn  = false;
			bool TicketOut = false;
			bool separatePayOut = false;

			switch (requestCode)
			{
			case REQUEST_CODE.BANKNOTE_VALIDATOR:
				NoteIn = true;
				break;

			case REQUEST_CODE.COIN_MECH:
				CoinIn = true;
				break;

			case REQUEST_CODE.SMART_HOPPER:
			case REQUEST_CODE.BULK_COIN_VALIDATOR:
			case REQUEST_CODE.TWIN_COIN_SYSTEM:
			case REQUEST_CODE.SMART_COIN_SYSTEM:
				CoinIn = true;
				bool CoinOutTemp;
				if (requestCode == REQUEST_CODE.BULK_COIN_VALIDATOR)
					CoinOutTemp = false;
				else
					CoinOutTemp = true;
				CoinOut = CoinOutTemp;
				break;

			case REQUEST_CODE.SMART_PAYOUT:
			case REQUEST_CODE.NOTE_FLOAT:
			case REQUEST_CODE.TEBS_PAYOUT:
			case REQUEST_CODE.SPECTRAL_PAYOUT:
				separatePayOut = true;
				NoteIn = true;
				NoteOut = true;
				break;

			case REQUEST_CODE.ADDON_PRINTER:
				TicketOut = true;
				break;

			case REQUEST_CODE.BANKNOTE_PRINTER:
			case REQUEST_CODE.TEBS_TITO:
				NoteIn = true;
				TicketIn = true;
				TicketOut = true;
				break;

			case REQUEST_CODE.TEBS:
				NoteIn = true;
				break;

			}

			switch (supRequest)
			{
			case ISSUPPORTED.NOTE_PAY_IN:
				return NoteIn;

			case ISSUPPORTED.NOTE_PAY_OUT:
				return NoteOut;

			case ISSUPPORTED.COIN_PAY_IN:
				return CoinIn;

			case ISSUPPORTED.COIN_PAY_OUT:
				return CoinOut;

			case ISSUPPORTED.TICKET_PAY_IN:
				return TicketIn;

			case ISSUPPORTED.TICKET_PAY_OUT:
				return TicketOut;

			case ISSUPPORTED.SEPARATED_PAYOUT:
				return separatePayOut;
			}

			return false;
		}


		public static string DeviceType(REQUEST_CODE requestCode)
		{
			// Example: a description "NOTE_FLOAT" becomes "NOTE FLOAT".
			return 	SharedUtils.Shared.Utils.GetEnumDescription((uint)requestCode, typeof(REQUEST_CODE)).Replace("_"," ");
		}

		/// <summary>
		/// Splits the code's description on '_' into name, model and optional variant. For example,
		/// "X_Y_Z" gives the name "X" or the model "Y Z", and the model part becomes "Spectral" for
		/// HS codes. If both flags are false the name is returned. Code 0, an empty description, a
		/// model request with more than three parts, or any exception gives "Unknown Device"; a
		/// model request with no second part gives "".
		/// </summary>
		public static string GetDeviceNameAndModel(DEVICE_CODE BaseDevCode, bool isNameReq = false, bool isModelReq = false)
		{
			try
			{
				System.Diagnostics.Debug.Print("");
				System.Diagnostics.Debug.Print("String^  devCodeStrg = Utils::GetEnumDescription((int)baseDevCode, DEVICE_CODE::typeid);");
				System.Diagnostics.Debug.Print(" (int)baseDevCode " + (int)BaseDevCode);


				string  devCodeStrg = SharedUtils.Shared.Utils.GetEnumDescription((uint)BaseDevCode, typeof(DEVICE_CODE));
				System.Diagnostics.Debug.Print("devCodeStrg " + devCodeStrg);


				char[] charSeparator = new char[] { '_' };
				string[] strList = devCodeStrg.Split(charSeparator);


				// isNameReq wins when both flags are set, so exactly one of the two is active from
				// here on.
				if (isNameReq)
					isModelReq = false;
				else
					isNameReq = !isModelReq;

				if (BaseDevCode != 0 && !string.IsNullOrEmpty(devCodeStrg))
				{
					if (isNameReq)
						return strList[0];
					else if (isModelReq)
					{
						int len = strList.Length;
						if (len <= 1) return "";
						string model = strList[1];
						if (Is_Model(BaseDevCode, ISMODEL.HS)) model = "Spectral";
						if (len == 2) return model;
						if (len == 3)
						{
							string ModelRet = strList[2];
							return model + " " + ModelRet;
						}
					}
					System.Diagnostics.Debug.Print("");
					return	"Unknown Device";
				}
				else
					return	"Unknown Device";
			}
			catch (Exception ex)
			{
				SharedUtils.Shared.ExceptionHandling.LogException(ref ex, SSPDevice.HOST_APPLICATION);
				return "Unknown Device";
			}
		}

		public static Dictionary<short, string> GetDBDefault(uint tableID, uint byteOffset, int bitRegister, PRODUCT_OPTION_CODE optionCode)
		{
			// The table switch below maps the same way as GetDBCorrectEEPromTable. An unknown
			// table passes -1 through to the flag lookup.
			var retCodes = new Dictionary<short, string>();

			int   correctEEPromTable;
			switch (tableID)
			{
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_SET_PRODUCT_OPTIONS - 1:
				correctEEPromTable = (int)DB_OPTIONS_ADDRESS.DB_SET_PRODUCT_OPTIONS_ADDRESS;
				break;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_CI_BASIC - 1:
				correctEEPromTable = (int)DB_OPTIONS_ADDRESS.DB_CI_BASIC_ADDRESS;
				break;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_CI_1_BASIC - 1:
				correctEEPromTable = (int)DB_OPTIONS_ADDRESS.DB_CI_1_BASIC_ADDRESS;
				break;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEPROM_CoinRouterShared_Options - 1:
				correctEEPromTable = (int)DB_OPTIONS_ADDRESS.DB_CI_ROUTER_OPTIONS_SHARED_ADDRESS;
				break;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEPROM_CoinRouterShared1_Options - 1:
				correctEEPromTable = (int)DB_OPTIONS_ADDRESS.DB_CI_ROUTER_OPTIONS_SHARED1_ADDRESS;
				break;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_NV200_TEBS_OPTIONS - 1:
				correctEEPromTable = (int)DB_OPTIONS_ADDRESS.DB_OPTIONS_ADDRESS;
				break;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_TITO_DLL_OPTIONS - 1:
				correctEEPromTable = (int)DB_OPTIONS_ADDRESS.DB_TITO_OPTIONS_ADDRESS;
				break;
			default: //Invalid option ID
				correctEEPromTable = -1;
				break;
			}

			int convAddress = bitRegister;

			if (bitRegister != -1)
				convAddress = bitRegister;
			else
				convAddress = 255;   //backdoor to simply get ALL EEProm Table here [byteOffst]

			// The flag is looked up by page, byte offset, bit (or 255 for the whole byte) and the
			// option code's description. The returned dictionary is whatever GetDBFlagName gives
			// for that flag ID.
			int FlagID = (int)VMShared.VM_Shared.VMUtils.GetDBFlagID(SSPDevice.HOST_APPLICATION, correctEEPromTable, (int)byteOffset, convAddress, SharedUtils.Shared.Utils.GetEnumDescription((uint)optionCode, typeof(PRODUCT_OPTION_CODE)));
			return  VMShared.VM_Shared.VMUtils.GetDBFlagName(SSPDevice.HOST_APPLICATION, FlagID);

		}


		/// <summary>
		/// Builds a placeholder option set with name "N/A", device UNKNOWN and NO_REQUEST_CODE,
		/// then adds every PRODUCT_OPTION_CODE as false. If anything throws, the exception is
		/// logged and null is returned, so callers must check for null.
		/// </summary>
		public static ProductOptions GetAllDLLFlags()
		{
			try
			{
				ProductOptions validOptions = new ProductOptions("N/A", DEVICE_CODE.UNKNOWN, REQUEST_CODE.NO_REQUEST_CODE);


				foreach (PRODUCT_OPTION_CODE opCode in Enum.GetValues(typeof(PRODUCT_OPTION_CODE))) {
					Nullable<bool> doesDLLHaveFeature = false;
					validOptions.AddProductOption(opCode, doesDLLHaveFeature);
				}

				return validOptions;


			}
			catch (Exception ex)
			{
				SharedUtils.Shared.ExceptionHandling.LogException(ref ex, SSPDevice.HOST_APPLICATION);
				return null;
			}
		}

		/// <summary>
		/// Table numbers are one below the OPTIONS_EEPROM_ADDRESS_TABLE values, so inputs 1 to 7
		/// map to pages 1 to 7 in the same order. For example, 6 (EEP_NV200_TEBS_OPTIONS minus one)
		/// gives DB_OPTIONS_ADDRESS, which is 6. Any other input returns -1.
		/// </summary>
		public static int GetDBCorrectEEPromTable(uint DLLoptionTableNumber)
		{
			switch (DLLoptionTableNumber)
			{
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_SET_PRODUCT_OPTIONS - 1:
				return (int)DB_OPTIONS_ADDRESS.DB_SET_PRODUCT_OPTIONS_ADDRESS;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_CI_BASIC - 1:
				return (int)DB_OPTIONS_ADDRESS.DB_CI_BASIC_ADDRESS;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_CI_1_BASIC - 1:
				return (int)DB_OPTIONS_ADDRESS.DB_CI_1_BASIC_ADDRESS;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEPROM_CoinRouterShared_Options - 1:
				return (int)DB_OPTIONS_ADDRESS.DB_CI_ROUTER_OPTIONS_SHARED_ADDRESS;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEPROM_CoinRouterShared1_Options - 1:
				return (int)DB_OPTIONS_ADDRESS.DB_CI_ROUTER_OPTIONS_SHARED1_ADDRESS;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_NV200_TEBS_OPTIONS - 1:
				return (int)DB_OPTIONS_ADDRESS.DB_OPTIONS_ADDRESS;
			case (uint)OPTIONS_EEPROM_ADDRESS_TABLE.EEP_TITO_DLL_OPTIONS - 1:
				return (int)DB_OPTIONS_ADDRESS.DB_TITO_OPTIONS_ADDRESS;

			default:
				return   -1;
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public static bool Populate_All_Serials_And_Builds(ref Dictionary<ISATTACHED, uint> devSerialNos, ref Dictionary<ISNV400ATTACHED, uint> nv4000devSerialNos,
			ref Dictionary<ISATTACHED, string> devBuildNos, ref Dictionary<ISNV400ATTACHED, string> nv4000devBuildNos, ref Dictionary<ISNV400ATTACHED, uint> nv4000devSerialNos_Valid)
		{
			foreach (ISATTACHED isAttached in Enum.GetValues(typeof(ISATTACHED))) if (!devSerialNos.ContainsKey(isAttached)) devSerialNos.Add(isAttached, 0);
			foreach (ISATTACHED isAttached in Enum.GetValues(typeof(ISATTACHED))) if (!devBuildNos.ContainsKey(isAttached)) devBuildNos.Add(isAttached, "0");
			foreach (ISNV400ATTACHED nv4000Attached in Enum.GetValues(typeof(ISNV400ATTACHED))) if (!nv4000devSerialNos.ContainsKey(nv4000Attached)) nv4000devSerialNos.Add(nv4000Attached, 0);
			foreach (ISNV400ATTACHED nv4000Attached in Enum.GetValues(typeof(ISNV400ATTACHED))) if (!nv4000devBuildNos.ContainsKey(nv4000Attached)) nv4000devBuildNos.Add(nv4000Attached, "0");

			return true;
		}


	}

	/// <summary>
	/// The EEPROM option tables: each value is one above the product option table number that
	/// ProductOption.OptionTable holds.
	/// </summary>
	public enum OPTIONS_EEPROM_ADDRESS_TABLE
	{
		/// <summary>
		/// Values run from 2 to 8 in this order. The lookups subtract one before matching, and that
		/// order must stay in step with DB_OPTIONS_ADDRESS.
		/// </summary>
		EEP_SET_PRODUCT_OPTIONS = 2,
		EEP_CI_BASIC,
		EEP_CI_1_BASIC,
		EEPROM_CoinRouterShared_Options,
		EEPROM_CoinRouterShared1_Options,
		EEP_NV200_TEBS_OPTIONS,
		EEP_TITO_DLL_OPTIONS
	}

	/// <summary>
	/// The page of each option table in the flag settings file (set_page).
	/// </summary>
	public enum DB_OPTIONS_ADDRESS
	{
		/// <summary>
		/// Pages run from 1 to 7 in the same order as OPTIONS_EEPROM_ADDRESS_TABLE, which keeps the
		/// table-to-page mapping one-to-one.
		/// </summary>
		DB_SET_PRODUCT_OPTIONS_ADDRESS = 1,
		DB_CI_BASIC_ADDRESS,
		DB_CI_1_BASIC_ADDRESS,
		DB_CI_ROUTER_OPTIONS_SHARED_ADDRESS,
		DB_CI_ROUTER_OPTIONS_SHARED1_ADDRESS,
		DB_OPTIONS_ADDRESS,
		DB_TITO_OPTIONS_ADDRESS
	}
}
