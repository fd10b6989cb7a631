using System;
using System.Linq;
using System.Text;
using System.Timers;
using ObteDor;
using SSPDeviceEvent;
using SSPDeviceState;
using SharedEnums;
using ProductOption = DLLDevice.ProductOption;
using ProductOptions = DLLDevice.ProductOptions;

namespace SSPDevice
{
    using SharedEnumsComs;
    using SSP_EVENTS = global::SSP_EVENTS;

    /// <summary>
    /// The part of sspDevice that opens the port, reads the setup, levels, routes and TEBS tables,
    /// and runs the poll timer.
    /// </summary>
    public partial class sspDevice
    {
        /// <summary>
        /// Each channel's stored level, by channel index from 0.
        /// </summary>
        public int[] StoredLevel
        {
            get { return this.mStoredLevel; }
        }

        /// <summary>
        /// Each channel's route ("Payout" or "Cashbox"), by channel index from 0.
        /// </summary>
        public string[] Route
        {
            get { return this.mRoute; }
        }

        /// <summary>
        /// Opens the named port at the current baud rate and address. The name is kept for
        /// TestConnection and the device ID.
        /// </summary>
        public bool OpenPort(string portName)
        {
            this.mPortName = portName;
            this.mComPortType = GetPortType(portName);
            this.msspComms.SetAddress(this.mSSPAddress);
            if (!this.msspComms.OpenPort(portName))
            {
                return false;
            }
            raise_NewComsOpenEvent(this);
            return true;
        }

        private SSP_COMMAND_RESPONSE Send(byte header, string name, params byte[] parameters)
        {
            this.msspCommand.CommandHeader = header;
            this.msspCommand.CommandName = name;
            this.msspCommand.ParameterLength = (byte)parameters.Length;
            Array.Copy(parameters, this.msspCommand.ParameterData, parameters.Length);
            return this.msspComms.SendCommand(this.msspCommand) ? this.msspCommand.GenericResponse : SSP_COMMAND_RESPONSE.FAIL;
        }

        /// <summary>
        /// A channel's value as the payout commands take it: value (4 bytes, least significant
        /// first), then the 3-letter country.
        /// </summary>
        private byte[] ChannelValueData(int channel, params byte[] prefix)
        {
            return ValueData(prefix, (uint)this.mDataset.get_ChannelValues(channel), this.mDataset[channel]);
        }

        private protected static byte[] ValueData(byte[] prefix, uint value, string country, params byte[] suffix)
        {
            byte[] data = new byte[prefix.Length + 7 + suffix.Length];
            Array.Copy(prefix, data, prefix.Length);
            BitConverter.GetBytes(value).CopyTo(data, prefix.Length);
            Encoding.ASCII.GetBytes((country ?? "").PadRight(3).Substring(0, 3)).CopyTo(data, prefix.Length + 4);
            suffix.CopyTo(data, prefix.Length + 7);
            return data;
        }

        /// <summary>
        /// Reads the setup request reply into the device's firmware issue and the dataset: country,
        /// value multiplier, the number of channels and each channel's value (in the currency's
        /// smallest unit) and country. A validator replies: unit type, firmware (4), country (3),
        /// value multiplier (3, most significant first), channel count n, n channel values, n security bytes, real value
        /// multiplier (3), protocol version, and from protocol 6 on n countries (3 each) and n
        /// values (4 each, least significant first). A SMART Hopper replies: unit type, firmware,
        /// country, protocol version, n, n values (2 each) and, from protocol 6 on, n countries.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetDeviceSetup()
        {
            SSP_COMMAND_RESPONSE result = Send(0x05, "SETUP REQUEST");
            if (result != SSP_COMMAND_RESPONSE.OK)
            {
                return result;
            }
            result = ParseDeviceSetup(this.msspCommand.ResponseData, this.msspCommand.ResponseDataLength);
            if (result == SSP_COMMAND_RESPONSE.OK)
            {
                ReadDeviceOptions();
            }
            return result;
        }

