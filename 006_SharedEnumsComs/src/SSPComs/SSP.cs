/*
 * Drives a peripheral over a serial port or, when the port name selects it, a HID device, sending
 * SSP commands and parsing SSP or ccTalk replies byte by byte. A caller hands a command to
 * Command, then SendSSPPacket frames it, optionally encrypts and stuffs it, writes it and polls
 * NewResponse, whose getter runs ReadPort to pull waiting bytes; the DataReceived event runs the
 * same ReadPort. ReadPort routes bytes by the data mode: SSP_PACKET goes through ProcessResponse,
 * which rebuilds a frame, checks its CRC, decrypts it when marked and fills GenericResponse and
 * ResponseDataBuffer, while BULK_DATA and DUMP_RX copy raw bytes for SendRawData and SetDumpMode.
 * Receive state, the sequence bit and the packet count live in fields shared by all these paths,
 * and each send resets the receive state. Each finished exchange is recorded in SSPLog and, with
 * logs enabled, appended to the session log file.
 */
using System;
using System.IO;
using System.IO.Ports;
using HidLibrary;
using DLLComs;

namespace SSPComs
{
    using SharedEnumsComs;

    /// <summary>
    /// Holds one link to a device: the serial port or HID handle, the transmit and receive buffers,
    /// the parser state and the encryption count. Disposing it closes the serial port.
    /// </summary>
    public class SSP : IDisposable
    {
        private byte[] mTBuffer;
        private PROTOCOL_MODE mProtocolMode;
        private CHECKSUM_LEVEL mChecksumLevel;
        /// <summary>
        /// Bytes last written by SendSSPPacket, after stuffing; the ccTalk receive path reads its
        /// bytes 0 and 3 to decide how to frame the reply.
        /// </summary>
        private byte[] mTransmitDataBuffer;
        /// <summary>
        /// Reassembles the incoming frame; index 2 holds the SSP length byte, or index 1 the ccTalk
        /// length byte, and 256 bytes cover the largest frame a one-byte length allows.
        /// </summary>
        private byte[] mReceivedDataBuffer;
        private byte mTransmitDataLength;
        /// <summary>
        /// Bytes stored so far in the receive buffer; zero means no frame has started.
        /// </summary>
        private byte mReceivedDataLength;
        /// <summary>
        /// Expected total frame length once the length byte has arrived, or zero while unknown;
        /// ProcessResponse compares it with the stored count to spot a complete frame.
        /// </summary>
        private byte mReceivedPacketLength;
        private byte mAddress;
        /// <summary>
        /// Static, so every instance shares it; the constructor reads it, so a rate set through
        /// BaudRate applies to objects created afterwards, not to a port already built.
        /// </summary>
        private static int mBaudRate;
        /// <summary>
        /// Either 0 or 128, ORed into the address byte of each SSP packet.
        /// </summary>
        private byte mSequenceBit;
        private byte mResponseDataLength;
        private SSP_COMMAND_RESPONSE mGenericResponse;
        private byte[] mResponseDataBuffer;
        /// <summary>
        /// Set by the receive paths when a whole reply or dump is in; senders clear it before
        /// writing and poll NewResponse until it turns true.
        /// </summary>
        private bool mNewResponse;
        /// <summary>
        /// Decides what ReadPort does with incoming bytes; SendRawData and SetDumpMode switch it
        /// away from SSP_PACKET, and it returns there when their transfer ends.
        /// </summary>
        private SERIAL_DATA_MODE mDataModeSSP;
        private SSPCommandLog mSspLog;
        private string mSessionLogName;
        private SSPCommandFormat.SSPCommandStucture mMELMELINCommands;
        private byte[] mDumpDataBuffer;
        private SerialPort serialPort;
        private ushort mTimeOut;
        /// <summary>
        /// Number of attempts SendSSPPacket makes; 0 and 1 both give one attempt.
        /// </summary>
        private byte mRetry;
        private eSSP essp;
        /// <summary>
        /// True after a 0x7F inside a frame, while the parser waits for the next byte to see
        /// whether it was a doubled 0x7F or the start of a new frame.
        /// </summary>
        private bool CheckPacketStuffed;
        /// <summary>
        /// Counts encrypted packets sent; it is passed to each encryption, and DecryptPacket
        /// requires a reply to carry the current value.
        /// </summary>
        private ushort mPacketCount;
        private ulong[] mESSPKey;
        /// <summary>
        /// Whether the command in flight was encrypted; SetForRetry uses it to roll back the packet
        /// count.
        /// </summary>
        private bool mLastCommandEncrypted;
        private uint mNumberOfDumpBytes;
        private uint mDumpBytesRecieved;
        private string mHidPortName;
        private bool mEnableLogs;
        private HidDevice mHid;
        /// <summary>
        /// Set by OpenCom when the HID device opened; SendRawData, SetDumpMode and CloseCom branch
        /// on it.
        /// </summary>
        private bool mUseHid;
        /// <summary>
        /// When true, a ccTalk length byte counts units of 16 bytes.
        /// </summary>
        private bool mCCpacketlengthdivide;
        private DLLComs.SSPCommand mCommand;

        /// <summary>
        /// Looks up the HID device by HidPortName and opens it; returns false only when no device
        /// is found.
        /// </summary>
        private bool OpenhidPort()
        {
            mHid = HidDevices.GetDevice(mHidPortName);
            if (mHid == null)
            {
                return false;
            }
            mHid.OpenDevice();
            return true;
        }

