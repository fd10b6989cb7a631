/*
 * Runs a firmware update over a serial SSP link and reports progress through two events and the
 * DownloadStatus held on the device object. DownloadThread calls TransferFile, which reads the RAM
 * and main section lengths from the file header, opens the port at 9600 and handshakes with either
 * a plain sync or key negotiation. It then takes one of two routes. In packet mode each chunk of
 * up to 128 bytes is wrapped in an SSP command. In raw mode the header goes as a command, and the
 * RAM and main sections are written straight to the port and checked by XOR. Both routes share the
 * device's command buffers, timeout and retry settings, which the constructor saves and
 * DownloadThread restores after closing the port.
 */
using System;
using System.Threading;

namespace MELMELIN.Comms
{
    public delegate void DownloadStateEventHandler(object sender, DownloadStateEventArgs e);

    public delegate void DownloadBlockEventHandler(object sender, DownloadBlockEventArgs e);

    /// <summary>
    /// Written to DownloadStatus.State while a download runs. Whenever TransferFile returns without
    /// throwing, it has set either COMPLETE or one failure value, and DownloadThread sends that
    /// value as the final state event.
    /// </summary>
    public enum DownloadState
    { 
        IDLE = 0,
        READY_FOR_DOWNLOAD,
        RAM_FILE_UPDATE,
        FILE_IO_ERROR,
        NOT_MELMELIN_FILE,
        COMS_FAIL,
        PROGRAM_COMMAND_FAIL,
        HEADER_FAIL,
        RAM_CHECKSUM_FAIL,
        RAM_CHECKSUM_TIMEOUT,
        WAIT_FOR_RAM_START,
        UPDATE_CODE_TIMEOUT,
        UPDATE_CODE_RETURN_FAIL,
        UPDATE_HEADER_TIMEOUT,
        UPDATE_HEADER_FAIL,
        UPDATING,
        UPDATE_SECTION_TIMEOUT,
        UPDATE_SECTION_CHECKSUM_FAIL,
        COMPLETE,
    };

    /// <summary>
    /// SendCommand below treats REPLY_OK as the only success; every other value fails the step that
    /// sent the command.
    /// </summary>
    public enum SendCommandResult
	{
		REPLY_OK,
		PORT_ERROR,
		PACKET_ERROR,
		TIMEOUT
	};

    /// <summary>
    /// Progress record kept on the device. Outside code can only read it because the setters are
    /// internal. TransferFile updates State and the two Current counters as it goes.
    /// </summary>
    public class DownloadStatus
    { 
        public DownloadState  State { get; internal set; }
        public uint           CurrentRamBlock { get; internal set; }
        public uint           TotalRamBlocks { get; internal set; }
        public uint           CurrentDownloadBlock { get; internal set; }
        public uint           TotalDownloadBlocks { get; internal set; }

        public DownloadStatus()
        {
            State = DownloadState.IDLE;
            CurrentRamBlock = 0;
            TotalRamBlocks = 0;
            CurrentDownloadBlock = 0;
            TotalDownloadBlocks = 0;
        } 
    }

    /// <summary>
    /// The internal constructor means only this assembly creates these; SendDownloadStateEvent
    /// builds one per state change.
    /// </summary>
    public class DownloadStateEventArgs : EventArgs
    {
        public DownloadState State { get; private set; }

        internal DownloadStateEventArgs(DownloadState state)
        {
            this.State = state;
        }
    }

    /// <summary>
    /// Carries the counter value passed to SendDownloadBlockEvent, which is a RAM or main-section
    /// progress count depending on the phase.
    /// </summary>
    public class DownloadBlockEventArgs : EventArgs
    {
        public uint Block { get; private set; }

        internal DownloadBlockEventArgs(uint block)
        {
            this.Block = block;
        }
     
    }

