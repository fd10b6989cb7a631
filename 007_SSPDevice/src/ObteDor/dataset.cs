/*
 * Loads a dataset file from disk and pulls out its description: name, firmware and version
 * strings, country code, per-channel values and codes, and interface codes. LoadDataset reads the
 * whole file into FileData and then calls GetFileData and ParseDatasetFile on the same path.
 * GetFileData reopens the file and splits it into blocks whose order and presence depend on the
 * device code in header byte 5. ParseDatasetFile then reads fields from FileData and from the
 * info, main and data blocks, so it must run after both reads. GetAllCountries and GetAllValues
 * summarise the first HighestChannel channels.
 */
using SharedEnums;

namespace ObteDor
{
    using System;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Text;

    /// <summary>
    /// Serializable covers every field, including the block buffers of up to 64 KB each.
    /// </summary>
    [Serializable]
    public class dataset
    {
        private string mName;
        private string mFirmware;
        private string mCountryCode;
        private string mFileName;
        private int mValueMultiplier;
        private int mRealValueMultiplier;
        private string mCountryName;
        private string mCurrencyName;
        private int mFileDataLength;
        private byte mHighestChannel;
        private DEVICE_CODE mDeviceCode;
        private string mDatasetVersion;
        private string mFirmwareVersion;
        private string mDatasetIssue;
        private string mFirmwareIssue;
        private string[] mInterfaces;
        private byte[] mFileData;
        /// <summary>
        /// Both channel arrays have 24 slots that the constructor sets to 0 and the empty string;
        /// parsing writes only the first HighestChannel slots and leaves the rest as they were.
        /// </summary>
        private int[] mChannelValues;
        private string[] mChannelCodes;
        /// <summary>
        /// GetFileData takes each block size from the current length of these buffers and then
        /// replaces each buffer with the bytes it read. mRam and mData stay null until GetFileData
        /// runs.
        /// </summary>
        private byte[] mHdr;
        private byte[] mRam;
        private byte[] mInfo;
        private byte[] mChecksum;
        private byte[] mMain;
        private byte[] mRestore;
        private byte[] mEEPROM;
        private byte[] mData;
        private byte[] mInterface;
        private string mDeviceInterface;
        /// <summary>
        /// Has 255 slots, reached only through get_FaceNames and set_FaceNames; unset slots read as
        /// null.
        /// </summary>
        private string[] mFaceNames;
        private int mNumberOfFaces;

        /// <summary>
        /// Starts every string at the empty string rather than null, so a dataset that was never
        /// loaded still formats and compares without null checks.
        /// </summary>
        public dataset()
        {
            string empty;
            int index;
            string[] codes;
            int[] values;
            codes = new string[0x18];
            this.mChannelCodes = codes;
            values = new int[0x18];
            this.mChannelValues = values;
            index = 0;
            do
            {
                codes[index] = "";
                values[index] = 0;
                index += 1;
            }
            while (index < 0x18);
            empty = "";
            this.mName = empty;
            this.mFirmware = empty;
            this.mCountryCode = empty;
            this.mFileName = empty;
            this.mValueMultiplier = 0;
            this.mRealValueMultiplier = 0;
            this.mCountryName = empty;
            this.mCurrencyName = empty;
            this.mFileDataLength = 0;
            this.mHighestChannel = 0;
            this.mDeviceCode = DEVICE_CODE.UNKNOWN;
            this.mDatasetVersion = empty;
            this.mDatasetIssue = empty;
            this.mFirmwareIssue = empty;
            this.mFirmwareVersion = empty;
            this.mInterfaces = new string[0];
            this.mFileData = new byte[0];
            this.mDeviceInterface = empty;
            this.mNumberOfFaces = 0;
            // These lengths set the file layout GetFileData expects: header 128, info 4096,
            // checksum 4096, main 65536, interface 45056, EEPROM 4096 and restore 40960 bytes.
            // Changing one shifts every later block.
            this.mHdr = new byte[0x80];
            this.mInfo = new byte[0x1000];
            this.mChecksum = new byte[0x1000];
            this.mMain = new byte[0x10000];
            this.mInterface = new byte[0xb000];
            this.mEEPROM = new byte[0x1000];
            this.mRestore = new byte[0xa000];
            this.mFaceNames = new string[0xff];
        }

