/*
 * Drives one device over either a serial port or a HID device, framing commands and decoding
 * replies in an SSP packet mode (with optional encrypted payloads) or a ccTalk mode. Command
 * stores the next command and SendSSPPacket frames it, encrypts it if required, stuffs it and
 * writes it, then polls NewResponse until a reply arrives or the timeout passes. Incoming bytes
 * reach ReadPort either from the DataReceived handler or from that polling. ReadPort sends them by
 * data mode either to ProcessResponse, which frames, checks, decrypts and unpacks them into
 * GenericResponse and ResponseDataBuffer, or raw into the bulk or dump buffers. The sequence bit,
 * packet count, framing counters and the mNewResponse flag are shared by the send, receive and
 * retry paths. A caller sets the port name, calls OpenCom, then pairs Command with SendSSPPacket
 * for each exchange.
 */
using System;
using System.IO;
using System.IO.Ports;
using System.Runtime.InteropServices;
using HidLibrary;
using SharedUtils;

namespace DLLComs
{
	using SharedEnumsComs;

	public class SSP : IDisposable
	{
		public delegate void SSPCommsUpdated();

		private byte[] mTBuffer;

		/// <summary>
		/// Selects the framing branch ProcessResponse runs for each received byte.
		/// </summary>
		private PROTOCOL_MODE mProtocolMode;

		/// <summary>
		/// Read only by the ccTalk checksum paths; SSP packets always use the 16-bit CRC.
		/// </summary>
		private CHECKSUM_LEVEL mChecksumLevel;

		/// <summary>
		/// Starts as 256 bytes, but SendSSPPacket replaces it with each stuffed packet it sends, so
		/// its length then matches that packet.
		/// </summary>
		private byte[] mTransmitDataBuffer;

		private byte[] mReceivedDataBuffer;

		private byte mTransmitDataLength;

		private byte mReceivedDataLength;

		/// <summary>
		/// Expected total byte count of the frame being assembled, derived from its length byte; 0
		/// means the length byte has not been seen yet.
		/// </summary>
		private byte mReceivedPacketLength;

		private byte mAddress;

		/// <summary>
		/// Static, so it is shared by every SSP instance and read only by the constructor.
		/// </summary>
		private static int mBaudRate;

		/// <summary>
		/// Either 0 or 128, ORed into the address byte of each sent packet.
		/// </summary>
		private byte mSequenceBit;

		private byte mResponseDataLength;

		private SSP_COMMAND_RESPONSE mGenericResponse;

		private byte[] mResponseDataBuffer;

		private bool mNewResponse;

		/// <summary>
		/// Decides what ReadPort does with incoming bytes: frame packets, store a raw bulk reply,
		/// or fill the dump buffer.
		/// </summary>
		private SERIAL_DATA_MODE mDataModeSSP;

		private SSPCommandLog mSspLog;

		private byte[] mDumpDataBuffer;

		private SerialPort serialPort;

		private ushort mTimeOut;

		private byte mRetry;

		/// <summary>
		/// Set after a 127 byte inside a packet, while ProcessResponse waits for the next byte to
		/// tell a stuffed 127 from a new packet start.
		/// </summary>
		private bool CheckPacketStuffed;

		/// <summary>
		/// Count used when encrypting the next command. SendSSPPacket raises it after each
		/// encrypted send, SetForRetry lowers it again, and DecryptPacket requires each reply to
		/// carry it.
		/// </summary>
		private uint mPacketCount;

		private bool mLastCommandEncrypted;

		/// <summary>
		/// Byte total the dump in progress expects; ReadPort and SetDumpMode compare
		/// mDumpBytesRecieved against it.
		/// </summary>
		private uint mNumberOfDumpBytes;

		private uint mDumpBytesRecieved;

		private string mHidPortName;

		private bool mEnableLogs;

		private HidDevice mHid;

		/// <summary>
		/// Chosen by OpenCom; SendRawData, SetDumpMode and CloseCom branch on it.
		/// </summary>
		private bool mUseHid;

		/// <summary>
		/// When true, ccTalk length bytes count 16-byte units instead of single bytes.
		/// </summary>
		private bool mCCpacketlengthdivide;

		/// <summary>
		/// Two-word key handed to the block decryptor and to SSPPacket.Encrypt; Command replaces it
		/// only for encrypted commands.
		/// </summary>
		public ulong[] com_ESSPKey;

		private string mLogsFilePath;

		private bool mLogsEnabled;

		private SSPCommandStucture mCommandStructure;

		private SSPCommand mCommand;

		public event SSPCommsUpdated SSPCommsUpdatedEvent;