    /// <summary>
    /// Holds one download job. The constructor snapshots the device's timeout, retry level and port
    /// rate. DownloadThread then blocks, with sleeps and waits of up to ten seconds, until the
    /// transfer ends, and restores those settings afterwards.
    /// </summary>
    internal class Download
    {
        // SSP commands required for download
        private const byte SSP_CMD_RESET                    = 0x01;
        private const byte SSP_CMD_SYNC                     = 0x11;
        private const byte SSP_CMD_START_PROGRAMMING        = 0x0B;
        private const byte SSP_CMD_TRANSMIT_UPDATE_DATA     = 0x74;

        // Program IDs
        private const byte PROG_RAM                     = 0x03;
        /// <summary>
        /// START_PROGRAMMING takes one of these as its second byte: PROG_RAM_PACKET opens packet
        /// mode in InitPacketDownload, and PROG_RAM opens the raw route in TransferFile.
        /// </summary>
        private const byte PROG_RAM_PACKET              = 0x07;

        // Link settings used during download
        private const byte SSP_RESPONSE_OK              = 0xF0;
        /// <summary>
        /// The file header and each packet-mode chunk are both this size. The RAM section starts at
        /// offset 128, and the main section starts at 128 + RAM_Length.
        /// </summary>
        private const int  SSP_PACKET_DATA_LENGTH       = 128;
        /// <summary>
        /// Upper bound for each raw write of the RAM section in the raw route.
        /// </summary>
        private const int  MAX_FILE_DATA_BLOCK_LENGTH   = 4096;
        /// <summary>
        /// Every transfer starts at this rate. Both routes later close the port and reopen it at
        /// baudRate.
        /// </summary>
        private const int  SSP_BAUD_RATE_DOWNLOAD       = 9600;
        /// <summary>
        /// Assigned to sspDev.Timeout before each sync or key negotiation.
        /// </summary>
        private const uint SSP_SYNC_TIMEOUT             = 500;

        // Initialiser variables
        private string      portName;
        private SSP         ssp;
        private SSPDevice   sspDev;
        private byte[]      downloadFileArray;
        /// <summary>
        /// When true, TransferFile tries packet mode first. If InitPacketDownload returns false it
        /// falls through to the raw route on the same link.
        /// </summary>
        private bool        enablePacketDownload;
        private bool        encryptedDownload;
        private int         baudRate;

        /// <summary>
        /// Values saved from the device and port so DownloadThread can put them back, whatever the
        /// outcome of the transfer.
        /// </summary>
        private uint        tmpTimeout;
        private byte        tmpRetryLevel;
        private int         tmpBaudrate; 
        
        /// <summary>
        /// Raised on the thread that runs DownloadThread.
        /// </summary>
        public event DownloadStateEventHandler DownloadStateEvent = null;
        public event DownloadBlockEventHandler DownloadBlockEvent = null;

        internal Download(string                    portName, 
            SSP                             ssp, 
            SSPDevice                       sspDev, 
            byte[]                          downloadFileArray,
            bool                            enablePacketDownload,
            bool                            encryptedDownload,
            int                             baudRate,
            DownloadStateEventHandler	    stateEventHandler,
            DownloadBlockEventHandler       blockEventHandler)
        {
            this.portName                   = portName;
            this.ssp                        = ssp;
            this.sspDev                     = sspDev;
            this.downloadFileArray          = downloadFileArray;
            this.enablePacketDownload       = enablePacketDownload;
            this.encryptedDownload          = encryptedDownload;
            this.baudRate                   = baudRate;
            // tmpBaudrate stays 0 when the port object is null, and DownloadThread then skips
            // restoring the rate.
            tmpTimeout                      = sspDev.Timeout;
            tmpRetryLevel                   = sspDev.RetryLevel;
            if (ssp.comPort != null)
            {
                tmpBaudrate                 = ssp.comPort.BaudRate;
            }

            // Only non-null handlers are subscribed. Either event may have no subscriber, and the
            // Send helpers allow for that.
            if (stateEventHandler != null)
            {
                this.DownloadStateEvent     += stateEventHandler;
            }

            if (blockEventHandler != null)
            {
                this.DownloadBlockEvent     += blockEventHandler;
            }
        }