        /// <summary>
        /// Valid indexes are 0 to 254; any other index throws IndexOutOfRangeException.
        /// </summary>
        public string get_FaceNames(int index)
        {
            return this.mFaceNames[index];
        }

        public void set_FaceNames(int index, string value)
        {
            this.mFaceNames[index] = value;
        }

        public int NumberOfFaces
        {
            get
            {
                return this.mNumberOfFaces;
            }
            set
            {
                this.mNumberOfFaces = value;
            }
        }

        public string DeviceInterface
        {
            get
            {
                return this.mDeviceInterface;
            }
            set
            {
                this.mDeviceInterface = value;
            }
        }

        /// <summary>
        /// Returns the internal array, not a copy; it is empty until parsing finds interface codes.
        /// </summary>
        public string[] Interfaces
        {
            get
            {
                return this.mInterfaces;
            }
        }

        /// <summary>
        /// Returns the internal buffer, so writes through it change the data that ParseDatasetFile
        /// reads.
        /// </summary>
        public byte[] FileData
        {
            get
            {
                return this.mFileData;
            }
        }

        /// <summary>
        /// Each channel's value, by channel index from 0.
        /// </summary>
        public int[] ChannelValues
        {
            // Returns the live 24-slot array, so writing through it changes this dataset.
            get { return this.mChannelValues; }
        }

        /// <summary>
        /// Valid indexes are 0 to 23.
        /// </summary>
        public int get_ChannelValues(int index)
        {
            return this.mChannelValues[index];
        }

        public void set_ChannelValues(int index, int value)
        {
            this.mChannelValues[index] = value;
        }

        /// <summary>
        /// IndexerName gives this indexer the name ChannelCodes in languages that have no indexer
        /// syntax; it reads and writes the 24-slot code array.
        /// </summary>
        [IndexerName("ChannelCodes")]
        public string this[int index]
        {
            get
            {
                return this.mChannelCodes[index];
            }
            set
            {
                this.mChannelCodes[index] = value;
            }
        }

        public int RealValueMultiplier
        {
            get
            {
                return this.mRealValueMultiplier;
            }
            set
            {
                this.mRealValueMultiplier = value;
            }
        }

        public int ValueMultiplier
        {
            get
            {
                return this.mValueMultiplier;
            }
            set
            {
                this.mValueMultiplier = value;
            }
        }

        /// <summary>
        /// Exposes the device code that GetFileData takes from header byte 5, which chooses the
        /// block layout and the parse path.
        /// </summary>
        public DEVICE_CODE BrivoVikCode
        {
            get
            {
                return this.mDeviceCode;
            }
            set
            {
                this.mDeviceCode = value;
            }
        }

        public int FileDataLength
        {
            get
            {
                return this.mFileDataLength;
            }
            set
            {
                this.mFileDataLength = value;
            }
        }

        public byte HighestChannel
        {
            get
            {
                return this.mHighestChannel;
            }
            set
            {
                this.mHighestChannel = value;
            }
        }

        public string Name
        {
            get
            {
                return this.mName;
            }
            set
            {
                this.mName = value;
            }
        }

        public string DatasetVersion
        {
            get
            {
                return this.mDatasetVersion;
            }
            set
            {
                this.mDatasetVersion = value;
            }
        }

        public string FirmwareVersion
        {
            get
            {
                return this.mFirmwareVersion;
            }
            set
            {
                this.mFirmwareVersion = value;
            }
        }

        public string FirmwareIssue
        {
            get
            {
                return this.mFirmwareIssue;
            }
            set
            {
                this.mFirmwareIssue = value;
            }
        }

        public string DatasetIssue
        {
            get
            {
                return this.mDatasetIssue;
            }
            set
            {
                this.mDatasetIssue = value;
            }
        }