        /// <summary>
        /// Writes the ccTalk checksum into the transmit buffer in place. In CRC mode the 16-bit CRC
        /// covers destination, length, header (index 3) and data while skipping index 2, then its
        /// low byte goes into index 2 and its high byte just after the data. In sum mode the byte
        /// after the first mTransmitDataLength bytes makes the total a multiple of 256.
        /// </summary>
        private void ADDCCTChecksum()
        {
            byte[] crcBuffer = new byte[256];
            if (mChecksumLevel == CHECKSUM_LEVEL.chk_16_bit_CRC)
            {
                crcBuffer[0] = mTransmitDataBuffer[0];
                crcBuffer[1] = mTransmitDataBuffer[1];
                crcBuffer[2] = mTransmitDataBuffer[3];
                for (ushort i = 0; i < mTransmitDataBuffer[1]; i++)
                {
                    crcBuffer[i + 3] = mTransmitDataBuffer[i + 4];
                }
                ushort crc = CalculateCctalkDataCRC((byte)(mTransmitDataBuffer[1] + 3), crcBuffer);
                mTransmitDataBuffer[2] = (byte)(crc % 256);
                mTransmitDataBuffer[mTransmitDataBuffer[1] + 4] = (byte)(crc >> 8);
            }
            else if (mChecksumLevel == CHECKSUM_LEVEL.chk_8_bit_SUM)
            {
                ushort sum = 0;
                for (ushort i = 0; i < mTransmitDataLength; i++)
                {
                    sum = (ushort)(mTransmitDataBuffer[i] + sum);
                }
                // Bytes summing to 257 give 257 % 256 = 1 and a checksum of 255, so the packet
                // sums to 512; a sum already divisible by 256 gives 256, which the byte cast turns
                // into 0.
                mTransmitDataBuffer[mTransmitDataLength] = (byte)(256 - sum % 256);
            }
        }

        private void SerialPort_DataReceived(object sender, SerialDataReceivedEventArgs e)
        {
            // Runs on the port's event thread; the Eof notice carries no bytes to read, so it is
            // skipped.
            if (e.EventType == SerialData.Eof)
            {
                return;
            }
            ReadPort();
        }

        /// <summary>
        /// Handles the bytes waiting in the port. Under Mono DataReceived never fires, so the waits
        /// for a reply call this through NewResponse; the lock keeps the two from interleaving.
        /// </summary>
        private void ReadPort()
        {
            lock (serialPort)
            {
                if (!serialPort.IsOpen || serialPort.BytesToRead == 0)
                {
                    return;
                }
                SerialPort port = serialPort;
                if (mDataModeSSP == SERIAL_DATA_MODE.SSP_PACKET)
                {
                    // Takes everything waiting in one read and leaves framing to ProcessResponse,
                    // which keeps a partial frame in fields across calls.
                    byte[] data = new byte[port.BytesToRead];
                    port.Read(data, 0, data.Length);
                    // A false return means an encrypted reply failed to decrypt and was thrown
                    // away.
                    if (!ProcessResponse(data))
                    {
                        return;
                    }
                }
                if (mDataModeSSP == SERIAL_DATA_MODE.BULK_DATA)
                {
                    // Whatever is waiting counts as the whole reply; SendRawData only reads its
                    // first byte.
                    byte count = (byte)port.BytesToRead;
                    mResponseDataLength = count;
                    port.Read(mResponseDataBuffer, 0, count);
                    mNewResponse = true;
                }
                if (mDataModeSSP == SERIAL_DATA_MODE.DUMP_RX)
                {
                    int count = port.BytesToRead;
                    // A chunk that would run past the expected total is discarded instead of
                    // stored, yet its size still adds to the count, so the dump ends. With 1000
                    // bytes expected and 990 in, a chunk of 20 is dropped and the count reaches
                    // 1010.
                    if ((uint)((int)mDumpBytesRecieved + count) <= mNumberOfDumpBytes)
                    {
                        port.Read(mDumpDataBuffer, (int)mDumpBytesRecieved, count);
                    }
                    else
                    {
                        port.DiscardInBuffer();
                    }
                    mDumpBytesRecieved = (uint)count + mDumpBytesRecieved;
                    if (mDumpBytesRecieved >= mNumberOfDumpBytes)
                    {
                        // The end of a dump returns the port to 9600 baud and packet mode,
                        // whatever rate SetDumpMode used.
                        serialPort.BaudRate = 9600;
                        mDataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                        mNewResponse = true;
                    }
                }
            }
        }