        /// <summary>
        /// Reads the option tables the way SetOptionChanges writes them back (READ, 1, in place
        /// of the write code), takes the interfaces from the program card (SSP, the current one
        /// at bytes 6 to 8 and the next one at 9 to 11), and gives each interface its product
        /// options with the values the tables hold. A table the device does not give keeps its
        /// contents, and an option it does not cover keeps its default.
        /// </summary>
        private void ReadDeviceOptions()
        {
            bool sh4 = this.mBaseDeviceCode == DEVICE_CODE.SH4;
            if (sh4)
            {
                ReadOptionTable(this.mOptionTable5, 5, 0x49, 1, 0, 0x1f);
                ReadOptionTable(this.mOptionTable6, 5, 0x49, 1, 0, 0);
            }
            else
            {
                ReadOptionTable(this.mOptionTable1, 5, 0x72, 1);
                ReadOptionTable(this.mOptionTable2, 5, 6, 1, 0x17);
                ReadOptionTable(this.mOptionTable4, 5, 6, 1, 0x1e);
                ReadOptionTable(this.mOptionTable5, 5, 6, 1, 0x1f);
            }
            System.Collections.Generic.List<string> names = new System.Collections.Generic.List<string> { "SSP" };
            if (ReadOptionTable(this.mOptionTable3, 5, 0x68, 1))
            {
                for (int at = 6; at <= 9; at += 3)
                {
                    string name = Encoding.ASCII.GetString(this.mOptionTable3, at, 3);
                    if (name.Trim('\0', ' ').Length == 3 && !names.Contains(name))
                    {
                        names.Add(name);
                    }
                }
            }
            this.mInterfaces = names.ToArray();
            this.mProductOptions = new ProductOptions[names.Count];
            for (int i = 0; i < names.Count; i++)
            {
                this.mProductOptions[i] = new ProductOptions(names[i], this.mDeviceCode, (SharedEnums.REQUEST_CODE)this.mRequestCode);
                foreach (ProductOption option in this.mProductOptions[i].Options)
                {
                    string value = option.OptionTable >= 1 && option.OptionTable <= 6 ? GetOptionValue(option) : null;
                    if (value != null)
                    {
                        option.Value = value;
                    }
                }
            }
            this.mNumberOfInterfaceOptions = names.Count;
        }

        private bool ReadOptionTable(byte[] table, params byte[] read)
        {
            if (Send(0x30, "READ DATA", read) != SSP_COMMAND_RESPONSE.OK)
            {
                return false;
            }
            Array.Copy(this.msspCommand.ResponseData, table, Math.Min(table.Length, (int)this.msspCommand.ResponseDataLength));
            return true;
        }

        internal SSP_COMMAND_RESPONSE ParseDeviceSetup(byte[] d, int length)
        {
            if (length < 9)
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            int channels, at;
            this.mFirmwareIssue = Encoding.ASCII.GetString(d, 1, 4);
            this.mDataset.FirmwareIssue = this.mFirmwareIssue;
            string country = Encoding.ASCII.GetString(d, 5, 3);
            this.mDataset.CountryCode = country;
            if ((REQUEST_CODE)d[0] == REQUEST_CODE.SMART_HOPPER || (REQUEST_CODE)d[0] == REQUEST_CODE.SMART_COIN_SYSTEM || (REQUEST_CODE)d[0] == REQUEST_CODE.TWIN_COIN_SYSTEM)
            {
                byte protocol = d[8];
                channels = d[9];
                if (length < 10 + channels * 2 || channels > 0x18)
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                this.mDataset.ValueMultiplier = 1;
                this.mDataset.RealValueMultiplier = 1;
                at = 10 + channels * 2;
                for (int i = 0; i < channels; i++)
                {
                    this.mDataset.set_ChannelValues(i, d[10 + i * 2] | d[11 + i * 2] << 8);
                    this.mDataset[i] = (protocol >= 6 && length >= at + channels * 3) ? Encoding.ASCII.GetString(d, at + i * 3, 3) : country;
                }
                this.mDataset.HighestChannel = (byte)channels;
                return SSP_COMMAND_RESPONSE.OK;
            }
            channels = d[11];
            at = 12 + channels * 2;
            if (length < at + 4 || channels > 0x18)
            {
                return SSP_COMMAND_RESPONSE.FAIL;
            }
            this.mDataset.ValueMultiplier = d[8] << 16 | d[9] << 8 | d[10];
            int realMultiplier = d[at] << 16 | d[at + 1] << 8 | d[at + 2];
            this.mDataset.RealValueMultiplier = realMultiplier;
            bool extended = d[at + 3] >= 6 && length >= at + 4 + channels * 7;
            for (int i = 0; i < channels; i++)
            {
                int value = extended ? BitConverter.ToInt32(d, at + 4 + channels * 3 + i * 4) : d[12 + i];
                this.mDataset.set_ChannelValues(i, value * (realMultiplier > 0 ? realMultiplier : 1));
                this.mDataset[i] = extended ? Encoding.ASCII.GetString(d, at + 4 + i * 3, 3) : country;
            }
            this.mDataset.HighestChannel = (byte)channels;
            return SSP_COMMAND_RESPONSE.OK;
        }