        public string Firmware
        {
            get
            {
                return this.mFirmware;
            }
            set
            {
                this.mFirmware = value;
            }
        }

        public string CountryCode
        {
            get
            {
                return this.mCountryCode;
            }
            set
            {
                this.mCountryCode = value;
            }
        }

        public string FileName
        {
            get
            {
                return this.mFileName;
            }
            set
            {
                this.mFileName = value;
            }
        }

        public string CurrencyName
        {
            get
            {
                return this.mCurrencyName;
            }
            set
            {
                this.mCurrencyName = value;
            }
        }

        public string CountryName
        {
            get
            {
                return this.mCountryName;
            }
            set
            {
                this.mCountryName = value;
            }
        }

        /// <summary>
        /// Opens the file twice: once here to copy every byte into FileData, and again in
        /// GetFileData to split it into blocks. Errors from File.Open, such as a missing file, pass
        /// to the caller.
        /// </summary>
        public void LoadDataset(string szDatasetlocation)
        {
            BinaryReader reader;
            int length;
            reader = new BinaryReader(File.Open(szDatasetlocation, FileMode.Open));
            length = ((int)reader.BaseStream.Length);
            this.mFileDataLength = length;
            this.mFileData = new byte[length];
            try
            {
                reader.Read(this.mFileData, 0, this.mFileDataLength);
                // FileName is set only when the read above completes without an
                // EndOfStreamException.
                this.mFileName = Path.GetFileName(szDatasetlocation);
            }
            catch (EndOfStreamException)
            {
            }
            finally
            {
                reader.Close();
            }
            // Must come before ParseDatasetFile, which relies on the device code and the info,
            // main and data blocks set here.
            this.GetFileData(szDatasetlocation);
            this.ParseDatasetFile();
        }