        private bool SendPacketUpdateData(uint block, byte line, byte[] data, int offset, byte length)
        {
            sspDev.Timeout                      = 2000;
            sspDev.CommandData[0]               = SSP_CMD_TRANSMIT_UPDATE_DATA;
            sspDev.CommandData[1]               = (byte)((block >> 24) & 0xff); 
            sspDev.CommandData[2]               = (byte)((block >> 16) & 0xff); 
            sspDev.CommandData[3]               = (byte)((block >> 8) & 0xff); 
            sspDev.CommandData[4]               = (byte)(block & 0xff); 
            sspDev.CommandData[5]               = line;
            Buffer.BlockCopy(data, offset, sspDev.CommandData, 6, length);
            sspDev.CommandDataLength            = (byte)(length + 6);

            // Fails if the transport or decryption check fails, or if the first reply byte is not
            // 0xF0.
            if (!SendCommand(sspDev)) { return false; }
            if (sspDev.ResponseData[0] != SSP_RESPONSE_OK) { return false; }

            return true;
        }

        private bool InitPacketDownload()
        {
            sspDev.Timeout                      = 1000;
            sspDev.CommandData[0]               = SSP_CMD_START_PROGRAMMING;
            sspDev.CommandData[1]               = PROG_RAM_PACKET;
            sspDev.CommandDataLength            = 2;

            if (!SendCommand(sspDev)) { return false; }
            if (sspDev.ResponseData[0] != SSP_RESPONSE_OK) { return false; }

            return SendPacketUpdateData(0xffffffff, 0, downloadFileArray, 0, SSP_PACKET_DATA_LENGTH);
        }

        /// <summary>
        /// Entry point for a download. It runs the transfer, then always closes the port, logs the
        /// final state, restores the saved settings, clears the in-progress flag and raises one
        /// last state event.
        /// </summary>
        internal void DownloadThread()
        {
            try
            {
                TransferFile();
            }
            catch (Exception e)
            {
                // Any exception from TransferFile is logged and reported as FILE_IO_ERROR. For
                // example, a file shorter than 21 bytes throws while its lengths are being read.
                ssp.log.Write("Download - transfer failed - " + e.Message);
                sspDev.DownloadStatus.State = DownloadState.FILE_IO_ERROR;
            }

            // The port is closed before the saved baud rate is written back, so the restore
            // applies to the closed port object.
            ssp.CloseComPort(false);

            ssp.log.Write("Download - " + sspDev.DownloadStatus.State.ToString());

            sspDev.Timeout = tmpTimeout;
		    sspDev.RetryLevel = tmpRetryLevel;

		    // A saved rate of 0 means there was no port object when the job was built, so nothing
		    // is restored.
		    if (ssp.comPort != null && tmpBaudrate != 0)
		    {
			    ssp.comPort.BaudRate = tmpBaudrate;
		    }

            // The flag is cleared before the final event, so handlers see the download as
            // finished.
            ssp.firmwareDownloadInProgress = false;

            SendDownloadStateEvent(sspDev.DownloadStatus.State);
        }