        /// <summary>
        /// Reads the stored level of each channel (GET DENOMINATION LEVEL).
        /// </summary>
        public SSP_COMMAND_RESPONSE GetStoredLevels()
        {
            for (int i = 0; i < this.mDataset.HighestChannel; i++)
            {
                SSP_COMMAND_RESPONSE result = Send(0x35, "GET DENOMINATION LEVEL", ChannelValueData(i));
                if (result != SSP_COMMAND_RESPONSE.OK)
                {
                    return result;
                }
                this.mStoredLevel[i] = this.msspCommand.ResponseData[0] | this.msspCommand.ResponseData[1] << 8;
            }
            return SSP_COMMAND_RESPONSE.OK;
        }

        /// <summary>
        /// Reads the route of each channel (GET DENOMINATION ROUTE): 0 is the payout, anything else
        /// the cashbox.
        /// </summary>
        public SSP_COMMAND_RESPONSE GetRoutes()
        {
            for (int i = 0; i < this.mDataset.HighestChannel; i++)
            {
                SSP_COMMAND_RESPONSE result = Send(0x3C, "GET DENOMINATION ROUTE", ChannelValueData(i));
                if (result != SSP_COMMAND_RESPONSE.OK)
                {
                    return result;
                }
                this.mRoute[i] = this.msspCommand.ResponseData[0] == 0 ? "Payout" : "Cashbox";
            }
            return SSP_COMMAND_RESPONSE.OK;
        }

        /// <summary>
        /// Reads the TEBS transaction tables (REQUEST TEBS LOG, one per table): each reply holds
        /// the barcode (4 bytes, shown as two digits each), the country (3), eight channel counts
        /// and the unknown-note count (2 bytes each, least significant first) and a checksum (4).
        /// </summary>
        public SSP_COMMAND_RESPONSE GetTEBSTransactionData()
        {
            for (int table = 0; table < this.mTEBSTransactionData.Length; table++)
            {
                SSP_COMMAND_RESPONSE result = Send(0x66, "REQUEST TEBS LOG", (byte)table);
                if (result != SSP_COMMAND_RESPONSE.OK)
                {
                    return result;
                }
                byte[] d = this.msspCommand.ResponseData;
                if (this.msspCommand.ResponseDataLength < 29)
                {
                    return SSP_COMMAND_RESPONSE.FAIL;
                }
                BRIVOVIK.TEBS.TransactionData data = new BRIVOVIK.TEBS.TransactionData(table);
                data.Barcode = string.Format("{0:D2}{1:D2}{2:D2}{3:D2}", d[0], d[1], d[2], d[3]);
                data.CountryCode = Encoding.ASCII.GetString(d, 4, 3);
                for (int i = 0; i < 8; i++)
                {
                    data[i] = BitConverter.ToInt16(d, 7 + i * 2);
                }
                data.UnknownNoteCount = BitConverter.ToInt16(d, 23);
                data.TableChecksum = BitConverter.ToInt32(d, 25);
                this.mTEBSTransactionData[table] = data;
            }
            return SSP_COMMAND_RESPONSE.OK;
        }