        /// <summary>
        /// Reads the blocks in file order. For devices other than SH3 and SH3_ST the order is
        /// header, RAM, info, checksum, restore, main, interface, EEPROM, data; for SH3 and SH3_ST
        /// it is header, RAM, checksum, main, EEPROM, data. The checksum, main, interface and
        /// EEPROM blocks are passed to DecryptFileBlock; the others are kept as read. Block sizes
        /// come from the current buffer lengths, so a second call on the same object uses the
        /// lengths left by the first.
        /// </summary>
        public void GetFileData(string szDatasetlocation)
        {
            byte[] key;
            BinaryReader reader;
            int fileLength;
            uint shiftIndex;
            int ramLength;
            int dataLength;
            byte[] checksumTemplate;
            DLLComs.MelmelinEnc enc;
            byte[] header;
            byte[] ram;
            byte[] info;
            byte[] checksum;
            byte[] main;
            byte[] interfaceBlock;
            byte[] eeprom;

            // dataset decryption key (placeholder values)
            key = new byte[0x10]
            {
                0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00,
                0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00
            };
            reader = new BinaryReader(File.Open(szDatasetlocation, FileMode.Open));
            fileLength = (int)reader.BaseStream.Length;
            enc = new DLLComs.MelmelinEnc();
            try
            {
                // A file shorter than the 128-byte header is rejected before any field is set from
                // it.
                header = reader.ReadBytes(0x80);
                if (header.Length < 0x80)
                {
                    throw new InvalidDataException("Dataset file header is truncated.");
                }
                this.mHdr = header;
                this.mDeviceCode = (DEVICE_CODE)header[5];
                ramLength = 0;
                shiftIndex = 0U;
                while (shiftIndex < 4U)
                {
                    // Builds the RAM length big-endian from header bytes 7 to 10, shifting by 24,
                    // 16, 8 and then 0. For example, bytes 00 00 12 34 give 0x1234, which is 4660.
                    // A top byte of 0x80 or more makes the int negative, and the check below
                    // rejects that.
                    ramLength = (this.mHdr[(int)shiftIndex + 7] << ((3 - (int)shiftIndex) << 3)) + ramLength;
                    shiftIndex += 1U;
                }
                // Keeps the RAM block within the bytes that follow the header, so the array
                // allocated below cannot exceed the file.
                if (ramLength < 0 || ramLength > fileLength - header.Length)
                {
                    throw new InvalidDataException("Dataset RAM block length is out of range.");
                }
                ram = new byte[ramLength];
                this.mRam = ram;
                reader.Read(ram, 0, ramLength);
                if (this.mDeviceCode != DEVICE_CODE.SH3 && this.mDeviceCode != DEVICE_CODE.SH3_ST)
                {
                    info = reader.ReadBytes(this.mInfo.Length);
                    this.mInfo = info;
                    checksumTemplate = this.mChecksum;
                    // For example, a 200000-byte file with a 4660-byte RAM block gives 200000 -
                    // 128 - 4660 - 4096 - 4096 - 4096 - 40960 = 141964.
                    dataLength = fileLength - this.mHdr.Length - this.mRam.Length - checksumTemplate.Length - this.mEEPROM.Length - info.Length - this.mRestore.Length;
                }
                else
                {
                    checksumTemplate = this.mChecksum;
                    // The SH3 layout has no info or restore block, so only the header, RAM,
                    // checksum and EEPROM lengths are taken off.
                    dataLength = fileLength - this.mHdr.Length - this.mRam.Length - checksumTemplate.Length - this.mEEPROM.Length;
                }
                // InvalidDataException is not caught by the handler below, so it leaves the method
                // once finally has closed the reader. An EndOfStreamException is swallowed, and
                // the blocks read up to that point are kept.
                if (dataLength < 0)
                {
                    throw new InvalidDataException("Dataset file is too short.");
                }
                // This array is only a size holder: its length tells the last ReadBytes how many
                // bytes to take.
                this.mData = new byte[dataLength];
                // The checksum is read before restore and main because that is its place in the
                // file; reading it later would misalign every following block.
                checksum = reader.ReadBytes(checksumTemplate.Length);
                this.mChecksum = checksum;
                // Each decrypted block gets the same key and its own length.
                enc.DecryptFileBlock(checksum, key, (uint)checksum.Length);
                if (this.mDeviceCode != DEVICE_CODE.SH3 && this.mDeviceCode != DEVICE_CODE.SH3_ST)
                {
                    // The restore block is stored as read and is not passed to DecryptFileBlock.
                    this.mRestore = reader.ReadBytes(this.mRestore.Length);
                }
                main = reader.ReadBytes(this.mMain.Length);
                this.mMain = main;
                enc.DecryptFileBlock(main, key, (uint)main.Length);
                if (this.mDeviceCode != DEVICE_CODE.SH3 && this.mDeviceCode != DEVICE_CODE.SH3_ST)
                {
                    interfaceBlock = reader.ReadBytes(this.mInterface.Length);
                    this.mInterface = interfaceBlock;
                    enc.DecryptFileBlock(interfaceBlock, key, (uint)interfaceBlock.Length);
                }
                eeprom = reader.ReadBytes(this.mEEPROM.Length);
                this.mEEPROM = eeprom;
                enc.DecryptFileBlock(eeprom, key, (uint)eeprom.Length);
                // ReadBytes returns fewer bytes when the stream ends first, so mData can be
                // shorter than dataLength.
                this.mData = reader.ReadBytes(this.mData.Length);
            }
            catch (EndOfStreamException)
            {
            }
            finally
            {
                reader.Close();
            }
        }

