' Reads a device's dataset over SSP commands into byte buffers, decodes channel, ccTalk, MDB and
' pulse settings into ChannelData and DatasetData objects, and rebuilds an update image from the
' edited values. The calls must go in this order: GetDeviceDataset fills the buffers, ParseData
' decodes them, the Change methods and SwapChannels edit the decoded objects, and
' GenerateUpdateFile writes those edits back into the buffers. The raw buffers and the decoded
' objects are kept side by side, and every write-back patches fixed byte offsets and then
' recomputes the checksum of the section it touched. TotalBlocks and DoneBlocks report read
' progress in 128-byte blocks while the reads run.
Imports System.IO
Imports System.Text
Imports DLLDevice

Namespace ZALTARO_BLL

    Public Class OnDeviceDataset

        ''' <summary>
        ''' Stored big-endian in header bytes 11 to 14 as 00 20 00 00.
        ''' </summary>
        Private Const RAM_RUN_ADDRESS As UInt32 = &H200000

        ''' <summary>
        ''' Supplies both the SSP command channel and the BaseDeviceCode used for the header and the
        ''' icash checks.
        ''' </summary>
        Private _device As AttachedSSPDevice
        ''' <summary>
        ''' Set by GetDataSizes before any block is read; when every read succeeds, DoneBlocks ends
        ''' equal to it.
        ''' </summary>
        Private _totalBlocks As UInt32
        Private _doneBlocks As UInt32

        ''' <summary>
        ''' 128-byte header placed first in the update image; CreateHeader fills it and
        ''' CompleteHeader finishes it.
        ''' </summary>
        Private _headerData(127) As Byte
        Private _ramData As New List(Of Byte)
        ''' <summary>
        ''' EEPROM image, padded with zeros to 4096 bytes after it is read.
        ''' </summary>
        Private _eeData As New List(Of Byte)

        ''' <summary>
        ''' Raw dataset configuration block; the decoded fields live at fixed offsets inside it, and
        ''' its checksum is in bytes 3 and 4.
        ''' </summary>
        Private _datasetConfig As New List(Of Byte)
        ''' <summary>
        ''' Absolute device address of the dataset; the face table and QT offsets below are relative
        ''' to it.
        ''' </summary>
        Private _datasetOffset As UInt32
        Private _datasetConfigSize As UInt16

        Private _faceTableData As New List(Of Byte)
        Private _faceTableOffset As UInt32
        Private _faceTableSize As UInt32

        Private _qtData As New List(Of Byte)
        Private _qtOffset As UInt32
        ''' <summary>
        ''' Derived as _spfOffset minus _qtOffset, so the QT table is read up to the start of the
        ''' next section.
        ''' </summary>
        Private _qtSize As UInt32

        Private _spfOffset As UInt32

        ''' <summary>
        ''' Mirrors dataset byte 24, which GenerateUpdateFile sets to 1.
        ''' </summary>
        Private _userModified As Boolean
        Private _channelData As List(Of ChannelData)

        Private _datasetData As DatasetData

        Public ReadOnly Property DatasetData As DatasetData
            Get
                Return _datasetData
            End Get
        End Property

        Public ReadOnly Property ChannelData As List(Of ChannelData)
            Get
                Return Me._channelData
            End Get
        End Property

        Public ReadOnly Property TotalBlocks As UInt32
            Get
                Return Me._totalBlocks
            End Get
        End Property

        Public ReadOnly Property DoneBlocks As UInt32
            Get
                Return Me._doneBlocks
            End Get
        End Property

        Public Sub New(attachedDevice As AttachedSSPDevice)

            _device = attachedDevice
            _channelData = New List(Of ChannelData)

        End Sub

        ''' <summary>
        ''' Example: CCTDenomination 50, Multiplier 10 and Decimals 2 give 50 * 10 / 100 = 5. The
        ''' Double result is converted to UInt32 on return, so any fractional part is rounded away.
        ''' </summary>
        Public Function GetCCTRealValue(chData As ChannelData, cctData As DatasetData.CCTData) As UInt32

            Dim realValue As Double
            Dim denomintation As UInt32

            denomintation = chData.CCTDenomination
            realValue = denomintation * cctData.Multiplier / (10 ^ cctData.Decimals)
            Return realValue

        End Function

        ''' <summary>
        ''' Does a linear search on the current Channel number, not OriginalChannel, so after
        ''' SwapChannels an entry is found under its new number. Returns Nothing when no entry
        ''' matches.
        ''' </summary>
        Public Function GetChannelData(channel As Byte) As ChannelData

            Dim channelData As ChannelData = Nothing

            For Each ch As ChannelData In _channelData
                If ch.Channel = channel Then
                    channelData = ch
                    Exit For
                End If
            Next

            Return channelData

        End Function

        ''' <summary>
        ''' Returns False at the first failed step and leaves the buffers partly filled.
        ''' CreateHeader must follow GetDataSizes and the RAM read, because it uses the RAM length,
        ''' and CompleteHeader needs _spfOffset.
        ''' </summary>
        Public Function GetDeviceDataset() As Boolean

            If GetRAMDataFromFile() = False Then Return False
            ' Replaced before GetDataSizes because that step stores NumberOfFaces into it.
            _datasetData = New DatasetData

            If GetDataSizes() = False Then Return False

            CreateHeader()
            If GetEEPROMData() = False Then Return False
            If GetDatasetConfig() = False Then Return False
            If GetFaceTableData() = False Then Return False
            If GetQTTableData() = False Then Return False

            CompleteHeader()

            Return True

        End Function

        ''' <summary>
        ''' Must run only after GetDeviceDataset has succeeded, since every read here indexes the
        ''' filled buffers at fixed offsets. It rebuilds _channelData from scratch, so edits made
        ''' earlier are discarded.
        ''' </summary>
        Public Sub ParseData()

            Dim convRate As Integer
            Dim qtRecordLength As UInt32
            Dim qtRecord As Byte()

            _channelData.Clear()
            ' Any non-zero byte converts to True.
            _userModified = _datasetConfig.Item(24)

            _datasetData.HighPulse = _eeData.Item(12)
            _datasetData.LowPulse = _eeData.Item(13)
            _datasetData.PulseMultiplier = _eeData.Item(14)

            ' SSP conversion rate is only in 3 bytes so must read 3 bytes into 4 byte integer
            _datasetData.SSPMultiplier = 0
            For cI As Integer = 0 To 2
                ' The loop reads bytes 38 to 40 as a big-endian value. Example: bytes 00 01 F4
                ' give 0xF4 * 1 + 0x01 * 256 + 0 * 65536 = 500.
                _datasetData.SSPMultiplier += CUInt(_datasetConfig.Item(38 + (2 - cI)) * Math.Pow(2, cI * 8))
            Next

            _datasetData.SSPChannels = _datasetConfig.Item(41)

            convRate = VMShared.VM_Shared.VMUtils.CalculatedDenominationStarts(_datasetData.SSPChannels, 0)

            For cI As Integer = 0 To _datasetData.SSPChannels - 1
                Dim data As New ChannelData
                data.Channel = cI + 1
                data.OriginalChannel = data.Channel
                ' A non-zero multiplier selects the compact layout: one shared 3-letter country at
                ' 35 and a one-byte denomination per channel at 42. A zero multiplier selects the
                ' extended layout: a country per channel at 563 + 3*i and a 4-byte little-endian
                ' denomination starting at the offset returned for this channel count.
                If _datasetData.SSPMultiplier > 0 Then
                    data.Denomination = _datasetConfig.Item(42 + cI)
                    data.Country = Encoding.ASCII.GetString(_datasetConfig.ToArray, 35, 3)
                Else
                    data.Country = Encoding.ASCII.GetString(_datasetConfig.ToArray, 563 + (cI * 3), 3)
                    data.Denomination = BitConverter.ToUInt32(_datasetConfig.ToArray, convRate + (cI * 4))
                End If
                _channelData.Add(data)
            Next

            _channelData.OrderBy(Function(o) o.Channel)

            ' The UInt16 at QT offset 3 is the record length. Records start at offset 5, so face i
            ' begins at 5 + i * length; with length 32, face 2 begins at 69.
            qtRecordLength = BitConverter.ToUInt16(_qtData.ToArray, 3)

            For Each ch As ChannelData In _channelData

                For cI As Integer = 0 To _datasetData.NumberOfFaces - 1

                    qtRecord = _qtData.GetRange(5 + (cI * qtRecordLength), qtRecordLength).ToArray
                    ' Within a record, byte 14 is the channel, bytes 15 and 16 are the pulse count
                    ' and byte 18 is the inhibit flag, where 255 means inhibited. Only the first
                    ' record whose channel matches is used.
                    If qtRecord(14) = ch.Channel Then
                        ch.Pulses = BitConverter.ToUInt16(qtRecord, 15)
                        ch.Inhibited = If(qtRecord(18) = 255, True, False)
                        Exit For
                    End If

                Next

            Next

            _datasetData.CCTHighestChannel = _datasetConfig.Item(89)
            _datasetData.CCTNumberOfChannels = _datasetConfig.Item(90)

            _datasetData.CCTalkData.Clear()
            ' Countries sit at 91 + 2i, multipliers at 97 + 2i and decimals at 103 + i, so three
            ' entries fill bytes 91 to 105 just before the channel strings at 106.
            For cI As Integer = 0 To _datasetData.CCTNumberOfChannels - 1
                Dim country As String = Encoding.ASCII.GetString(_datasetConfig.ToArray, 91 + (cI * 2), 2)
                Dim multipler As UInt16 = BitConverter.ToUInt16(_datasetConfig.ToArray, 97 + (cI * 2))
                Dim decimals As Byte = _datasetConfig.Item(103 + cI)
                _datasetData.CCTalkData.Add(New DatasetData.CCTData(country, decimals, multipler))
            Next

            Dim cR As Integer = 0
            Do
                ' There are 16 records of 7 ASCII characters at 106 + 7 * cR, and record cR
                ' belongs to channel cR + 1. Example: "EU0050A" gives country "EU", denomination
                ' 50 and issue "A". Records whose first byte is 0 are skipped.
                Dim ccData As String = Encoding.ASCII.GetString(_datasetConfig.ToArray, 106 + (cR * 7), 7)
                Dim dataBytes As List(Of Byte) = Encoding.ASCII.GetBytes(ccData).ToList
                If dataBytes.Item(0) <> 0 Then
                    For Each ch As ChannelData In _channelData
                        If ch.Channel = (cR + 1) Then
                            ch.CCTCountry = ccData.Substring(0, 2)
                            ch.CCTDenomination = CUShort(ccData.Substring(2, 4))
                            ch.CCTIssue = ccData.Substring(6, 1)
                            Exit For
                        End If

                    Next
                End If
                cR += 1
            Loop While cR <= 15

            _datasetData.MDBCountry = 0
            For cI As Integer = 0 To 1
                ' Bytes 228 and 229 are read big-endian, 228 being the high byte; the MDB
                ' multiplier after them is read little-endian.
                _datasetData.MDBCountry += CUInt(_datasetConfig.Item(228 + (1 - cI)) * Math.Pow(2, cI * 8))
            Next
            _datasetData.MDBMultiplier = BitConverter.ToUInt16(_datasetConfig.ToArray, 230)
            _datasetData.MDBDecimal = _datasetConfig.Item(232)

            For cI As UShort = 0 To _channelData.Count - 1

            Next

            For cI As UShort = 0 To _channelData.Count - 1
            Next

            For cI As Integer = 0 To _datasetData.CCTNumberOfChannels - 1
            Next

            For Each ch As ChannelData In _channelData

            Next

        End Sub

        ''' <summary>
        ''' Must follow ParseData, and any edits, because the three Update steps patch values and
        ''' checksums into the buffers before they are joined. The image order is header, RAM file,
        ''' EEPROM, dataset config, face table and QT table.
        ''' </summary>
        Public Function GenerateUpdateFile() As Byte()

            ' Sets the byte that ParseData reads into HasUserModifiedData, and does so before
            ' UpdateDatasetData recomputes the dataset checksum so that the checksum covers it.
            _datasetConfig.Item(24) = 1

            UpdateEEPROMData()
            UpdateDatasetData()
            UpdateQuickTestTable()

            Dim returnData As New List(Of Byte)
            returnData.AddRange(_headerData)
            returnData.AddRange(_ramData)
            returnData.AddRange(_eeData)
            returnData.AddRange(_datasetConfig)
            returnData.AddRange(_faceTableData)
            returnData.AddRange(_qtData)

            Return returnData.ToArray

        End Function

        Public Function HasUserModifiedData() As Boolean

            Return _userModified

        End Function

        ''' <summary>
        ''' Copies the pulse settings into both the dataset config (236 to 238, with low and high in
        ''' the reverse order of the EEPROM) and EEPROM bytes 12 to 14. It then refreshes two
        ''' checksums, each stored little-endian.
        ''' </summary>
        Private Sub UpdateEEPROMData()

            Dim eepromSize As UInt16
            Dim eepromChecksum As UInt16
            Dim eepromChecksumPos As UInt16

            With _datasetData
                _datasetConfig(237) = .HighPulse
                _eeData(12) = .HighPulse
                _datasetConfig(236) = .LowPulse
                _eeData(13) = .LowPulse
                _datasetConfig(238) = .PulseMultiplier
                _eeData(14) = .PulseMultiplier
            End With

            eepromSize = BitConverter.ToUInt16(_eeData.ToArray, &H1)
            ' A zero length field on an icash device falls back to 128.
            If eepromSize = 0 AndAlso CommonMethods.IsDevice(_device.BaseDeviceCode, SharedEnums.ISDEVICE.icash) = True Then eepromSize = 128

            ' The first checksum starts at byte 5 with a length argument of eepromSize - 6, which
            ' is 122 when the size is 128. The result goes to bytes 3 and 4.
            eepromChecksum = ChecksumTools.CalculateChecksum(_eeData, 5, eepromSize - 5 - 1, UInt16.MaxValue)

            _eeData(3) = BitConverter.GetBytes(eepromChecksum)(0)
            _eeData(4) = BitConverter.GetBytes(eepromChecksum)(1)

            ' The UInt16 that follows the first section bounds the second checksum; on icash a
            ' zero value falls back to 448.
            eepromChecksumPos = BitConverter.ToUInt16(_eeData.ToArray, eepromSize + 1)
            If eepromChecksumPos = 0 AndAlso CommonMethods.IsDevice(_device.BaseDeviceCode, SharedEnums.ISDEVICE.icash) = True Then eepromChecksumPos = 448

            ' With size 128 and position 448, the second checksum starts at byte 134 with length
            ' 442 and is stored at bytes 131 and 132.
            eepromChecksum = ChecksumTools.CalculateChecksum(_eeData, eepromSize + &H6, eepromChecksumPos - 6, UInt16.MaxValue)

            _eeData(eepromSize + 3) = BitConverter.GetBytes(eepromChecksum)(0)
            _eeData(eepromSize + 4) = BitConverter.GetBytes(eepromChecksum)(1)

        End Sub

        ''' <summary>
        ''' Writes the MDB, ccTalk and SSP channel fields back to the offsets ParseData reads from,
        ''' then recomputes the dataset checksum over bytes from 5 onward into bytes 3 and 4. The
        ''' checksum step must stay last.
        ''' </summary>
        Private Sub UpdateDatasetData()

            Dim offsetVal As Byte()

            With _datasetData

                offsetVal = BitConverter.GetBytes(.MDBCountry)
                ' MDB country is written high byte first to match the big-endian read in
                ' ParseData.
                _datasetConfig(228) = offsetVal(1)
                _datasetConfig(229) = offsetVal(0)

                offsetVal = BitConverter.GetBytes(.MDBMultiplier)
                _datasetConfig(230) = offsetVal(0)
                _datasetConfig(231) = offsetVal(1)

                _datasetConfig(232) = .MDBDecimal
                _datasetConfig(89) = _datasetData.CCTHighestChannel
                _datasetConfig(90) = _datasetData.CCTNumberOfChannels

                For cI As Integer = 0 To _datasetData.CCTNumberOfChannels - 1
                    offsetVal = Encoding.ASCII.GetBytes(_datasetData.CCTalkData.Item(cI).Country)
                    _datasetConfig(91 + (cI * 2)) = offsetVal(0)
                    _datasetConfig(92 + (cI * 2)) = offsetVal(1)
                    offsetVal = BitConverter.GetBytes(_datasetData.CCTalkData.Item(cI).Multiplier)
                    _datasetConfig(97 + (cI * 2)) = offsetVal(0)
                    _datasetConfig(98 + (cI * 2)) = offsetVal(1)
                    _datasetConfig(103 + cI) = _datasetData.CCTalkData.Item(cI).Decimals
                Next

                ' Only channels 1 to 16 get a 7-byte ccTalk string at 106 + 7 * (channel - 1).
                ' GetCCTString must yield at least 7 ASCII bytes for the copy to succeed.
                For Each ch In _channelData
                    For cJ As Integer = 1 To 16
                        If ch.Channel = cJ Then
                            offsetVal = Encoding.ASCII.GetBytes(ch.GetCCTString)
                            For cK As Integer = 0 To 6
                                _datasetConfig(106 + ((cJ - 1) * 7) + cK) = offsetVal(cK)
                            Next

                            Exit For
                        End If
                    Next
                Next

                ' BitConverter gives little-endian bytes, so writing offsetVal(2 - cI) stores the
                ' low three bytes big-endian. The top byte is dropped, which is why
                ' ChangeSSPMultiplier caps the value at 16777215.
                offsetVal = BitConverter.GetBytes(.SSPMultiplier)
                For cI As Integer = 0 To 2
                    _datasetConfig(38 + cI) = offsetVal(2 - cI)
                Next

                _datasetConfig(41) = _datasetData.SSPChannels

                For Each ch As ChannelData In _channelData

                    ' Uses the current, possibly swapped, channel number, so a swapped channel's
                    ' values land in its destination slot.
                    Dim convChannel As Integer = ch.Channel - 1

                    ' Chooses the layout by the same rule ParseData uses. In the compact layout
                    ' each channel rewrites the shared country at 35, so the last channel in the
                    ' list decides it.
                    If _datasetData.SSPMultiplier > 0 Then
                        offsetVal = Encoding.ASCII.GetBytes(ch.Country)
                        For cI As Integer = 0 To 2
                            _datasetConfig(35 + cI) = offsetVal(cI)
                        Next
                        _datasetConfig(42 + convChannel) = CByte(ch.Denomination)
                    Else
                        offsetVal = Encoding.ASCII.GetBytes(ch.Country)
                        For cI As Integer = 0 To 2
                            _datasetConfig(563 + (convChannel * 3) + cI) = offsetVal(cI)
                        Next
                        offsetVal = BitConverter.GetBytes(ch.Denomination)
                        For cI As Integer = 0 To 3
                            _datasetConfig(VMShared.VM_Shared.VMUtils.CalculatedDenominationStarts(_datasetData.SSPChannels, 0) + (convChannel * 4) + cI) = offsetVal(cI)
                        Next
                    End If

                    ' Inhibit is also mirrored into bytes 58 to 73 for the first 16 channels;
                    ' higher extended channels only update the QT table.
                    If convChannel < 16 Then _datasetConfig(58 + convChannel) = If(ch.Inhibited = True, 255, 0)

                Next

            End With

            Dim datasetChecksum As UInt16 = ChecksumTools.CalculateChecksum(_datasetConfig, 5, _datasetConfigSize - 5, UInt16.MaxValue)

            _datasetConfig(3) = BitConverter.GetBytes(datasetChecksum)(0)
            _datasetConfig(4) = BitConverter.GetBytes(datasetChecksum)(1)

        End Sub

        ''' <summary>
        ''' Matches each face record to a channel by OriginalChannel and rewrites the record's
        ''' channel byte to the current number, which is how SwapChannels reaches the QT table.
        ''' Every record gets its checksum recomputed, including records with no matching channel.
        ''' </summary>
        Private Sub UpdateQuickTestTable()

            Dim recordLength As UInt16
            Dim recordOffset As Integer
            Dim originalChannelLoc As Integer
            Dim pulseLoc As Integer
            Dim inhiLoc As Integer
            Dim useChannel As ChannelData
            Dim offsetVal As Byte()
            Dim qtChecksum As UInt16

            recordLength = BitConverter.ToUInt16(_qtData.ToArray, 3)

            For cI As Integer = 0 To _datasetData.NumberOfFaces - 1

                recordOffset = 5 + (cI * recordLength)
                originalChannelLoc = recordOffset + 14
                pulseLoc = recordOffset + 15
                inhiLoc = recordOffset + 18

                useChannel = Nothing

                For Each ch As ChannelData In _channelData
                    If _qtData(originalChannelLoc) = ch.OriginalChannel Then
                        useChannel = ch
                        Exit For
                    End If
                Next

                If useChannel IsNot Nothing Then
                    _qtData(originalChannelLoc) = useChannel.Channel
                    offsetVal = BitConverter.GetBytes(useChannel.Pulses)
                    _qtData(pulseLoc) = offsetVal(0)
                    _qtData(pulseLoc + 1) = offsetVal(1)
                    _qtData(inhiLoc) = If(useChannel.Inhibited = True, 255, 0)
                End If

                ' Each record carries its own checksum in its first two bytes, computed over the
                ' record from byte 2 onward.
                qtChecksum = ChecksumTools.CalculateChecksum(_qtData, recordOffset + 2, recordLength - 2, UInt16.MaxValue)
                _qtData(recordOffset) = BitConverter.GetBytes(qtChecksum)(0)
                _qtData(recordOffset + 1) = BitConverter.GetBytes(qtChecksum)(1)

            Next


        End Sub