        /// <summary>
        /// SSP CRC: polynomial 0x8005 with seed 0xFFFF, shifted MSB first. It starts at index 1 to
        /// leave out the 0x7F start byte and stops before index length, so callers pass the frame
        /// length minus the two CRC bytes. It matches CalculateDataCRC apart from that skipped
        /// first byte.
        /// </summary>
        private ushort CalculateSSPPacketCRC(byte length, byte[] crcData)
        {
            ushort crc = 0xFFFF;
            for (int i = 1; i < length; i++)
            {
                crc = (ushort)((crcData[i] << 8) ^ crc);
                for (int bit = 0; bit < 8; bit++)
                {
                    if ((crc & 0x8000) != 0)
                    {
                        crc = (ushort)((crc << 1) ^ 0x8005);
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
        /// Feeds bytes into the receive state machine for the current protocol; a partial frame
        /// carries across calls in the receive fields. Returns false only when an encrypted SSP
        /// reply fails DecryptPacket, and true otherwise, including when a checksum fails and no
        /// response is flagged.
        /// </summary>
        private bool ProcessResponse(byte[] data)
        {
            for (int i = 0; i < data.Length; i++)
            {
                if (mProtocolMode == PROTOCOL_MODE.mode_SSP)
                {
                    byte value = data[i];
                    // A 0x7F with nothing stored starts a frame; inside a frame a doubled 0x7F
                    // stands for one data byte.
                    if (value == 0x7F && mReceivedDataLength == 0)
                    {
                        mReceivedDataBuffer[0] = 0x7F;
                        mReceivedDataLength++;
                    }
                    else if (CheckPacketStuffed)
                    {
                        // A single 0x7F followed by any other byte can only be a new start, so the
                        // partial frame is dropped and the new one begins with the start byte and
                        // this byte.
                        if (value != 0x7F)
                        {
                            mReceivedDataBuffer[0] = 0x7F;
                            mReceivedDataBuffer[1] = value;
                            mReceivedDataLength = 2;
                        }
                        else
                        {
                            mReceivedDataBuffer[mReceivedDataLength] = 0x7F;
                            mReceivedDataLength++;
                        }
                        CheckPacketStuffed = false;
                    }
                    else if (value == 0x7F)
                    {
                        // The decision waits for the next byte, which shows whether this 0x7F was
                        // stuffed.
                        CheckPacketStuffed = true;
                    }
                    else
                    {
                        mReceivedDataBuffer[mReceivedDataLength] = value;
                        mReceivedDataLength++;
                        // Index 2 is the length of header plus data; the frame adds start,
                        // address, length and two CRC bytes, so a length of 3 means an 8-byte
                        // frame. A zero length, or one whose frame would pass 255 bytes, resets
                        // the parser.
                        if (mReceivedDataLength == 3)
                        {
                            if (mReceivedDataBuffer[2] == 0 || mReceivedDataBuffer[2] + 5 > byte.MaxValue)
                            {
                                mReceivedDataLength = 0;
                                mReceivedPacketLength = 0;
                            }
                            else
                            {
                                mReceivedPacketLength = (byte)(mReceivedDataBuffer[2] + 5);
                            }
                        }
                    }

                    // Until the length byte sets the target it stays 0, so this test cannot pass
                    // early.
                    if (mReceivedPacketLength > 2 && mReceivedDataLength == mReceivedPacketLength)
                    {
                        // The CRC covers address, length, header and data and must match the last
                        // two bytes, low byte first. For 7F 80 01 F0 plus two CRC bytes, a 6-byte
                        // frame, it runs over 80 01 F0.
                        ushort crc = CalculateSSPPacketCRC((byte)(mReceivedDataLength - 2), mReceivedDataBuffer);
                        byte packetLength = mReceivedPacketLength;
                        if ((crc & 0xFF) == mReceivedDataBuffer[packetLength - 2] && (crc >> 8) == mReceivedDataBuffer[packetLength - 1])
                        {
                            byte[] packet = new byte[packetLength];
                            mSspLog.RxPacketEncrypted = "";
                            for (int j = 0; j < mReceivedPacketLength; j++)
                            {
                                packet[j] = mReceivedDataBuffer[j];
                            }
                            // The log shows the frame as received, as hex bytes separated by
                            // spaces.
                            mSspLog.RxPacketEncrypted = BitConverter.ToString(packet);
                            mSspLog.RxPacketEncrypted = mSspLog.RxPacketEncrypted.Replace("-", " ");

                            // Header 0x7E marks an encrypted payload; DecryptPacket rewrites the
                            // buffer into a plain frame so the code below reads it like an
                            // unencrypted one. On failure the frame is dropped with no response
                            // flagged.
                            if (mReceivedDataBuffer[3] == 0x7E && DecryptPacket() == 0)
                            {
                                mReceivedPacketLength = 0;
                                CheckPacketStuffed = false;
                                mReceivedDataLength = 0;
                                return false;
                            }

                            mGenericResponse = (SSP_COMMAND_RESPONSE)mReceivedDataBuffer[3];
                            // The data length leaves out the header byte that index 2 counts.
                            mResponseDataLength = (byte)(mReceivedDataBuffer[2] - 1);
                            for (int j = 0; j < mResponseDataLength; j++)
                            {
                                mResponseDataBuffer[j] = mReceivedDataBuffer[j + 4];
                            }

                            // Copies the start byte through the last data byte and appends a CRC
                            // computed as on receipt, so the log holds a plain frame for encrypted
                            // and unencrypted replies alike.
                            byte[] plainPacket = new byte[mResponseDataLength + 6];
                            mSspLog.RxPacketPlain = "";
                            int plainIndex = 0;
                            for (int j = 0; j < mResponseDataLength + 4; j++)
                            {
                                plainPacket[plainIndex] = mReceivedDataBuffer[j];
                                plainIndex++;
                            }
                            crc = CalculateSSPPacketCRC((byte)(mResponseDataLength + 4), plainPacket);
                            plainPacket[plainIndex] = (byte)crc;
                            plainPacket[plainIndex + 1] = (byte)(crc >> 8);
                            mSspLog.RxPacketPlain = BitConverter.ToString(plainPacket);
                            mSspLog.RxPacketPlain = mSspLog.RxPacketPlain.Replace("-", " ");
                            mNewResponse = true;
                        }
                        // Whether the CRC matched or not, the parser is reset for the next frame.
                        mReceivedPacketLength = 0;
                        CheckPacketStuffed = false;
                        mReceivedDataLength = 0;
                        return true;
                    }
                }

                // ccTalk frames carry the destination at index 0, length at 1, header at 3 and
                // data from 4, then one more byte; in CRC mode index 2 and that last byte hold the
                // CRC.
                if (mProtocolMode == PROTOCOL_MODE.mode_CCTALK)
                {
                    mReceivedDataBuffer[mReceivedDataLength] = data[i];
                    // When the last command went to address 0 with header 253, bytes are only
                    // collected, with no frame boundary, and no response is flagged here.
                    if (mTransmitDataBuffer[0] == 0 && mTransmitDataBuffer[3] == 253)
                    {
                        mReceivedDataLength++;
                    }
                    else
                    {
                        // Checked before the increment, so this runs when the byte just stored is
                        // the length byte at index 1; a length of 2 gives a 7-byte frame.
                        if (mReceivedDataLength == 1)
                        {
                            mReceivedPacketLength = (byte)(mReceivedDataBuffer[1] + 5);
                        }
                        // With the divide flag the length is taken again at index 3 in units of
                        // 16, so a length byte of 4 gives 69 bytes.
                        if (mCCpacketlengthdivide && mReceivedDataLength == 3)
                        {
                            mReceivedPacketLength = (byte)(mReceivedDataBuffer[1] * 16 + 5);
                        }
                        mReceivedDataLength++;
                        if (mReceivedPacketLength > 2 && mReceivedDataLength == mReceivedPacketLength)
                        {
                            // Only frames whose destination byte is 1 are taken; others reset the
                            // parser, and the target of 255 holds until the next length byte sets
                            // a real size.
                            if (mReceivedDataBuffer[0] == 1 && mReceivedDataBuffer[1] + 5 <= byte.MaxValue)
                            {
                                mSspLog.RxPacketEncrypted = "";
                                // Logged as three-digit decimal bytes, so 1 becomes 001 and 45
                                // becomes 045.
                                string receivedText = "";
                                for (int j = 0; j < mReceivedPacketLength; j++)
                                {
                                    byte value = mReceivedDataBuffer[j];
                                    string valueText;
                                    if (value < 10)
                                    {
                                        valueText = "00" + value.ToString();
                                    }
                                    else if (value < 100)
                                    {
                                        valueText = "0" + value.ToString();
                                    }
                                    else
                                    {
                                        valueText = value.ToString();
                                    }
                                    receivedText = receivedText + valueText + " ";
                                }
                                mSspLog.RxPacketEncrypted = receivedText;

                                // ccTalk replies are not encrypted, so SetForRetry leaves the
                                // packet count alone after this.
                                mLastCommandEncrypted = false;

                                if (CheckCCTSum())
                                {
                                    // GenericResponse reuses SSP result values for the ccTalk
                                    // header; any header other than 0, 220 or 6 reads as TIME_OUT.
                                    byte header = mReceivedDataBuffer[3];
                                    if (header == 0 || header == 220)
                                    {
                                        mGenericResponse = default(SSP_COMMAND_RESPONSE);
                                    }
                                    else if (header == 6)
                                    {
                                        mGenericResponse = SSP_COMMAND_RESPONSE.PORT_ERROR;
                                    }
                                    else
                                    {
                                        mGenericResponse = SSP_COMMAND_RESPONSE.TIME_OUT;
                                    }
                                    // The data length comes straight from index 1, scaled by 16
                                    // under the divide flag.
                                    mResponseDataLength = mReceivedDataBuffer[1];
                                    if (mCCpacketlengthdivide)
                                    {
                                        mResponseDataLength = (byte)(mReceivedDataBuffer[1] * 16);
                                    }
                                    for (int j = 0; j < mResponseDataLength; j++)
                                    {
                                        mResponseDataBuffer[j] = mReceivedDataBuffer[j + 4];
                                    }
                                    mNewResponse = true;
                                }

                                // The plain log is the same text as the received one, as nothing
                                // in ccTalk is decrypted.
                                string plainText = "";
                                for (int j = 0; j < mReceivedPacketLength; j++)
                                {
                                    byte value = mReceivedDataBuffer[j];
                                    string valueText;
                                    if (value < 10)
                                    {
                                        valueText = "00" + value.ToString();
                                    }
                                    else if (value < 100)
                                    {
                                        valueText = "0" + value.ToString();
                                    }
                                    else
                                    {
                                        valueText = value.ToString();
                                    }
                                    plainText = plainText + valueText + " ";
                                }
                                mSspLog.RxPacketPlain = plainText;
                                mReceivedPacketLength = 0;
                                mReceivedDataLength = 0;
                                return true;
                            }
                            mReceivedDataLength = 0;
                            mReceivedPacketLength = 255;
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Turns an encrypted SSP frame back into a plain one in the receive buffer and returns 1,
        /// or 0 on any failure. The block after the 0x7E marker decrypts into an inner length byte,
        /// a four-byte little-endian packet count, the inner data and, in its last two bytes, a CRC
        /// that must match. On success index 2 takes the inner length, the inner data moves to
        /// index 3 onward and a new CRC follows it.
        /// </summary>
        private int DecryptPacket()
        {
            // Any length under 7 is rejected before decryption.
            if (mReceivedDataBuffer[2] < 7)
            {
                return 0;
            }
            MelmelinEnc encryption = new MelmelinEnc();
            byte[] encrypted = new byte[mReceivedDataBuffer[2] - 1];
            for (int i = 0; i < mReceivedDataBuffer[2] - 1; i++)
            {
                encrypted[i] = mReceivedDataBuffer[i + 4];
            }
            // The decrypted bytes are read back from the same array afterwards.
            encryption.DecryptFileBlock(encrypted, mESSPKey, (uint)(mReceivedDataBuffer[2] - 1));
            // CalculateDataCRC starts at index 0, so this CRC covers the inner length byte and
            // everything up to the last two bytes of the block.
            ushort crc = CalculateDataCRC((byte)(mReceivedDataBuffer[2] - 3), encrypted);
            byte length = mReceivedDataBuffer[2];
            if ((byte)crc == encrypted[length - 3] && (byte)(crc >> 8) == encrypted[length - 2])
            {
                int count = 0;
                for (int i = 0; i < 4; i++)
                {
                    count = (encrypted[i + 1] << (i * 8)) + count;
                }
                // Compared with mPacketCount as it stands after SendSSPPacket incremented it for
                // the command just sent.
                if (count != mPacketCount)
                {
                    return 0;
                }
                // The inner length must be nonzero and leave room for the length byte and four
                // count bytes in the block.
                if (encrypted[0] == 0 || encrypted[0] + 5 > encrypted.Length)
                {
                    return 0;
                }
                mReceivedDataBuffer[2] = encrypted[0];
                // Index 3 receives encrypted[5], the first byte after the count.
                for (int i = 3; i - 3 < mReceivedDataBuffer[2]; i++)
                {
                    mReceivedDataBuffer[i] = encrypted[i + 2];
                }
                // Writes a CRC from CalculateDataCRC right after the inner data, low byte first.
                crc = CalculateDataCRC((byte)(mReceivedDataBuffer[2] - 3), mReceivedDataBuffer);
                mReceivedDataBuffer[mReceivedDataBuffer[2] + 3] = (byte)crc;
                mReceivedDataBuffer[mReceivedDataBuffer[2] + 4] = (byte)(crc >> 8);
                IDisposable disposable = (object)encryption as IDisposable;
                if (disposable != null)
                {
                    disposable.Dispose();
                }
                return 1;
            }
            return 0;
        }

        /// <summary>
        /// Appends one text record of the last exchange to the session log file, creating it when
        /// absent; each call opens and closes the file, and file errors go to the caller.
        /// </summary>
        private void UpdateSessionLog()
        {
            using (FileStream stream = new FileStream(mSessionLogName, FileMode.Append))
            using (StreamWriter writer = new StreamWriter(stream))
            {
                writer.WriteLine("Record number: " + mSspLog.RecordNumber);
                writer.WriteLine("SSP Device: " + mSspLog.Device + "  " + "SSP Address: " + mSspLog.Address);
                writer.WriteLine("Transmit: " + mSspLog.TxTimeStamp);
                writer.WriteLine("Command: " + mSspLog.CommandName);
                writer.WriteLine("  ");
                writer.WriteLine("TX Packet (Encrypted): ");
                writer.WriteLine(mSspLog.TxPacketEncrypted);
                writer.WriteLine("TX Packet (Plain)    : ");
                writer.WriteLine(mSspLog.TxPacketPlain);
                writer.WriteLine("  ");
                writer.WriteLine("Receive: " + mSspLog.RxTimeStamp);
                writer.WriteLine("RX Packet (Encrypted): ");
                writer.WriteLine(mSspLog.RxPacketEncrypted);
                writer.WriteLine("RX Packet (Plain)    : ");
                writer.WriteLine(mSspLog.RxPacketPlain);
                writer.WriteLine("---------    ");
            }
        }

        /// <summary>
        /// Checks the ccTalk checksum of the received frame. In CRC mode the CRC over destination,
        /// length, header and data, leaving out index 2, must equal index 2 as low byte and the
        /// byte after the data as high byte. In sum mode all frame bytes must add to a multiple of
        /// 256. Any other checksum level fails.
        /// </summary>
        private bool CheckCCTSum()
        {
            bool result = false;
            byte[] crcBuffer = new byte[256];
            if (mChecksumLevel == CHECKSUM_LEVEL.chk_16_bit_CRC)
            {
                crcBuffer[0] = mReceivedDataBuffer[0];
                crcBuffer[1] = mReceivedDataBuffer[1];
                crcBuffer[2] = mReceivedDataBuffer[3];
                for (int i = 3; i - 3 < mReceivedDataBuffer[1]; i++)
                {
                    crcBuffer[i] = mReceivedDataBuffer[i + 1];
                }
                ushort crc = CalculateCctalkDataCRC((byte)(mReceivedDataBuffer[1] + 3), crcBuffer);
                result = mReceivedDataBuffer[2] == crc % 256 && mReceivedDataBuffer[mReceivedDataBuffer[1] + 4] == crc >> 8;
            }
            else if (mChecksumLevel == CHECKSUM_LEVEL.chk_8_bit_SUM)
            {
                ushort sum = 0;
                for (int i = 0; i < mReceivedPacketLength; i++)
                {
                    sum = (ushort)(mReceivedDataBuffer[i] + sum);
                }
                if (sum % 256 == 0)
                {
                    result = true;
                }
            }
            return result;
        }

        /// <summary>
        /// Starts in SSP packet mode with 16-bit CRC, address 0, sequence bit 0 and packet count 0;
        /// the port name comes later from SetComName.
        /// </summary>
        public SSP()
        {
            mSessionLogName = "";
            mTransmitDataBuffer = new byte[256];
            mReceivedDataBuffer = new byte[256];
            mResponseDataBuffer = new byte[256];
            mTBuffer = new byte[256];
            mSequenceBit = 0;
            mReceivedDataLength = 0;
            mReceivedPacketLength = 0;
            CheckPacketStuffed = false;
            mPacketCount = 0;
            mDataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
            mAddress = 0;
            essp = new eSSP();
            mSspLog = new SSPCommandLog();
            mLastCommandEncrypted = false;
            mProtocolMode = PROTOCOL_MODE.mode_SSP;
            mChecksumLevel = CHECKSUM_LEVEL.chk_16_bit_CRC;
            mMELMELINCommands = new SSPCommandFormat.SSPCommandStucture();
            serialPort = new SerialPort();
            // A rate of 0 means none was set through BaudRate.
            if (mBaudRate == 0)
            {
                serialPort.BaudRate = 9600;
            }
            else
            {
                serialPort.BaudRate = mBaudRate;
            }
            serialPort.DataBits = 8;
            serialPort.Parity = Parity.None;
            serialPort.StopBits = StopBits.Two;
            serialPort.Handshake = Handshake.None;
            serialPort.ReadTimeout = 3000;
            serialPort.WriteTimeout = 500;
            // ReceivedBytesThreshold keeps its default of 1; Mono's SerialPort throws when it is set.
            serialPort.DataReceived += new SerialDataReceivedEventHandler(SerialPort_DataReceived);
        }

        private void CloseSerialPort()
        {
            serialPort.Close();
        }

        /// <summary>
        /// Looks only at the serial port, not at a HID device.
        /// </summary>
        public bool IsPortOpen
        {
            get
            {
                if (serialPort != null)
                {
                    return serialPort.IsOpen;
                }
                return false;
            }
        }

        /// <summary>
        /// Shares its field with SessionLogName; both name the file UpdateSessionLog appends to.
        /// </summary>
        public string LogsFilePath
        {
            get { return mSessionLogName; }
            set { mSessionLogName = value; }
        }

        public bool LogsEnabled
        {
            get { return mEnableLogs; }
            set { mEnableLogs = value; }
        }

        public SSPCommandFormat.SSPCommandStucture MELMELINCommands
        {
            get { return mMELMELINCommands; }
            set { mMELMELINCommands = value; }
        }

        public string SessionLogName
        {
            get { return mSessionLogName; }
            set { mSessionLogName = value; }
        }

        public string HidPortName
        {
            get { return mHidPortName; }
            set { mHidPortName = value; }
        }

        public PROTOCOL_MODE ProtocolMode
        {
            get { return mProtocolMode; }
            set { mProtocolMode = value; }
        }

        public CHECKSUM_LEVEL ChecksumLevel
        {
            get { return mChecksumLevel; }
            set { mChecksumLevel = value; }
        }

        public SSPCommandLog SSPLog
        {
            get { return mSspLog; }
        }

        public SERIAL_DATA_MODE DataModeSSP
        {
            get { return mDataModeSSP; }
            set { mDataModeSSP = value; }
        }

        /// <summary>
        /// Reading this runs ReadPort first, so each poll also drains waiting bytes into the
        /// parser.
        /// </summary>
        public bool NewResponse
        {
            get
            {
                ReadPort();
                return mNewResponse;
            }
            set { mNewResponse = value; }
        }

        public int DumpBytesRecieved
        {
            get { return (int)mDumpBytesRecieved; }
            set { mDumpBytesRecieved = (uint)value; }
        }

        public byte[] ResponseDataBuffer
        {
            get { return mResponseDataBuffer; }
            set { mResponseDataBuffer = value; }
        }

        public byte[] DumpDataBuffer
        {
            get { return mDumpDataBuffer; }
            set { mDumpDataBuffer = value; }
        }

        public byte ResponseDataLength
        {
            get { return mResponseDataLength; }
            set { mResponseDataLength = value; }
        }

        public byte SequenceBit
        {
            get { return mSequenceBit; }
            set { mSequenceBit = value; }
        }

        public byte Address
        {
            get { return mAddress; }
            set { mAddress = value; }
        }

        /// <summary>
        /// Writes the shared static rate only; a port already built keeps its rate.
        /// </summary>
        public int BaudRate
        {
            get { return mBaudRate; }
            set { mBaudRate = value; }
        }

        public byte ReceivedPacketLength
        {
            get { return mReceivedPacketLength; }
            set { mReceivedPacketLength = value; }
        }

        public byte ReceivedDataLength
        {
            get { return mReceivedDataLength; }
            set { mReceivedDataLength = value; }
        }

        public byte TransmitDataLength
        {
            get { return mTransmitDataLength; }
            set { mTransmitDataLength = value; }
        }

        public byte[] ReceivedDataBuffer
        {
            get { return mReceivedDataBuffer; }
            set { mReceivedDataBuffer = value; }
        }

        public byte[] TransmitDataBuffer
        {
            get { return mTransmitDataBuffer; }
            set { mTransmitDataBuffer = value; }
        }

        public SSP_COMMAND_RESPONSE GenericResponse
        {
            get { return mGenericResponse; }
            set { mGenericResponse = value; }
        }

        /// <summary>
        /// Writes raw bytes without SSP framing and, when response is true, puts the first byte of
        /// the reply in dataResponse[0], which must hold at least one byte. Returns false when no
        /// reply came within 5 seconds; with response false the serial path returns at once and the
        /// mode stays BULK_DATA.
        /// </summary>
        public bool SendRawData(byte[] Data, int length, bool response, byte[] dataResponse)
        {
            int index = 0;
            if (!mUseHid)
            {
                mDataModeSSP = SERIAL_DATA_MODE.BULK_DATA;
                byte[] block = new byte[128];
                serialPort.DiscardInBuffer();
                // 300 bytes, for example, go out as two 128-byte blocks and one of 44.
                int blockCount = length / 128;
                for (int b = 0; b < blockCount; b++)
                {
                    for (int i = 0; i < 128; i++)
                    {
                        block[i] = Data[index];
                        index++;
                    }
                    serialPort.Write(block, 0, 128);
                }
                int remainder = length % 128;
                if (remainder != 0)
                {
                    for (int i = 0; i < remainder; i++)
                    {
                        block[i] = Data[index];
                        index++;
                    }
                    serialPort.Write(block, 0, remainder);
                }
                if (!response)
                {
                    return true;
                }
                // Busy-polls NewResponse, which feeds ReadPort in BULK_DATA mode, for up to 5000
                // ms.
                mNewResponse = false;
                int start = Environment.TickCount;
                int elapsed;
                do
                {
                    elapsed = Environment.TickCount - start;
                } while (!NewResponse && elapsed < 5000);
                mDataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
                if (mNewResponse)
                {
                    dataResponse[0] = mResponseDataBuffer[0];
                    return true;
                }
                return false;
            }

            // HID reports are 65 bytes: byte 0 stays 0, then 64 payload bytes with zero padding,
            // so 100 bytes take two reports, the second ending in 28 zeros.
            byte[] report = new byte[65];
            byte[] received = new byte[64];
            do
            {
                report[0] = 0;
                for (int i = 1; i <= 64; i++)
                {
                    if (index < length)
                    {
                        report[i] = Data[index];
                    }
                    else
                    {
                        report[i] = 0;
                    }
                    index++;
                }
                mHid.Write(report);
            } while (index < length);

            if (response)
            {
                // The reply payload is read from Data[1] onward.
                HidDeviceData reply = mHid.Read(5000);
                if (reply.Status != HidDeviceData.ReadStatus.Success)
                {
                    return false;
                }
                for (int i = 0; i < 64; i++)
                {
                    received[i] = reply.Data[i + 1];
                }
                dataResponse[0] = received[0];
            }
            return true;
        }

        /// <summary>
        /// Takes effect on the next OpenCom; System.IO.Ports rejects a new name while the port is
        /// open.
        /// </summary>
        public void SetComName(string comName)
        {
            serialPort.PortName = comName;
        }

        /// <summary>
        /// Returns false on any exception from opening; an already open port returns true without
        /// reopening.
        /// </summary>
        public bool OpenCom()
        {
            try
            {
                // The port name "MELMELIN_HID" selects the HID device named by HidPortName.
                if (serialPort.PortName == "MELMELIN_HID")
                {
                    mUseHid = OpenhidPort();
                    return mUseHid;
                }
                if (!serialPort.IsOpen)
                {
                    serialPort.Open();
                }
                // A serial open also clears the HID flag, so later calls take the serial path.
                mUseHid = false;
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Closes whichever transport OpenCom chose; only IOException becomes false, other
        /// exceptions reach the caller.
        /// </summary>
        public bool CloseCom()
        {
            try
            {
                if (mUseHid)
                {
                    mUseHid = false;
                    mHid.CloseDevice();
                }
                else
                {
                    serialPort.Close();
                }
                return true;
            }
            catch (IOException)
            {
                return false;
            }
        }

        /// <summary>
        /// Forwards to the eSSP instance created in the constructor.
        /// </summary>
        public ulong[] GetSSPKeyData()
        {
            return essp.GetKeyData();
        }

        public ulong GetSSPFinalKeyData()
        {
            return essp.CreateSSPHostEncryptionKey();
        }

        public SerialPort GetSerialPort()
        {
            return serialPort;
        }

        /// <summary>
        /// Same CRC as CalculateSSPPacketCRC but from index 0, covering the first length bytes;
        /// DecryptPacket uses it on the decrypted block.
        /// </summary>
        public ushort CalculateDataCRC(byte length, byte[] crcData)
        {
            ushort crc = 0xFFFF;
            for (int i = 0; i < length; i++)
            {
                crc = (ushort)((crcData[i] << 8) ^ crc);
                for (int bit = 0; bit < 8; bit++)
                {
                    if ((crc & 0x8000) != 0)
                    {
                        crc = (ushort)((crc << 1) ^ 0x8005);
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
        /// ccTalk CRC: polynomial 0x1021, seed 0, MSB first, over the first length bytes;
        /// ADDCCTChecksum and CheckCCTSum feed it destination, length, header and data.
        /// </summary>
        public ushort CalculateCctalkDataCRC(byte length, byte[] crcData)
        {
            ushort crc = 0;
            for (int i = 0; i < length; i++)
            {
                crc = (ushort)((crcData[i] << 8) ^ crc);
                for (int bit = 0; bit < 8; bit++)
                {
                    if ((crc & 0x8000) != 0)
                    {
                        crc = (ushort)((crc << 1) ^ 0x1021);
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
        /// Sets the encryption count back to 0; DecryptPacket compares each reply's count with this
        /// value.
        /// </summary>
        public void ResetPacketCount()
        {
            mPacketCount = 0;
        }

        /// <summary>
        /// Prepares to receive ByteLength raw bytes. On serial it switches the baud rate, clears
        /// the input and returns at once; ReadPort then fills DumpDataBuffer and NewResponse turns
        /// true at the end. On HID it reads 64-byte reports until the total is in, returning false
        /// if any read fails within 500 ms.
        /// </summary>
        public bool SetDumpMode(int baudRate, int ByteLength)
        {
            mDumpBytesRecieved = 0;
            if (!mUseHid)
            {
                serialPort.BaudRate = baudRate;
                serialPort.DiscardInBuffer();
            }
            mDataModeSSP = SERIAL_DATA_MODE.DUMP_RX;
            mNumberOfDumpBytes = (uint)ByteLength;
            mDumpDataBuffer = new byte[ByteLength];
            mNewResponse = false;
            if (mUseHid)
            {
                do
                {
                    HidDeviceData report = mHid.Read(500);
                    if (report.Status != HidDeviceData.ReadStatus.Success)
                    {
                        return false;
                    }
                    // Bytes in a report beyond the expected total are ignored, so the last report
                    // may be only partly used.
                    for (int i = 0; i < 64; i++)
                    {
                        if (mDumpBytesRecieved < mNumberOfDumpBytes)
                        {
                            mDumpDataBuffer[mDumpBytesRecieved] = report.Data[i + 1];
                            mDumpBytesRecieved++;
                        }
                    }
                    if (mDumpBytesRecieved >= mNumberOfDumpBytes)
                    {
                        mNewResponse = true;
                    }
                } while (!mNewResponse);
                mDataModeSSP = SERIAL_DATA_MODE.SSP_PACKET;
            }
            return true;
        }

        /// <summary>
        /// Takes the command that SendSSPPacket sends next, with its timeout and retry level, and
        /// for an encrypted command its key.
        /// </summary>
        public void Command(DLLComs.SSPCommand spc)
        {
            mCommand = spc;
            mTimeOut = (ushort)spc.TimeOut;
            mRetry = spc.Retry;
            if (spc.ESSPCommand)
            {
                // A plain command leaves the key from the last encrypted one in place.
                mESSPKey = spc.Command_SSPKey;
            }
        }

        /// <summary>
        /// Sends the command given to Command and waits up to its timeout for a reply with a good
        /// CRC, which ProcessResponse puts in GenericResponse and ResponseDataBuffer. SYNC sets the
        /// sequence bit, and each reply toggles it. Without a reply the packet goes again with the
        /// same sequence bit and count, up to the retry level. False when no reply came.
        /// </summary>
        public bool SendSSPPacket()
        {
            // The payload is the header byte followed by ParameterLength bytes of ParameterData.
            byte[] data = new byte[mCommand.ParameterLength + 1];
            data[0] = mCommand.CommandHeader;
            Array.Copy(mCommand.ParameterData, 0, data, 1, mCommand.ParameterLength);
            if (mCommand.CommandHeader == 0x11)
            {
                mSequenceBit = 128;
            }
            // Kept for SetForRetry, which undoes the count increment only for encrypted packets.
            mLastCommandEncrypted = mCommand.ESSPCommand;
            int attempt = 0;
            do
            {
                byte address = (byte)(mAddress | mSequenceBit);
                // The plain frame is built every time, for the log, even when the encrypted one is
                // sent.
                byte[] plain = SSPPacket.Frame(address, data);
                byte[] packet = plain;
                if (mLastCommandEncrypted)
                {
                    packet = SSPPacket.Frame(address, SSPPacket.Encrypt(data, mESSPKey, mPacketCount));
                    // Incremented after encrypting, so DecryptPacket checks the reply against the
                    // next value.
                    mPacketCount++;
                }
                // Toggled now, before any reply, so the next command alternates; SetForRetry
                // toggles it back when this one has to be resent.
                mSequenceBit = (byte)(mSequenceBit ^ 128);
                mSspLog.RecordNumber++;
                mSspLog.CommandName = mCommand.CommandName;
                mSspLog.Address = mAddress;
                mSspLog.TxPacketPlain = SSPPacket.Hex(plain);
                mSspLog.TxPacketEncrypted = SSPPacket.Hex(packet);
                mSspLog.TxDateTime = DateTime.Now;
                mSspLog.TxTimeStamp = DateTime.Now.ToString("HH:mm:ss.fff");
                // Stuffing is applied last, to the frame actually sent; the log keeps the
                // unstuffed frames.
                mTransmitDataBuffer = SSPPacket.Stuff(packet);
                mNewResponse = false;
                // Clears any partial frame from before, so the reply is parsed from its start
                // byte.
                mReceivedDataLength = 0;
                CheckPacketStuffed = false;
                try
                {
                    serialPort.Write(mTransmitDataBuffer, 0, mTransmitDataBuffer.Length);
                }
                catch (Exception)
                {
                    // A failed write still rolls back the sequence bit and count, then gives up
                    // without retrying.
                    SetForRetry();
                    return false;
                }
                int start = Environment.TickCount;
                // Each pass through NewResponse runs ReadPort; the 1 ms sleep keeps the wait from
                // spinning.
                while (!NewResponse && Environment.TickCount - start < mTimeOut)
                {
                    System.Threading.Thread.Sleep(1);
                }
                if (mNewResponse)
                {
                    mSspLog.RxDateTime = DateTime.Now;
                    mSspLog.RxTimeStamp = DateTime.Now.ToString("HH:mm:ss.fff");
                    // Reply time in milliseconds from the write to the response.
                    mSspLog.ReplyTime = (Environment.TickCount - start).ToString();
                    if (mEnableLogs)
                    {
                        UpdateSessionLog();
                    }
                    return true;
                }
                SetForRetry();
            }
            while (++attempt < mRetry);
            return false;
        }

        /// <summary>
        /// Undoes what one SendSSPPacket attempt changed, so a resend carries the same sequence bit
        /// and count: toggles the bit back and, for encrypted commands, decrements the count. A
        /// sequence bit of anything but 128 becomes 128, and a count of 0 wraps to 65535.
        /// </summary>
        public void SetForRetry()
        {
            if (mSequenceBit == 128)
            {
                mSequenceBit = 0;
            }
            else
            {
                mSequenceBit = 128;
            }
            if (mLastCommandEncrypted)
            {
                mPacketCount = (ushort)(mPacketCount - 1);
            }
        }

        public void InitialiseCommandStructure(string filePath)
        {
            // Forwards the path to the command structure held in MELMELINCommands.
            mMELMELINCommands.InitialiseCommandStructure(filePath);
        }

        public event SSPComsUpdated SSPComsUpdatedEvent;

        protected void raise_SSPComsUpdatedEvent()
        {
            // Copying the delegate first means a handler removed on another thread between the
            // check and the call cannot cause a null call.
            SSPComsUpdated handler = SSPComsUpdatedEvent;
            if (handler != null)
            {
                handler();
            }
        }

        protected virtual void Dispose(bool disposing)
        {
            // With disposing true it closes the serial port; there is no finalizer path here.
            if (disposing)
            {
                serialPort.Close();
            }
        }

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Handler type for SSPComsUpdatedEvent, called with no arguments.
        /// </summary>
        public delegate void SSPComsUpdated();
    }
}