		/// <summary>
		/// Reports only the serial port, so after OpenCom picks the HID path it reflects the serial
		/// port and not the HID device.
		/// </summary>
		public bool IsPortOpen
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				if (this.serialPort != null)
				{
					bool isOpen = this.serialPort.IsOpen;
					GC.KeepAlive(this);
					return isOpen;
				}
				GC.KeepAlive(this);
				return false;
			}
		}

		public string LogsFilePath
		{
			get
			{
				return this.mLogsFilePath;
			}
			set
			{
				this.mLogsFilePath = value;
			}
		}

		public bool LogsEnabled
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				return this.mLogsEnabled;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				this.mLogsEnabled = value;
			}
		}

		public SSPCommandStucture MELMELINCommands
		{
			get
			{
				return this.mCommandStructure;
			}
			set
			{
				this.mCommandStructure = value;
			}
		}

		public string HidPortName
		{
			get
			{
				return this.mHidPortName;
			}
			set
			{
				this.mHidPortName = value;
			}
		}

		public PROTOCOL_MODE ProtocolMode
		{
			get
			{
				return this.mProtocolMode;
			}
			set
			{
				this.mProtocolMode = value;
			}
		}

		public CHECKSUM_LEVEL ChecksumLevel
		{
			get
			{
				return this.mChecksumLevel;
			}
			set
			{
				this.mChecksumLevel = value;
			}
		}

		public SSPCommandLog SSPLog
		{
			get
			{
				return this.mSspLog;
			}
		}

		public SERIAL_DATA_MODE DataModeSSP
		{
			get
			{
				return this.mDataModeSSP;
			}
			set
			{
				this.mDataModeSSP = value;
			}
		}

		/// <summary>
		/// Reading this drains the port through ReadPort first, so polling it in a loop also drives
		/// reception where DataReceived does not fire.
		/// </summary>
		public bool NewResponse
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				this.ReadPort();
				return this.mNewResponse;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				this.mNewResponse = value;
			}
		}

		public int DumpBytesRecieved
		{
			get
			{
				return (int)this.mDumpBytesRecieved;
			}
			set
			{
				this.mDumpBytesRecieved = (uint)value;
			}
		}

		public byte[] ResponseDataBuffer
		{
			get
			{
				return this.mResponseDataBuffer;
			}
			set
			{
				this.mResponseDataBuffer = value;
			}
		}

		public byte[] DumpDataBuffer
		{
			get
			{
				return this.mDumpDataBuffer;
			}
			set
			{
				this.mDumpDataBuffer = value;
			}
		}

		public byte ResponseDataLength
		{
			get
			{
				return this.mResponseDataLength;
			}
			set
			{
				this.mResponseDataLength = value;
			}
		}

		public byte SequenceBit
		{
			get
			{
				return this.mSequenceBit;
			}
			set
			{
				this.mSequenceBit = value;
			}
		}

		public byte Address
		{
			get
			{
				return this.mAddress;
			}
			set
			{
				this.mAddress = value;
			}
		}

		/// <summary>
		/// Setting this changes only the shared static value; it affects the port baud of SSP
		/// objects constructed afterwards, not this one's.
		/// </summary>
		public int BaudRate
		{
			get
			{
				return SSP.mBaudRate;
			}
			set
			{
				SSP.mBaudRate = value;
			}
		}

		public byte ReceivedPacketLength
		{
			get
			{
				return this.mReceivedPacketLength;
			}
			set
			{
				this.mReceivedPacketLength = value;
			}
		}

		public byte ReceivedDataLength
		{
			get
			{
				return this.mReceivedDataLength;
			}
			set
			{
				this.mReceivedDataLength = value;
			}
		}

		public byte TransmitDataLength
		{
			get
			{
				return this.mTransmitDataLength;
			}
			set
			{
				this.mTransmitDataLength = value;
			}
		}

		public byte[] ReceivedDataBuffer
		{
			get
			{
				return this.mReceivedDataBuffer;
			}
			set
			{
				this.mReceivedDataBuffer = value;
			}
		}

		public byte[] TransmitDataBuffer
		{
			get
			{
				return this.mTransmitDataBuffer;
			}
			set
			{
				this.mTransmitDataBuffer = value;
			}
		}

		public SSP_COMMAND_RESPONSE GenericResponse
		{
			get
			{
				return this.mGenericResponse;
			}
			set
			{
				this.mGenericResponse = value;
			}
		}

		/// <summary>
		/// Looks up the device by HidPortName and opens it, storing it in mHid for the HID
		/// branches.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		private bool OpenhidPort()
		{
			HidLibrary.HidDevice device = HidDevices.GetDevice(this.mHidPortName);
			this.mHid = device;
			device.OpenDevice();
			return this.mHid != null;
		}

		/// <summary>
		/// Appends a ccTalk checksum to the transmit buffer in place according to mChecksumLevel.
		/// </summary>
		private void ADDCCTChecksum()
		{
			byte[] crcBuffer = new byte[256];
			if (this.mChecksumLevel != CHECKSUM_LEVEL.chk_16_bit_CRC)
			{
				if (this.mChecksumLevel == CHECKSUM_LEVEL.chk_8_bit_SUM)
				{
					ushort sum = 0;
					byte length = this.mTransmitDataLength;
					for (ushort i = 0; i < length; i++)
					{
						sum = (ushort)(this.mTransmitDataBuffer[i] + sum);
					}
					// The byte makes the total wrap to zero: for bytes 2,0,1,254 the sum is 257,
					// 257 % 256 is 1, so 255 is stored and all five bytes add up to 512.
					this.mTransmitDataBuffer[length] = (byte)(256 - sum % 256);
				}
			}
			else
			{
				// The CRC covers bytes 0, 1, 3 and the data that starts at byte 4, then its low
				// byte goes in byte 2 and its high byte after the data.
				crcBuffer[0] = this.mTransmitDataBuffer[0];
				crcBuffer[1] = this.mTransmitDataBuffer[1];
				crcBuffer[2] = this.mTransmitDataBuffer[3];
				for (ushort i = 0; i < this.mTransmitDataBuffer[1]; i++)
				{
					crcBuffer[i + 3] = this.mTransmitDataBuffer[i + 4];
				}
				ushort crc = this.CalculateCctalkDataCRC((byte)(this.mTransmitDataBuffer[1] + 3), crcBuffer);
				this.mTransmitDataBuffer[2] = (byte)(crc % 256);
				this.mTransmitDataBuffer[this.mTransmitDataBuffer[1] + 4] = (byte)(crc >> 8);
			}
		}

		/// <summary>
		/// Sends Data unframed and, if response is set, waits for one reply and copies only its
		/// first byte into dataResponse. It returns false only when a wanted reply did not come.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		public bool SendRawData(byte[] Data, int length, [MarshalAs(UnmanagedType.U1)] bool response, byte[] dataResponse)
		{
			if (!this.mUseHid)
			{
				// BULK_DATA makes ReadPort store whatever arrives as the reply instead of framing
				// it as a packet.
				this.mDataModeSSP = SERIAL_DATA_MODE.BULK_DATA;
				byte[] block = new byte[128];
				int dataIndex = 0;
				this.serialPort.DiscardInBuffer();
				// The data goes out in 128-byte writes: length 300 gives two full blocks and then
				// a 44-byte remainder.
				int blockCount = length / 128;
				while (blockCount > 0)
				{
					for (int i = 0; i < 128; i++)
					{
						block[i] = Data[dataIndex];
						dataIndex++;
					}
					this.serialPort.Write(block, 0, 128);
					blockCount--;
				}
				int remainder = length % 128;
				if (remainder != 0)
				{
					for (int i = 0; i < remainder; i++)
					{
						block[i] = Data[dataIndex];
						dataIndex++;
					}
					this.serialPort.Write(block, 0, remainder);
				}
				// Polling NewResponse reads the port as it loops. It stops on a reply or once the
				// elapsed clock count reaches 5000.
				if (response)
				{
					this.mNewResponse = false;
					int startTime = Module1.clock();
					int elapsed;
					do
					{
						elapsed = Module1.clock() - startTime;
					}
					while (!this.NewResponse && elapsed * 1000 / 1000 < 5000);
					// Packet mode is restored whether or not a reply came, so later SSP traffic is
					// framed again.
					this.mDataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
					if (!this.mNewResponse)
					{
						return false;
					}
					dataResponse[0] = this.mResponseDataBuffer[0];
				}
			}
			else
			{
				// Each HID report is 65 bytes: report ID 0 followed by 64 payload bytes, with the
				// last report zero-padded. For length 100 that is two reports, the second carrying
				// 36 data bytes and 28 zeros.
				byte[] report = new byte[65];
				byte[] reply = new byte[64];
				int dataIndex = 0;
				do
				{
					report[0] = 0;
					int reportIndex = 1;
					uint remaining = 64u;
					do
					{
						if (dataIndex < length)
						{
							report[reportIndex] = Data[dataIndex];
						}
						else
						{
							report[reportIndex] = 0;
						}
						dataIndex++;
						reportIndex++;
						remaining--;
					}
					while (remaining > 0u);
					this.mHid.Write(report);
				}
				while (dataIndex < length);
				if (response)
				{
					// Waits up to 5000 ms for one input report.
					HidDeviceData hidDeviceData = this.mHid.Read(5000);
					if (hidDeviceData.Status != HidDeviceData.ReadStatus.Success)
					{
						GC.KeepAlive(this);
						return false;
					}
					for (int j = 0; j < 64; j++)
					{
						// Byte 0 of the report data is the report ID, so the payload starts at
						// byte 1.
						reply[j] = hidDeviceData.Data[j + 1];
					}
					dataResponse[0] = reply[0];
				}
			}
			GC.KeepAlive(this);
			return true;
		}

		/// <summary>
		/// Must be called while the port is closed, since SerialPort rejects a PortName change on
		/// an open port.
		/// </summary>
		public void SetComName(string comName)
		{
			this.serialPort.PortName = comName;
			GC.KeepAlive(this);
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool OpenCom()
		{
			try
			{
				string hidName = "MELMELIN_HID";
				bool result;
				// The port name "MELMELIN_HID" selects the HID device named by HidPortName instead
				// of a COM port. Any exception from either path is reported as false.
				if (this.serialPort.PortName == hidName)
				{
					bool opened = this.OpenhidPort();
					this.mUseHid = opened;
					result = opened;
				}
				else
				{
					// An already open port is reused rather than opened again.
					if (!this.serialPort.IsOpen)
					{
						this.serialPort.Open();
					}
					this.mUseHid = false;
					result = true;
				}
				return result;
			}
			catch (Exception)
			{
				return false;
			}
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public bool CloseCom()
		{
			bool result;
			try
			{
				if (this.mUseHid)
				{
					// The flag is cleared before closing, so a failure in CloseDevice still leaves
					// later calls on the serial path.
					this.mUseHid = false;
					this.mHid.CloseDevice();
				}
				else
				{
					this.serialPort.Close();
				}
				result = true;
			}
			catch (Exception)
			{
				result = false;
			}
			return result;
		}

		public SerialPort GetSerialPort()
		{
			return this.serialPort;
		}

		/// <summary>
		/// MSB-first 16-bit CRC with seed 65535 and polynomial 32773 over crcData[0..length-1].
		/// DecryptPacket uses it on decrypted and rebuilt data.
		/// </summary>
		public ushort CalculateDataCRC(byte length, byte[] crcData)
		{
			ushort crc = 65535;
			for (int i = 0; i < length; i++)
			{
				crc = (ushort)((crcData[i] << 8) ^ crc);
				for (int bit = 0; bit < 8; bit++)
				{
					if ((crc & 32768) != 0)
					{
						crc = (ushort)((crc << 1) ^ 32773);
					}
					else
					{
						crc = (ushort)(crc << 1);
					}
				}
			}
			return crc;
		}

		/// <summary>
		/// Same shift-register CRC as CalculateDataCRC, but with seed 0 and polynomial 4129. The
		/// ccTalk checksum paths use it.
		/// </summary>
		public ushort CalculateCctalkDataCRC(byte length, byte[] crcData)
		{
			ushort crc = 0;
			for (int i = 0; i < length; i++)
			{
				crc = (ushort)((crcData[i] << 8) ^ crc);
				for (int bit = 0; bit < 8; bit++)
				{
					if ((crc & 32768) != 0)
					{
						crc = (ushort)((crc << 1) ^ 4129);
					}
					else
					{
						crc = (ushort)(crc << 1);
					}
				}
			}
			return crc;
		}

		/// <summary>
		/// Clears the count that encrypted commands and replies must agree on.
		/// </summary>
		public void ResetPacketCount()
		{
			this.mPacketCount = 0u;
		}

		/// <summary>
		/// Switches reception to a fixed-size raw dump of ByteLength bytes. On serial it only
		/// changes the baud, clears stale input and returns; ReadPort then fills mDumpDataBuffer.
		/// On HID it reads the whole dump here.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		public bool SetDumpMode(int baudRate, int ByteLength)
		{
			this.mDumpBytesRecieved = 0u;
			if (!this.mUseHid)
			{
				this.serialPort.BaudRate = baudRate;
				this.serialPort.DiscardInBuffer();
			}
			this.mDataModeSSP = SERIAL_DATA_MODE.DUMP_RX;
			if (this.mDumpDataBuffer != null)
			{
				this.mDumpDataBuffer = null;
			}
			this.mNumberOfDumpBytes = (uint)ByteLength;
			this.mDumpDataBuffer = new byte[ByteLength];
			this.mNewResponse = false;
			// Each successful read adds 64 bytes, and the loop ends once the total reaches
			// ByteLength. A failed read returns false with the mode left at DUMP_RX.
			if (this.mUseHid)
			{
				do
				{
					HidDeviceData hidDeviceData = this.mHid.Read(500);
					if (hidDeviceData.Status != HidDeviceData.ReadStatus.Success)
					{
						return false;
					}
					for (int i = 0; i < 64; i++)
					{
						this.mDumpDataBuffer[this.mDumpBytesRecieved] = hidDeviceData.Data[i + 1];
						this.mDumpBytesRecieved++;
					}
					if (this.mDumpBytesRecieved >= this.mNumberOfDumpBytes)
					{
						this.mNewResponse = true;
					}
				}
				while (!this.mNewResponse);
				this.mDataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
			}
			return true;
		}

		/// <summary>
		/// Frames incoming bytes into mReceivedDataBuffer one byte at a time. State is kept across
		/// calls, so one packet may arrive over several DataReceived events. It returns false only
		/// when an SSP encrypted reply fails DecryptPacket. In that case the framing state is still
		/// reset.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		private bool ProcessResponse(byte[] data)
		{
			bool sspPacketReceived = false;
			bool ccTalkPacketReceived = false;
			for (int i = 0; i < data.Length; i++)
			{
				// SSP frames start with 127, and a 127 inside a frame is sent doubled, so a lone
				// 127 followed by another byte marks a new frame.
				if (this.mProtocolMode == PROTOCOL_MODE.mode_SSP)
				{
					byte received = data[i];
					// A 127 with nothing collected yet is taken as the start byte.
					if (received == 127 && this.mReceivedDataLength == 0)
					{
						this.mReceivedDataBuffer[0] = 127;
						this.mReceivedDataLength++;
					}
					else if (this.CheckPacketStuffed)
					{
						// The byte after a pending 127 decides: another 127 is one literal 127 of
						// data, and anything else means the previous 127 started a new frame, so
						// collection restarts with 127 and this byte.
						if (received != 127)
						{
							this.mReceivedDataBuffer[0] = 127;
							this.mReceivedDataBuffer[1] = data[i];
							this.mReceivedDataLength = 2;
						}
						else
						{
							this.mReceivedDataBuffer[this.mReceivedDataLength] = 127;
							this.mReceivedDataLength++;
						}
						this.CheckPacketStuffed = false;
					}
					else if (received == 127)
					{
						// Held back until the next byte shows whether it is stuffed.
						this.CheckPacketStuffed = true;
					}
					else
					{
						this.mReceivedDataBuffer[this.mReceivedDataLength] = received;
						this.mReceivedDataLength++;
						if (this.mReceivedDataLength == 3)
						{
							// Byte 2 is the data length, and the frame adds start, address, length
							// and two CRC bytes: a length byte of 1 gives 6 bytes in all.
							this.mReceivedPacketLength = (byte)(this.mReceivedDataBuffer[2] + 5);
						}
					}
					// The check for more than 2 keeps a reset length of 0 from matching before the
					// length byte has arrived.
					if (this.mReceivedPacketLength > 2 && this.mReceivedDataLength == this.mReceivedPacketLength)
					{
						sspPacketReceived = true;
						break;
					}
				}
				if (this.mProtocolMode == PROTOCOL_MODE.mode_CCTALK)
				{
					// ccTalk bytes are stored unstuffed. Byte 1 holds the data length, and the
					// frame adds four header bytes and one checksum byte, so a length byte of 3
					// means 8 bytes.
					this.mReceivedDataBuffer[this.mReceivedDataLength] = data[i];
					// While the last transmit buffer has 0 in byte 0 and 253 in byte 3, bytes are
					// only collected and no frame is ever completed.
					if (this.mTransmitDataBuffer[0] == 0 && this.mTransmitDataBuffer[3] == 253)
					{
						this.mReceivedDataLength++;
					}
					else
					{
						byte receivedLength = this.mReceivedDataLength;
						if (receivedLength == 1)
						{
							this.mReceivedPacketLength = (byte)(this.mReceivedDataBuffer[1] + 5);
						}
						if (this.mCCpacketlengthdivide && receivedLength == 3)
						{
							// With the 16-unit setting a length byte of 4 gives 4 * 16 + 5 = 69
							// bytes.
							this.mReceivedPacketLength = (byte)(this.mReceivedDataBuffer[1] * 16 + 5);
						}
						this.mReceivedDataLength = (byte)(receivedLength + 1);
						if (this.mReceivedPacketLength > 2 && this.mReceivedDataLength == this.mReceivedPacketLength)
						{
							// Only a completed frame whose first byte is 1 is accepted. Others are
							// dropped, and the length of 255 holds until the next frame's second
							// byte sets a new one.
							if (this.mReceivedDataBuffer[0] == 1)
							{
								ccTalkPacketReceived = true;
								break;
							}
							this.mReceivedDataLength = 0;
							this.mReceivedPacketLength = 255;
						}
					}
				}
			}

			if (sspPacketReceived)
			{
				// The CRC runs over every byte but the start byte and the CRC pair, and it is
				// stored low byte first: for a 6-byte frame it covers bytes 1 to 3 and is compared
				// with bytes 4 and 5. A frame that fails is dropped without setting mNewResponse.
				ushort crc = this.CalculateSSPPacketCRC((byte)(this.mReceivedDataLength - 2), this.mReceivedDataBuffer);
				byte packetLength = this.mReceivedPacketLength;
				if ((crc & 255) == this.mReceivedDataBuffer[packetLength - 2] && (crc >> 8) == this.mReceivedDataBuffer[packetLength - 1])
				{
					byte[] packet = new byte[packetLength];
					// The encrypted log line is the frame as received, shown as hex with the
					// dashes that BitConverter puts in turned into spaces.
					this.mSspLog.RxPacketEncrypted = "";
					for (int j = 0; j < this.mReceivedPacketLength; j++)
					{
						packet[j] = this.mReceivedDataBuffer[j];
					}
					this.mSspLog.RxPacketEncrypted = BitConverter.ToString(packet);
					string newValue = " ";
					string oldValue = "-";
					this.mSspLog.RxPacketEncrypted = this.mSspLog.RxPacketEncrypted.Replace(oldValue, newValue);
					// A fourth byte of 126 marks an encrypted payload. DecryptPacket rewrites the
					// buffer into a plain frame so the steps below read it like any other.
					if (this.mReceivedDataBuffer[3] == 126 && this.DecryptPacket() == 0)
					{
						this.mReceivedPacketLength = 0;
						this.CheckPacketStuffed = false;
						this.mReceivedDataLength = 0;
						return false;
					}
					// A zero length or one that would run past the buffer is dropped quietly; the
					// frame is consumed but no new response is flagged.
					if (this.mReceivedDataBuffer[2] == 0 || this.mReceivedDataBuffer[2] > this.mReceivedDataBuffer.Length - 3)
					{
						this.mReceivedPacketLength = 0;
						this.CheckPacketStuffed = false;
						this.mReceivedDataLength = 0;
						return true;
					}
					// The first data byte becomes the generic response, and the rest, one byte
					// shorter than the length, becomes ResponseDataBuffer.
					this.mGenericResponse = (SSP_COMMAND_RESPONSE)this.mReceivedDataBuffer[3];
					this.mResponseDataLength = (byte)(this.mReceivedDataBuffer[2] - 1);
					for (int j = 0; j < this.mResponseDataLength; j++)
					{
						this.mResponseDataBuffer[j] = this.mReceivedDataBuffer[j + 4];
					}
					// Rebuilds the plain frame with a fresh CRC for the plain log line, so after
					// decryption it shows the unpacked reply.
					byte[] plainPacket = new byte[this.mResponseDataLength + 6];
					this.mSspLog.RxPacketPlain = "";
					int plainIndex = 0;
					for (int j = 0; j < this.mResponseDataLength + 4; j++)
					{
						plainPacket[plainIndex] = this.mReceivedDataBuffer[j];
						plainIndex++;
					}
					ushort plainCrc = this.CalculateSSPPacketCRC((byte)(this.mResponseDataLength + 4), plainPacket);
					plainPacket[plainIndex] = (byte)plainCrc;
					plainPacket[plainIndex + 1] = (byte)(plainCrc >> 8);
					this.mSspLog.RxPacketPlain = BitConverter.ToString(plainPacket);
					string newValue2 = " ";
					string oldValue2 = "-";
					this.mSspLog.RxPacketPlain = this.mSspLog.RxPacketPlain.Replace(oldValue2, newValue2);
					this.mNewResponse = true;
				}
				this.mReceivedPacketLength = 0;
				this.CheckPacketStuffed = false;
				this.mReceivedDataLength = 0;
				return true;
			}

			if (ccTalkPacketReceived)
			{
				// The ccTalk log shows each byte as a three-digit decimal, for example 7 becomes
				// "007".
				this.mSspLog.RxPacketEncrypted = "";
				string text = "";
				for (int j = 0; j < this.mReceivedPacketLength; j++)
				{
					byte value = this.mReceivedDataBuffer[j];
					string formatted;
					if (value < 10)
					{
						formatted = "00" + value.ToString();
					}
					else if (value < 100)
					{
						formatted = "0" + value.ToString();
					}
					else
					{
						formatted = value.ToString();
					}
					text = text + formatted + " ";
				}
				this.mSspLog.RxPacketEncrypted = text;
				if (this.mLastCommandEncrypted)
				{
					this.mLastCommandEncrypted = false;
				}
				// On a failed checksum the response fields keep their old values and mNewResponse
				// stays false, but the logs are still updated.
				if (this.CheckCCTSum())
				{
					// The header byte is mapped to one of three generic responses: 0 and 220 to
					// the default value, 6 to PORT_ERROR, and any other value to TIME_OUT.
					byte header = this.mReceivedDataBuffer[3];
					if (header == 0 || header == 220)
					{
						this.mGenericResponse = default(SSP_COMMAND_RESPONSE);
					}
					else if (header == 6)
					{
						this.mGenericResponse = SSP_COMMAND_RESPONSE.PORT_ERROR;
					}
					else
					{
						this.mGenericResponse = SSP_COMMAND_RESPONSE.TIME_OUT;
					}
					byte dataLength = this.mReceivedDataBuffer[1];
					this.mResponseDataLength = dataLength;
					if (this.mCCpacketlengthdivide)
					{
						this.mResponseDataLength = (byte)(dataLength * 16);
					}
					// Data is copied only when it fits in the receive buffer after the four header
					// bytes.
					if (this.mResponseDataLength + 4 <= this.mReceivedDataBuffer.Length)
					{
						for (int j = 0; j < this.mResponseDataLength; j++)
						{
							this.mResponseDataBuffer[j] = this.mReceivedDataBuffer[j + 4];
						}
						this.mNewResponse = true;
					}
				}
				string text3 = "";
				for (int j = 0; j < this.mReceivedPacketLength; j++)
				{
					byte value = this.mReceivedDataBuffer[j];
					string formatted;
					if (value < 10)
					{
						formatted = "00" + value.ToString();
					}
					else if (value < 100)
					{
						formatted = "0" + value.ToString();
					}
					else
					{
						formatted = value.ToString();
					}
					text3 = text3 + formatted + " ";
				}
				this.mSspLog.RxPacketPlain = text3;
				this.mReceivedPacketLength = 0;
				this.mReceivedDataLength = 0;
			}
			return true;
		}

		/// <summary>
		/// The same CRC as CalculateDataCRC, except that it starts at index 1 so the start byte is
		/// skipped; with length 1 the loop never runs and 65535 comes back.
		/// </summary>
		private ushort CalculateSSPPacketCRC(byte length, byte[] crcData)
		{
			ushort crc = 65535;
			for (int i = 1; i < length; i++)
			{
				crc = (ushort)((crcData[i] << 8) ^ crc);
				for (int bit = 0; bit < 8; bit++)
				{
					if ((crc & 32768) != 0)
					{
						crc = (ushort)((crc << 1) ^ 32773);
					}
					else
					{
						crc = (ushort)(crc << 1);
					}
				}
			}
			return crc;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		private bool CheckCCTSum()
		{
			// Returns false for any checksum level other than the two handled here.
			bool result = false;
			byte[] crcBuffer = new byte[256];
			if (this.mChecksumLevel != CHECKSUM_LEVEL.chk_16_bit_CRC)
			{
				if (this.mChecksumLevel == CHECKSUM_LEVEL.chk_8_bit_SUM)
				{
					ushort sum = 0;
					for (int i = 0; i < this.mReceivedPacketLength; i++)
					{
						sum = (ushort)(this.mReceivedDataBuffer[i] + sum);
					}
					// A packet passes when all its bytes, the checksum included, add up to a
					// multiple of 256.
					if (sum % 256 == 0)
					{
						result = true;
					}
				}
			}
			else
			{
				// Rejects a length byte that would put the high CRC byte past the buffer before
				// any indexing with it.
				if (this.mReceivedDataBuffer[1] + 5 > this.mReceivedDataBuffer.Length)
				{
					return false;
				}
				// Builds the same byte order that ADDCCTChecksum used when sending: bytes 0, 1 and
				// 3, then the data, so the two ends compute matching CRCs.
				crcBuffer[0] = this.mReceivedDataBuffer[0];
				crcBuffer[1] = this.mReceivedDataBuffer[1];
				crcBuffer[2] = this.mReceivedDataBuffer[3];
				for (int i = 3; i - 3 < this.mReceivedDataBuffer[1]; i++)
				{
					crcBuffer[i] = this.mReceivedDataBuffer[i + 1];
				}
				ushort crc = this.CalculateCctalkDataCRC((byte)(this.mReceivedDataBuffer[1] + 3), crcBuffer);
				if (this.mReceivedDataBuffer[2] == crc % 256 && this.mReceivedDataBuffer[this.mReceivedDataBuffer[1] + 4] == crc >> 8)
				{
					result = true;
				}
				else
				{
					result = false;
				}
			}
			return result;
		}

		/// <summary>
		/// Returns 1 after turning the encrypted frame in mReceivedDataBuffer into a plain one, and
		/// 0 on any failed check, leaving the buffer as it was.
		/// </summary>
		private int DecryptPacket()
		{
			// Anything shorter than 6 cannot hold the inner length, 4-byte count and 2-byte CRC.
			if (this.mReceivedDataBuffer[2] < 6)
			{
				return 0;
			}
			MelmelinEnc melmelinEnc = new MelmelinEnc();
			// The length byte counts the 126 marker, so one byte fewer is encrypted, starting at
			// index 4.
			int encryptedLength = this.mReceivedDataBuffer[2] - 1;
			byte[] decrypted = new byte[encryptedLength];
			for (int i = 0; i < this.mReceivedDataBuffer[2] - 1; i++)
			{
				decrypted[i] = this.mReceivedDataBuffer[i + 4];
			}
			melmelinEnc.DecryptFileBlock(decrypted, com_ESSPKey, this.mReceivedDataBuffer[2] - 1u);
			// The last two decrypted bytes hold a CRC of everything before them, low byte first.
			ushort crc = this.CalculateDataCRC((byte)(this.mReceivedDataBuffer[2] - 3), decrypted);
			byte length = this.mReceivedDataBuffer[2];
			if ((byte)crc == decrypted[length - 3] && (byte)(crc >> 8) == decrypted[length - 2])
			{
				// Bytes 1 to 4 hold the count low byte first. It must match mPacketCount, which
				// after an encrypted send is already one more than the count used for that
				// command.
				uint count = 0u;
				int index = 0;
				for (int shift = 0; shift < 32; shift += 8)
				{
					count = ((uint)decrypted[index + 1] << shift) + count;
					index++;
				}
				if (count != this.mPacketCount)
				{
					return 0;
				}
				// The inner length plus its header, count and CRC must fit in the decrypted block.
				if (decrypted[0] + 5 > encryptedLength)
				{
					return 0;
				}
				// The plain data from decrypted index 5 on replaces the encrypted bytes from index
				// 3, and its length replaces the length byte.
				this.mReceivedDataBuffer[2] = decrypted[0];
				for (int i = 3; i - 3 < this.mReceivedDataBuffer[2]; i++)
				{
					this.mReceivedDataBuffer[i] = decrypted[i + 2];
				}
				// A CRC over the rebuilt bytes is written right after the plain data, at offsets
				// length + 3 and length + 4.
				ushort plainCrc = this.CalculateDataCRC((byte)(this.mReceivedDataBuffer[2] - 3), this.mReceivedDataBuffer);
				this.mReceivedDataBuffer[this.mReceivedDataBuffer[2] + 3] = (byte)plainCrc;
				this.mReceivedDataBuffer[this.mReceivedDataBuffer[2] + 4] = (byte)(plainCrc >> 8);
				IDisposable disposable = melmelinEnc as IDisposable;
				if (disposable != null)
				{
					disposable.Dispose();
				}
				GC.KeepAlive(this);
				return 1;
			}
			return 0;
		}

		/// <summary>
		/// Appends one record of the current mSspLog to the file at LogsFilePath, creating the file
		/// if needed. Exceptions from the file are not caught here, so they pass out of
		/// SendSSPPacket.
		/// </summary>
		private void UpdateSessionLog()
		{
			FileStream fileStream = new FileStream(this.mLogsFilePath, FileMode.Append);
			StreamWriter streamWriter = new StreamWriter(fileStream);
			try
			{
				streamWriter.WriteLine("Record number: " + this.mSspLog.RecordNumber);
				streamWriter.WriteLine("SSP Device: " + this.mSspLog.Device + "  " + "SSP Address: " + this.mSspLog.Address);
				streamWriter.WriteLine("Command: " + this.mSspLog.CommandName);
				streamWriter.WriteLine("  ");
				streamWriter.WriteLine("Transmitted: " + this.mSspLog.TxTimeStamp);
				streamWriter.WriteLine("TX Packet (Encrypted)");
				streamWriter.WriteLine(this.mSspLog.TxPacketEncrypted);
				streamWriter.WriteLine("TX Packet (Plain)");
				streamWriter.WriteLine(this.mSspLog.TxPacketPlain);
				streamWriter.WriteLine("  ");
				streamWriter.WriteLine("Received: " + this.mSspLog.RxTimeStamp);
				streamWriter.WriteLine("RX Packet (Encrypted)");
				streamWriter.WriteLine(this.mSspLog.RxPacketEncrypted);
				streamWriter.WriteLine("RX Packet (Plain)");
				streamWriter.WriteLine(this.mSspLog.RxPacketPlain);
				streamWriter.WriteLine("---------    ");
			}
			finally
			{
				if (streamWriter != null)
				{
					streamWriter.Flush();
					streamWriter.Close();
					((IDisposable)streamWriter).Dispose();
				}
				if (fileStream != null)
				{
					fileStream.Close();
					((IDisposable)fileStream).Dispose();
				}
			}
			GC.KeepAlive(this);
		}

		/// <summary>
		/// Takes the command that SendSSPPacket sends next, with its timeout and retry level, and
		/// for an encrypted command its key.
		/// </summary>
		public void Command(SSPCommand spc)
		{
			this.mCommand = spc;
			this.mTimeOut = (ushort)spc.TimeOut;
			this.mRetry = spc.Retry;
			if (spc.ESSPCommand)
			{
				this.com_ESSPKey = spc.Command_SSPKey;
			}
		}

		/// <summary>
		/// Sends the command given to Command and waits up to its timeout for a reply with a good
		/// CRC, which ProcessResponse puts in GenericResponse and ResponseDataBuffer. SYNC sets the
		/// sequence bit, and each reply toggles it. Without a reply the packet goes again with the
		/// same sequence bit and count, up to the retry level. False when no reply came.
		/// </summary>
		[return: MarshalAs(UnmanagedType.U1)]
		public bool SendSSPPacket()
		{
			SSPCommand spc = this.mCommand;
			byte[] data = new byte[spc.ParameterLength + 1];
			data[0] = spc.CommandHeader;
			Array.Copy(spc.ParameterData, 0, data, 1, spc.ParameterLength);
			if (spc.CommandHeader == 0x11)
			{
				this.mSequenceBit = 128;
			}
			this.mLastCommandEncrypted = spc.ESSPCommand;
			// The do-while sends at least once: a retry level of 0 or 1 gives one attempt and 3
			// gives three.
			int attempt = 0;
			do
			{
				byte address = (byte)(this.mAddress | this.mSequenceBit);
				byte[] plain = SSPPacket.Frame(address, data);
				byte[] packet = plain;
				if (this.mLastCommandEncrypted)
				{
					// The count is read before it is raised, so the first encrypted command after
					// ResetPacketCount carries 0.
					packet = SSPPacket.Frame(address, SSPPacket.Encrypt(data, this.com_ESSPKey, this.mPacketCount));
					this.mPacketCount++;
				}
				// The bit is toggled here, before the send, so the next command uses the other
				// value unless SetForRetry switches it back.
				this.mSequenceBit = (byte)(this.mSequenceBit ^ 128);
				this.mSspLog.RecordNumber++;
				this.mSspLog.CommandName = spc.CommandName;
				this.mSspLog.Address = this.mAddress;
				this.mSspLog.TxPacketPlain = SSPPacket.Hex(plain);
				this.mSspLog.TxPacketEncrypted = SSPPacket.Hex(packet);
				this.mSspLog.TxDateTime = DateTime.Now;
				this.mSspLog.TxTimeStamp = DateTime.Now.ToString("HH:mm:ss.fff");
				this.mTransmitDataBuffer = SSPPacket.Stuff(packet);
				// Clearing the framing state first keeps stray bytes from an earlier exchange from
				// joining the new reply.
				this.mNewResponse = false;
				this.mReceivedDataLength = 0;
				this.CheckPacketStuffed = false;
				try
				{
					this.serialPort.Write(this.mTransmitDataBuffer, 0, this.mTransmitDataBuffer.Length);
				}
				catch (Exception)
				{
					// A write failure undoes the sequence and count changes and gives up at once,
					// without further retries.
					this.SetForRetry();
					return false;
				}
				// mTimeOut is compared against TickCount, which counts milliseconds.
				int start = Environment.TickCount;
				while (!this.NewResponse && Environment.TickCount - start < this.mTimeOut)
				{
					System.Threading.Thread.Sleep(1);
				}
				if (this.mNewResponse)
				{
					this.mSspLog.RxDateTime = DateTime.Now;
					this.mSspLog.RxTimeStamp = DateTime.Now.ToString("HH:mm:ss.fff");
					this.mSspLog.ReplyTime = (Environment.TickCount - start).ToString();
					if (this.mLogsEnabled)
					{
						this.UpdateSessionLog();
					}
					return true;
				}
				this.SetForRetry();
			}
			while (++attempt < this.mRetry);
			return false;
		}

		/// <summary>
		/// Undoes the toggle and the count increment made by the last SendSSPPacket attempt, so the
		/// next send repeats the same sequence bit and count.
		/// </summary>
		public void SetForRetry()
		{
			if (this.mSequenceBit == 128)
			{
				this.mSequenceBit = 0;
			}
			else
			{
				this.mSequenceBit = 128;
			}
			if (this.mLastCommandEncrypted)
			{
				// Unchecked, so a count of 0 wraps to the largest uint instead of throwing.
				this.mPacketCount = unchecked(this.mPacketCount - 1u);
			}
		}

		public void InitialiseCommandStructure(string filePath)
		{
			this.mCommandStructure.InitialiseCommandStructure(filePath);
			GC.KeepAlive(this);
		}

		private void ClosePort()
		{
			this.serialPort.Close();
			GC.KeepAlive(this);
		}

		/// <summary>
		/// Sets up unopened port settings of 8 data bits, no parity, two stop bits and no
		/// handshake. The 256-byte buffers cover every index a byte-sized length can reach.
		/// </summary>
		public SSP()
		{
			this.mLogsFilePath = "";
			this.mTransmitDataBuffer = new byte[256];
			this.mReceivedDataBuffer = new byte[256];
			this.mResponseDataBuffer = new byte[256];
			this.mTBuffer = new byte[256];
			this.mSequenceBit = 0;
			this.mReceivedDataLength = 0;
			this.mReceivedPacketLength = 0;
			this.CheckPacketStuffed = false;
			this.mPacketCount = 0u;
			this.mDataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
			this.mAddress = 0;
			this.com_ESSPKey = new ulong[2];
			this.mSspLog = new SSPCommandLog();
			this.mLastCommandEncrypted = false;
			this.mProtocolMode = PROTOCOL_MODE.mode_SSP;
			this.mChecksumLevel = CHECKSUM_LEVEL.chk_16_bit_CRC;
			this.mCommandStructure = new SSPCommandStucture();
			this.serialPort = new SerialPort();
			// A shared rate of 0, meaning none set, falls back to 9600.
			if (SSP.mBaudRate == 0)
			{
				this.serialPort.BaudRate = 9600;
			}
			else
			{
				this.serialPort.BaudRate = SSP.mBaudRate;
			}
			this.serialPort.DataBits = 8;
			this.serialPort.Parity = Parity.None;
			this.serialPort.StopBits = StopBits.Two;
			this.serialPort.Handshake = Handshake.None;
			this.serialPort.ReadTimeout = 3000;
			this.serialPort.WriteTimeout = 500;
			// ReceivedBytesThreshold keeps its default of 1; Mono's SerialPort throws when it is set.
			// Serial input arrives through this handler on a thread-pool thread, or, where it never
			// fires (Mono), through ReadPort when the caller's thread polls NewResponse.
			this.serialPort.DataReceived += this.SerialPort_DataReceived;
			GC.KeepAlive(this);
		}

		/// <summary>
		/// Copies the delegate first so a handler removed on another thread between the check and
		/// the call cannot leave a null to invoke.
		/// </summary>
		protected void raise_SSPCommsUpdatedEvent()
		{
			SSPCommsUpdated handler = this.SSPCommsUpdatedEvent;
			if (handler != null)
			{
				handler.Invoke();
			}
		}

		private void SerialPort_DataReceived(object sender, SerialDataReceivedEventArgs e)
		{
			// An end-of-file event carries no data to read.
			if (e.EventType != SerialData.Eof)
			{
				this.ReadPort();
			}
		}

		/// <summary>
		/// Handles the bytes waiting in the port. Under Mono DataReceived never fires, so the waits
		/// for a reply call this through NewResponse; the lock keeps the two from interleaving.
		/// </summary>
		private void ReadPort()
		{
			lock (this.serialPort)
			{
				if (!this.serialPort.IsOpen || this.serialPort.BytesToRead == 0)
				{
					return;
				}
				SerialPort sp = this.serialPort;
				if (this.mDataModeSSP == SERIAL_DATA_MODE.SSP_PACKET)
				{
					byte[] received = new byte[sp.BytesToRead];
					sp.Read(received, 0, received.Length);
					// After a failed decryption the rest is skipped; the other mode checks below
					// would not match in packet mode anyway.
					if (!this.ProcessResponse(received))
					{
						return;
					}
				}
				if (this.mDataModeSSP == SERIAL_DATA_MODE.BULK_DATA)
				{
					// The whole waiting input is taken as one reply, and its length is stored as a
					// byte.
					byte responseDataLength = (byte)sp.BytesToRead;
					this.mResponseDataLength = responseDataLength;
					sp.Read(this.mResponseDataBuffer, 0, responseDataLength);
					this.mNewResponse = true;
				}
				if (this.mDataModeSSP == SERIAL_DATA_MODE.DUMP_RX)
				{
					int bytesToRead = sp.BytesToRead;
					// Input that would overrun the expected total is discarded, but it is still
					// counted, so the dump still ends.
					if ((uint)((int)this.mDumpBytesRecieved + bytesToRead) <= this.mNumberOfDumpBytes)
					{
						sp.Read(this.mDumpDataBuffer, (int)this.mDumpBytesRecieved, bytesToRead);
					}
					else
					{
						sp.DiscardInBuffer();
					}
					this.mDumpBytesRecieved = (uint)bytesToRead + this.mDumpBytesRecieved;
					if (this.mDumpBytesRecieved >= this.mNumberOfDumpBytes)
					{
						// The end of a dump always returns the port to 9600 baud and packet mode,
						// whatever baud SetDumpMode used.
						this.serialPort.BaudRate = 9600;
						this.mDataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
						this.mNewResponse = true;
					}
				}
			}
		}

		/// <summary>
		/// Closes only the serial port; with disposing false it does nothing.
		/// </summary>
		protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			if (disposing)
			{
				this.serialPort.Close();
				GC.KeepAlive(this);
			}
		}

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}
	}
}
