using System;
using System.Collections.Generic;
namespace DLLDevice
{
    using SharedEnumsComs;

    /// <summary>
    /// The device as a sender of single SSP commands. It is the SSPDevice.sspDevice itself: each
    /// command goes out on the device's own port, address and keys, and comes back as the
    /// response code and the reply's data bytes.
    /// </summary>
    public class DeviceCMD : global::SSPDevice.sspDevice
    {
        /// <summary>
        /// Response codes under the names callers compare GenericResponse with.
        /// </summary>
        public enum SSPResponseEnum : byte
        {
            CMD_OK = SSP_COMMAND_RESPONSE.OK
        }

        /// <summary>
        /// The result callers start from before a command has been sent.
        /// </summary>
        public static readonly KeyValuePair<SSP_COMMAND_RESPONSE, byte[]> CMD_FAIL_RESPONSE =
            new KeyValuePair<SSP_COMMAND_RESPONSE, byte[]>(SSP_COMMAND_RESPONSE.FAIL, new byte[0]);

        /// <summary>
        /// Sends one command with its parameter bytes, encrypted when asked, on a copy of the
        /// device's command (its keys, retries and timeout), and returns the response code with
        /// the reply's data bytes. The public senders hand this pair back boxed, as ValueType.
        /// </summary>
        private KeyValuePair<SSP_COMMAND_RESPONSE, byte[]> Send(byte header, bool encrypt, byte[] data)
        {
            data = data ?? new byte[0];
            SSPComs.SSPCommand cmd = new SSPComs.SSPCommand(this.SspCommand);
            cmd.CommandHeader = header;
            cmd.CommandName = "";
            cmd.ESSPCommand = encrypt;
            cmd.ParameterLength = (byte)data.Length;
            Array.Copy(data, cmd.ParameterData, data.Length);
            cmd.ResponseDataLength = 0;
            this.SendCommand(cmd);
            byte[] reply = new byte[cmd.ResponseDataLength];
            Array.Copy(cmd.ResponseData, reply, reply.Length);
            return new KeyValuePair<SSP_COMMAND_RESPONSE, byte[]>(cmd.GenericResponse, reply);
        }

        public ValueType SendSSPCommand(SSP_COMMAND command, byte[] data = null)
        {
            return Send((byte)command, false, data);
        }

        public ValueType SendSSPCommand_ENCRYPT(SSP_COMMAND command, byte[] data = null)
        {
            return Send((byte)command, true, data);
        }

        /// <summary>
        /// An expansion command: 0x30, 5, the expansion code, then the data.
        /// </summary>
        public ValueType SendEXPANSIONCommand(SSP_EXP_COMMAND command, byte[] data = null)
        {
            return SendEXPCommand_MULTDIM(command, null, data, false);
        }

        /// <summary>
        /// An expansion command with a second code: 0x30, 5, the code, the second code (when
        /// given), then the data.
        /// </summary>
        public ValueType SendEXPCommand_MULTDIM(SSP_EXP_COMMAND command, SSP_EXP_COMMAND? subCommand, byte[] data, bool encrypt)
        {
            List<byte> parameters = new List<byte> { 5, (byte)command };
            if (subCommand.HasValue)
            {
                parameters.Add((byte)subCommand.Value);
            }
            parameters.AddRange(data ?? new byte[0]);
            return Send((byte)SSP_COMMAND.EXPANSION, encrypt, parameters.ToArray());
        }

        /// <summary>
        /// Reads a whole expansion block: 0x30, 5, the code, 0xEF.
        /// </summary>
        public ValueType ReadDataEXP(byte command)
        {
            return Send((byte)SSP_COMMAND.EXPANSION, false, new byte[] { 5, command, 0xEF });
        }

        /// <summary>
        /// Reads one page of an expansion block: 0x30, 5, the code, READ (1), the page.
        /// </summary>
        public ValueType ReadDataEXP(byte command, byte page)
        {
            return Send((byte)SSP_COMMAND.EXPANSION, false, new byte[] { 5, command, (byte)SSP_EXP_COMMAND.READ_DATA, page });
        }
    }

    /// <summary>
    /// The device that the logic layer and the program hold: the SSPDevice.sspDevice (through
    /// DeviceCMD) under the names they use.
    /// </summary>
    public class SSPDevice : DeviceCMD
    {
        /// <summary>
        /// The program's folder, where the flag files and logs are looked up.
        /// </summary>
        public static string HOST_APPLICATION = "";