        /// <summary>
        /// Performs the whole transfer. Every failure sets a specific DownloadState and returns at
        /// once, and COMPLETE is set only after one route finishes.
        /// </summary>
        private void TransferFile()
        {
            uint            RAM_Length          = 0;
            uint            Main_Length         = 0;
            int             i, j;
            ushort          maxSerialTX = 0;
            byte            checkSum;

            byte[]          syncByte = new byte[16];

            RAM_Length = Main_Length = 0;

            // Reads two big-endian 32-bit lengths from the header: bytes 7 to 10 give RAM_Length
            // and bytes 17 to 20 give Main_Length. For example, bytes 00 00 10 00 at 7 to 10 give
            // RAM_Length 4096.
            for (i = 0; i < 4; i++)
            {
                RAM_Length += ((uint)downloadFileArray[i + 7]) << (8 * (3 - i));
                Main_Length += ((uint)downloadFileArray[i + 17]) << (8 * (3 - i));
            }

            // open the port for coms
            if (!ssp.OpenComPort(portName, false, SSP_BAUD_RATE_DOWNLOAD))
            {
                // There is no return here, but COMPLETE is set only inside the else branch, so the
                // state stays COMS_FAIL.
                sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
            }
            else
            {
                // start by doing a handshake
                if (encryptedDownload)
                {
			        // Encrypted handshake. After key negotiation succeeds, later commands and
			        // replies go through encryption, and SendCommand then also requires
			        // PacketDecrypted.
			        sspDev.Timeout = SSP_SYNC_TIMEOUT;
			        if (!ssp.NegotiateKeys(sspDev))
			        {
                        sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                        return;
			        }
                    sspDev.EncryptionStatus = true;
                }
                else
                {
                    // Plain handshake. A single sync command with three retries must come back
                    // with 0xF0.
                    sspDev.Timeout = SSP_SYNC_TIMEOUT;
                    sspDev.RetryLevel = 3;
                    sspDev.CommandData[0] = SSP_CMD_SYNC;
                    sspDev.CommandDataLength = 1;
                    sspDev.EncryptionStatus = false;
                    if (!SendCommand(sspDev))
			        {
                        sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
				        return;
			        }
                    if (sspDev.ResponseData[0] != SSP_RESPONSE_OK)
                    {
                        sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                        return;
                    }
                }

                // The && short-circuit means InitPacketDownload runs only when packet mode is
                // enabled. If it returns false, the else branch starts at 9600 on the link that is
                // already open.
                if (enablePacketDownload && InitPacketDownload())
                {
                    // close the port
                    ssp.CloseComPort(false);
                    Thread.Sleep(100); // just time to get over it
                    // re-open at the new baud rate now if things need to be faster
                    if (!ssp.OpenComPort(portName, false, baudRate))
                    {
                        sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                        return;
                    }
                    Thread.Sleep(50); // just time to get over it

                    // with packet download all the checsum and ACK responses
                    // are handled in the SSP core functions. This makes the code
                    // for programming much tidier

                    // now the program data is in the array!
                    // start sending the data to RAM
                    uint block = 0;
                    // n counts the RAM-section bytes sent. block counts packets, so its low byte
                    // becomes the line and the remaining bits become the block number.
                    int n = 0;
                    while (n < RAM_Length)
                    {
                        int j1 = (int)(RAM_Length-n);
                        if (j1 > SSP_PACKET_DATA_LENGTH)
                        { j1 = SSP_PACKET_DATA_LENGTH; }

                        if (!SendPacketUpdateData(block >> 8, (byte)(block & 0xff), downloadFileArray, (SSP_PACKET_DATA_LENGTH+n), (byte)j1))
                        {
                            sspDev.DownloadStatus.State = DownloadState.RAM_CHECKSUM_TIMEOUT;
                            return;
                        }

                        n += j1;
                        block++;
                        // The event fires after every packet, but the value changes only every 32
                        // packets. For example, after 64 packets (8192 bytes) it reads 2.
                        sspDev.DownloadStatus.CurrentRamBlock = block / 32;
                        SendDownloadBlockEvent(sspDev.DownloadStatus.CurrentRamBlock);
                    }
                    // all done - now update host state to let anything watching the events know
                    sspDev.DownloadStatus.State = DownloadState.WAIT_FOR_RAM_START;
                    SendDownloadStateEvent(sspDev.DownloadStatus.State);

                    // give it some time to get into startup process.
                    Thread.Sleep(3000);
                    // UPDATING is raised before the new handshake, so a listener may see it even
                    // when the handshake below then fails.
                    sspDev.DownloadStatus.State = DownloadState.UPDATING;
                    SendDownloadStateEvent(sspDev.DownloadStatus.State);

                    // reset the link and do the handover
                    if (encryptedDownload)
                    {
                        // The link is set up again from scratch with the same method used at the
                        // start, after the device has had three seconds to start the RAM code.
                        sspDev.Timeout = SSP_SYNC_TIMEOUT;
                        if (!ssp.NegotiateKeys(sspDev))
                        {
                            sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                            return;
                        }
                        sspDev.EncryptionStatus = true;
                    }
                    else
                    {
                        sspDev.Timeout = SSP_SYNC_TIMEOUT;
                        sspDev.RetryLevel = 3;
                        sspDev.CommandData[0] = SSP_CMD_SYNC;
                        sspDev.CommandDataLength = 1;
                        sspDev.EncryptionStatus = false;
                        if (!SendCommand(sspDev))
                        {
                            sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                            return;
                        }
                        if (sspDev.ResponseData[0] != SSP_RESPONSE_OK)
                        {
                            sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                            return;
                        }
                    }

                    // send that last empty block to initiate the update
                    if (!SendPacketUpdateData(0xffffffff, 0, downloadFileArray, 0, SSP_PACKET_DATA_LENGTH))
                    {
                        // The header packet again carries block 0xffffffff; here it is what starts
                        // the main-section update.
                        sspDev.DownloadStatus.State = DownloadState.UPDATE_HEADER_FAIL;
                        return;
                    }

                    // now we can send the main programming data.
                    // we must loop and send 128 byte file packets until the end.
                    uint xor32 = 0;
                    // xor32 and xor8 together count packets. xor8 runs from 0 to 31, and xor32
                    // counts completed groups of 32. For example, the 33rd packet goes with xor32
                    // = 1 and xor8 = 0.
                    byte xor8 = 0;
                    n = 0;
                    while (n < Main_Length)
                    {
                        int j1 = (int)(Main_Length - n);
                        if (j1 > SSP_PACKET_DATA_LENGTH)
                        { j1 = SSP_PACKET_DATA_LENGTH; }

                        // Main-section data starts after the header and the RAM section, at offset
                        // 128 + RAM_Length + n.
                        if (!SendPacketUpdateData(xor32, xor8, downloadFileArray, SSP_PACKET_DATA_LENGTH+((int)RAM_Length+n), (byte)j1))
                        {
                            sspDev.DownloadStatus.State = DownloadState.UPDATE_SECTION_TIMEOUT;
                            return;
                        }

                        n += j1;
                        xor8++;
                        if (xor8 >= 32)
                        {
                            xor8 = 0;
                            xor32++;
                        }

                        // Reports completed groups of 32 packets, the same scale used for
                        // CurrentRamBlock in this route.
                        sspDev.DownloadStatus.CurrentDownloadBlock = xor32;
                        SendDownloadBlockEvent(sspDev.DownloadStatus.CurrentDownloadBlock);
                    }

                    // reset the device now
                    sspDev.Timeout = 1000;
                    sspDev.CommandData[0] = SSP_CMD_RESET;
                    sspDev.CommandDataLength = 1;
                    if (!SendCommand(sspDev))
                    {
                        // A failed or rejected reset is reported as UPDATE_SECTION_CHECKSUM_FAIL.
                        sspDev.DownloadStatus.State = DownloadState.UPDATE_SECTION_CHECKSUM_FAIL;
                        return;
                    }
                    if (sspDev.ResponseData[0] != SSP_RESPONSE_OK)
                    {
                        sspDev.DownloadStatus.State = DownloadState.UPDATE_SECTION_CHECKSUM_FAIL;
                        return;
                    }
                }
                else
                {
                    // Raw route. It is reached when packet mode is disabled or InitPacketDownload
                    // failed. Encrypted links negotiate keys again before programming starts.
                    if (encryptedDownload)
                    {
                        sspDev.Timeout = SSP_SYNC_TIMEOUT;
                        if (!ssp.NegotiateKeys(sspDev))
                        {
                            sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                            return;
                        }
                        sspDev.EncryptionStatus = true;
                    }

                    // The reply to START_PROGRAMMING with PROG_RAM also carries the block size
                    // that the main-section loop uses.
                    sspDev.Timeout = 1000;
                    sspDev.CommandData[0] = SSP_CMD_START_PROGRAMMING;
                    sspDev.CommandData[1] = PROG_RAM;
                    sspDev.CommandDataLength = 2;
                    if (!SendCommand(sspDev))
                    {
                        sspDev.DownloadStatus.State = DownloadState.PROGRAM_COMMAND_FAIL;
                        return;
                    }
                    if (sspDev.ResponseData[0] != SSP_RESPONSE_OK)
                    {
                        sspDev.DownloadStatus.State = DownloadState.PROGRAM_COMMAND_FAIL;
                        return;
                    }

                    // Little-endian, from reply bytes 1 and 2. For example, [1] = 0x80 and [2] =
                    // 0x00 give a block size of 128.
                    maxSerialTX = (ushort)((sspDev.ResponseData[2] << 8) + sspDev.ResponseData[1]);

                    // we need to rewrite the serial communications speed in the
                    // update file so it will operate at the right speed
                    for (i = 0; i < 4; i++)
                    {
                        // Writes baudRate into downloadFileArray bytes 68 to 71 as big-endian, so
                        // 38400 (0x9600) becomes 00 00 96 00. This must happen before the header
                        // is sent here and again later in raw form.
                        downloadFileArray[68 + i] = (byte)((baudRate >> (8 * (3 - i))) & 0xff);
                    }

                    // copy the header (128 bytes).
                    sspDev.CommandDataLength = SSP_PACKET_DATA_LENGTH;
                    // The whole header is the command payload, with no command byte in front, and
                    // the 1000 timeout set above still applies.
                    Buffer.BlockCopy(downloadFileArray, 0, sspDev.CommandData, 0, SSP_PACKET_DATA_LENGTH);
                    if (!SendCommand(sspDev))
                    {
                        sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                        return;
                    }
                    if (sspDev.ResponseData[0] != SSP_RESPONSE_OK)
                    {
                        // A transport failure is reported as COMS_FAIL and a rejected header as
                        // HEADER_FAIL.
                        sspDev.DownloadStatus.State = DownloadState.HEADER_FAIL;
                        return;
                    }

                    // make sure packet download mode is turned off
                    ssp.packetDownload = false;
                    // RAM_FILE_UPDATE marks the switch from SSP commands to raw port writes for
                    // the rest of this route.
                    sspDev.DownloadStatus.State = DownloadState.RAM_FILE_UPDATE;
                    SendDownloadStateEvent(sspDev.DownloadStatus.State);

                    // close port (reset)
                    ssp.CloseComPort(false);

                    // wait and reopen the port in the bootloader
                    Thread.Sleep(100);
                    // Reopens at baudRate, the same rate just written into the header.
                    if (!ssp.OpenComPort(portName, false, baudRate))
                    {
                        sspDev.DownloadStatus.State = DownloadState.COMS_FAIL;
                        return;
                    }
                    Thread.Sleep(50); 

                    // calculate an XOR of the RAM section so the downloader can
                    // check that the download completed.
                    checkSum = 0;
                    // XOR of every RAM-section byte. For example, bytes 0x12 and 0x34 give 0x26.
                    // The device's reply to the RAM write is compared with this value.
                    for (i = 0; i < RAM_Length; i++)
                    {
                        checkSum ^= downloadFileArray[SSP_PACKET_DATA_LENGTH + i];
                    }

                    // reset the event and receiving flag
                    ssp.replyReceivedEvent.Reset();
                    // The event is reset and the flag set before writing, so a reply that arrives
                    // during the write is not cleared afterwards. The code reads
                    // ssp.downloadChecksum only after replyReceivedEvent is signalled.
                    ssp.receivingReply = true;

                    // now we update the actual file.
                    // loop and send up to 4096 bytes at a time
                    j = 0;
                    // Raw writes in chunks of up to 4096 bytes. For example, RAM_Length 10000
                    // gives writes of 4096, 4096 and 1808 bytes, and CurrentRamBlock increases by
                    // 3.
                    while (j < RAM_Length)
                    {
                        int j1 = (int)(RAM_Length - j);
                        if (j1 > MAX_FILE_DATA_BLOCK_LENGTH)
                        { j1 = MAX_FILE_DATA_BLOCK_LENGTH; }

                        if (!WritePort(downloadFileArray, (SSP_PACKET_DATA_LENGTH + j), j1))
                        {
                            ssp.receivingReply = false;
                            sspDev.DownloadStatus.State = DownloadState.RAM_CHECKSUM_TIMEOUT;
                            return;
                        }

                        j += j1;
                        sspDev.DownloadStatus.CurrentRamBlock++;
                        SendDownloadBlockEvent(sspDev.DownloadStatus.CurrentRamBlock);
                    }
                    // Only one reply is awaited after the whole RAM section, with up to ten
                    // seconds allowed.
                    if (!ssp.replyReceivedEvent.WaitOne(TimeSpan.FromMilliseconds(10000)))
                    {
                        ssp.receivingReply = false;
                        sspDev.DownloadStatus.State = DownloadState.RAM_CHECKSUM_TIMEOUT;
                        return;
                    }

                    // A mismatch means the device's XOR of the received RAM data differs from the
                    // local one.
                    if (ssp.downloadChecksum != checkSum)
                    {
                        sspDev.DownloadStatus.State = DownloadState.RAM_CHECKSUM_FAIL;
                        return;
                    }

                    sspDev.DownloadStatus.State = DownloadState.WAIT_FOR_RAM_START;
                    SendDownloadStateEvent(sspDev.DownloadStatus.State);

                    // now we tell the bootloader to overwrite itself
                    // and finish off
                    Thread.Sleep(3000);

                    // tell the downloader to overwrite ram
                    // reset the event and receiving flag
                    ssp.replyReceivedEvent.Reset();
                    ssp.receivingReply = true;
                    // The single byte sent is taken from offset 6 of the file itself. The reply
                    // must be the fixed value 0x32.
                    if (!WritePort(downloadFileArray, 6, 1))
                    {
                        ssp.receivingReply = false;
                        sspDev.DownloadStatus.State = DownloadState.RAM_CHECKSUM_TIMEOUT;
                        return;
                    }
                    if (!ssp.replyReceivedEvent.WaitOne(TimeSpan.FromMilliseconds(1000)))
                    {
                        ssp.receivingReply = false;
                        sspDev.DownloadStatus.State = DownloadState.UPDATE_CODE_TIMEOUT;
                        return;
                    }
                    // A reply arrived but did not hold the expected 0x32.
                    if (ssp.downloadChecksum != 0x32)
                    {
                        sspDev.DownloadStatus.State = DownloadState.UPDATE_CODE_RETURN_FAIL;
                        return;
                    }

                    // the first 128 bytes of the file are the header data
                    // this must be sent seperately to actually update the flash

                    // reset the event and receiving flag
                    ssp.replyReceivedEvent.Reset();
                    ssp.receivingReply = true;
                    // The header is sent raw this time, without SSP framing, and must also be
                    // answered with 0x32.
                    if (!WritePort(downloadFileArray, 0, SSP_PACKET_DATA_LENGTH))
                    {
                        ssp.receivingReply = false;
                        sspDev.DownloadStatus.State = DownloadState.UPDATE_HEADER_TIMEOUT;
                        return;
                    }
                    if (!ssp.replyReceivedEvent.WaitOne(TimeSpan.FromMilliseconds(1000)))
                    {
                        ssp.receivingReply = false;
                        sspDev.DownloadStatus.State = DownloadState.UPDATE_HEADER_TIMEOUT;
                        return;
                    }
                    if (ssp.downloadChecksum != 0x32)
                    {
                        sspDev.DownloadStatus.State = DownloadState.UPDATE_HEADER_FAIL;
                        return;
                    }

                    // all good!
                    sspDev.DownloadStatus.State = DownloadState.UPDATING;
                    SendDownloadStateEvent(sspDev.DownloadStatus.State);
                    // Reports the starting value of CurrentDownloadBlock before any main-section
                    // block goes out.
                    SendDownloadBlockEvent(sspDev.DownloadStatus.CurrentDownloadBlock);

                    // now we must loop and send maxSerialTX byte file blocks until the
                    // final program is downlaoded to flash.
                    j = 0;
                    // Each pass writes a block of maxSerialTX bytes, then one XOR byte, then waits
                    // up to two seconds for the device's XOR. For example, Main_Length 1000 with a
                    // block size of 256 runs four passes, with j at 0, 256, 512 and 768.
                    while (j < Main_Length)
                    {
                        // calculate checksum for this partiuclar block.
                        checkSum = 0;
                        // XOR over the block about to be sent, taken from the same offsets that
                        // WritePort uses below.
                        for (i = 0; i < maxSerialTX; i++)
                        {
                            checkSum ^= downloadFileArray[SSP_PACKET_DATA_LENGTH + RAM_Length + j + i];
                        }

                        // reset the event and receiving flag
                        ssp.replyReceivedEvent.Reset();
                        ssp.receivingReply = true;
                        if (!WritePort(downloadFileArray, (SSP_PACKET_DATA_LENGTH + (int)RAM_Length + j), maxSerialTX))
                        {
                            ssp.receivingReply = false;
                            sspDev.DownloadStatus.State = DownloadState.UPDATE_SECTION_TIMEOUT;
                            return;
                        }

                        // write the block checksum
                        syncByte[0] = checkSum; // end of packet stuff
                        // The checksum goes through syncByte so that WritePort can send it as a
                        // one-byte buffer.
                        if (!WritePort(syncByte, 0, 1))
                        {
                            ssp.receivingReply = false;
                            sspDev.DownloadStatus.State = DownloadState.UPDATE_SECTION_TIMEOUT; 
                            return;
                        }
                        if (!ssp.replyReceivedEvent.WaitOne(TimeSpan.FromMilliseconds(2000)))
                        {
                            ssp.receivingReply = false;
                            sspDev.DownloadStatus.State = DownloadState.UPDATE_SECTION_TIMEOUT;
                            return;
                        }
                        // The device's XOR for this block must equal the local one, otherwise the
                        // update stops.
                        if (ssp.downloadChecksum != checkSum)
                        {
                            sspDev.DownloadStatus.State = DownloadState.UPDATE_SECTION_CHECKSUM_FAIL;
                            return;
                        }

                        // all done, update for the n loop compare
                        j += maxSerialTX;

                        // In this route the counter goes up once per maxSerialTX block, not once
                        // per group of 32.
                        sspDev.DownloadStatus.CurrentDownloadBlock++;
                        SendDownloadBlockEvent(sspDev.DownloadStatus.CurrentDownloadBlock);
                    }
                }

                // all done!
                sspDev.DownloadStatus.State = DownloadState.COMPLETE;

            }
        }