        /// <summary>
        /// Reads fixed-offset ASCII fields, with one character per byte. The name comes from
        /// FileData bytes 48 to 55 and the firmware from bytes 32 to 47. The rest depends on the
        /// device code: the info block for most devices, or marker searches in the main and data
        /// blocks for SH3 and SH3_ST. A FileData shorter than 56 bytes throws
        /// IndexOutOfRangeException in the first loop.
        /// </summary>
        public void ParseDatasetFile()
        {
            Encoding encoding;
            byte[] nameBytes;
            byte[] firmwareBytes;
            byte[] countryBytes;
            byte[] info;
            byte[] source;
            byte[] codeBytes;
            byte[] interfaceBytes;
            byte[] main;
            byte[] data;
            int index;
            int channel;
            int shift;
            int multiplier;
            int offset;
            int codeOffset;
            int interfaceCount;
            int interfaceIndex;
            int blockOffset;
            int searchLimit;
            int byteIndex;
            byte channelCount;

            encoding = Encoding.ASCII;
            nameBytes = new byte[8];
            index = 0;
            do
            {
                nameBytes[index] = this.mFileData[index + 48];
                index += 1;
            }
            while (index < 8);
            this.mName = encoding.GetString(nameBytes);
            firmwareBytes = new byte[0x10];
            index = 0;
            do
            {
                firmwareBytes[index] = this.mFileData[index + 32];
                index += 1;
            }
            while (index < 0x10);
            this.mFirmware = encoding.GetString(firmwareBytes);
            // The 8-character name and 16-character firmware strings always have enough length for
            // these substrings. For example, name "ABCDE_12" gives version "ABCDE" and issue "12";
            // the character at position 5 is skipped.
            this.mDatasetVersion = this.mName.Substring(0, 5);
            this.mDatasetIssue = this.mName.Substring(6, 2);
            this.mFirmwareIssue = this.mFirmware.Substring(6, 3);
            if (this.mDeviceCode != DEVICE_CODE.SH3 && this.mDeviceCode != DEVICE_CODE.SH3_ST)
            {
                countryBytes = new byte[3];
                index = 0;
                do
                {
                    // The country code is read from info bytes 35 to 37.
                    countryBytes[index] = this.mInfo[index + 35];
                    index += 1;
                }
                while (index < 3);
                this.mCountryCode = encoding.GetString(countryBytes);
                info = this.mInfo;
                // Info byte 41 holds the channel count. A count above the 24 channel slots is
                // rejected before any channel array is written.
                if (info[0x29] > this.mChannelValues.Length)
                {
                    throw new InvalidDataException("Dataset channel count is out of range.");
                }
                this.mHighestChannel = info[0x29];
                this.mValueMultiplier = 0;
                index = 0;
                multiplier = 0;
                // Builds the multiplier big-endian from info bytes 38 to 40, with shifts of 16, 8
                // and 0; the loop stops when shift reaches -8. For example, bytes 00 00 64 give
                // 100. The field is updated on every pass, so it holds the full value only after
                // the loop.
                shift = 0x10;
                do
                {
                    multiplier = (info[index + 38] << shift) + multiplier;
                    this.mValueMultiplier = multiplier;
                    index += 1;
                    shift -= 8;
                }
                while (shift > -8);
                // With a nonzero multiplier, each channel value is the single info byte at 42 +
                // channel. Only channels with a nonzero value are given the dataset country code;
                // zero-value channels keep their earlier code.
                if (multiplier > 0)
                {
                    channel = 0;
                    if (0 < this.mHighestChannel)
                    {
                        do
                        {
                            this.mChannelValues[channel] = this.mInfo[channel + 0x2a];
                            channel += 1;
                        }
                        while (channel < this.mHighestChannel);
                    }
                    channel = 0;
                    if (0 < this.mHighestChannel)
                    {
                        do
                        {
                            if (this.mChannelValues[channel] != 0)
                            {
                                this.mChannelCodes[channel] = this.mCountryCode;
                            }
                            channel += 1;
                        }
                        while (channel < this.mHighestChannel);
                    }
                }
                else
                {
                    // With a zero multiplier, each channel value is 4 bytes little-endian from
                    // FileData, starting at 0x263 and advancing 4 bytes per channel. For example,
                    // bytes 10 27 00 00 at 0x263 to 0x266 give 0x2710, which is 10000.
                    channel = 0;
                    if (0 < this.mHighestChannel)
                    {
                        offset = 0x265;
                        do
                        {
                            source = this.mFileData;
                            this.mChannelValues[channel] = ((source[offset + 1] * 0x100 + source[offset]) * 0x100 + source[offset - 1]) * 0x100 + source[offset - 2];
                            channel += 1;
                            offset += 4;
                        }
                        while (channel < this.mHighestChannel);
                    }
                    channel = 0;
                    if (0 < this.mHighestChannel)
                    {
                        // Each channel code is 3 info bytes, starting at 0x233 and following in
                        // channel order.
                        codeOffset = 0x233;
                        do
                        {
                            codeBytes = new byte[3];
                            byteIndex = 0;
                            do
                            {
                                codeBytes[byteIndex] = this.mInfo[codeOffset + byteIndex];
                                byteIndex += 1;
                            }
                            while (byteIndex < 3);
                            this.mChannelCodes[channel] = encoding.GetString(codeBytes);
                            channel += 1;
                            codeOffset += 3;
                        }
                        while (channel < this.mHighestChannel);
                    }
                }
                // The interface count is info byte 0xfd0 (4048), followed by 3-byte codes from
                // 4049. The check keeps the last code inside the info block, so a 4096-byte block
                // allows at most 15 interfaces.
                interfaceCount = this.mInfo[0xfd0];
                if (0xfd1 + interfaceCount * 3 > this.mInfo.Length)
                {
                    throw new InvalidDataException("Dataset interface count is out of range.");
                }
                this.mInterfaces = new string[interfaceCount];
                // One buffer is reused for every code; GetString builds a new string each time, so
                // the stored codes stay distinct.
                interfaceBytes = new byte[3];
                interfaceIndex = 0;
                if (0 < interfaceCount)
                {
                    offset = 0xfd1;
                    do
                    {
                        byteIndex = 0;
                        do
                        {
                            interfaceBytes[byteIndex] = this.mInfo[offset + byteIndex];
                            byteIndex += 1;
                        }
                        while (byteIndex < 3);
                        this.mInterfaces[interfaceIndex] = encoding.GetString(interfaceBytes);
                        offset += 3;
                        interfaceIndex += 1;
                    }
                    while (interfaceIndex < interfaceCount);
                }
            }
            else
            {
                // Looks in the main block for the first index where the byte is 5 and the bytes at
                // +5 and +6 are 0x44 and 0x53, checking indexes below 0xfff0. With no match,
                // blockOffset stays 0, which cannot be told apart from a match at index 0.
                blockOffset = 0;
                index = 0;
                main = this.mMain;
                do
                {
                    if (main[index] == 5 && main[index + 5] == 0x44 && main[index + 6] == 0x53)
                    {
                        blockOffset = index;
                        break;
                    }
                    index += 1;
                }
                while (index < 0xfff0);
                countryBytes = new byte[3];
                byteIndex = 0;
                // The country code is read from bytes 36 to 38 of the found block, or from
                // absolute offset 36 when no marker was found.
                offset = blockOffset + 36;
                do
                {
                    countryBytes[byteIndex] = this.mMain[offset + byteIndex];
                    byteIndex += 1;
                }
                while (byteIndex < 3);
                this.mCountryCode = encoding.GetString(countryBytes);
                // Channel data is parsed only when the marker was found past index 0; otherwise
                // the channel fields keep their earlier values.
                if (blockOffset > 0)
                {
                    // The channel count is at +78. Values are 2 bytes little-endian from +79, and
                    // codes are 3 bytes from +143. With at most 24 channels, the values end before
                    // +143, so the code-range check also covers the value bytes.
                    channelCount = this.mMain[blockOffset + 78];
                    if (channelCount > this.mChannelValues.Length || blockOffset + 143 + channelCount * 3 > this.mMain.Length)
                    {
                        throw new InvalidDataException("Dataset channel count is out of range.");
                    }
                    this.mHighestChannel = channelCount;
                    codeBytes = new byte[3];
                    channel = 0;
                    if (0 < channelCount)
                    {
                        offset = blockOffset + 79;
                        codeOffset = blockOffset + 143;
                        do
                        {
                            main = this.mMain;
                            // For example, bytes E8 03 at offset and offset+1 give 0x03E8, which
                            // is 1000.
                            this.mChannelValues[channel] = main[offset + 1] * 0x100 + main[offset];
                            offset += 2;
                            byteIndex = 0;
                            do
                            {
                                codeBytes[byteIndex] = this.mMain[codeOffset + byteIndex];
                                byteIndex += 1;
                            }
                            while (byteIndex < 3);
                            this.mChannelCodes[channel] = encoding.GetString(codeBytes);
                            channel += 1;
                            codeOffset += 3;
                        }
                        while (channel < this.mHighestChannel);
                    }
                }
                // Looks in the data block for the first run of bytes 0x53, 0x53, 0x50. When the
                // block has 3 bytes or fewer, there is no search. With no match, the count stays 0
                // and mInterfaces keeps its earlier value.
                blockOffset = 0;
                interfaceCount = 0;
                index = 0;
                data = this.mData;
                searchLimit = data.Length - 3;
                if (0 < searchLimit)
                {
                    do
                    {
                        if (data[index] == 0x53 && data[index + 1] == 0x53 && data[index + 2] == 0x50)
                        {
                            blockOffset = index;
                            if (index + 0xaffd >= data.Length)
                            {
                                throw new InvalidDataException("Dataset interface block is truncated.");
                            }
                            // The interface count is the byte 0xaffd past the match. The check
                            // just above keeps that byte inside the data block.
                            interfaceCount = data[index + 0xaffd];
                            this.mInterfaces = new string[interfaceCount];
                            break;
                        }
                        index += 1;
                    }
                    while (index < searchLimit);
                }
                interfaceBytes = new byte[3];
                interfaceIndex = 0;
                if (0 < interfaceCount)
                {
                    // Codes are read backwards from 0xaff0 past the match, 16 bytes apart. For
                    // example, a count of 2 reads codes at +0xaff0 and +0xafe0. Even 255 codes
                    // stay between the match and the count byte, so every read is in range.
                    offset = blockOffset + 0xaff0;
                    do
                    {
                        byteIndex = 0;
                        do
                        {
                            interfaceBytes[byteIndex] = this.mData[offset + byteIndex];
                            byteIndex += 1;
                        }
                        while (byteIndex < 3);
                        this.mInterfaces[interfaceIndex] = encoding.GetString(interfaceBytes);
                        interfaceIndex += 1;
                        offset -= 16;
                    }
                    while (interfaceIndex < interfaceCount);
                }
            }
        }