        /// <summary>
        /// The 200 ms poll timer: stops when asked, sends the queued requests and the pending
        /// inhibit, option, hold and reject changes, then polls and reports each event and the
        /// state it leads to.
        /// </summary>
        private void OnTimedEvent(object source, ElapsedEventArgs e)
        {
            if (this.mStopTimerNow || !this.mRunTimer)
            {
                this.mTimer.Enabled = false;
                return;
            }
            this.mTimer.Enabled = false;
            raise_DoingTimedEvent(true);
            try
            {
                RunQueuedRequests();
                if (this.mNewInhibits)
                {
                    this.mNewInhibits = false;
                    this.SetInhibits();
                }
                if (this.mNewOptions)
                {
                    this.mNewOptions = false;
                    this.SetOptionChanges();
                }
                if (this.mNewReject)
                {
                    this.mNewReject = false;
                    this.mSendHold = false;
                    this.RejectNote();
                }
                else if (this.mSendHold)
                {
                    this.EscrowHold();
                }
                if (this.PollDevice() == SSP_COMMAND_RESPONSE.OK)
                {
                    ReadPollEvents(this.msspCommand.ResponseData, this.msspCommand.ResponseDataLength);
                }
            }
            finally
            {
                raise_DoingTimedEvent(false);
                this.mTimer.Enabled = this.mRunTimer && !this.mStopTimerNow;
            }
        }

        /// <summary>
        /// Turns a poll reply into device events and the device state. A channel event carries
        /// one channel byte; a value event carries, from protocol 6 on, a count and that many
        /// values (4 bytes) with their countries (3), and below protocol 6 one 4-byte value; a
        /// coin credit carries one value and country. Any other event has no data.
        /// </summary>
        internal void ReadPollEvents(byte[] d, int length)
        {
            DEVICE_STATE state = this.mState;
            if (length == 0 && state != DEVICE_STATE.DISABLED)
            {
                state = DEVICE_STATE.READY;
            }
            for (int i = 0; i < length; )
            {
                SSP_EVENTS code = (SSP_EVENTS)d[i++];
                DeviceEvent dEv = new DeviceEvent();
                dEv.EventType = code;
                switch (code)
                {
                    case SSP_EVENTS.READ: case SSP_EVENTS.CREDIT: case SSP_EVENTS.FRAUD:
                    case SSP_EVENTS.NOTE_FROM_FRONT_AT_PWR_UP: case SSP_EVENTS.NOTE_INTO_STACKER_AT_PWR_UP:
                        if (i < length)
                        {
                            dEv.AddParameter(d[i], this.mDataset.CountryCode);
                            i++;
                        }
                        break;
                    case SSP_EVENTS.COIN_MECH_VALUE_ADDED:
                        if (i + 7 <= length)
                        {
                            AddEventResponseValue(dEv, d, i);
                            i += 7;
                        }
                        break;
                    case SSP_EVENTS.DISPENSING: case SSP_EVENTS.DISPENSED: case SSP_EVENTS.PAYOUT_JAMMED:
                    case SSP_EVENTS.PAYOUT_HALTED: case SSP_EVENTS.FLOATING: case SSP_EVENTS.FLOATED:
                    case SSP_EVENTS.PAYOUT_TIMED_OUT: case SSP_EVENTS.CASHBOX_PAID:
                    case SSP_EVENTS.SMART_EMPTYING: case SSP_EVENTS.SMART_EMPTIED:
                    case SSP_EVENTS.NOTE_TRANSFERED_TO_STACKER: case SSP_EVENTS.NOTE_HELD_IN_BEZEL:
                    case SSP_EVENTS.NOTE_DISPENSED_AT_PWR_UP: case SSP_EVENTS.JAM_RECOVERY:
                        if (this.mProtocolVersion >= 6)
                        {
                            int count = i < length ? d[i++] : 0;
                            for (int n = 0; n < count && i + 7 <= length; n++, i += 7)
                            {
                                AddEventResponseValue(dEv, d, i);
                            }
                        }
                        else if (i + 4 <= length)
                        {
                            dEv.AddParameter(BitConverter.ToInt32(d, i), this.mDataset.CountryCode);
                            i += 4;
                        }
                        break;
                }
                state = StateAfter(code, dEv, state);
                raise_NewDeviceEvent(dEv);
            }
            if (state != this.mState)
            {
                this.mState = state;
                DeviceState dState = new DeviceState();
                dState.State = state;
                raise_NewDeviceState(dState);
            }
        }