        /// <summary>
        /// Handlers run synchronously on the thread running the transfer, so a slow handler delays
        /// the next step.
        /// </summary>
        private void SendDownloadStateEvent(DownloadState downloadState)
        {
            if (DownloadStateEvent != null)
            {
                DownloadStateEvent(this, new DownloadStateEventArgs(downloadState));
            }
        }

        /// <summary>
        /// The null check means raising this event is harmless when no block handler was given.
        /// </summary>
        private void SendDownloadBlockEvent(uint downloadBlock)
        {
            if (DownloadBlockEvent != null)
            {
                DownloadBlockEvent(this, new DownloadBlockEventArgs(downloadBlock));
            }
        }

        /// <summary>
        /// Succeeds only when the device call returns REPLY_OK and, if encryption is on, the reply
        /// was decrypted. It reads nothing else from the reply, so callers check ResponseData
        /// themselves.
        /// </summary>
        private static bool SendCommand(SSPDevice sspDev)
        {
            if (sspDev.SendCommand(false) != SendCommandResult.REPLY_OK)
            {
                return false;
            }
            else if (sspDev.EncryptionStatus)
            {
                if (!sspDev.PacketDecrypted)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Returns false, without throwing, when the port is closed or the write throws. The
        /// exception message is logged, and the caller turns the false result into a DownloadState.
        /// </summary>
        private bool WritePort(byte[] buffer, int offset, int count)
        {
            if (ssp.comPort.IsOpen)
            {
                try
                {
                    ssp.comPort.Write(buffer, offset, count);
                }
                catch (Exception e)
                {
                    ssp.log.Write("Download - ComPort write Failed - " + e.Message);
                    return false;
                }

                return true;
            }
            else 
            {
                return false;
            }
        }
    }

}