#Region "RAM File get"

        ''' <summary>
        ''' Loads the RAM image from the res folder under the application base directory. It returns
        ''' False when the name lookup gives the description of DEVICE_CODE 0 or when the file is
        ''' missing.
        ''' </summary>
        Private Function GetRAMDataFromFile() As Boolean

            Dim ramFilename As String = BLLUtils.GetRAM_fileName(_device.Device, True)

            If String.Equals(ramFilename, SharedUtils.[Shared].Utils.GetEnumDescription(0UI, GetType(SharedEnums.DEVICE_CODE))) = True Then Return False

            Dim path As String = IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "res", ramFilename)
            If IO.File.Exists(path) = False Then Return False

            Using aFile As IO.FileStream = New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)

                Dim bytesIn As Byte() = New Byte(aFile.Length - 1) {}
                ' Reads the whole file in one call into a buffer sized to the file length.
                aFile.Read(bytesIn, 0, aFile.Length)

                _ramData.Clear()
                _ramData.AddRange(bytesIn)

            End Using

            Return True

        End Function

#End Region

#Region "Get Dataset"

        ''' <summary>
        ''' Header layout: "MELMELIN" and version 1 at bytes 0 to 3, then the RAM length big-endian
        ''' at 7 to 10. For example, length 0x12345 is stored as 00 01 23 45. Byte 16 holds the XOR
        ''' of all RAM bytes, so the header must be rebuilt whenever the RAM data changes.
        ''' </summary>
        Private Sub CreateHeader()

            ' Bytes 4 to 6 hold fixed values around the device code in byte 5, and bytes 11 to 14
            ' hold RAM_RUN_ADDRESS big-endian. Bytes 17 onward stay zero until CompleteHeader
            ' runs.
            Dim headerChecksum As Byte

            For cI As Integer = 0 To 127
                _headerData(cI) = 0
            Next

            _headerData(0) = Asc("I")
            _headerData(1) = Asc("T")
            _headerData(2) = Asc("L")
            _headerData(3) = 1

            _headerData(4) = &H4
            _headerData(5) = _device.BaseDeviceCode
            _headerData(6) = &H30

            For cI As Integer = 0 To 3
                ' GetBytes returns little-endian bytes, so taking index 3 - cI writes them most
                ' significant first.
                _headerData(7 + cI) = BitConverter.GetBytes(_ramData.Count)(3 - cI)
            Next

            For cI As Integer = 0 To 3
                _headerData(11 + cI) = BitConverter.GetBytes(RAM_RUN_ADDRESS)(3 - cI)
            Next

            _headerData(15) = 0

            headerChecksum = 0

            For Each RB As Byte In _ramData
                headerChecksum = headerChecksum Xor RB
            Next

            _headerData(16) = headerChecksum

        End Sub

        ''' <summary>
        ''' Needs _spfOffset from GetDataSizes. Example: an spf offset of 0x3000 gives 0x4000,
        ''' stored at 17 to 20 as 00 00 40 00, and the block length 4096 is stored at 62 and 63 as
        ''' 10 00.
        ''' </summary>
        Private Sub CompleteHeader()

            Dim eepromAddress As UInt32
            Dim ibBlockLen As Byte()

            eepromAddress = _spfOffset + &H1000

            For cI As Integer = 0 To 3
                _headerData(17 + cI) = BitConverter.GetBytes(eepromAddress)(3 - cI)
            Next

            ibBlockLen = BitConverter.GetBytes(4096)

            _headerData(62) = ibBlockLen(1)
            _headerData(63) = ibBlockLen(0)

        End Sub

        ''' <summary>
        ''' Queries the dataset offset, then reads the dataset header at that address to obtain the
        ''' section offsets, sizes and face count, then reads the face table header for its size.
        ''' Any send failure or non-OK response returns False.
        ''' </summary>
        Private Function GetDataSizes() As Boolean

            With _device.Device
                .SSPCommand.CommandHeader = &H30
                .SSPCommand.ParameterLength = &H2
                .SSPCommand.ParameterData(0) = &H5
                .SSPCommand.ParameterData(1) = &H71
                If .SendCommand(.SSPCommand) = False OrElse .SSPCommand.GenericResponse <> DeviceCMD.SSPResponseEnum.CMD_OK Then
                    Return False
                Else
                    ' The offset arrives little-endian, but read addresses are sent big-endian in
                    ' parameter bytes 3 to 6.
                    _datasetOffset = BitConverter.ToUInt32(.SSPCommand.ResponseData, 0)

                    .SSPCommand.CommandHeader = &H30
                    .SSPCommand.ParameterLength = &H7
                    .SSPCommand.ParameterData(0) = &H5
                    .SSPCommand.ParameterData(1) = &H15
                    .SSPCommand.ParameterData(2) = &H1
                    For cI As Integer = 0 To 3
                        .SSPCommand.ParameterData(3 + cI) = BitConverter.GetBytes(_datasetOffset)(3 - cI)
                    Next

                    If .SendCommand(.SSPCommand) = False OrElse .SSPCommand.GenericResponse <> DeviceCMD.SSPResponseEnum.CMD_OK Then
                        Return False
                    Else
                        _datasetConfig.Clear()
                        _datasetConfigSize = BitConverter.ToUInt16(.SSPCommand.ResponseData, 1)
                        _faceTableOffset = BitConverter.ToUInt32(.SSPCommand.ResponseData, 7)
                        _qtOffset = BitConverter.ToUInt32(.SSPCommand.ResponseData, 11)
                        _spfOffset = BitConverter.ToUInt32(.SSPCommand.ResponseData, 15)
                        _datasetData.NumberOfFaces = .SSPCommand.ResponseData(19)

                        _qtSize = _spfOffset - _qtOffset

                        ' Reuses the read command from the previous step and changes only the
                        ' address bytes, so the earlier parameter bytes must stay as they were
                        ' set.
                        For cI As Integer = 0 To 3
                            .SSPCommand.ParameterData(3 + cI) = BitConverter.GetBytes(_datasetOffset + _faceTableOffset)(3 - cI)
                        Next

                        If .SendCommand(.SSPCommand) = False OrElse .SSPCommand.GenericResponse <> DeviceCMD.SSPResponseEnum.CMD_OK Then
                            Return False
                        Else
                            _faceTableSize = BitConverter.ToUInt16(.SSPCommand.ResponseData, 1)
                            'script_header
                            'script_eeprom
                            _totalBlocks = 0
                            ' Counts one block per 128 bytes, rounded up, for each section, plus 9
                            ' for the EEPROM reads. Example: sizes 600, 300 and 200 give 5 + 3 + 2
                            ' + 9 = 19.
                            _totalBlocks += Math.Ceiling(_datasetConfigSize / 128)
                            _totalBlocks += Math.Ceiling(_faceTableSize / 128)
                            _totalBlocks += Math.Ceiling(_qtSize / 128)
                            _totalBlocks += Math.Ceiling((10 - 1))
                        End If

                    End If

                End If

            End With

            Return True

        End Function

        ''' <summary>
        ''' Resets DoneBlocks, so progress restarts here. The first read counts as 2 blocks and
        ''' pages &amp;H18 to &amp;H1E add 7 more, which matches the 9 allowed in TotalBlocks.
        ''' </summary>
        Private Function GetEEPROMData() As Boolean

            Dim unknownBuffer As Byte()

            _doneBlocks = 0
            _eeData.Clear()

            With _device.Device
                .SSPCommand.CommandHeader = &H30
                .SSPCommand.ParameterLength = &H3
                .SSPCommand.ParameterData(0) = &H5
                .SSPCommand.ParameterData(1) = &H68
                .SSPCommand.ParameterData(2) = &HEF
                If .SendCommand(.SSPCommand) = False OrElse .SSPCommand.GenericResponse <> DeviceCMD.SSPResponseEnum.CMD_OK Then
                    Return False
                Else

                    ' Appends the whole response, as ResponseDataLength reports it, in the order
                    ' received.
                    For cI As Integer = 0 To .SSPCommand.ResponseDataLength - 1
                        _eeData.Add(.SSPCommand.ResponseData(cI))
                    Next
                    _doneBlocks += 2

                    .SSPCommand.CommandHeader = &H30
                    .SSPCommand.ParameterLength = &H4
                    .SSPCommand.ParameterData(0) = &H5
                    .SSPCommand.ParameterData(1) = &H6
                    .SSPCommand.ParameterData(2) = &H1
                    For cI As Integer = &H18 To &H1E
                        .SSPCommand.ParameterData(3) = cI
                        If .SendCommand(.SSPCommand) = False OrElse .SSPCommand.GenericResponse <> DeviceCMD.SSPResponseEnum.CMD_OK Then
                            Return False
                        Else
                            For oI As Integer = 0 To .SSPCommand.ResponseDataLength - 1
                                _eeData.Add(.SSPCommand.ResponseData(oI))
                            Next
                            _doneBlocks += 1
                        End If
                    Next

                End If

            End With

            'Fill remainder of array
            ReDim unknownBuffer(4096 - _eeData.Count - 1)
            For cI As Integer = 0 To unknownBuffer.Length - 1
                unknownBuffer(cI) = 0
            Next
            ' Pads the EEPROM image with zeros to 4096 bytes, the block length written by
            ' CompleteHeader.
            _eeData.AddRange(Enumerable.Repeat(Of Byte)(0, (4096 - _eeData.Count)))

            Return True

        End Function

        ''' <summary>
        ''' Reads the config block in 128-byte chunks from _datasetOffset and keeps only the first
        ''' _datasetConfigSize bytes. Example: a size of 300 takes three reads and keeps 44 bytes of
        ''' the last one.
        ''' </summary>
        Private Function GetDatasetConfig() As Boolean

            Dim memLoc As UInt32

            _datasetConfig.Clear()
            With _device.Device
                .SSPCommand.CommandHeader = &H30
                .SSPCommand.ParameterLength = &H7
                .SSPCommand.ParameterData(0) = &H5
                .SSPCommand.ParameterData(1) = &H15
                .SSPCommand.ParameterData(2) = &H1
                For cI As Integer = 0 To CInt(Math.Ceiling(_datasetConfigSize / 128) - 1)
                    memLoc = _datasetOffset + (cI * 128)
                    For cJ As Integer = 0 To 3
                        .SSPCommand.ParameterData(3 + cJ) = BitConverter.GetBytes(memLoc)(3 - cJ)
                    Next
                    If .SendCommand(.SSPCommand) = False OrElse .SSPCommand.GenericResponse <> DeviceCMD.SSPResponseEnum.CMD_OK Then
                        Return False
                    Else
                        For cJ As Integer = 0 To 127
                            If ((cI * 128) + cJ) < _datasetConfigSize Then
                                _datasetConfig.Add(.SSPCommand.ResponseData(cJ))
                            End If
                        Next
                        _doneBlocks += 1
                        ' Pauses 2 ms between block reads; the face table and QT reads do the
                        ' same.
                        System.Threading.Thread.Sleep(2)
                    End If
                Next

            End With

            ' Writes a copy of the raw config to datasetConfig.bin in the user's Personal folder,
            ' replacing any earlier copy.
            Using newFileOut As FileStream = New FileStream(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "datasetConfig.bin"), FileMode.Create)
                Using newFileOutWriter As BinaryWriter = New BinaryWriter(newFileOut)
                    newFileOutWriter.Write(_datasetConfig.ToArray)
                End Using
            End Using


            Return True

        End Function

        ''' <summary>
        ''' Uses the same chunked read as GetDatasetConfig, at _datasetOffset + _faceTableOffset and
        ''' limited to _faceTableSize bytes.
        ''' </summary>
        Private Function GetFaceTableData() As Boolean

            Dim memloc As UInt32

            _faceTableData.Clear()

            With _device.Device
                .SSPCommand.CommandHeader = &H30
                .SSPCommand.ParameterLength = &H7
                .SSPCommand.ParameterData(0) = &H5
                .SSPCommand.ParameterData(1) = &H15
                .SSPCommand.ParameterData(2) = &H1
                For cI As Integer = 0 To CInt(Math.Ceiling(_faceTableSize / 128) - 1)
                    memloc = _datasetOffset + _faceTableOffset + (cI * 128)
                    For cJ As Integer = 0 To 3
                        .SSPCommand.ParameterData(3 + cJ) = BitConverter.GetBytes(memloc)(3 - cJ)
                    Next
                    If .SendCommand(.SSPCommand) = False OrElse .SSPCommand.GenericResponse <> DeviceCMD.SSPResponseEnum.CMD_OK Then
                        Return False
                    Else
                        For cJ As Integer = 0 To 127
                            If ((cI * 128) + cJ) < _faceTableSize Then
                                _faceTableData.Add(.SSPCommand.ResponseData(cJ))
                            End If
                        Next
                        _doneBlocks += 1
                        System.Threading.Thread.Sleep(2)
                    End If
                Next
            End With

            Return True

        End Function

        ''' <summary>
        ''' Uses the same chunked read at _datasetOffset + _qtOffset and stops at _qtSize bytes.
        ''' </summary>
        Private Function GetQTTableData() As Boolean

            Dim memloc As UInt32

            _qtData.Clear()

            With _device.Device
                .SSPCommand.CommandHeader = &H30
                .SSPCommand.ParameterLength = &H7
                .SSPCommand.ParameterData(0) = &H5
                .SSPCommand.ParameterData(1) = &H15
                .SSPCommand.ParameterData(2) = &H1
                For cI As Integer = 0 To CInt(Math.Ceiling(_qtSize / 128) - 1)
                    memloc = _datasetOffset + _qtOffset + (cI * 128)
                    For cJ As Integer = 0 To 3
                        .SSPCommand.ParameterData(3 + cJ) = BitConverter.GetBytes(memloc)(3 - cJ)
                    Next
                    If .SendCommand(.SSPCommand) = False OrElse .SSPCommand.GenericResponse <> DeviceCMD.SSPResponseEnum.CMD_OK Then
                        Return False
                    Else
                        For cJ As Integer = 0 To 127
                            If ((cI * 128) + cJ) < _qtSize Then
                                _qtData.Add(.SSPCommand.ResponseData(cJ))
                            End If
                        Next
                        _doneBlocks += 1
                        System.Threading.Thread.Sleep(2)
                    End If
                Next
            End With

            Return True

        End Function