        public SSPDevice(string localAppFolder)
        {
            HOST_APPLICATION = localAppFolder;
        }

        public global::SSPDevice.Keys NewKeys
        {
            get { return this.Keys; }
        }

        public DeviceCMD Self
        {
            get { return this; }
        }

        /// <summary>
        /// The unit type the setup request reported.
        /// </summary>
        public new SharedEnums.REQUEST_CODE DeviceType
        {
            get { return (SharedEnums.REQUEST_CODE)this.RequestCode; }
        }

        /// <summary>
        /// The firmware issue as a number: "0425" is 4.25.
        /// </summary>
        public double FirmwareIssue_D
        {
            get
            {
                double issue;
                return double.TryParse(this.FirmwareIssue, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out issue) ? issue / 100 : 0;
            }
        }

        public int SH4_coins2Box { get; set; }

        public int SH4_coins2payout { get; set; }

        public bool TestConnection2()
        {
            return this.TestConnection();
        }

        /// <summary>
        /// Sets the interface the device starts in after its next reset.
        /// </summary>
        public SSP_COMMAND_RESPONSE SetInterface(string interfaceName)
        {
            SSP_COMMAND_RESPONSE result = this.SetLastInterface(interfaceName);
            return result == SSP_COMMAND_RESPONSE.OK ? this.SetInterfaceChangeOnRestart(1) : result;
        }

        /// <summary>
        /// PAYOUT AMOUNT: value, country, mode (TEST only checks that it could pay).
        /// </summary>
        public ValueType PayoutAmount(uint value, string country, PAYOUT_MODE payMode)
        {
            return SendSSPCommand_ENCRYPT(SSP_COMMAND.PAYOUT_BY_AMOUNT, ValueData(new byte[0], value, country, (byte)payMode));
        }

        /// <summary>
        /// PAYOUT BY DENOMINATION for one value: 1, count, value, country, mode.
        /// </summary>
        public ValueType PayoutDenomination(uint value, ushort count, string country, PAYOUT_MODE payMode)
        {
            byte[] prefix = new byte[] { 1, (byte)count, (byte)(count >> 8) };
            return SendSSPCommand_ENCRYPT(SSP_COMMAND.PAYOUT_BY_DENOMINATION, ValueData(prefix, value, country, (byte)payMode));
        }

        /// <summary>
        /// SET DENOMINATION ROUTE: route (0 payout, 1 cashbox), value, country.
        /// </summary>
        public ValueType SetRoute(global::SSPDevice.PAYOUT_ROUTE route, uint value, string country)
        {
            return SendSSPCommand(SSP_COMMAND.SET_ROUTE, ValueData(new byte[] { (byte)route }, value, country));
        }

        /// <summary>
        /// The NV4000 module information reply, or an empty array when the device gives none.
        /// </summary>
        public byte[] Get_RC_Module_Info()
        {
            KeyValuePair<SSP_COMMAND_RESPONSE, byte[]> reply = (KeyValuePair<SSP_COMMAND_RESPONSE, byte[]>)SendSSPCommand(SSP_COMMAND.NV4000_MODULE_INFORMATION);
            return reply.Key == SSP_COMMAND_RESPONSE.OK ? reply.Value : new byte[0];
        }

        /// <summary>
        /// True when the device reports NV4000 recycler modules.
        /// </summary>
        public bool isRCConnected
        {
            get { return Get_RC_Module_Info().Length > 0; }
        }

        /// <summary>
        /// Each NV4000 recycler's note count, from the module information: the count of modules,
        /// then per module its type, the count (2 bytes) and further data.
        /// </summary>
        public List<int> GetNV4000RecyclerNoteCount()
        {
            byte[] info = Get_RC_Module_Info();
            List<int> counts = new List<int>();
            for (int at = 1; info.Length > 0 && counts.Count < info[0] && at + 2 < info.Length; at += ModuleInfoSize)
            {
                counts.Add(info[at + 1] | info[at + 2] << 8);
            }
            return counts;
        }

        private const int ModuleInfoSize = 9;

