/*
 * Runs a serial-line protocol of framed, CRC-checked and optionally AES-encrypted command/reply
 * packets for one or more devices on a single port. Callers get devices from AddDevice, fill a
 * device's command buffer and call SendCommand. SendCommand copies the command into shared
 * buffers, wraps it (encrypting when the device has encryption on), byte-stuffs and writes it,
 * then blocks on replyReceivedEvent until the read loop started by OpenComPort has assembled a
 * reply whose address and CRC match. Opening and closing the port, sending and starting a download
 * are serialised by lockSSP, because every device shares the frame buffers in this class.
 * NegotiateKeys agrees the variable key used by encrypted sends. DownloadFirmware checks a file
 * and hands it to a background thread, and while firmwareDownloadInProgress is set the public
 * open, close and send calls are refused.
 */
using System;
using System.IO;
using System.IO.Ports;
using System.Threading;
using System.Security.Cryptography;
using System.Globalization;

namespace MELMELIN.Comms {
	/// <summary>
	/// SSP serial protocol host for validators and payouts.
	///
	/// One serial port is opened, and several SSP devices can be added to it (AddDevice).
	/// Each command is sent and its reply awaited, with retries on timeout. Commands may be
	/// encrypted with a key negotiated with the device. Firmware files can be downloaded to a device.
	/// The port can be opened (OpenComPort) and closed (CloseComPort) between commands, and
	/// IsOpen tells whether it is currently open.
	/// </summary>
	public class SSP : IDisposable {
		/// <summary>
		/// Sending this command resets the device's sequence flag to SSP_SYNC_BIT before the frame
		/// is built.
		/// </summary>
		const byte SSP_CMD_SYNC = 0x11;
		const byte SSP_CMD_SET_GENERATOR = (byte)'J';
		const byte SSP_CMD_SET_MODULUS = (byte)'K';
		const byte SSP_CMD_REQUEST_KEY_EXCHANGE = (byte)'L';
		const byte SSP_CMD_TRANSMIT_UPDATE_DATA = (byte)'t';
		/// <summary>
		/// Sequence flag ORed into the address byte. It toggles between 0x80 and 0 after each
		/// successful reply, so a retried command goes out with the same flag.
		/// </summary>
		const byte SSP_SYNC_BIT = 0x80;
		/// <summary>
		/// Start-of-frame byte. Any later byte in a frame that equals it is sent doubled, and the
		/// receiver removes the doubling.
		/// </summary>
		const byte SSP_STX = 0x7f;
		/// <summary>
		/// When this is the first data byte, the rest of the data field is an AES-encrypted block.
		/// </summary>
		const byte SSP_STEX = 0x7e;
		/// <summary>
		/// Seed and polynomial for CalculateCrc16: an MSB-first CRC-16 with no reflection and no
		/// final XOR.
		/// </summary>
		const ushort CRC_SSP_SEED = 0xffff;
		const ushort CRC_SSP_POLY = 0x8005;
		/// <summary>
		/// Size of the buffer handed to each BeginRead. The bytes it receives are then fed one at a
		/// time into SSPDataIn.
		/// </summary>
		const uint PORT_RX_BUFFER_LENGTH = 256;
		/// <summary>
		/// Read timeout in milliseconds. The read callback restores it on the port if the base
		/// stream reports a different value.
		/// </summary>
		const int PORT_READ_TIMEOUT = 10000;
		const int PORT_WRITE_TIMEOUT = 2000;

		/// <summary>
		/// Source of the key-exchange primes, the host's secret exponent and the random padding
		/// bytes in encrypted packets.
		/// </summary>
		internal RandomNumber rand = new RandomNumber();
		internal SerialPort comPort = null;
		private RNGCryptoServiceProvider rngCsp = new RNGCryptoServiceProvider();
		/// <summary>
		/// lockSSP guards port, send and download-start state. lockLog is held only around writes
		/// to the log.
		/// </summary>
		private readonly object lockSSP = new object();
		private readonly object lockLog = new object();

		public Log log {
			get;
			private set;
		}

		public SSP() : this(Path.GetTempPath() + "MELMELIN_SSP_logs") {
		}

		/// <summary>
		/// Log files go to &lt;folder&gt;/dd-MM-yyyy/HH_mm_ss_SSP.log. If the file cannot be opened
		/// under the given folder, a second Log is created under the temp folder and kept whether
		/// or not it opens.
		/// </summary>
		public SSP(string logFolder) {
			DateTime dateTimeNow = DateTime.Now;
			bool logOpen = false;

			if (logFolder != null) {
				log = new Log(logFolder + Path.DirectorySeparatorChar + dateTimeNow.ToString("dd-MM-yyyy") + Path.DirectorySeparatorChar + dateTimeNow.ToString("HH_mm_ss") + "_SSP.log");
				if (log.IsLogFileOpen) {
					logOpen = true;
				} else {
					logFolder = Path.GetTempPath() + "MELMELIN_SSP_logs";
				}
			}

			if (!logOpen) {
				log = new Log(logFolder + Path.DirectorySeparatorChar + dateTimeNow.ToString("dd-MM-yyyy") + Path.DirectorySeparatorChar + dateTimeNow.ToString("HH_mm_ss") + "_SSP.log");
			}

			//clean temp logs
			CleanupLogs(logFolder);

			SSPlogCondensed = true;
			SSPlogRawPackets = false;

			// Two slots holding the last two repeats of a condensed run, so they can be printed in
			// full when the run ends.
			lastPackets = new LastPacket[2];
			lastPackets[0] = new LastPacket();
			lastPackets[1] = new LastPacket();

			interimTxPacketLog = null;
		}

		/// <summary>
		/// Treats the last 10 characters of each subfolder name as a dd-MM-yyyy date and deletes,
		/// with its contents, any folder more than 31 days old. Any exception, such as a name that
		/// does not parse, ends the scan silently, so folders after that one are not checked.
		/// </summary>
		private void CleanupLogs(string logFolder) {
			try {
				string[] logFolders = Directory.GetDirectories(logFolder);

				foreach (string dir in logFolders) {
					String dir_date = dir.Substring(dir.Length - 10);
					DateTime dateTime = DateTime.ParseExact(dir_date, "dd-MM-yyyy", CultureInfo.InvariantCulture);

					if ((DateTime.Now - DateTime.ParseExact(dir.Substring(dir.Length - 10), "dd-MM-yyyy", CultureInfo.InvariantCulture)).TotalDays > 31) {
						Directory.Delete(dir, true);
					}
				}
			} catch (Exception ) {
			}
		}

		/// <summary>
		/// Only writes out a pending condensed run. The port is not closed here.
		/// </summary>
		public void Dispose() {
			IdenticalPacketsLogLast();
		}