#End Region

        ''' <summary>
        ''' The limit is 24 in the extended layout and 16 otherwise. Only the upper bound is
        ''' checked.
        ''' </summary>
        Private Function CheckValidChannel(channel As Byte, Optional extended As Boolean = False) As Boolean

            If extended = True Then
                If channel > 24 Then Return False
            Else
                If channel > 16 Then Return False
            End If

            Return True

        End Function

        Public Function ChangeChannelCountry(channel As Byte, newCountry As String) As Boolean

            Dim extended As Boolean

            ' A zero SSP multiplier means the extended layout, which allows up to 24 channels; the
            ' same rule is used in every Change method and in SwapChannels.
            extended = (_datasetData.SSPMultiplier = 0)

            If CheckValidChannel(channel, extended) = False Then Return False

            ' A channel that passes the bounds check but has no entry makes GetChannelData return
            ' Nothing, and the method then returns False.
            Dim chData As ChannelData = GetChannelData(channel)
            If chData Is Nothing Then Return False
            chData.Country = newCountry

            Return True

        End Function

        Public Function ChangeChannelInhibit(channel As Byte, newInhibit As Boolean) As Boolean

            Dim extended As Boolean

            extended = (_datasetData.SSPMultiplier = 0)

            If CheckValidChannel(channel, extended) = False Then Return False
            Dim chData As ChannelData = GetChannelData(channel)
            If chData Is Nothing Then Return False
            chData.Inhibited = newInhibit

            Return True

        End Function

        Public Function ChangeChannelValue(channel As Byte, newValue As UInt32) As Boolean

            Dim extended As Boolean

            extended = (_datasetData.SSPMultiplier = 0)

            If CheckValidChannel(channel, extended) = False Then Return False

            ' In the compact layout the denomination is stored in one byte at 42 + channel - 1, so
            ' values above 255 are rejected.
            If extended = False AndAlso newValue > 255 Then Return False
            Dim chData As ChannelData = GetChannelData(channel)
            If chData Is Nothing Then Return False
            chData.Denomination = newValue

            Return True

        End Function

        ''' <summary>
        ''' The new pulse count reaches the device only through the QT records, which
        ''' UpdateQuickTestTable finds by OriginalChannel.
        ''' </summary>
        Public Function ChangeChannelPulse(channel As Byte, newPulses As UInt16) As Boolean

            Dim extended As Boolean

            extended = (_datasetData.SSPMultiplier = 0)

            If CheckValidChannel(channel, extended) = False Then Return False
            Dim chData As ChannelData = GetChannelData(channel)
            If chData Is Nothing Then Return False
            chData.Pulses = newPulses

            Return True

        End Function

        ''' <summary>
        ''' The pulse settings written by these three setters go to both the EEPROM and the dataset
        ''' config in UpdateEEPROMData.
        ''' </summary>
        Public Function ChangePulseHigh(pHighVal As Byte) As Boolean

            _datasetData.HighPulse = pHighVal

            Return True

        End Function

        Public Function ChangePulseLow(pLowVal As Byte) As Boolean

            _datasetData.LowPulse = pLowVal

            Return True

        End Function

        Public Function ChangePulseMultiplier(pMultiVal As Byte) As Boolean

            _datasetData.PulseMultiplier = pMultiVal

            Return True

        End Function

        ''' <summary>
        ''' A zero multiplier selects the extended layout, so this refuses to switch a dataset read
        ''' in that layout. The limit 16777215 is the largest value that fits in the three stored
        ''' bytes.
        ''' </summary>
        Public Function ChangeSSPMultiplier(mulVal As UInt32) As Boolean

            If _datasetData.SSPMultiplier = 0 Then Return False
            If mulVal > 16777215 Then Return False
            _datasetData.SSPMultiplier = mulVal

            Return True

        End Function

        ''' <summary>
        ''' Renumbers the source entry only; OriginalChannel is kept so the QT records can still be
        ''' matched. An invalid destination or a missing source makes the call do nothing.
        ''' </summary>
        Public Sub SwapChannels(sourceChannel As Byte, destinationChannel As Byte)

            Dim sourceData As ChannelData
            Dim extended As Boolean

            extended = (_datasetData.SSPMultiplier = 0)

            If CheckValidChannel(destinationChannel, extended) = False Then Return

            sourceData = GetChannelData(sourceChannel)
            If sourceData Is Nothing Then Return
            sourceData.Channel = destinationChannel

            ' Raises the SSP channel count written to dataset byte 41 so that it covers the new
            ' number.
            If destinationChannel > _datasetData.SSPChannels Then _datasetData.SSPChannels = destinationChannel

        End Sub

        ''' <summary>
        ''' Updates only the first entry with a matching country; an unknown country changes
        ''' nothing. The new value is written back at 97 + 2i by UpdateDatasetData.
        ''' </summary>
        Public Sub ChangeCCTMultiplier(country As String, newMultipler As UInt16)

            For Each cctEntry As DatasetData.CCTData In _datasetData.CCTalkData
                If cctEntry.Country = country Then
                    cctEntry.Multiplier = newMultipler
                    Exit For
                End If
            Next

        End Sub

        ''' <summary>
        ''' Matches countries the same way as ChangeCCTMultiplier; the decimals are written back at
        ''' 103 + i.
        ''' </summary>
        Public Sub ChangeccTalkDecimals(country As String, newDecimals As Byte)

            For Each cctEntry As DatasetData.CCTData In _datasetData.CCTalkData
                If cctEntry.Country = country Then
                    cctEntry.Decimals = newDecimals
                    Exit For
                End If
            Next

        End Sub

        ''' <summary>
        ''' The country code is stored in two bytes, so CUShort rejects values above 65535 by
        ''' raising an overflow rather than returning False.
        ''' </summary>
        Public Function ChangeMDBCountryCode(countryCode As UInt32) As Boolean

            _datasetData.MDBCountry = CUShort(countryCode)

            Return True

        End Function

        Public Function ChangeMDBDecimals(decimalPlaces As Byte) As Boolean

            _datasetData.MDBDecimal = decimalPlaces

            Return True

        End Function

        ''' <summary>
        ''' The multiplier is written back little-endian at dataset bytes 230 and 231.
        ''' </summary>
        Public Function ChangeMDBValueMultiplier(multiVal As UInt32) As Boolean

            _datasetData.MDBMultiplier = multiVal

            Return True

        End Function

    End Class

End Namespace