        /// <summary>
        /// The serial number of the device (0) or of an attached unit (its number), as decimal text;
        /// empty when the device gives none.
        /// </summary>
        public string Get_SerialNumber_String(byte deviceByte)
        {
            KeyValuePair<SSP_COMMAND_RESPONSE, byte[]> reply = (KeyValuePair<SSP_COMMAND_RESPONSE, byte[]>)(deviceByte == 0 ? SendSSPCommand(SSP_COMMAND.GET_SERIAL_NUMBER) : SendSSPCommand(SSP_COMMAND.GET_SERIAL_NUMBER, new byte[] { deviceByte }));
            if (reply.Key != SSP_COMMAND_RESPONSE.OK || reply.Value.Length < 4)
            {
                return "";
            }
            return ((uint)(reply.Value[0] << 24 | reply.Value[1] << 16 | reply.Value[2] << 8 | reply.Value[3])).ToString();
        }

        /// <summary>
        /// The build revision of the device (0) or of an attached unit, from GET BUILD REVISION:
        /// per unit its type and the revision (2 bytes); 0 when the unit is not there.
        /// </summary>
        private int GetBuildRevision(int unit)
        {
            KeyValuePair<SSP_COMMAND_RESPONSE, byte[]> reply = (KeyValuePair<SSP_COMMAND_RESPONSE, byte[]>)SendSSPCommand(SSP_COMMAND.GET_BUILD_REVISION);
            int at = unit * 3;
            return reply.Key == SSP_COMMAND_RESPONSE.OK && at + 2 < reply.Value.Length ? reply.Value[at + 1] | reply.Value[at + 2] << 8 : 0;
        }

        /// <summary>
        /// An attached unit's position in the serial and build replies: after the device itself.
        /// </summary>
        private static byte Unit(SharedEnums.ISATTACHED attached)
        {
            return (byte)((int)attached + 1);
        }

        public bool IsBNFConnected
        {
            get { return GetBNFSerialNumber_String().Length > 0; }
        }

        public string GetBNFSerialNumber_String()
        {
            return Get_SerialNumber_String(Unit(SharedEnums.ISATTACHED.BNF));
        }

        public int GetBNFBuildRevisionNumber()
        {
            return GetBuildRevision(Unit(SharedEnums.ISATTACHED.BNF));
        }

        public string Get_SecondaryHopper_SerialNumber_String()
        {
            return Get_SerialNumber_String(Unit(SharedEnums.ISATTACHED.SECONDARY_HOPPER));
        }

        public int Get_SecondaryHopper_BuildRevisionNumber()
        {
            return GetBuildRevision(Unit(SharedEnums.ISATTACHED.SECONDARY_HOPPER));
        }

        public int Get_Lifter_BuildRevisionNumber()
        {
            return GetBuildRevision(Unit(SharedEnums.ISATTACHED.LIFTER));
        }

        /// <summary>
        /// An NV4000 recycler's build revision: recyclers follow the attached units, from 1.
        /// </summary>
        public int GetNV4000BuildRevisionNumber(int recyclerNumber)
        {
            return GetBuildRevision(Enum.GetValues(typeof(SharedEnums.ISATTACHED)).Length + recyclerNumber);
        }

        /// <summary>
        /// No command for writing a build revision is known to this class, so the device is not
        /// asked and the answer is that the command is not known.
        /// </summary>
        private SSP_COMMAND_RESPONSE SetBuildRevision(int unit, ushort buildRevision)
        {
            return SSP_COMMAND_RESPONSE.COMMAND_NOT_KNOWN;
        }

        public SSP_COMMAND_RESPONSE SetSpectralBuildRevision(ushort buildRevision)
        {
            return SetBuildRevision(0, buildRevision);
        }

        public SSP_COMMAND_RESPONSE SetSCSBuildRevision(ushort buildRevision, byte deviceByte)
        {
            return SetBuildRevision(deviceByte, buildRevision);
        }

        public SSP_COMMAND_RESPONSE SetSpectralPayoutBuildRevision(ushort buildRevision)
        {
            return SetBuildRevision(1, buildRevision);
        }

        public SSP_COMMAND_RESPONSE SetNV22SpectralBuildRevision(ushort buildRevision)
        {
            return SetBuildRevision(0, buildRevision);
        }

        public SSP_COMMAND_RESPONSE SetNV11SpectralBuildRevision(byte buildRevision)
        {
            return SetBuildRevision(0, buildRevision);
        }

        public SSP_COMMAND_RESPONSE SetNV400BuildRevision(ushort buildRevision, byte moduleNumber, string rcOrDock = "")
        {
            return SetBuildRevision(Enum.GetValues(typeof(SharedEnums.ISATTACHED)).Length + moduleNumber, buildRevision);
        }
    }
}