		public bool IsOpen {
			get {
				return (comPort != null) && comPort.IsOpen;
			}
		}

		/// <summary>
		/// When true, consecutive identical command/reply pairs are collapsed in the log by
		/// SendCommand and IdenticalPacketsLogLast.
		/// </summary>
		public bool SSPlogCondensed {
			get;
			set;
		}

		/// <summary>
		/// When true, CreatePacketLog also prints the framed bytes as sent and received, instead of
		/// only the "(enc)" marker.
		/// </summary>
		public bool SSPlogRawPackets {
			get;
			set;
		}

		/// <summary>
		/// The public overload is refused during a firmware download. The internal overload can
		/// skip that guard.
		/// </summary>
		public bool OpenComPort(string portName, int baudRate = 9600) {
			return OpenComPort(portName, true, baudRate);
		}

		/// <summary>
		/// If the port is already open it returns true without applying the new name or baud rate.
		/// Otherwise it opens the port at 8 data bits, no parity and two stop bits, waits 300 ms
		/// and starts the read loop. Each failure is logged with its likely cause and returns
		/// false, leaving comPort set to the unopened SerialPort.
		/// </summary>
		internal bool OpenComPort(string portName, bool checkFirmwareDownloadInProgress, int baudRate = 9600) {
			lock (lockSSP) {
				if (checkFirmwareDownloadInProgress && firmwareDownloadInProgress) {
					IdenticalPacketsLogLast();
					AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") Failed - firmware download in progress");
					return false;
				}

				if (IsOpen) {
					IdenticalPacketsLogLast();
					AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") - port is already open");
					return true;
				}

