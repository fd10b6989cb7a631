' Reads a note validator's dataset over SSP in 128-byte blocks, combines it with a RAM image file
' from disk, and rebuilds the whole set as an update file. GetDeviceDataset fills the raw byte
' lists, and ParseData unpacks them into ChannelData and DatasetData objects. The Change methods
' edit only those objects. GenerateUpdateFile writes the objects back into the raw bytes,
' recomputes every checksum and concatenates the blocks. Calls must come in that order, since each
' stage reads state left by the previous one. TotalBlocks and DoneBlocks let a caller show
' download progress.
Imports SSPComs

Partial Public Class OnDeviceDataset
    Private Const RAM_RUN_ADDRESS As UInteger = &H200000
    Private _device As AttachedSSPDevice
    ''' <summary>
    ''' Set by GetDataSizes before any bulk read and compared against _doneBlocks, which the
    ''' download steps increment once per block read.
    ''' </summary>
    Private _totalBlocks As UInteger = 0
    Private _doneBlocks As UInteger = 0

    ' Live data stored on the class from the download from the attached ssp device - used to make the update file originally downloaded from the machine 
    Private _headerData(127) As Byte
    ''' <summary>
    ''' Bytes of the RAM image file read from the application's res folder, copied unchanged into
    ''' the update file.
    ''' </summary>
    Private _ramData As New List(Of Byte)
    Private _eeData As New List(Of Byte)
    Private _datasetConfig As New List(Of Byte)
    ''' <summary>
    ''' Device address of the dataset; the face table and quick-test offsets below are relative to
    ''' it.
    ''' </summary>
    Private _datasetOffset As UInteger = 0
    ''' <summary>
    ''' Number of bytes actually kept from the dataset reads, and the range the dataset checksum is
    ''' computed over.
    ''' </summary>
    Private _datasetConfigSize As UShort = 0
    Private _faceTableData As New List(Of Byte)
    Private _faceTableOffset As UInteger = 0
    Private _faceTableSize As UInteger = 0
    Private _qtData As New List(Of Byte)
    Private _qtOffset As UInteger = 0
    ''' <summary>
    ''' Derived as _spfOffset minus _qtOffset, so the quick-test table is taken to end where the
    ''' setup parameters begin.
    ''' </summary>
    Private _qtSize As UInteger = 0
    ''' <summary>
    ''' Relative offset of the setup parameters; CompleteHeader uses it to write the total size into
    ''' the header.
    ''' </summary>
    Private _spfOffset As UInteger = 0
    ' End of live data

    ' Parsed data form the live data in a manner to aid user modification (a different arrangement from live data and in easily modifiable objects)
    Private _userModified As Boolean = False
    ''' <summary>
    ''' One entry per SSP channel, built by ParseData; Channel may be renumbered by SwapChannels
    ''' while OriginalChannel keeps the number the data was parsed from.
    ''' </summary>
    Private _channelData As List(Of ChannelData)
    Private _datasetData As DatasetData
    ' End of parsed data

    Public ReadOnly Property DatasetData As DatasetData
        Get
            Return _datasetData
        End Get
    End Property

    Public ReadOnly Property ChannelData As List(Of ChannelData)
        Get
            Return _channelData
        End Get
    End Property

    Public ReadOnly Property TotalBlocks As UInteger
        Get
            Return _totalBlocks
        End Get
    End Property

    Public ReadOnly Property DoneBlocks As UInteger
        Get
            Return _doneBlocks
        End Get
    End Property

    ''' <summary>
    ''' _datasetData stays Nothing until GetDeviceDataset runs, so ParseData and the Change methods
    ''' must not be called before a successful download.
    ''' </summary>
    Public Sub New(attachedDevice As AttachedSSPDevice)
        _device = attachedDevice
        _channelData = New List(Of ChannelData)
    End Sub

    ''' <summary>
    ''' Scales the ccTalk denomination by the country multiplier and divides by a power of ten; for
    ''' denomination 5, multiplier 100 and 2 decimals this gives 500 / 100 = 5. The quotient is a
    ''' Double and is converted back to UInteger on return.
    ''' </summary>
    Public Function GetCCTRealValue(chData As ChannelData, cctData As DatasetData.CCTData) As UInteger
        Return CUInt(chData.CCTDenomination) * CUInt(cctData.Multiplier) / (10 ^ cctData.Decimals)
    End Function

    ''' <summary>
    ''' Matches on the current Channel number rather than OriginalChannel and returns the first
    ''' match, or Nothing if there is none; the Change methods use the result directly, so the
    ''' channel must exist.
    ''' </summary>
    Public Function GetChannelData(ByVal channel As Byte) As ChannelData
        Dim returnChannel As ChannelData = Nothing

        For Each ch In _channelData
            If ch.Channel = channel Then
                returnChannel = ch
                Exit For
            End If
        Next

        Return returnChannel
    End Function

    ''' <summary>
    ''' Stops at the first failing step and returns False. DatasetData is created before
    ''' GetDataSizes because that step stores NumberOfFaces on it. GetEEPROMData must run before the
    ''' other reads because it resets DoneBlocks. CompleteHeader runs last because it needs
    ''' _spfOffset.
    ''' </summary>
    Public Function GetDeviceDataset() As Boolean
        If Not GetRAMDataFromFile() Then Return False

        _datasetData = New DatasetData
        If Not GetDataSizes() Then Return False
        CreateHeader()

        If Not GetEEPROMData() Then Return False

        If Not GetDatasetConfig() Then Return False

        If Not GetFaceTableData() Then Return False

        If Not GetQTTableData() Then Return False

        CompleteHeader()

        Return True
    End Function

    Public Sub ParseData()
        _channelData.Clear()
        ' Byte 24 of the dataset is the modified flag that GenerateUpdateFile sets to 1.
        _userModified = _datasetConfig(24)

        _datasetData.HighPulse = _eeData(12)
        _datasetData.LowPulse = _eeData(13)
        _datasetData.PulseMultiplier = _eeData(14)

        ' Build the mutipler
        _datasetData.SSPMultiplier = 0
        ' The multiplier is three bytes at 38 to 40, most significant first; bytes 00 01 02 give
        ' 0*65536 + 1*256 + 2 = 258.
        For i As Integer = 0 To 2
            _datasetData.SSPMultiplier = _datasetData.SSPMultiplier + (_datasetConfig(38 + (2 - i)) * 2 ^ (i * 8))
        Next

        _datasetData.SSPChannels = _datasetConfig(41)
        ' Start of the four-byte value table used when the multiplier is zero; its position
        ' depends on the channel count.
        Dim channelValueOffset As Integer = LocalSSPDevice.Utils.CalculatedDenominationStarts(_datasetData.SSPChannels, 0)
        For i = 0 To _datasetData.SSPChannels - 1
            Dim chData As New ChannelData
            chData.Channel = i + 1
            chData.OriginalChannel = chData.Channel
            ' A non-zero multiplier selects the compact layout: one denomination byte per channel
            ' at 42 onward and one country at 35 to 37 shared by all channels. Zero selects the
            ' extended layout: a three-character country per channel from 563 and a four-byte
            ' little-endian value per channel.
            If _datasetData.SSPMultiplier > 0 Then
                chData.Denomination = _datasetConfig(42 + i)
                chData.Country = System.Text.Encoding.ASCII.GetString(_datasetConfig.ToArray, 35, 3)
            Else
                chData.Country = System.Text.Encoding.ASCII.GetString(_datasetConfig.ToArray, 563 + (i * 3), 3)
                chData.Denomination = BitConverter.ToUInt32(_datasetConfig.ToArray, channelValueOffset + (i * 4))
            End If

            _channelData.Add(chData)
        Next
        _channelData.OrderBy(Function(o) o.Channel)

        ' Quick-test records start at byte 5 and are qtBlockSize bytes long. Inside each record,
        ' byte 14 is the channel, bytes 15 and 16 the pulse count and byte 18 the inhibit flag.
        ' The first record that matches a channel wins, and a channel with no record keeps its
        ' default pulses and inhibit.
        Dim qtBlockSize As UInteger = BitConverter.ToUInt16(_qtData.ToArray, 3) ' WARNING: QT size read as 2 bytes not one as in the database!
        For Each qtChannel In _channelData
            For j As Integer = 0 To _datasetData.NumberOfFaces - 1
                Dim faceData() As Byte = _qtData.GetRange(5 + j * qtBlockSize, qtBlockSize).ToArray
                If faceData(14) = qtChannel.Channel Then
                    qtChannel.Pulses = BitConverter.ToUInt16(faceData, 15)
                    qtChannel.Inhibited = If(faceData(18) = 0, False, True)
                    Exit For
                End If
            Next
        Next

        ' The ccTalk country table has room for three entries: countries at 91 to 96, multipliers
        ' at 97 to 102 and decimals at 103 to 105, ending where the channel strings begin at 106.
        _datasetData.CCTHighestChannel = _datasetConfig(89)
        _datasetData.CCTNumberOfChannels = _datasetConfig(90)
        _datasetData.CCTalkData.Clear()
        For cctChannels As Integer = 0 To _datasetData.CCTNumberOfChannels - 1
            Dim country As String = System.Text.Encoding.ASCII.GetString(_datasetConfig.ToArray, 91 + cctChannels * 2, 2)
            Dim multiplier As UShort = BitConverter.ToUInt16(_datasetConfig.ToArray, 97 + cctChannels * 2)
            Dim decimals As Byte = _datasetConfig(103 + cctChannels)
            _datasetData.CCTalkData.Add(New DatasetData.CCTData(country, decimals, multiplier))
        Next

        ' Sixteen fixed seven-character slots from byte 106 hold a two-letter country, a
        ' four-digit denomination and a one-character issue; "EU0005A" would give country "EU",
        ' denomination 5 and issue "A". Channels above 16 get no ccTalk data.
        For chn As Integer = 0 To 15
            Dim chString As String = System.Text.Encoding.ASCII.GetString(_datasetConfig.ToArray, 106 + chn * 7, 7)
            For Each chData In _channelData
                If chData.Channel = chn + 1 Then
                    chData.CCTCountry = chString.Substring(0, 2)
                    chData.CCTDenomination = CUShort(chString.Substring(2, 4))
                    chData.CCTIssue = chString.Substring(6, 1)
                    Exit For
                End If
            Next
        Next

        ' MDB data
        _datasetData.MDBCountry = 0
        ' The MDB country code is two bytes stored most significant first at 228 and 229, while
        ' the multiplier at 230 and 231 is little-endian; UpdateDatasetData mirrors both byte
        ' orders.
        For i = 0 To 1
            _datasetData.MDBCountry = _datasetData.MDBCountry + (_datasetConfig(228 + (1 - i)) * 2 ^ (i * 8))
        Next
        _datasetData.MDBMultiplier = BitConverter.ToUInt16(_datasetConfig.ToArray, 230)
        _datasetData.MDBDecimal = _datasetConfig(232)

    End Sub

    ''' <summary>
    ''' The modified flag is set before UpdateDatasetData so that the dataset checksum covers it.
    ''' Blocks are joined as header, RAM image, EEPROM, dataset config, face table and quick-test
    ''' table, and the face table passes through unchanged. _userModified is not updated here; it
    ''' changes only when ParseData reads byte 24 again.
    ''' </summary>
    Public Function GenerateUpdateFile() As Byte()
        _datasetConfig(24) = 1
        UpdateEEPROMData()
        UpdateDatasetData()
        UpdateQuickTestTable()

        Dim returnBytes As New List(Of Byte)
        returnBytes.AddRange(_headerData)
        returnBytes.AddRange(_ramData)
        returnBytes.AddRange(_eeData)
        returnBytes.AddRange(_datasetConfig)
        returnBytes.AddRange(_faceTableData)
        returnBytes.AddRange(_qtData)

        Return returnBytes.ToArray
    End Function

    Public Function HasUserModifiedData() As Boolean
        Return _userModified
    End Function

    ''' <summary>
    ''' Pulse settings are written both to the dataset config (low at 236, high at 237, multiplier
    ''' at 238) and to EEPROM bytes 12 to 14, so both copies agree.
    ''' </summary>
    Private Sub UpdateEEPROMData()
        With _datasetData
            _datasetConfig(237) = .HighPulse
            _eeData(12) = .HighPulse
            _datasetConfig(236) = .LowPulse
            _eeData(13) = .LowPulse
            _datasetConfig(238) = .PulseMultiplier
            _eeData(14) = .PulseMultiplier
        End With

        ' Correct the checksum for EE block
        Dim eeBlockSize As UShort = BitConverter.ToUInt16(_eeData.ToArray(), 1)
        ' The EE block length is little-endian at bytes 1 and 2, and its checksum is stored
        ' little-endian at 3 and 4. The checksum covers the data after the five-byte header and is
        ' seeded with &HFFFF.
        Dim eeDataChecksum As UShort = ChecksumTools.CalculateChecksum(_eeData, 5, eeBlockSize - 5 - 1, &HFFFF)
        _eeData(3) = BitConverter.GetBytes(eeDataChecksum)(0)
        _eeData(4) = BitConverter.GetBytes(eeDataChecksum)(1)

        ' Correct the checksum for Setup Parameters
        Dim spfBlockSize As UShort = BitConverter.ToUInt16(_eeData.ToArray(), eeBlockSize + 1)
        ' The setup-parameter block follows at offset eeBlockSize with the same length and
        ' checksum positions, but its checksummed range begins six bytes in.
        Dim spfChecksum As UShort = ChecksumTools.CalculateChecksum(_eeData, eeBlockSize + 6, spfBlockSize - 6, &HFFFF)
        _eeData(eeBlockSize + 3) = BitConverter.GetBytes(spfChecksum)(0)
        _eeData(eeBlockSize + 4) = BitConverter.GetBytes(spfChecksum)(1)
    End Sub

    ''' <summary>
    ''' Reverses ParseData, writing every edited field back to its byte position in the dataset
    ''' config, then recomputes the dataset checksum last so it covers all changes.
    ''' </summary>
    Private Sub UpdateDatasetData()
        With _datasetData
            Dim byteArray() As Byte

            ' Only the low two bytes of the MDB country reach the dataset, written high byte
            ' first; any higher bits are dropped.
            byteArray = BitConverter.GetBytes(.MDBCountry)
            _datasetConfig(228) = byteArray(1)
            _datasetConfig(229) = byteArray(0)
            byteArray = BitConverter.GetBytes(.MDBMultiplier)
            _datasetConfig(230) = byteArray(0)
            _datasetConfig(231) = byteArray(1)
            _datasetConfig(232) = .MDBDecimal

            _datasetConfig(89) = _datasetData.CCTHighestChannel
            _datasetConfig(90) = _datasetData.CCTNumberOfChannels
            For i As Integer = 0 To _datasetData.CCTNumberOfChannels - 1
                byteArray = System.Text.Encoding.ASCII.GetBytes(_datasetData.CCTalkData(i).Country)
                _datasetConfig(91 + (i * 2)) = byteArray(0)
                _datasetConfig(91 + (i * 2) + 1) = byteArray(1)
                byteArray = BitConverter.GetBytes(_datasetData.CCTalkData(i).Multiplier)
                _datasetConfig(97 + (i * 2)) = byteArray(0)
                _datasetConfig(97 + (i * 2) + 1) = byteArray(1)
                _datasetConfig(103 + i) = _datasetData.CCTalkData(i).Decimals
            Next

            ' Each channel's seven-byte ccTalk string goes into the slot for its current number,
            ' so a swapped channel moves to its new slot. GetCCTString must yield exactly seven
            ' ASCII characters for the copy loop.
            For Each chData In _channelData
                For i As Integer = 1 To 16
                    If chData.Channel = i Then
                        Dim chString As String = chData.GetCCTString
                        byteArray = System.Text.Encoding.ASCII.GetBytes(chString)
                        For chReplace As Integer = 0 To 6
                            _datasetConfig(106 + ((i - 1) * 7) + chReplace) = byteArray(chReplace)
                        Next
                        Exit For
                    End If
                Next
            Next

            ' Only the low three bytes are written, most significant first; ChangeSSPMultiplier
            ' caps values at 16777215, the largest three-byte number.
            byteArray = BitConverter.GetBytes(_datasetData.SSPMultiplier)
            For i As Integer = 0 To 2
                _datasetConfig(38 + i) = byteArray(2 - i)
            Next
            _datasetConfig(41) = _datasetData.SSPChannels

            ' Positions come from the channel's current number. In the compact layout every
            ' channel writes the shared country at 35 to 37, so the last channel in the list sets
            ' it.
            For Each channel In _channelData
                Dim ind As Integer = channel.Channel - 1
                If _datasetData.SSPMultiplier > 0 Then
                    byteArray = System.Text.Encoding.ASCII.GetBytes(channel.Country)
                    For i As Integer = 0 To 2
                        _datasetConfig(35 + i) = byteArray(i)
                    Next
                    _datasetConfig(42 + ind) = channel.Denomination
                Else
                    byteArray = System.Text.Encoding.ASCII.GetBytes(channel.Country)
                    For i As Integer = 0 To 2
                        _datasetConfig(563 + (ind * 3) + i) = byteArray(i)
                    Next
                    byteArray = BitConverter.GetBytes(channel.Denomination)
                    For i As Integer = 0 To 3
                        _datasetConfig(LocalSSPDevice.Utils.CalculatedDenominationStarts(_datasetData.SSPChannels, 0) + (ind * 4) + i) = byteArray(i)
                    Next
                End If
                ' Inhibit bytes exist only for channels 1 to 16 at 58 to 73. CByte(Not False) is
                ' 255 and CByte(Not True) is 0, so an enabled channel stores 255 and an inhibited
                ' one stores 0.
                If ind < 16 Then
                    _datasetConfig(58 + ind) = CByte(Not channel.Inhibited)
                End If
            Next

            ' Correct the checksum for dataset information
            Dim configSize As UShort = _datasetConfigSize
            ' Covers everything after the five-byte header across the stored config size and is
            ' stored little-endian at bytes 3 and 4, so it must follow every other write to
            ' _datasetConfig.
            Dim configChecksum As UShort = ChecksumTools.CalculateChecksum(_datasetConfig, 5, configSize - 5, &HFFFF)
            _datasetConfig(3) = BitConverter.GetBytes(configChecksum)(0)
            _datasetConfig(4) = BitConverter.GetBytes(configChecksum)(1)
        End With
    End Sub

    ''' <summary>
    ''' Records are matched on OriginalChannel because the stored channel byte still holds the
    ''' parsed number. A match rewrites the channel byte to the new number along with pulses and
    ''' inhibit. Every record's two-byte checksum is then recomputed over the rest of the record,
    ''' whether or not it changed.
    ''' </summary>
    Private Sub UpdateQuickTestTable()
        Dim qtBlockSize As UShort = BitConverter.ToUInt16(_qtData.ToArray(), 3)
        For i As Integer = 0 To _datasetData.NumberOfFaces - 1
            Dim blockStart As Integer = 5 + (i * qtBlockSize)
            Dim channelIndex As Integer = blockStart + 14
            Dim chData As ChannelData = Nothing
            For Each qtChannel In _channelData
                If _qtData(channelIndex) = qtChannel.OriginalChannel Then
                    chData = qtChannel
                    Exit For
                End If
            Next

            Dim pulseIndex As Integer = blockStart + 15
            Dim inhibitIndex As Integer = blockStart + 18

            If chData IsNot Nothing Then
                _qtData(channelIndex) = chData.Channel
                Dim bytes() As Byte = BitConverter.GetBytes(chData.Pulses)
                _qtData(pulseIndex) = bytes(0)
                _qtData(pulseIndex + 1) = bytes(1)
                _qtData(inhibitIndex) = If(chData.Inhibited, 1, 0)
            End If

            Dim checksum As UShort = ChecksumTools.CalculateChecksum(_qtData, blockStart + 2, qtBlockSize - 2, &HFFFF)
            _qtData(blockStart) = BitConverter.GetBytes(checksum)(0)
            _qtData(blockStart + 1) = BitConverter.GetBytes(checksum)(1)
        Next
    End Sub
#Region "Device Download Functions"
    ''' <summary>
    ''' The file name depends on the attached device type. When Utils returns the description of
    ''' DEVICE_CODE.UNKNOWN_DEVICE there is no image, and False stops the download before any device
    ''' traffic.
    ''' </summary>
    Private Function GetRAMDataFromFile() As Boolean
        Dim ramFileName As String = LocalSSPDevice.Utils.GetRAM_fileName(_device.SSPDevice, True)
        If String.Equals(ramFileName, LocalSSPDevice.Utils.GetEnumDescription(DEVICE_CODE.UNKNOWN_DEVICE, GetType(DEVICE_CODE))) Then Return False
        Dim ramPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "res", ramFileName)
        If Not IO.File.Exists(ramPath) Then Return False

        Using fileStream As New IO.FileStream(ramPath, IO.FileMode.Open)
            Dim returnBytes(fileStream.Length - 1) As Byte
            fileStream.Read(returnBytes, 0, fileStream.Length)

            _ramData.Clear()
            _ramData.AddRange(returnBytes)
        End Using

        Return True
    End Function

    ''' <summary>
    ''' The first command returns the dataset address as a little-endian UInt32. The second reads
    ''' the first 128-byte block at that address, whose header gives the config size, the relative
    ''' offsets and the face count. The third reuses the second's parameters with only the address
    ''' changed, to read the face table size.
    ''' </summary>
    Private Function GetDataSizes() As Boolean
        With _device.SSPDevice
            .SspCommand.CommandHeader = &H30
            .SspCommand.ParameterLength = 2
            .SspCommand.ParameterData(0) = 5
            .SspCommand.ParameterData(1) = &H71
            If Not .SendCommand(.SspCommand) Then Return False
            If Not .SspCommand.GenericResponse = 240 Then Return False

            _datasetOffset = BitConverter.ToUInt32(.SspCommand.ResponseData, 0)

            .SspCommand.CommandHeader = &H30
            .SspCommand.ParameterLength = 7
            .SspCommand.ParameterData(0) = 5
            .SspCommand.ParameterData(1) = &H15
            .SspCommand.ParameterData(2) = 1
            For i As Integer = 0 To 3
                ' Addresses are sent most significant byte first, so &H00012345 becomes 00 01 23
                ' 45.
                .SspCommand.ParameterData(3 + i) = BitConverter.GetBytes(_datasetOffset)(3 - i)
            Next
            If Not .SendCommand(.SspCommand) Then Return False
            If Not .SspCommand.GenericResponse = 240 Then Return False

            ' Get blocksizes
            _datasetConfig.Clear()
            _datasetConfigSize = BitConverter.ToUInt16(.SspCommand.ResponseData, 1)
            _faceTableOffset = BitConverter.ToUInt32(.SspCommand.ResponseData, 7)
            _qtOffset = BitConverter.ToUInt32(.SspCommand.ResponseData, 11)
            _spfOffset = BitConverter.ToUInt32(.SspCommand.ResponseData, 15)
            _datasetData.NumberOfFaces = .SspCommand.ResponseData(19)
            _qtSize = _spfOffset - _qtOffset

            'Get face table size
            For i As Integer = 0 To 3
                .SspCommand.ParameterData(3 + i) = BitConverter.GetBytes(_datasetOffset + _faceTableOffset)(3 - i)
            Next
            If Not .SendCommand(.SspCommand) Then Return False
            If Not .SspCommand.GenericResponse = 240 Then Return False

            _faceTableSize = BitConverter.ToUInt16(.SspCommand.ResponseData, 1)

            ' Calculate total
            _totalBlocks = 0
            ' Each region counts one block per 128 bytes rounded up, plus 9 for the EEPROM reads.
            ' Sizes of 600, 300 and 1000 bytes give 5 + 3 + 8 + 9 = 25.
            _totalBlocks += Math.Ceiling(_datasetConfigSize / 128)
            _totalBlocks += Math.Ceiling(_faceTableSize / 128)
            _totalBlocks += Math.Ceiling(_qtSize / 128)
            _totalBlocks += 9
        End With

        Return True
    End Function

    ''' <summary>
    ''' The first response counts as two blocks and the seven reads for indices 24 to 30 count one
    ''' each, totalling the 9 added in GetDataSizes.
    ''' </summary>
    Private Function GetEEPROMData() As Boolean
        _doneBlocks = 0
        _eeData.Clear()
        With _device.SSPDevice
            .SspCommand.CommandHeader = &H30
            .SspCommand.ParameterLength = 3
            .SspCommand.ParameterData(0) = 5
            .SspCommand.ParameterData(1) = &H68
            .SspCommand.ParameterData(2) = &HEF
            If Not .SendCommand(.SspCommand) Then Return False
            If Not .SspCommand.GenericResponse = 240 Then Return False

            For i As Integer = 0 To .SspCommand.ResponseDataLength - 1
                _eeData.Add(.SspCommand.ResponseData(i))
            Next
            _doneBlocks += 2

            .SspCommand.CommandHeader = &H30
            .SspCommand.ParameterLength = 4
            .SspCommand.ParameterData(0) = 5
            .SspCommand.ParameterData(1) = 6
            .SspCommand.ParameterData(2) = 1

            For i As Integer = 24 To 30
                .SspCommand.ParameterData(3) = i
                If Not .SendCommand(.SspCommand) Then Return False
                If Not .SspCommand.GenericResponse = 240 Then Return False
                For j As Integer = 0 To .SspCommand.ResponseDataLength - 1
                    _eeData.Add(.SspCommand.ResponseData(j))
                Next
                _doneBlocks += 1
            Next

        End With

        ' Pads the EEPROM image with zeros to a fixed 4096 bytes, the setup size CompleteHeader
        ' records in the header.
        _eeData.AddRange(Enumerable.Repeat(CType(0, Byte), 4096 - _eeData.Count))
        Return True
    End Function

    ''' <summary>
    ''' Reads whole 128-byte blocks and keeps only the first _datasetConfigSize bytes. A size of 300
    ''' needs 3 reads, and the last read keeps 44 bytes. A 2 ms pause follows each read.
    ''' </summary>
    Private Function GetDatasetConfig() As Boolean
        _datasetConfig.Clear()

        With _device.SSPDevice
            .SspCommand.CommandHeader = &H30
            .SspCommand.ParameterLength = 7
            .SspCommand.ParameterData(0) = 5
            .SspCommand.ParameterData(1) = &H15
            .SspCommand.ParameterData(2) = 1

            For i As Integer = 0 To CByte(Math.Ceiling(_datasetConfigSize / 128)) - 1
                Dim address As UInteger = _datasetOffset + (i * 128)
                For j As Integer = 0 To 3
                    .SspCommand.ParameterData(3 + j) = BitConverter.GetBytes(address)(3 - j)
                Next

                If Not .SendCommand(.SspCommand) Then Return False
                If Not .SspCommand.GenericResponse = 240 Then Return False

                For j As Integer = 0 To 127
                    If (i * 128) + j < _datasetConfigSize Then
                        _datasetConfig.Add(.SspCommand.ResponseData(j))
                    End If
                Next
                _doneBlocks += 1
                System.Threading.Thread.Sleep(2)
            Next
        End With

        ' Writes a copy of the downloaded config to datasetConfig.bin in the user's Documents
        ' folder, replacing any earlier file.
        Using fileStream As New IO.FileStream(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "datasetConfig.bin"), IO.FileMode.Create)
            Using binWriter As New IO.BinaryWriter(fileStream)
                binWriter.Write(_datasetConfig.ToArray)
            End Using
        End Using

        Return True
    End Function

    ''' <summary>
    ''' Reads from the face table's absolute address, the dataset address plus the face table
    ''' offset, and trims the last block to _faceTableSize.
    ''' </summary>
    Private Function GetFaceTableData() As Boolean
        _faceTableData.Clear()

        With _device.SSPDevice
            .SspCommand.CommandHeader = &H30
            .SspCommand.ParameterLength = 7
            .SspCommand.ParameterData(0) = 5
            .SspCommand.ParameterData(1) = &H15
            .SspCommand.ParameterData(2) = 1

            For i As Integer = 0 To CByte(Math.Ceiling(_faceTableSize / 128)) - 1
                Dim address As UInteger = _datasetOffset + _faceTableOffset + (i * 128)
                For j As Integer = 0 To 3
                    .SspCommand.ParameterData(3 + j) = BitConverter.GetBytes(address)(3 - j)
                Next

                If Not .SendCommand(.SspCommand) Then Return False
                If Not .SspCommand.GenericResponse = 240 Then Return False

                For j As Integer = 0 To 127
                    If (i * 128) + j < _faceTableSize Then
                        _faceTableData.Add(.SspCommand.ResponseData(j))
                    End If
                Next
                _doneBlocks += 1
                System.Threading.Thread.Sleep(2)
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Reads from the dataset address plus the quick-test offset, and trims the last block to
    ''' _qtSize.
    ''' </summary>
    Private Function GetQTTableData() As Boolean
        _qtData.Clear()

        With _device.SSPDevice
            .SspCommand.CommandHeader = &H30
            .SspCommand.ParameterLength = 7
            .SspCommand.ParameterData(0) = 5
            .SspCommand.ParameterData(1) = &H15
            .SspCommand.ParameterData(2) = 1

            For i As Integer = 0 To Math.Ceiling(_qtSize / 128) - 1
                Dim address As UInteger = _datasetOffset + _qtOffset + (i * 128)
                For j As Integer = 0 To 3
                    .SspCommand.ParameterData(3 + j) = BitConverter.GetBytes(address)(3 - j)
                Next

                If Not .SendCommand(.SspCommand) Then Return False
                If Not .SspCommand.GenericResponse = 240 Then Return False

                For j As Integer = 0 To 127
                    If (i * 128) + j < _qtSize Then
                        _qtData.Add(.SspCommand.ResponseData(j))
                    End If
                Next
                _doneBlocks += 1
                System.Threading.Thread.Sleep(2)
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Header bytes 17 to 20 hold the setup offset plus the 4096-byte EEPROM image, most
    ''' significant first. Bytes 62 and 63 hold 4096 itself, so they receive &amp;H10 then &amp;H00.
    ''' </summary>
    Private Sub CompleteHeader()
        Dim spfSize As UInteger = _spfOffset + 4096
        For i As Integer = 0 To 3
            _headerData(17 + i) = BitConverter.GetBytes(spfSize)(3 - i)
        Next

        Dim spfSizeBytes() As Byte = BitConverter.GetBytes(4096)
        _headerData(62) = spfSizeBytes(1)
        _headerData(63) = spfSizeBytes(0)
    End Sub

#End Region

#Region "Change Dataset Data"
    ''' <summary>
    ''' Checks only the upper bound: 16 channels in the compact layout, 24 in the extended one.
    ''' </summary>
    Private Function CheckValidChannel(channel As Byte, Optional ByVal extended As Boolean = False) As Boolean
        If extended AndAlso channel > 24 Then
            Return False
        ElseIf Not extended AndAlso channel > 16 Then
            Return False
        End If

        Return True
    End Function

    Public Function ChangeChannelCountry(channel As Byte, newCountry As String) As Boolean

        ' A zero SSP multiplier marks the extended layout, the same test ParseData uses.
        Dim isExtended As Boolean = _datasetData.SSPMultiplier = 0
        If Not CheckValidChannel(channel, isExtended) Then Return False

        GetChannelData(channel).Country = newCountry
        Return True
    End Function

    Public Function ChangeChannelInhibit(channel As Byte, newInhibit As Boolean) As Boolean
        Dim isExtended As Boolean = _datasetData.SSPMultiplier = 0
        If Not CheckValidChannel(channel, isExtended) Then Return False

        GetChannelData(channel).Inhibited = newInhibit
        Return True
    End Function

    Public Function ChangeChannelValue(ByVal channel As Byte, ByVal newValue As UInteger) As Boolean
        Dim isExtended As Boolean = _datasetData.SSPMultiplier = 0
        If Not CheckValidChannel(channel, isExtended) Then Return False

        ' In the compact layout each denomination is a single byte at 42 onward, so values above
        ' 255 cannot be stored.
        If Not isExtended AndAlso newValue > 255 Then Return False

        GetChannelData(channel).Denomination = newValue
        Return True
    End Function

    Public Function ChangeChannelPulse(channel As Byte, newPulses As UShort) As Boolean
        Dim isExtended As Boolean = _datasetData.SSPMultiplier = 0
        If Not CheckValidChannel(channel, isExtended) Then Return False

        GetChannelData(channel).Pulses = newPulses
        Return True
    End Function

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
    ''' A zero multiplier selects the extended layout, so a dataset in that layout is left unchanged
    ''' and no value can switch layouts. The cap keeps the value within three bytes.
    ''' </summary>
    Public Function ChangeSSPMultiplier(mulVal As UInteger) As Boolean
        If _datasetData.SSPMultiplier = 0 OrElse mulVal > 16777215 Then Return False
        _datasetData.SSPMultiplier = mulVal

        Return True
    End Function

    ''' <summary>
    ''' Renumbers the source channel and, if the destination lies beyond the current count, raises
    ''' SSPChannels so UpdateDatasetData writes the larger count to byte 41.
    ''' </summary>
    Public Sub SwapChannels(ByVal sourceChannel As Byte, ByVal destinationChannel As Byte)
        Dim isExtended As Boolean = _datasetData.SSPMultiplier = 0
        If Not CheckValidChannel(destinationChannel, isExtended) Then Return

        GetChannelData(sourceChannel).Channel = destinationChannel
        If destinationChannel > _datasetData.SSPChannels Then _datasetData.SSPChannels = destinationChannel
    End Sub

    ''' <summary>
    ''' Updates the first ccTalk entry whose country matches and does nothing if none matches.
    ''' </summary>
    Public Sub ChangeCCTMultiplier(country As String, newMultipler As UInt16)
        For Each cctData In _datasetData.CCTalkData
            If cctData.Country = country Then
                cctData.Multiplier = newMultipler
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same first-match lookup by country as ChangeCCTMultiplier.
    ''' </summary>
    Public Sub ChangeccTalkDecimals(country As String, newDecimals As Byte)
        For Each cctData In _datasetData.CCTalkData
            If cctData.Country = country Then
                cctData.Decimals = newDecimals
                Return
            End If
        Next
    End Sub

    Public Function ChangeMDBCountryCode(countryCode As UInteger) As Boolean
        ' Stored as given; UpdateDatasetData keeps only the low two bytes.
        _datasetData.MDBCountry = countryCode
        Return True
    End Function

    Public Function ChangeMDBDecimals(decimalPlaces As Byte) As Boolean
        _datasetData.MDBDecimal = decimalPlaces
        Return True
    End Function

    Public Function ChangeMDBValueMultiplier(multiVal As UInteger) As Boolean
        _datasetData.MDBMultiplier = multiVal
        Return True
    End Function
#End Region

End Class