        private DEVICE_STATE StateAfter(SSP_EVENTS code, DeviceEvent dEv, DEVICE_STATE state)
        {
            switch (code)
            {
                case SSP_EVENTS.RESET: return DEVICE_STATE.INITIALISING;
                case SSP_EVENTS.DISABLED: return DEVICE_STATE.DISABLED;
                case SSP_EVENTS.READ: return dEv.get_EventValue(0) == 0 ? DEVICE_STATE.READING : DEVICE_STATE.ESCROW;
                case SSP_EVENTS.CREDIT: return DEVICE_STATE.NEW_CREDIT;
                case SSP_EVENTS.REJECTING: case SSP_EVENTS.REJECTED: return DEVICE_STATE.REJECTED;
                case SSP_EVENTS.STACKING: case SSP_EVENTS.STACKED: return DEVICE_STATE.ACCEPTING;
                case SSP_EVENTS.UNSAFE_JAM: case SSP_EVENTS.SAFE_JAM: return DEVICE_STATE.JAMMED;
            }
            return state == DEVICE_STATE.DISABLED || state == DEVICE_STATE.NONE ? DEVICE_STATE.READY : state;
        }

        /// <summary>
        /// Sends each request queued by NewRequest, in order, and reports it with its response.
        /// </summary>
        private void RunQueuedRequests()
        {
            while (this.mNewRequestReceived > 0)
            {
                NewSystemRequest rq = this.commandRequest[0];
                Array.Copy(this.commandRequest, 1, this.commandRequest, 0, this.commandRequest.Length - 1);
                this.mNewRequestReceived--;
                rq.RequestResponse = (global::SSP_COMMAND_RESPONSE)RunRequest(rq);
                raise_NewRequestEvent(rq);
            }
        }