        /// <summary>
        /// Lists the distinct codes of channels 0 to HighestChannel-1 in first-seen order. For
        /// example, codes AAA, AAA, BBB give [AAA, BBB]. A channel without a code contributes the
        /// empty string, and an unloaded dataset gives an empty array.
        /// </summary>
        public string[] GetAllCountries()
        {
            string[] countries;
            int channel;
            int index;
            string code;
            bool found;
            countries = new string[0];
            channel = 0;
            if (0 < this.mHighestChannel)
            {
                do
                {
                    code = this.mChannelCodes[channel];
                    found = false;
                    index = 0;
                    while (index < countries.Length)
                    {
                        if (countries[index] == code)
                        {
                            found = true;
                            break;
                        }
                        index += 1;
                    }
                    if (!found)
                    {
                        Array.Resize(ref countries, countries.Length + 1);
                        countries[countries.Length - 1] = code;
                    }
                    channel += 1;
                }
                while (channel < this.mHighestChannel);
            }
            return countries;
        }

        /// <summary>
        /// Builds one "code value" string for each channel up to HighestChannel. For example, code
        /// AAA with value 5 gives "AAA 5".
        /// </summary>
        public string[] GetAllValues()
        {
            string[] values;
            int channel;
            string text;
            values = new string[0];
            channel = 0;
            if (0 < this.mHighestChannel)
            {
                do
                {
                    text = String.Format("{0} {1}", this.mChannelCodes[channel], this.mChannelValues[channel]);
                    Array.Resize(ref values, values.Length + 1);
                    // The array grows by one on every pass, so channel is always its last index.
                    values[channel] = text;
                    channel += 1;
                }
                while (channel < this.mHighestChannel);
            }
            return values;
        }
    }
}