				try {
					comPort = new SerialPort();
					comPort.PortName = portName;
					comPort.BaudRate = baudRate;
					comPort.Parity = Parity.None;
					comPort.StopBits = StopBits.Two;
					comPort.DataBits = 8;
					comPort.ReadTimeout = PORT_READ_TIMEOUT;
					comPort.WriteTimeout = PORT_WRITE_TIMEOUT;

					// Internal buffer size
					comPort.ReadBufferSize = 16384;
					comPort.WriteBufferSize = 16384;
					comPort.Open();
					Thread.Sleep(300);
					// Has to follow Open, because ComPortReadAsync does nothing unless the port is
					// open.
					ComPortReadAsync();
				} catch (UnauthorizedAccessException) {
					IdenticalPacketsLogLast();
					AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") Failed - UnauthorizedAccessException - port is probably already open by another task");
					return false;
				} catch (ArgumentOutOfRangeException) {
					IdenticalPacketsLogLast();
					AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") Failed - ArgumentOutOfRangeException - probably invalid baud rate");
					return false;
				} catch (ArgumentException) {
					IdenticalPacketsLogLast();
					AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") Failed - ArgumentException - probably invalid port name");
					return false;
				} catch (IOException) {
					IdenticalPacketsLogLast();
					AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") Failed - IOException - port is in invalid state");
					return false;
				} catch (InvalidOperationException) {
					IdenticalPacketsLogLast();
					AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") Failed - InvalidOperationException - port is already open");
					return false;
				} catch (Exception e) {
					IdenticalPacketsLogLast();
					AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") Failed - " + e.Message.Replace("\n", "").Replace("\r", ""));
					return false;
				}

				IdenticalPacketsLogLast();
				AddToLogFile("OpenComPort (Port: " + portName + ", Baud rate: " + baudRate + ") OK");
				identicalPacketCount = 0;
				return true;
			}
		}

		public bool CloseComPort() {
			return CloseComPort(true);
		}

		/// <summary>
		/// If no port was ever created, the resulting NullReferenceException is caught and reported
		/// as false. The log is flushed only after a successful close.
		/// </summary>
		internal bool CloseComPort(bool checkFirmwareDownloadInProgress) {
			lock (lockSSP) {
				if (checkFirmwareDownloadInProgress && firmwareDownloadInProgress) {
					IdenticalPacketsLogLast();
					AddToLogFile("CloseComPort Failed - firmware download in progress");
					return false;
				}

				try {
					comPort.Close();
					Thread.Sleep(300);
				} catch (InvalidOperationException) {
					IdenticalPacketsLogLast();
					AddToLogFile("CloseComPort Failed - InvalidOperationException - probably not open");
					return false;
				} catch (NullReferenceException) {
					IdenticalPacketsLogLast();
					AddToLogFile("CloseComPort Failed - NullReferenceException - port not set up yet");
					return false;
				} catch (IOException) {
					IdenticalPacketsLogLast();
					AddToLogFile("CloseComPort Failed - IOException");
					return false;
				} catch (Exception e) {
					IdenticalPacketsLogLast();
					AddToLogFile("CloseComPort Failed - " + e.Message.Replace("\n", "").Replace("\r", ""));
					return false;
				}

				IdenticalPacketsLogLast();
				AddToLogFile("CloseComPort OK");
				log.Flush();
				return true;
			}
		}

		/// <summary>
		/// The device only keeps a back-reference to this host; no list of devices is kept here.
		/// </summary>
		public SSPDevice AddDevice() {
			SSPDevice device = new SSPDevice();
			device.ssp = this;
			return device;
		}

		public SendCommandResult SendCommand(SSPDevice sspDev) {
			return SendCommand(sspDev, true);
		}

		/// <summary>
		/// Clearing the previous lengths means the next pair cannot match, because a zero-length
		/// command is rejected before logging. That pair is therefore logged in full and becomes
		/// the new reference.
		/// </summary>
		private void IdenticalPacketCountReset() {
			identicalPacketCount = 0;
			lastPackets[1].packetCopyLengthCmd = 0;
			lastPackets[1].packetCopyLengthResponse = 0;
			packetCopyLengthCmdPrevious = 0;
			packetCopyLengthResponsePrevious = 0;
		}

		/// <summary>
		/// Ends a condensed run. Trace for five identical pairs: the 1st and 2nd are printed as
		/// they happen, and count reaches 4. The 3rd is hidden behind ".. 1x", and lastPackets[1]
		/// and lastPackets[0] print the 4th and 5th. With only three pairs, count is 2 and just
		/// lastPackets[0] (the 3rd) is printed.
		/// </summary>
		private void IdenticalPacketsLogLast() {
			if (identicalPacketCount > 3) {
				AddToLogFileNoTimeStamp("\r\n     .. " + (identicalPacketCount - 3) + "x\r\n");
			}

			if (identicalPacketCount > 2) {
				AddToLogFileNoTimeStamp(CreatePacketLog(lastPackets[1].timeStampTx, true, lastPackets[1].packetCopyCmd, lastPackets[1].packetCopyLengthCmd, lastPackets[1].packetCopyTxRaw, lastPackets[1].packetCopyLengthTxRaw, lastPackets[1].encryptedTx, 0));
				AddToLogFileNoTimeStamp(CreatePacketLog(lastPackets[1].timeStampRx, true, lastPackets[1].packetCopyResponse, lastPackets[1].packetCopyLengthResponse, lastPackets[1].packetCopyRxRaw, lastPackets[1].packetCopyLengthRxRaw, lastPackets[1].encryptedRx, 0));
			}

			if (identicalPacketCount > 1) {
				AddToLogFileNoTimeStamp(CreatePacketLog(lastPackets[0].timeStampTx, true, lastPackets[0].packetCopyCmd, lastPackets[0].packetCopyLengthCmd, lastPackets[0].packetCopyTxRaw, lastPackets[0].packetCopyLengthTxRaw, lastPackets[0].encryptedTx, 0));
				AddToLogFileNoTimeStamp(CreatePacketLog(lastPackets[0].timeStampRx, true, lastPackets[0].packetCopyResponse, lastPackets[0].packetCopyLengthResponse, lastPackets[0].packetCopyRxRaw, lastPackets[0].packetCopyLengthRxRaw, lastPackets[0].encryptedRx, 0));
			}

			IdenticalPacketCountReset();

			// A command line recorded before its reply arrived. Printing it here means a timed-out
			// or failed command still appears in the log, ahead of the error line.
			if (interimTxPacketLog != null) {
				AddToLogFileNoTimeStamp(interimTxPacketLog);
				interimTxPacketLog = null;
			}
		}

		/// <summary>
		/// Builds the frame once and then resends the same bytes on each retry, so the encrypted
		/// packet count and the sequence flag stay the same across retries. Results come back in
		/// the device's ResponseData, ResponseDataLength, PacketDecrypted and ResponseStatus.
		/// </summary>
		internal SendCommandResult SendCommand(SSPDevice sspDev, bool checkFirmwareDownloadInProgress) {
			int i;
			byte pktLength;
			ushort newCrc;
			byte retryCount = 0;
			UInt32 pktCount;
			// True when the command starts with 't' and its next four bytes are not all 0xff. Such
			// commands skip condensing unless the reply starts with 0xf0.
			bool isContinousPayoutSlowModeCommand = ((sspDev.CommandData[0] == 't') &&
				!((sspDev.CommandData[1] == 0xff) && (sspDev.CommandData[2] == 0xff) && (sspDev.CommandData[3] == 0xff) && (sspDev.CommandData[4] == 0xff)));

			DateTime timeStampTx = DateTime.Now;
			DateTime timeStampRx;

			lock (lockSSP) {
				if (checkFirmwareDownloadInProgress && firmwareDownloadInProgress) {
					IdenticalPacketsLogLast();
					AddToLogFile("SendCommand Failed - firmware download in progress");
					// Returns the status the device already holds from its previous command; it is
					// not updated on this path.
					return sspDev.ResponseStatus;
				}

				if (sspDev.CommandData[0] == SSP_CMD_SYNC) {
					sspDev.sspSeq = SSP_SYNC_BIT;
				}
				// 233 is the largest encrypted command whose packet fits in one length byte: 233+7
				// = 240, a multiple of 16, plus STEX gives 241. A 234-byte command would pad to
				// 256.
				if (sspDev.CommandDataLength == 0 || (sspDev.EncryptionStatus && sspDev.CommandDataLength > 233)) {
					IdenticalPacketsLogLast();
					AddToLogFile("SendCommand Failed - invalid input data");
					return sspDev.ResponseStatus;
				}
				// The wrapped packet is built in this shared copy, so the device's own CommandData
				// stays plain for logging and duplicate comparison.
				CommandDataLength = sspDev.CommandDataLength;
				Buffer.BlockCopy(sspDev.CommandData, 0, CommandData, 0, CommandDataLength);

				if (sspDev.EncryptionStatus) {
					byte outlength;
					byte randomstuff = 0;

					// The ciphers are built lazily. The key is FixedKey in bytes 0–7 and
					// VariableKey in bytes 8–15, each little-endian. ECB mode without padding
					// means every input must be a whole number of 16-byte blocks.
					if (sspDev.aesEncryptor == null || sspDev.aesDecryptor == null) {
						Aes aes;
						byte[] key;

						aes = Aes.Create();
						key = new byte[16];
						for (i = 0; i < 8; i++) {
							key[i] = (byte)(sspDev.Key.FixedKey >> (8 * i));
							key[i + 8] = (byte)(sspDev.Key.VariableKey >> (8 * i));
						}
						aes.BlockSize = 128;
						aes.KeySize = 128;
						aes.Key = key;
						aes.Mode = CipherMode.ECB;
						aes.Padding = PaddingMode.None;
						sspDev.aesEncryptor = aes.CreateEncryptor();
						sspDev.aesDecryptor = aes.CreateDecryptor();
					}

					// Plain block layout is length, 4-byte packet count, data, random padding,
					// then the CRC low and high bytes. The 7 is 1+4+2. A 1-byte command gives 8,
					// padded by 8 to 16.
					outlength = (byte)(CommandDataLength + 7);
					if (outlength % 16 != 0) {
						randomstuff = (byte)(16 - (outlength % 16));
					}
					outlength += randomstuff;

					tempBuffer[0] = CommandDataLength;
					for (i = 0; i < 4; i++) {
						tempBuffer[1 + i] = (byte)((sspDev.encPktCount >> (8 * i)) & 0xff);
					}
					Buffer.BlockCopy(CommandData, 0, tempBuffer, 5, CommandDataLength);
					for (i = 0; i < randomstuff; i++) {
						tempBuffer[5 + CommandDataLength + i] = rand.GetRNDbyte();
					}

					// The CRC covers the whole block except its last two bytes, and is stored low
					// byte first.
					newCrc = CalculateCrc16((ushort)(outlength - 2), 0, ref tempBuffer);
					tempBuffer[outlength - 2] = (byte)(newCrc & 0xff);
					tempBuffer[outlength - 1] = (byte)((newCrc >> 8) & 0xff);

					sspDev.aesEncryptor.TransformBlock(tempBuffer, 0, outlength, tempBuffer, 0);

					// Adds one for the STEX prefix, so a 16-byte block becomes a 17-byte data
					// field.
					outlength++;
					CommandDataLength = outlength;
					CommandData[0] = SSP_STEX;
					Buffer.BlockCopy(tempBuffer, 0, CommandData, 1, outlength - 1);
					// Incremented once per built packet. The reply must carry this incremented
					// value (checked further down).
					sspDev.encPktCount++;
				}

				// SSPAddress and CheckStuff are reset for the receiver, which accepts only replies
				// whose address, with the sequence flag masked off, equals SSPAddress.
				ssp.CheckStuff = 0;
				ssp.SSPAddress = sspDev.SSPAddress;
				// The frame is STX, address|sequence, length, data, CRC low, CRC high, so it is 5
				// bytes longer than the data.
				ssp.txBufferLength = (ushort)(CommandDataLength + 5);

				ssp.txData[0] = SSP_STX;
				ssp.txData[1] = (byte)(sspDev.SSPAddress | sspDev.sspSeq);
				ssp.txData[2] = CommandDataLength;

				Buffer.BlockCopy(CommandData, 0, ssp.txData, 3, CommandDataLength);

				// The CRC covers the address byte through the last data byte: length+2 bytes
				// starting at index 1.
				newCrc = CalculateCrc16((ushort)(ssp.txBufferLength - 3), 1, ref ssp.txData);
				ssp.txData[3 + CommandDataLength] = (byte)(newCrc & 0xff);
				ssp.txData[4 + CommandDataLength] = (byte)(newCrc >> 8);
				// Unstuffed copy of the frame, kept for the raw-packet log.
				packetCopyLengthTx = ssp.txBufferLength;
				Buffer.BlockCopy(ssp.txData, 0, packetCopyTx, 0, packetCopyLengthTx);

				// Byte stuffing: every STX after the leading one is written twice. For example, a
				// CRC byte of 7F goes out as 7F 7F. The worst case nearly doubles the frame, which
				// tempBuffer's 512 bytes allow.
				ushort ptr = 0;
				tempBuffer[ptr++] = ssp.txData[0];
				for (i = 1; i < ssp.txBufferLength; i++) {
					tempBuffer[ptr] = ssp.txData[i];
					if (ssp.txData[i] == SSP_STX) {
						tempBuffer[++ptr] = SSP_STX;
					}
					ptr++;
				}

				Buffer.BlockCopy(tempBuffer, 0, ssp.txData, 0, ptr);
				ssp.txBufferLength = ptr;

				// Makes up to RetryLevel attempts, waiting Timeout milliseconds for each.
				while (retryCount < sspDev.RetryLevel) {
					interimTxPacketLog = CreatePacketLog(timeStampTx, true, sspDev.CommandData, sspDev.CommandDataLength, packetCopyTx, packetCopyLengthTx, sspDev.EncryptionStatus, retryCount);

					// The receiver is reset and receivingReply is set before writing, so reply
					// bytes that arrive straight after the write go into a clean buffer.
					replyReceivedEvent.Reset();
					ssp.rxPtr = 0;
					Array.Clear(ssp.rxData, 0, ssp.rxData.Length);
					ssp.rxBufferLength = 0;

					receivingReply = true;
					sspDev.ResponseStatus = SendCommandResult.REPLY_OK;

					if (WritePort() == false) {
						receivingReply = false;
						IdenticalPacketsLogLast();
						AddToLogFile("SendCommand Failed - write to port failed");
						sspDev.ResponseStatus = SendCommandResult.PORT_ERROR;
						return sspDev.ResponseStatus;
					}

					// A reply counts only if the event was set and nothing changed ResponseStatus
					// away from REPLY_OK during the wait.
					if (replyReceivedEvent.WaitOne(TimeSpan.FromMilliseconds(sspDev.Timeout)) && sspDev.ResponseStatus == SendCommandResult.REPLY_OK) {
						break;
					}

					IdenticalPacketsLogLast();
					AddToLogFile("<- Timeout");
					sspDev.ResponseStatus = SendCommandResult.TIMEOUT;
					retryCount++;
				}

				// Stops the read callback from feeding bytes into rxData while it is being parsed
				// below.
				receivingReply = false;

				if (sspDev.ResponseStatus != SendCommandResult.REPLY_OK) {
					return sspDev.ResponseStatus;
				}

				timeStampRx = DateTime.Now;

				// This copy is the destuffed frame as received, taken before any decryption, for
				// the log.
				packetCopyLengthRx = (byte)(ssp.rxData[2] + 5);
				Buffer.BlockCopy(ssp.rxData, 0, packetCopyRx, 0, packetCopyLengthRx);

				sspDev.PacketDecrypted = false;
				// For an encrypted reply, the cipher block starts at index 4 and is one byte
				// shorter than the length field, because the field also counts STEX.
				if (ssp.rxData[3] == SSP_STEX) {
					sspDev.PacketDecrypted = true;
					pktLength = (byte)(ssp.rxData[2] - 1);

					if (pktLength % 16 > 0) {
						IdenticalPacketsLogLast();
						AddToLogFile("<- Packet error - encrypted data not a multiple of 16");
						sspDev.ResponseStatus = SendCommandResult.PACKET_ERROR;
						return sspDev.ResponseStatus;
					}

					sspDev.aesDecryptor.TransformBlock(ssp.rxData, 4, pktLength, ssp.rxData, 4);

					// The block's CRC sits at offsets 4+pktLength-2 and 4+pktLength-1, which equal
					// rxData[2]+1 and rxData[2]+2.
					newCrc = CalculateCrc16((ushort)(pktLength - 2), 4, ref ssp.rxData);
					if (((byte)(newCrc & 0xff) != ssp.rxData[(ssp.rxData[2] + 1)]) || ((byte)((newCrc >> 8) & 0xff) != ssp.rxData[(ssp.rxData[2] + 2)])) {
						IdenticalPacketsLogLast();
						AddToLogFile("<- Packet error - encrypted data checksum fail");
						sspDev.ResponseStatus = SendCommandResult.PACKET_ERROR;
						return sspDev.ResponseStatus;
					}

					// Reads the little-endian count from bytes 5–8 of the decrypted block.
					pktCount = 0;
					for (i = 0; i < 4; i++) {
						pktCount += (UInt32)ssp.rxData[(5 + i)] << (i * 8);
					}
					if (pktCount != sspDev.encPktCount) {
						IdenticalPacketsLogLast();
						AddToLogFile("<- Packet error - encrypted packet count mismatch");
						sspDev.ResponseStatus = SendCommandResult.PACKET_ERROR;
						return sspDev.ResponseStatus;
					}
					// Rebuilds a plain frame from the inner length and data, which start at index
					// 9, and adds a fresh CRC. The code below then handles encrypted and plain
					// replies the same way.
					ssp.rxBufferLength = (byte)(ssp.rxData[4] + 5);
					tempBuffer[0] = ssp.rxData[0];
					tempBuffer[1] = ssp.rxData[1];
					tempBuffer[2] = ssp.rxData[4];
					Buffer.BlockCopy(ssp.rxData, 9, tempBuffer, 3, ssp.rxData[4]);
					newCrc = CalculateCrc16((ushort)(ssp.rxBufferLength - 3), 1, ref tempBuffer);
					tempBuffer[3 + ssp.rxData[4]] = (byte)(newCrc & 0xff);
					tempBuffer[4 + ssp.rxData[4]] = (byte)(newCrc >> 8);
					Buffer.BlockCopy(tempBuffer, 0, ssp.rxData, 0, ssp.rxBufferLength);
				}

				// ResponseData gets exactly the data field. For an encrypted reply this is the
				// decrypted inner data.
				sspDev.ResponseDataLength = ssp.rxData[2];
				Buffer.BlockCopy(ssp.rxData, 3, sspDev.ResponseData, 0, sspDev.ResponseDataLength);

				// The flag only toggles after a good reply. Timeouts and packet errors return
				// earlier, so the next command reuses the same flag.
				if (sspDev.sspSeq == SSP_SYNC_BIT) {
					sspDev.sspSeq = 0;
				} else {
					sspDev.sspSeq = SSP_SYNC_BIT;
				}

				// The full pair is logged below, so the pending command line is dropped.
				interimTxPacketLog = null;

				if (SSPlogCondensed && (!isContinousPayoutSlowModeCommand || sspDev.ResponseData[0] == 0xf0)) {
					// A pair continues a run only on a first attempt whose encryption flags,
					// lengths and bytes all equal the previous logged pair.
					if (retryCount == 0 && packetTxEncryptedPrevious == sspDev.EncryptionStatus && packetRxEncryptedPrevious == sspDev.PacketDecrypted &&
						sspDev.CommandDataLength == packetCopyLengthCmdPrevious && sspDev.ResponseDataLength == packetCopyLengthResponsePrevious &&
						ByteArrayCompare(sspDev.CommandData, packetCopyCmdPrevious, packetCopyLengthCmdPrevious) && ByteArrayCompare(sspDev.ResponseData, packetCopyResponsePrevious, packetCopyLengthResponsePrevious)) {
						// The first repeat is printed directly. Later repeats are only stored:
						// lastPackets[0] holds the newest and lastPackets[1] the one before it,
						// once at least two have been stored.
						if (identicalPacketCount < 1) {
							AddToLogFileNoTimeStamp(CreatePacketLog(timeStampTx, true, sspDev.CommandData, sspDev.CommandDataLength, packetCopyTx, packetCopyLengthTx, sspDev.EncryptionStatus, retryCount));
							AddToLogFileNoTimeStamp(CreatePacketLog(timeStampRx, false, sspDev.ResponseData, sspDev.ResponseDataLength, packetCopyRx, packetCopyLengthRx, sspDev.PacketDecrypted, retryCount));
						} else {
							if (identicalPacketCount > 1) {

								lastPackets[1].encryptedTx = lastPackets[0].encryptedTx;
								lastPackets[1].encryptedRx = lastPackets[0].encryptedRx;
								lastPackets[1].timeStampTx = lastPackets[0].timeStampTx;
								lastPackets[1].timeStampRx = lastPackets[0].timeStampRx;
								lastPackets[1].packetCopyLengthCmd = lastPackets[0].packetCopyLengthCmd;
								lastPackets[1].packetCopyLengthResponse = lastPackets[0].packetCopyLengthResponse;
								lastPackets[1].packetCopyLengthTxRaw = lastPackets[0].packetCopyLengthTxRaw;
								lastPackets[1].packetCopyLengthRxRaw = lastPackets[0].packetCopyLengthRxRaw;

								Buffer.BlockCopy(lastPackets[0].packetCopyCmd, 0, lastPackets[1].packetCopyCmd, 0, lastPackets[0].packetCopyLengthCmd);
								Buffer.BlockCopy(lastPackets[0].packetCopyResponse, 0, lastPackets[1].packetCopyResponse, 0, lastPackets[0].packetCopyLengthResponse);
								Buffer.BlockCopy(lastPackets[0].packetCopyTxRaw, 0, lastPackets[1].packetCopyTxRaw, 0, lastPackets[0].packetCopyLengthTxRaw);
								Buffer.BlockCopy(lastPackets[0].packetCopyRxRaw, 0, lastPackets[1].packetCopyRxRaw, 0, lastPackets[0].packetCopyLengthRxRaw);
							}

							lastPackets[0].encryptedTx = sspDev.EncryptionStatus;
							lastPackets[0].encryptedRx = sspDev.PacketDecrypted;
							lastPackets[0].timeStampTx = timeStampTx;
							lastPackets[0].timeStampRx = timeStampRx;
							lastPackets[0].packetCopyLengthCmd = sspDev.CommandDataLength;
							lastPackets[0].packetCopyLengthResponse = sspDev.ResponseDataLength;
							lastPackets[0].packetCopyLengthTxRaw = packetCopyLengthTx;
							lastPackets[0].packetCopyLengthRxRaw = packetCopyLengthRx;

							Buffer.BlockCopy(sspDev.CommandData, 0, lastPackets[0].packetCopyCmd, 0, sspDev.CommandDataLength);
							Buffer.BlockCopy(sspDev.ResponseData, 0, lastPackets[0].packetCopyResponse, 0, sspDev.ResponseDataLength);
							Buffer.BlockCopy(packetCopyTx, 0, lastPackets[0].packetCopyTxRaw, 0, packetCopyLengthTx);
							Buffer.BlockCopy(packetCopyRx, 0, lastPackets[0].packetCopyRxRaw, 0, packetCopyLengthRx);
						}

						identicalPacketCount++;
					} else {
						// A different pair ends any run, is logged, and becomes the reference for
						// later comparisons.
						IdenticalPacketsLogLast();
						AddToLogFileNoTimeStamp(CreatePacketLog(timeStampTx, true, sspDev.CommandData, sspDev.CommandDataLength, packetCopyTx, packetCopyLengthTx, sspDev.EncryptionStatus, retryCount));
						AddToLogFileNoTimeStamp(CreatePacketLog(timeStampRx, false, sspDev.ResponseData, sspDev.ResponseDataLength, packetCopyRx, packetCopyLengthRx, sspDev.PacketDecrypted, retryCount));

						packetTxEncryptedPrevious = sspDev.EncryptionStatus;
						packetRxEncryptedPrevious = sspDev.PacketDecrypted;
						packetCopyLengthCmdPrevious = sspDev.CommandDataLength;
						packetCopyLengthResponsePrevious = sspDev.ResponseDataLength;
						Buffer.BlockCopy(sspDev.CommandData, 0, packetCopyCmdPrevious, 0, sspDev.CommandDataLength);
						Buffer.BlockCopy(sspDev.ResponseData, 0, packetCopyResponsePrevious, 0, sspDev.ResponseDataLength);
					}
				} else {
					// Condensing is off, or this is a slow-mode payout command with a reply other
					// than 0xf0, so the pair is always logged in full.
					IdenticalPacketsLogLast();
					AddToLogFileNoTimeStamp(CreatePacketLog(timeStampTx, true, sspDev.CommandData, sspDev.CommandDataLength, packetCopyTx, packetCopyLengthTx, sspDev.EncryptionStatus, retryCount));
					AddToLogFileNoTimeStamp(CreatePacketLog(timeStampRx, false, sspDev.ResponseData, sspDev.ResponseDataLength, packetCopyRx, packetCopyLengthRx, sspDev.PacketDecrypted, retryCount));
				}

				sspDev.ResponseStatus = SendCommandResult.REPLY_OK;
				return sspDev.ResponseStatus;
			}
		}

		/// <summary>
		/// Builds a log line from the timestamp, an arrow for direction, and the plain data in hex.
		/// It then adds either the raw framed bytes or an "(enc)" marker, and a 1-based attempt
		/// number when retry is above 0 (retry 1 prints "[2]").
		/// </summary>
		private string CreatePacketLog(DateTime timeStamp, bool dirTx, byte[] packetData, ushort packetDataLength, byte[] rawData, ushort rawDataLength, bool encrypted, byte retry) {
			return log.GetTimeStamp(timeStamp) + (dirTx ? "-> " : "<- ") +
				BitConverter.ToString(packetData, 0, packetDataLength) +
				(SSPlogRawPackets ? " raw (" + BitConverter.ToString(rawData, 0, rawDataLength) + ")" : (encrypted ? " (enc) " : "")) +
				(retry > 0 ? " [" + (retry + 1) + "]" : "");
		}

		/// <summary>
		/// The steps run in a fixed order: new host values, sync (which resets the sequence flag),
		/// generator, modulus, then the host intermediate key. Each step must return a first reply
		/// byte of 0xf0. All are sent unencrypted and past the download guard, and the device's
		/// intermediate key is read from reply bytes 1–8.
		/// </summary>
		internal bool NegotiateKeys(SSPDevice sspDev) {
			InitiateHostKeys(sspDev);

			sspDev.CommandData[0] = SSP_CMD_SYNC;
			sspDev.CommandDataLength = 1;
			sspDev.EncryptionStatus = false;
			if (sspDev.SendCommand(false) != SendCommandResult.REPLY_OK || sspDev.ResponseData[0] != 0xf0) {
				return false;
			}

			// These timeout and retry values stay on the device after negotiation.
			sspDev.Timeout = 1000;
			sspDev.RetryLevel = 3;

			sspDev.CommandData[0] = SSP_CMD_SET_GENERATOR;
			sspDev.CommandDataLength = 9;
			// BitConverter writes the 64-bit value in the machine's byte order, filling bytes 1–8.
			BitConverter.GetBytes(sspDev.Keys.Generator).CopyTo(sspDev.CommandData, 1);
			if (sspDev.SendCommand(false) != SendCommandResult.REPLY_OK || sspDev.ResponseData[0] != 0xf0)
				return false;

			sspDev.CommandData[0] = SSP_CMD_SET_MODULUS;
			sspDev.CommandDataLength = 9;
			BitConverter.GetBytes(sspDev.Keys.Modulus).CopyTo(sspDev.CommandData, 1);
			if (sspDev.SendCommand(false) != SendCommandResult.REPLY_OK || sspDev.ResponseData[0] != 0xf0)
				return false;

			// send Host Inter key
			sspDev.CommandData[0] = SSP_CMD_REQUEST_KEY_EXCHANGE;
			sspDev.CommandDataLength = 9;
			BitConverter.GetBytes(sspDev.Keys.HostInter).CopyTo(sspDev.CommandData, 1);
			if (sspDev.SendCommand(false) != SendCommandResult.REPLY_OK || sspDev.ResponseData[0] != 0xf0) {
				return false;
			}
			sspDev.Keys.SlaveInterKey = BitConverter.ToUInt64(sspDev.ResponseData, 1);

			// The ciphers are cleared so the next encrypted send rebuilds AES with the new
			// variable key.
			CreateHostEncryptionKey(sspDev);
			sspDev.aesEncryptor = null;
			sspDev.aesDecryptor = null;
			return true;
		}

		/// <summary>
		/// Two primes are drawn and the smaller becomes the generator. The host intermediate key is
		/// generator^HostRandom mod modulus. The packet count restarts at 0 for the new key.
		/// </summary>
		private void InitiateHostKeys(SSPDevice sspDev) {
			/* Generate Prime numbers */
			sspDev.Keys.Generator = rand.GeneratePrime(sspDev.keyExchangeLimit32bit);
			sspDev.Keys.Modulus = rand.GeneratePrime(sspDev.keyExchangeLimit32bit);

			if (sspDev.Keys.Generator > sspDev.Keys.Modulus) {
				ulong tmp = sspDev.Keys.Generator;
				sspDev.Keys.Generator = sspDev.Keys.Modulus;
				sspDev.Keys.Modulus = tmp;
			}

			// Generate random number
			sspDev.Keys.HostRandom = rand.GenerateRandomNumber();
			sspDev.Keys.HostInter = rand.XpowYmodN(sspDev.Keys.Generator, sspDev.Keys.HostRandom, sspDev.Keys.Modulus);
			sspDev.encPktCount = 0;
		}

		/// <summary>
		/// The shared secret is SlaveInterKey^HostRandom mod Modulus. The exchange values are then
		/// zeroed, so a later negotiation starts fresh.
		/// </summary>
		private void CreateHostEncryptionKey(SSPDevice sspDev) {
			sspDev.Key.VariableKey = rand.XpowYmodN(sspDev.Keys.SlaveInterKey, sspDev.Keys.HostRandom, sspDev.Keys.Modulus);
			sspDev.Keys.Generator = 0;
			sspDev.Keys.Modulus = 0;
			sspDev.Keys.HostInter = 0;
			sspDev.Keys.HostRandom = 0;
			sspDev.Keys.SlaveInterKey = 0;
		}

		/// <summary>
		/// Processes length bytes starting at offset, most significant bit first. A length of 0
		/// returns the seed, 0xFFFF.
		/// </summary>
		private ushort CalculateCrc16(uint length, uint offset, ref byte[] data) {
			uint i, j;
			ushort crcRes = CRC_SSP_SEED;

			for (i = 0; i < length; i++) {
				crcRes ^= (ushort)(data[i + offset] << 8);
				for (j = 0; j < 8; j++) {
					if ((crcRes & 0x8000) != 0) {
						crcRes = (ushort)((crcRes << 1) ^ CRC_SSP_POLY);
					} else {
						crcRes <<= 1;
					}
				}
			}
			return crcRes;
		}

		/// <summary>
		/// Writes the stuffed frame. It returns false without writing when the port is not open.
		/// </summary>
		private bool WritePort() {
			if (comPort.IsOpen) {
				try {
					comPort.Write(ssp.txData, 0, ssp.txBufferLength);
				} catch (Exception e) {
					IdenticalPacketsLogLast();
					AddToLogFile("ComPort write Failed - " + e.Message.Replace("\n", "").Replace("\r", ""));
					return false;
				}
				return true;
			}
			return false;
		}

		byte[] portRxBuffer = new byte[PORT_RX_BUFFER_LENGTH];

		/// <summary>
		/// Each completion re-arms the read in its finally block, so one read stays outstanding
		/// while the port is open, and the chain stops once IsOpen is false. If BeginRead itself
		/// throws, the loop is restarted on a thread-pool thread. Bytes that arrive while
		/// receivingReply is false are discarded.
		/// </summary>
		private void ComPortReadAsync() {
			if (comPort.IsOpen) {
				try {
					comPort.BaseStream.BeginRead(portRxBuffer, 0, portRxBuffer.Length, ar => {
						try {
							if (comPort.IsOpen) {
								if (comPort.BaseStream.ReadTimeout != PORT_READ_TIMEOUT) {
									comPort.ReadTimeout = PORT_READ_TIMEOUT;
								}

								int bytesRead = comPort.BaseStream.EndRead(ar);

								if (receivingReply) {
									// Outside packet download mode, a firmware download expects a
									// single checksum byte. The first byte of the read is kept,
									// and any further bytes in that read are dropped.
									if (firmwareDownloadInProgress && !packetDownload) {
										if (bytesRead > 0) {
											downloadChecksum = portRxBuffer[0];
											receivingReply = false;
											replyReceivedEvent.Set();
										}
									} else {
										for (uint i = 0; i < bytesRead; i++) {
											SSPDataIn(portRxBuffer[i]);
										}
									}
								}
							}
						} catch (InvalidOperationException) {
							IdenticalPacketsLogLast();
							AddToLogFile("ComPort read Failed - InvalidOperationException");
						} catch (Exception e) {
							IdenticalPacketsLogLast();
							AddToLogFile("ComPort read Failed - " + e.Message.Replace("\n", "").Replace("\r", ""));
						} finally {
							ComPortReadAsync();
						}
					}, null);
				} catch (Exception e) {
					ThreadPool.QueueUserWorkItem(state => ComPortReadAsync());
					IdenticalPacketsLogLast();
					AddToLogFile("ComPort read Failed - " + e.Message.Replace("\n", "").Replace("\r", ""));
				}
			}
		}

		/// <summary>
		/// Assembles a destuffed frame one byte at a time. Nothing is stored until an STX arrives
		/// at position 0, and the pointer restarts at 510 so it cannot run past that index.
		/// </summary>
		private void SSPDataIn(byte RxChar) {
			if (ssp.rxPtr >= 510) {
				ssp.rxPtr = 0;
			}
			if (ssp.rxPtr == 0) {
				if (RxChar == SSP_STX) {
					ssp.rxData[ssp.rxPtr++] = RxChar;
				}
			} else {
				// The previous byte was an STX. A second STX is a stuffed data byte; any other
				// byte means that STX started a new frame, so assembly restarts with this byte as
				// the address.
				if (ssp.CheckStuff == 1) {
					if (RxChar != SSP_STX) {          // are we destuffing a byte
						ssp.rxData[0] = SSP_STX;
						ssp.rxData[1] = RxChar;
						ssp.rxPtr = 2;
					} else {
						ssp.rxData[ssp.rxPtr++] = RxChar;
					}
					ssp.CheckStuff = 0;
				} else {
					if (RxChar == SSP_STX) {
						ssp.CheckStuff = 1;
					} else {
						ssp.rxData[ssp.rxPtr++] = RxChar;
						// Once three bytes are in, the expected frame length is known: length
						// field + 5.
						if (ssp.rxPtr == 3) {     // store packet length
							ssp.rxBufferLength = (byte)(ssp.rxData[2] + 5);
						}
					}
				}

				// On a complete frame, the address is compared with the sequence flag masked off,
				// and then the CRC. Only a match ends the wait. A frame for another address or
				// with a bad CRC is discarded, and the sender keeps waiting until its timeout.
				if (ssp.rxPtr == ssp.rxBufferLength) {
					if ((ssp.rxData[1] & 0X7F) == ssp.SSPAddress) {
						ushort newCrc = CalculateCrc16((byte)(ssp.rxBufferLength - 3), 1, ref ssp.rxData);
						if (((byte)(newCrc & 0xff)) == ssp.rxData[ssp.rxBufferLength - 2] &&
							((byte)(newCrc >> 8) == ssp.rxData[ssp.rxBufferLength - 1])) {
							receivingReply = false;
							replyReceivedEvent.Set();
						}
					}
					ssp.rxPtr = 0;
					ssp.CheckStuff = 0;
				}
			}
			return;
		}

		/// <summary>
		/// Ends any pending condensed run first, so caller text appears after it. Exceptions from
		/// the log are swallowed.
		/// </summary>
		public void LogWrite(string str) {
			lock (lockLog) {
				IdenticalPacketsLogLast();
				try {
					log.Write(str);
				} catch (Exception) {
				}
			}
		}

		/// <summary>
		/// Exceptions from the log are swallowed, so logging failures do not interrupt
		/// communication.
		/// </summary>
		private void AddToLogFile(string str) {
			lock (lockLog) {
				try {
					log.Write(str);
				} catch (Exception) {
				}
			}
		}

		private void AddToLogFileNoTimeStamp(string str) {
			lock (lockLog) {
				try {
					log.WriteNoTimeStamp(str);
				} catch (Exception) {
				}
			}
		}

		/// <summary>
		/// Returning true only means the download thread was started; progress and result come
		/// through the device's DownloadStatus and the handlers. The port must be closed when this
		/// is called.
		/// </summary>
		public bool DownloadFirmware(string portName, SSPDevice sspDev, string downloadFile, bool ignoreDownloadFileChecksum, bool enablePacketDownload = true, int baudRate = 115200, DownloadStateEventHandler stateEventHandler = null, DownloadBlockEventHandler blockEventHandler = null) {
			byte[] addData;
			bool encDownload = false;
			AddToLogFile("Download firmware file - " + (packetDownload ? "packet - " : "") + (encDownload ? "encrypted - " : "") + downloadFile);

			lock (lockSSP) {
				if (firmwareDownloadInProgress) {
					AddToLogFile("Fail: firmware download in progress");
					return false;
				}

				if (IsOpen) {
					AddToLogFile("Fail: COM port already open");
					return false;
				}

				if (sspDev != null) {
					sspDev.DownloadStatus = new DownloadStatus();
				}

				if (portName == null || sspDev == null || downloadFile == null) {
					AddToLogFile("Fail: null parameter(s)");
					if (sspDev != null) {
						sspDev.DownloadStatus.State = DownloadState.FILE_IO_ERROR;
					}
					return false;
				}

				try {
					addData = File.ReadAllBytes(downloadFile);
				} catch (Exception) {
					AddToLogFile("Fail: file access error");
					sspDev.DownloadStatus.State = DownloadState.FILE_IO_ERROR;
					return false;
				}

				// The file must be at least the 128-byte header long and begin with the three
				// characters checked.
				if (addData.Length < 128 || addData[0] != 'I' || addData[1] != 'T' || addData[2] != 'L') {
					AddToLogFile("Fail: not a valid MELMELIN file");
					sspDev.DownloadStatus.State = DownloadState.NOT_MELMELIN_FILE;
					return false;
				}

				if (!ignoreDownloadFileChecksum) {
					// The CRC of everything after the header is compared with header bytes 27–28,
					// read little-endian.
					ushort crcCheck = CalculateCrc16((uint)(addData.Length - 128), 128, ref addData);
					ushort crcFile = (ushort)(addData[27] + (addData[28] << 8));

					if (crcCheck != crcFile) {
						AddToLogFile("Fail: file checksum error");
						sspDev.DownloadStatus.State = DownloadState.NOT_MELMELIN_FILE;
						return false;
					}
				}

				uint ramLength = 0;
				uint flashLength = 0;
				// Header bytes 62–63 hold the block size, big-endian; 0 means 4096. The RAM length
				// is in bytes 7–10 and the flash length in bytes 17–20, both big-endian.
				ushort cmdDataSize = (ushort)((addData[62] << 8) + addData[63]);
				ushort downloadBlockSize = 4096;

				if (cmdDataSize == 0) {
					cmdDataSize = 4096;
				}

				for (int i = 0; i < 4; i++) {
					ramLength += (uint)(addData[i + 7]) << (8 * (3 - i));
				}
				for (int i = 0; i < 4; i++) {
					flashLength += (uint)(addData[i + 17]) << (8 * (3 - i));
				}

				// The header and both sections must fit in the file. For example, a 4096-byte RAM
				// section and an 8192-byte flash section need at least 12416 bytes.
				if ((128 + ramLength + flashLength) > addData.Length) {
					AddToLogFile("Fail: not a valid MELMELIN file");
					sspDev.DownloadStatus.State = DownloadState.NOT_MELMELIN_FILE;
					return false;
				}

				// RAM blocks round up, so 5000 bytes make 2 blocks. Flash must split exactly:
				// 8192/4096 gives 2 blocks, while 8000 fails.
				sspDev.DownloadStatus.TotalRamBlocks = (ramLength / downloadBlockSize);
				if (ramLength % downloadBlockSize != 0) {
					sspDev.DownloadStatus.TotalRamBlocks++;
				}
				sspDev.DownloadStatus.TotalDownloadBlocks = (flashLength / cmdDataSize);
				if (flashLength % cmdDataSize != 0) {
					AddToLogFile("Fail: not a valid MELMELIN file");
					sspDev.DownloadStatus.State = DownloadState.NOT_MELMELIN_FILE;
					return false;
				}

				sspDev.DownloadStatus.State = DownloadState.READY_FOR_DOWNLOAD;
				packetDownload = true;

				// Set before the thread starts, so from here on the public open, close and send
				// calls are refused.
				firmwareDownloadInProgress = true;
				Download download = new Download(portName, this, sspDev, addData, enablePacketDownload, encDownload, baudRate, stateEventHandler, blockEventHandler);
				Thread trd = new Thread(download.DownloadThread) {
					Name = "DownloadThread",
					IsBackground = true
				};
				trd.Start();
			}
			return true;
		}

		/// <summary>
		/// Compares only the first length bytes. A length of 0 returns true.
		/// </summary>
		private static bool ByteArrayCompare(byte[] a1, byte[] a2, ushort length) {
			for (int i = 0; i < length; i++) {
				if (a1[i] != a2[i])
					return false;
			}

			return true;
		}

		/// <summary>
		/// Frame state (buffers, pointers, address, stuff flag) shared by the sender and the read
		/// callback for every device.
		/// </summary>
		private SSP_TX_RX_PACKET ssp = new SSP_TX_RX_PACKET();
		/// <summary>
		/// Written by the sending thread and the read callback, which run on different threads.
		/// Incoming bytes are processed only while it is true.
		/// </summary>
		internal volatile bool receivingReply = false;
		/// <summary>
		/// Set by the read side when a valid frame, or a download checksum byte, has arrived.
		/// SendCommand resets it before each attempt.
		/// </summary>
		internal ManualResetEvent replyReceivedEvent = new ManualResetEvent(false);

		private byte[] CommandData = new byte[255];
		private byte CommandDataLength;
		/// <summary>
		/// Scratch space for encryption, stuffing and rebuilding decrypted replies. It is sized for
		/// a frame that nearly doubles when stuffed.
		/// </summary>
		private byte[] tempBuffer = new byte[512];
		private byte[] packetCopyTx = new byte[512];
		private byte[] packetCopyRx = new byte[512];
		private byte[] packetCopyCmdPrevious = new byte[512];
		private byte[] packetCopyResponsePrevious = new byte[512];
		private ushort packetCopyLengthTx;
		private ushort packetCopyLengthRx;
		private ushort packetCopyLengthCmdPrevious = 0;
		private ushort packetCopyLengthResponsePrevious = 0;
		private bool packetTxEncryptedPrevious = false;
		private bool packetRxEncryptedPrevious = false;
		private string interimTxPacketLog = null;
		/// <summary>
		/// Number of repeats of the reference pair since it was logged. IdenticalPacketsLogLast
		/// reads it to decide what to print.
		/// </summary>
		private uint identicalPacketCount = 0;
		private LastPacket[] lastPackets = null;

		internal bool firmwareDownloadInProgress = false;
		/// <summary>
		/// When true, download replies are parsed as frames. When false, the first byte of each
		/// read is taken as downloadChecksum.
		/// </summary>
		internal bool packetDownload = false;
		internal byte downloadChecksum = 0;
	}
}