        private SSP_COMMAND_RESPONSE RunRequest(NewSystemRequest rq)
        {
            SSP_COMMAND_RESPONSE result;
            switch (rq.NewRequest)
            {
                case NEW_REQUEST.RESET: return Send(0x01, "RESET");
                case NEW_REQUEST.DISABLE: return this.DeviceDisable();
                case NEW_REQUEST.ENABLE: return Send(0x0A, "ENABLE");
                case NEW_REQUEST.PAYOUT_ENABLE: return Send(0x5C, "ENABLE PAYOUT DEVICE");
                case NEW_REQUEST.PAYOUT_DISABLE: return Send(0x5B, "DISABLE PAYOUT DEVICE");
                case NEW_REQUEST.DISPENSE:
                    result = Send(0x33, "PAYOUT AMOUNT", ValueData(new byte[0], rq.Value[0], rq.Country[0], (byte)rq.PayMode));
                    break;
                case NEW_REQUEST.DISPENSE_DENOM:
                {
                    byte[] data = new byte[] { (byte)rq.NumberOfSubRequests };
                    for (int i = 0; i < rq.NumberOfSubRequests; i++)
                    {
                        data = data.Concat(ValueData(BitConverter.GetBytes(rq.Level[i]), rq.Value[i], rq.Country[i])).ToArray();
                    }
                    result = Send(0x46, "PAYOUT BY DENOMINATION", data.Concat(new[] { (byte)rq.PayMode }).ToArray());
                    break;
                }
                case NEW_REQUEST.DISPENSE_NF: return Send(0x42, "PAYOUT NOTE");
                case NEW_REQUEST.STACK_NF: return Send(0x43, "STACK NOTE");
                case NEW_REQUEST.HALT_PAYOUT: return Send(0x38, "HALT PAYOUT");
                case NEW_REQUEST.SET_ROUTE: return Send(0x3B, "SET DENOMINATION ROUTE", ValueData(new byte[] { (byte)rq.Route }, rq.Value[0], rq.Country[0]));
                case NEW_REQUEST.GET_ROUTE:
                    result = Send(0x3C, "GET DENOMINATION ROUTE", ValueData(new byte[0], rq.Value[0], rq.Country[0]));
                    if (result == SSP_COMMAND_RESPONSE.OK)
                    {
                        rq.Route = this.msspCommand.ResponseData[0] == 0 ? PAYOUT_ROUTE.PAYOUT : PAYOUT_ROUTE.CASHBOX;
                    }
                    return result;
                case NEW_REQUEST.SET_LEVEL:
                    return Send(0x34, "SET DENOMINATION LEVEL", ValueData(BitConverter.GetBytes(rq.Level[0]), rq.Value[0], rq.Country[0]));
                case NEW_REQUEST.GET_LEVEL:
                    result = Send(0x35, "GET DENOMINATION LEVEL", ValueData(new byte[0], rq.Value[0], rq.Country[0]));
                    if (result == SSP_COMMAND_RESPONSE.OK)
                    {
                        rq.Level[0] = BitConverter.ToUInt16(this.msspCommand.ResponseData, 0);
                    }
                    return result;
                case NEW_REQUEST.GET_NOTE_POSITIONS: result = Send(0x41, "GET NOTE POSITIONS"); break;
                case NEW_REQUEST.GET_REJECT_CODE:
                    result = Send(0x17, "LAST REJECT CODE");
                    if (result == SSP_COMMAND_RESPONSE.OK)
                    {
                        rq.LastRejectCode = (global::SSP_REJECT_CODE)this.msspCommand.ResponseData[0];
                    }
                    return result;
                case NEW_REQUEST.SEND_CUSTOM_SSP_MESSAGE:
                    byte[] message = rq.MessageBytes ?? new byte[0];
                    result = message.Length == 0 ? SSP_COMMAND_RESPONSE.FAIL : Send(message[0], "CUSTOM", message.Skip(1).ToArray());
                    break;
                case NEW_REQUEST.EMPTY: return Send(0x3F, "EMPTY ALL");
                case NEW_REQUEST.SMART_EMPTY: return Send(0x52, "SMART EMPTY");
                case NEW_REQUEST.ENABLE_COIN_MECH: return Send(0x49, "SET COIN MECH GLOBAL INHIBIT", 1);
                case NEW_REQUEST.DISABLE_COIN_MECH: return Send(0x49, "SET COIN MECH GLOBAL INHIBIT", 0);
                case NEW_REQUEST.SET_COIN_MECH_INHIBITS:
                    byte[] coin = ValueData(new byte[] { (byte)rq.SelectedIndex }, rq.Value[0], rq.Country[0]);
                    result = Send(0x40, "SET COIN MECH INHIBITS", new byte[] { coin[0], coin[1], coin[2], coin[5], coin[6], coin[7] });
                    break;
                case NEW_REQUEST.GET_CASHBOX_OPERATION_DATA: result = Send(0x53, "GET CASHBOX OPERATION DATA"); break;
                default: return SSP_COMMAND_RESPONSE.COMMAND_NOT_KNOWN;
            }
            // Replies that carry data are handed back as they came; a refusal's first data byte
            // is the payout reason.
            rq.MessageReplyBytes = new byte[this.msspCommand.ResponseDataLength];
            Array.Copy(this.msspCommand.ResponseData, rq.MessageReplyBytes, rq.MessageReplyBytes.Length);
            if (result == SSP_COMMAND_RESPONSE.CANNOT_PROCESS_COMMAND && rq.MessageReplyBytes.Length > 0)
            {
                rq.PayResponse = (PAYOUT_RESPONSE)rq.MessageReplyBytes[0];
            }
            return result;
        }
    }
}
