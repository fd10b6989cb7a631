' Builds an in-memory image of a validator's update file and lets callers edit the channel,
' ccTalk, MDB and pulse settings inside it. GatherCurrentDatasetInformation reads a RAM image from
' disk and several blocks from the attached device, concatenates them behind a 128-byte header and
' records where each block starts. LoadDataFromTempFile then clones that image into a working copy
' and parses its fields into the private arrays exposed by the properties. Each Change method
' writes both the parsed field and the matching bytes of the working copy, then sets the
' user-modified marker. GetAsUpdateFile recomputes the block checksums over the working copy and
' exports it, so calls must run in order: gather, load, edit, export.
Imports System.Globalization
Imports System.IO
Imports SSPValManagerLogic.ZALTARO_BLL
Imports System.Text
Imports DLLDevice
Imports SharedEnumsComs

Namespace ZALTARO_BLL
Public Class ModifyFile

    ''' <summary>
    ''' Unedited image assembled by GatherCurrentDatasetInformation; LoadDataFromTempFile parses
    ''' from it and reseeds the working copy from it, so edits never touch it.
    ''' </summary>
    Private m_FileDataCopy As Byte()
    ''' <summary>
    ''' Working copy that every Change method writes into and that ChecksumifyModdedData and
    ''' GetAsUpdateFile finalise.
    ''' </summary>
    Private m_ModdedFileDataCopy As Byte()

    ''' <summary>
    ''' Per-channel arrays are indexed by zero-based channel, while quick-test records store channel
    ''' numbers one-based, so channel index 3 appears as 4 in a record.
    ''' </summary>
    Private m_ChannelPulses(0 To 15) As UInt16
    Private m_ChannelSSPDenominations(0 To 15) As UInt32
    Private m_ChannelInhibitSettings(0 To 15) As Byte
    Private m_ChannelCountryCodes(0 To 15) As String
    ''' <summary>
    ''' 24-bit value; when nonzero the image is read as one-byte per-channel values at dataset
    ''' offset 42 with a single country code, when zero as four-byte values with per-channel country
    ''' codes further into the block.
    ''' </summary>
    Private m_SSPDenominationMulti As UInt32

    Private m_ccTalkNumberOfCountries As Byte
    Private m_ccTalkCountries(0 To 2) As String
    Private m_ccTalkDenominationMulti(0 To 2) As UInt16
    Private m_ccTalkDecimalPlaces(0 To 2) As Byte
    Private m_ccTalkCurrencyStrings(0 To 15) As String

    Private m_MdbCountryCode As UInt16
    Private m_MdbValueMultiplier As Int32
    Private m_MdbDecimalPlaces As Int32

    Private m_HighPulse As Byte
    Private m_LowPulse As Byte
    Private m_MultiPulse As Byte

    Private m_interfaces As List(Of String)


    ''' <summary>
    ''' Byte offsets into the assembled image: header, RAM image, the 4096-byte panel buffer, then
    ''' the three blocks read from device EEPROM. m_StartOfEEPROM points at the panel buffer,
    ''' m_StartOfDataset at the block read at the EEPROM base address, m_StartOfFacenames at the
    ''' block read via its dataset offset, and m_StartOfQuickTest at the quick-test block; every
    ''' field offset used in this class is relative to one of these.
    ''' </summary>
    Private m_StartOfRam As UInt32
    Private m_StartOfEEPROM As UInt32
    Private m_StartOfDataset As UInt32
    Private m_StartOfFacenames As UInt32
    Private m_StartOfQuickTest As UInt32

    ''' <summary>
    ''' The array properties return the internal arrays themselves, so a caller writing into them
    ''' changes this object's state without touching the image bytes.
    ''' </summary>
    Public ReadOnly Property ChannelPulses As UInt16()
        Get
            Return m_ChannelPulses
        End Get
    End Property

    Public ReadOnly Property ChannelSSPDenominations As UInt32()
        Get
            Return m_ChannelSSPDenominations
        End Get
    End Property

    Public ReadOnly Property ChannelInhibitSettings As Byte()
        Get
            Return m_ChannelInhibitSettings
        End Get
    End Property

    Public ReadOnly Property ChannelCountryCodes As String()
        Get
            Return m_ChannelCountryCodes
        End Get
    End Property

    Public ReadOnly Property SSPDenominationMulti As UInt32
        Get
            Return m_SSPDenominationMulti
        End Get
    End Property

    Public ReadOnly Property ccTalkNumberOfCountries As Byte
        Get
            Return m_ccTalkNumberOfCountries
        End Get
    End Property

    Public ReadOnly Property ccTalkCountries As String()
        Get
            Return m_ccTalkCountries
        End Get
    End Property

    Public ReadOnly Property ccTalkDenominationMultis As UInt16()
        Get
            Return m_ccTalkDenominationMulti
        End Get
    End Property

    Public ReadOnly Property ccTalkDecimalPlaces As Byte()
        Get
            Return m_ccTalkDecimalPlaces
        End Get
    End Property

    Public ReadOnly Property ccTalkCurrencyStrings As String()
        Get
            Return m_ccTalkCurrencyStrings
        End Get
    End Property

    Public ReadOnly Property MDBCountryCode As UInt16
        Get
            Return m_MdbCountryCode
        End Get
    End Property

    Public ReadOnly Property MDBValueMultiplier As Int32
        Get
            Return m_MdbValueMultiplier
        End Get
    End Property

    Public ReadOnly Property MDBDecimalPlaces As Int32
        Get
            Return m_MdbDecimalPlaces
        End Get
    End Property

    Public ReadOnly Property HighPulse As Byte
        Get
            Return m_HighPulse
        End Get
    End Property

    Public ReadOnly Property LowPulse As Byte
        Get
            Return m_LowPulse
        End Get
    End Property

    Public ReadOnly Property MultiPulse As Byte
        Get
            Return m_MultiPulse
        End Get
    End Property

    ''' <summary>
    ''' Empty until LoadDataFromTempFile runs; its checksums are only current after
    ''' ChecksumifyModdedData.
    ''' </summary>
    Public ReadOnly Property ModdedDataFile As Byte()
        Get
            Return m_ModdedFileDataCopy
        End Get
    End Property

    Public ReadOnly Property Interfaces As List(Of String)
        Get
            Return m_interfaces
        End Get
    End Property

    ''' <summary>
    ''' Starts with empty images so ModdedDataFile returns an empty array rather than Nothing before
    ''' any data is gathered.
    ''' </summary>
    Public Sub New()

        m_FileDataCopy = New Byte() {}
        m_ModdedFileDataCopy = New Byte() {}

        m_interfaces = New List(Of String)
    End Sub

    ''' <summary>
    ''' Returns False if the RAM file is missing or any device read fails. Device reads reuse the
    ''' single shared SSPCommand object, so each step rewrites its header, length and parameters
    ''' before sending.
    ''' </summary>
    Public Function GatherCurrentDatasetInformation(attachedDevice As AttachedSSPDevice) As Boolean

        ' Header layout built here: 'ITL', version byte 1, packet count 4, device code, then
        ' lengths and addresses in big-endian order at fixed byte positions; unset bytes stay
        ' zero.
        Dim UFHeader(128 - 1) As Byte

        UFHeader(0) = Asc("I")
        UFHeader(1) = Asc("T")
        UFHeader(2) = Asc("L")
        UFHeader(3) = 1
        UFHeader(4) = 4      '4 packets- ram, EEPROM, Dataset, 

        UFHeader(5) = attachedDevice.Device.BaseDeviceCode
        UFHeader(6) = &H30   'Char 0

        Dim ConnectedDevice = attachedDevice.Device

        Dim RamUpdateData As Byte()

        Dim FS As FileStream
        ' The RAM image path is relative to the application base directory.
        Dim ramFileName = "res\" & BLLUtils.GetRAM_fileName(attachedDevice.Device, True)
        If File.Exists(AppDomain.CurrentDomain.BaseDirectory() & ramFileName) Then
            FS = New FileStream(AppDomain.CurrentDomain.BaseDirectory() & ramFileName, FileMode.Open)
            ReDim RamUpdateData(0 To FS.Length - 1)
            FS.Read(RamUpdateData, 0, FS.Length)
            FS.Close()
        Else
            Return False
        End If


        Dim RamLength As UInt32 = RamUpdateData.Length

        'ram length is bytes 7-10 (4bytes in length LSB to MSB)

        For i = 0 To 3
            ' GetBytes is little-endian on the usual hosts, so indexing 3 - i writes the most
            ' significant byte first: a length of &H00012345 becomes 00 01 23 45 in bytes 7-10.
            UFHeader(7 + i) = BitConverter.GetBytes(RamLength)(3 - i)
        Next

        'ram address is bytes 11-14 (4 bytes 2097152 (&H200000))
        For i = 0 To 3
            ' Same ordering for the load address, so bytes 11-14 become 00 20 00 00.
            UFHeader(11 + i) = BitConverter.GetBytes(2097152)(3 - i)
        Next

        ' Byte 16 holds the XOR of every RAM byte; an empty RAM file gives 0.
        Dim ramcrcExpected As Byte = 0
        For Each b In RamUpdateData
            ramcrcExpected = ramcrcExpected Xor b
        Next

        UFHeader(16) = ramcrcExpected

        'Now get the panel and facepanel information..

        'Read the Panel00 information byte by byte...

        Dim panelinfo(4096 - 1) As Byte
        ' The panel buffer is always 4096 bytes: 128 bytes from this read, then seven 64-byte
        ' packets at offsets 128-575; the rest stays zero but is still exported.
        Dim PanelInfoValue = ConnectedDevice.ReadDataEXP(104)


        Dim ParsedPanelinfo = CType(PanelInfoValue, KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()))

        ' Any non-OK reply aborts with False; no field of this object has been assigned yet, since
        ' all state is set only after every read succeeds.
        If ParsedPanelinfo.Key <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
            Return False
        End If

        With ParsedPanelinfo.Value
            For i = 0 To 127
                panelinfo(i) = .GetValue(i)
            Next
        End With

        'setup the final commands to run (dataset version and eeprom address
        ConnectedDevice.SSPCommand.CommandHeader = &H30
        ConnectedDevice.SSPCommand.ParameterLength = 4
        ConnectedDevice.SSPCommand.ParameterData(0) = 5    'channel
        ConnectedDevice.SSPCommand.ParameterData(1) = 6    'char
        ConnectedDevice.SSPCommand.ParameterData(2) = 1    'file


        Dim PanelPacketNo As Byte = 0


        For packet As Integer = 0 To 6
            ' Packet numbers run &H18 to &H1E; packet k lands at panel offset 128 + 64*k, so k=2
            ' fills 256-319.
            PanelPacketNo = packet + &H18

            Dim returnInfo = ConnectedDevice.ReadDataEXP(6, PanelPacketNo)

            Dim ParsedReturnInfo = CType(returnInfo, KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()))

            If ParsedReturnInfo.Key <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                Return False
            End If

            With ParsedReturnInfo.Value
                For i = 0 To 63
                    panelinfo(128 + i + (packet * 64)) = .GetValue(i)
                Next
            End With
        Next

        '****************************************************************************'

        Dim EEPromAddress As UInt32

        'setup the final commands to run (dataset version and eeprom address
        ConnectedDevice.SSPCommand.CommandHeader = &H30
        ConnectedDevice.SSPCommand.ParameterLength = 2
        ConnectedDevice.SSPCommand.ParameterData(0) = 5    'channel
        ConnectedDevice.SSPCommand.ParameterData(1) = 113  'char

        ' Asks the device for the EEPROM base address; the first four response bytes are read
        ' little-endian, unlike the big-endian address parameters sent below.
        If ConnectedDevice.SendCommand(ConnectedDevice.SSPCommand) Then
            If ConnectedDevice.SSPCommand.GenericResponse <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then Return False
            EEPromAddress = BitConverter.ToUInt32(ConnectedDevice.SSPCommand.ResponseData, 0)
        Else
            Return False
        End If



        Dim coreintInfo(128 - 1) As Byte
        'setup the final commands to run (dataset version and eeprom address
        ConnectedDevice.SSPCommand.CommandHeader = &H30
        ' Read request: parameters 0-2 select the read and 3-6 carry the address most significant
        ' byte first; only the address bytes change in the chunked loops below, so they reuse this
        ' setup.
        ConnectedDevice.SSPCommand.ParameterLength = 7
        ConnectedDevice.SSPCommand.ParameterData(0) = 5    'channel
        ConnectedDevice.SSPCommand.ParameterData(1) = &H15 'char
        ConnectedDevice.SSPCommand.ParameterData(2) = 1    'file

        For i = 0 To 3
            ConnectedDevice.SSPCommand.ParameterData(3 + i) = BitConverter.GetBytes(EEPromAddress)(3 - i)
        Next

        If ConnectedDevice.SendCommand(ConnectedDevice.SSPCommand) Then
            If ConnectedDevice.SSPCommand.GenericResponse <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then Return False
            For i = 0 To 127
                coreintInfo(i) = ConnectedDevice.SSPCommand.ResponseData(i)
            Next
        Else
            Return False
        End If

        ' Bytes 1-2 of the first chunk give the block's total length; the array is then resized to
        ' exactly that length, truncating or zero-extending the first 128 bytes.
        Dim coreIntLength = BitConverter.ToUInt16(coreintInfo, 1)

        ReDim Preserve coreintInfo(coreIntLength - 1)

        ' VB '/' is floating division and CUShort rounds, so the Mod test adds a packet for a
        ' partial tail; a length of 300 gives 2 then 3 packets, read at base, base+128 and
        ' base+256.
        Dim totalPackets = CUShort(coreIntLength / 128)
        If (coreIntLength Mod 128) <> 0 Then
            totalPackets += 1
        End If


        ' Packet 0 came from the first read, so the loop starts at 1; the bound check drops bytes
        ' past the declared length.
        For i = 1 To totalPackets - 1
            Dim newAddress = EEPromAddress + (i * 128)

            For b = 0 To 3
                ConnectedDevice.SSPCommand.ParameterData(3 + b) = BitConverter.GetBytes(newAddress)(3 - b)
            Next

            If ConnectedDevice.SendCommand(ConnectedDevice.SSPCommand) Then
                If ConnectedDevice.SSPCommand.GenericResponse <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then Return False
                For p = 0 To 127
                    If ((i * 128) + p) < coreIntLength Then
                        coreintInfo((i * 128) + p) = ConnectedDevice.SSPCommand.ResponseData(p)
                    End If
                Next
            Else
                Return False
            End If
        Next


        Dim datasetEEpromOffset As UInt32
        ' Bytes 7-10 of this block hold the dataset's offset relative to the EEPROM base address,
        ' not an absolute address.
        datasetEEpromOffset = BitConverter.ToUInt32(coreintInfo, 7)

        Dim datasetEEpromAddress = EEPromAddress + datasetEEpromOffset

        Dim datasetInfo(128 - 1) As Byte
        'setup the final commands to run (dataset version and eeprom address
        ConnectedDevice.SSPCommand.CommandHeader = &H30
        ConnectedDevice.SSPCommand.ParameterLength = 7
        ConnectedDevice.SSPCommand.ParameterData(0) = 5    'channel
        ConnectedDevice.SSPCommand.ParameterData(1) = &H15 'char
        ConnectedDevice.SSPCommand.ParameterData(2) = 1    'file

        For i = 0 To 3
            ConnectedDevice.SSPCommand.ParameterData(3 + i) = BitConverter.GetBytes(datasetEEpromAddress)(3 - i)
        Next

        If ConnectedDevice.SendCommand(ConnectedDevice.SSPCommand) Then
            If ConnectedDevice.SSPCommand.GenericResponse <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then Return False
            For i = 0 To 127
                datasetInfo(i) = ConnectedDevice.SSPCommand.ResponseData(i)
            Next
        Else
            Return False
        End If

        ' Same length-then-chunks pattern as the block above, applied to the dataset block.
        Dim DatasetLength = BitConverter.ToUInt16(datasetInfo, 1)

        ReDim Preserve datasetInfo(DatasetLength - 1)

        totalPackets = CUShort(DatasetLength / 128)
        If (DatasetLength Mod 128) <> 0 Then
            totalPackets += 1
        End If


        For i = 1 To totalPackets - 1
            Dim newAddress = datasetEEpromAddress + (i * 128)

            For b = 0 To 3
                ConnectedDevice.SSPCommand.ParameterData(3 + b) = BitConverter.GetBytes(newAddress)(3 - b)
            Next

            If ConnectedDevice.SendCommand(ConnectedDevice.SSPCommand) Then
                If ConnectedDevice.SSPCommand.GenericResponse <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then Return False
                For p = 0 To 127
                    If ((i * 128) + p) < DatasetLength Then
                        datasetInfo((i * 128) + p) = ConnectedDevice.SSPCommand.ResponseData(p)
                    End If
                Next
            Else
                Return False
            End If
        Next


        Dim startOfQuickTestData As UInt32
        ' Bytes 11-14 give the quick-test start offset and bytes 15-18 its end offset, both
        ' relative to the EEPROM base.
        startOfQuickTestData = BitConverter.ToUInt32(coreintInfo, 11)

        Dim quickTestEeprom = EEPromAddress + startOfQuickTestData

        Dim quickTestInfo(128 - 1) As Byte
        'setup the final commands to run (dataset version and eeprom address
        ConnectedDevice.SSPCommand.CommandHeader = &H30
        ConnectedDevice.SSPCommand.ParameterLength = 7
        ConnectedDevice.SSPCommand.ParameterData(0) = 5    'channel
        ConnectedDevice.SSPCommand.ParameterData(1) = &H15 'char
        ConnectedDevice.SSPCommand.ParameterData(2) = 1    'file

        For i = 0 To 3
            ConnectedDevice.SSPCommand.ParameterData(3 + i) = BitConverter.GetBytes(quickTestEeprom)(3 - i)
        Next

        If ConnectedDevice.SendCommand(ConnectedDevice.SSPCommand) Then
            If ConnectedDevice.SSPCommand.GenericResponse <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then Return False
            For i = 0 To 127
                quickTestInfo(i) = ConnectedDevice.SSPCommand.ResponseData(i)
            Next
        Else
            Return False
        End If

        Dim quickTestLength As UInt32 = 0
        quickTestLength = BitConverter.ToUInt32(coreintInfo, 15)

        ' Block length is end minus start; a start of &H400 and end of &H520 give 288 bytes, read
        ' as three 128-byte packets.
        Dim qtlength = CUShort(quickTestLength - startOfQuickTestData)

        ReDim Preserve quickTestInfo(qtlength - 1)

        totalPackets = CUShort(qtlength / 128)
        If (qtlength Mod 128) <> 0 Then
            totalPackets += 1
        End If


        For i = 1 To totalPackets - 1
            Dim newAddress = quickTestEeprom + (i * 128)

            For b = 0 To 3
                ConnectedDevice.SSPCommand.ParameterData(3 + b) = BitConverter.GetBytes(newAddress)(3 - b)
            Next

            If ConnectedDevice.SendCommand(ConnectedDevice.SSPCommand) Then
                If ConnectedDevice.SSPCommand.GenericResponse <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then Return False
                For p = 0 To 127
                    If ((i * 128) + p) < qtlength Then
                        quickTestInfo((i * 128) + p) = ConnectedDevice.SSPCommand.ResponseData(p)
                    End If
                Next
            Else
                Return False
            End If
        Next


        Dim offsetGap As UInt32
        ' Header bytes 17-20 store the quick-test end offset plus 4096, big-endian; bytes 62-63
        ' store 4096 as 10 00.
        offsetGap = quickTestLength + 4096

        For i = 0 To 3
            UFHeader(17 + i) = BitConverter.GetBytes(offsetGap)(3 - i)
        Next

        UFHeader(62) = BitConverter.GetBytes(4096)(1)
        UFHeader(63) = BitConverter.GetBytes(4096)(0)

        ' This block order fixes every offset computed below; changing the order or a block's size
        ' shifts all field positions used elsewhere in the class.
        m_FileDataCopy = UFHeader.Concat(RamUpdateData.Concat(panelinfo.Concat(coreintInfo.Concat(datasetInfo.Concat(quickTestInfo))))).ToArray()

        m_StartOfRam = UFHeader.Length
        m_StartOfEEPROM = CType(m_StartOfRam + RamUpdateData.Length, UInt32)
        m_StartOfDataset = CType(m_StartOfEEPROM + panelinfo.Length, UInt32)
        m_StartOfFacenames = CType(m_StartOfDataset + coreintInfo.Length, UInt32)
        m_StartOfQuickTest = CType(m_StartOfFacenames + datasetInfo.Length, UInt32)

        ' Interfaces are appended without clearing, so each successful call adds the device's list
        ' again.
        For Each item In ConnectedDevice.Interfaces
            m_interfaces.Add(item)
        Next

        ConnectedDevice = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Needs a prior successful GatherCurrentDatasetInformation. It discards all edits by recopying
    ''' the original image and parses every field from the original, not the working copy.
    ''' </summary>
    Public Sub LoadDataFromTempFile()

        ReDim m_ModdedFileDataCopy(0 To m_FileDataCopy.Length - 1)
        Array.Copy(m_FileDataCopy, m_ModdedFileDataCopy, m_FileDataCopy.Length)

        ' Unused channels keep zero values and empty codes, which the Change methods treat as
        ' absent channels.
        For i = 0 To 15
            m_ChannelPulses(i) = 0
            m_ChannelInhibitSettings(i) = 0
            m_ChannelSSPDenominations(i) = 0
            m_ChannelCountryCodes(i) = ""
        Next

        Dim numchans = m_FileDataCopy(m_StartOfDataset + 41)

        Dim channelindexes As List(Of Byte) = New List(Of Byte)

        ' A channel counts as present when its byte in the table at dataset offset 42 is nonzero,
        ' among the first numchans entries; numchans 4 with bytes 5, 0, 10, 20 gives channels 0, 2
        ' and 3.
        For n = 0 To numchans - 1
            If (m_FileDataCopy(m_StartOfDataset + 42 + n) > 0) Then
                channelindexes.Add(CByte(n))
            End If
        Next


        'Try to get the version number of the coin widget. If this is 0 or 1, one note set...
        'Get number of coins
        Dim numberOfCoins As Integer = m_FileDataCopy(m_StartOfDataset + &H13)

        'Now the start of that coin data...
        Dim StartOfQuickTestData As UInt32 = m_StartOfQuickTest + 5
        ' Quick-test records start 5 bytes into the block; the record size is the UInt16 at block
        ' offset 3.
        Dim SizeOfQTLines As Int16 = BitConverter.ToUInt16(m_FileDataCopy, m_StartOfQuickTest + 3)


        'Now the additional bytes are..
        Dim AdditionalBytesAddress As Int64 = StartOfQuickTestData + ((numberOfCoins - 1) * SizeOfQTLines)

        'Search for the coin quicktest entry
        For Each channel In channelindexes
            ' Steps one record at a time up to the last record's start, so numberOfCoins records
            ' are scanned; with 20-byte records and 3 coins they start at +5, +25 and +45. In each
            ' record byte 14 is the one-based channel, bytes 15-16 the pulse count and byte 18 the
            ' inhibit value; the first match wins.
            For c = StartOfQuickTestData To AdditionalBytesAddress Step SizeOfQTLines
                If m_FileDataCopy(c + 14) = channel + 1 Then
                    m_ChannelPulses(channel) = BitConverter.ToUInt16(m_FileDataCopy, c + 15)
                    m_ChannelInhibitSettings(channel) = m_FileDataCopy(c + 18)
                    Exit For
                End If
            Next
        Next

        m_SSPDenominationMulti = 0

        For i = 0 To 2
            ' Bytes 38-40 form a big-endian 24-bit number: i=0 takes byte 40, i=2 takes byte 38
            ' times 65536, so bytes 00 01 F4 give 500.
            m_SSPDenominationMulti += (CDbl(m_FileDataCopy(m_StartOfDataset + 38 + (2 - i))) * (2 ^ (i * 8)))
        Next


        'is this an SSP unit?
        'Get the SSP Country code currencies
        Dim country = Encoding.ASCII.GetString(m_FileDataCopy, m_StartOfDataset + 35, 3)

        ' A nonzero multiplier selects the compact layout: a one-byte value per channel from the
        ' presence table and the single country at offset 35.
        If m_SSPDenominationMulti > 0 Then

            For Each channel In channelindexes
                m_ChannelSSPDenominations(channel) = m_FileDataCopy(m_StartOfDataset + 42 + channel)
                m_ChannelCountryCodes(channel) = country
            Next

        Else

            ' Otherwise country codes sit at dataset offset 563, three ASCII bytes per channel,
            ' and values at offset 611, four little-endian bytes per channel; channel 2's value
            ' occupies 619-622.
            Dim startOfCountryCodes As UInt32 = m_StartOfDataset + 255 + 80 + 216 + 12  'currency Codes stored here

            Dim startOfChannelValues As UInt32 = m_StartOfDataset + 255 + 80 + 216 + 12 + 48  'Update Dataset. 16 chars per country, max 3 countries (u32)

            For Each channel In channelindexes
                m_ChannelSSPDenominations(channel) = BitConverter.ToUInt32(m_FileDataCopy, startOfChannelValues + (channel * 4))
                m_ChannelCountryCodes(channel) = Encoding.ASCII.GetString(m_FileDataCopy, startOfCountryCodes + (channel * 3), 3)
            Next

        End If

        Dim numOfCountries = m_FileDataCopy(m_StartOfDataset + 89)

        'GET ccTalk header information...
        m_ccTalkNumberOfCountries = m_FileDataCopy(m_StartOfDataset + 90)

        ' Three ccTalk slots are always read, whatever the count at offset 90: a two-character
        ' country at 91 + 2n, a UInt16 multiplier at 97 + 2n and decimal places at 103 + n.
        For cc = 0 To 2

            m_ccTalkCountries(cc) = ""
            m_ccTalkCountries(cc) = Encoding.ASCII.GetString(m_FileDataCopy, m_StartOfDataset + 91 + (cc * 2), 2)

            m_ccTalkDenominationMulti(cc) = 0
            m_ccTalkDenominationMulti(cc) = BitConverter.ToUInt16(m_FileDataCopy, m_StartOfDataset + 97 + (cc * 2))

            m_ccTalkDecimalPlaces(cc) = 0
            m_ccTalkDecimalPlaces(cc) = m_FileDataCopy(m_StartOfDataset + 103 + cc)

        Next

        'Get currency strings...

        For cc = 0 To 15
            m_ccTalkCurrencyStrings(cc) = ""
            ' Sixteen 7-byte currency strings from offset 106, one per channel, read raw including
            ' any padding bytes.
            m_ccTalkCurrencyStrings(cc) = Encoding.ASCII.GetString(m_FileDataCopy, m_StartOfDataset + 106 + (cc * 7), 7)
        Next

        '******* MDB stuff..
        m_MdbCountryCode = 0

        For i = 0 To 1
            ' The MDB country code is big-endian at 228-229, unlike the little-endian value
            ' multiplier at 230-231.
            m_MdbCountryCode += CDbl(m_FileDataCopy(m_StartOfDataset + 228 + (1 - i))) * (2 ^ (i * 8))
        Next

        m_MdbValueMultiplier = BitConverter.ToUInt16(m_FileDataCopy, m_StartOfDataset + 230)

        m_MdbDecimalPlaces = m_FileDataCopy(m_StartOfDataset + 232)

        ' Pulse settings come from the panel buffer; their Change methods write both there and to
        ' dataset offsets 236-238.
        m_HighPulse = m_FileDataCopy(m_StartOfEEPROM + 12)
        m_LowPulse = m_FileDataCopy(m_StartOfEEPROM + 13)
        m_MultiPulse = m_FileDataCopy(m_StartOfEEPROM + 14)

    End Sub

    ''' <summary>
    ''' Moves every setting of one channel to an empty slot and relabels its quick-test records;
    ''' returns False, changing nothing, when either index exceeds 15 or the target already has a
    ''' value.
    ''' </summary>
    Public Function SwapChannelPositions(p_CurPos As Integer, p_NewPos As Integer) As Boolean

        If p_CurPos > 15 Or p_NewPos > 15 Then
            Return False
        End If

        'Check currently assigned channel. Cannot overwrite channels!
        If m_ChannelSSPDenominations(p_NewPos) > 0 Then
            Return False
        End If

        ' Offsets 41 and 89 both hold the channel count (highest used channel + 1) and are kept
        ' equal here. Moving past the count raises it; moving the current highest channel
        ' recomputes it.
        If m_ModdedFileDataCopy(m_StartOfDataset + 41) < (p_NewPos + 1) Then
            m_ModdedFileDataCopy(m_StartOfDataset + 41) = p_NewPos + 1
            'V4
            m_ModdedFileDataCopy(m_StartOfDataset + 89) = p_NewPos + 1
        ElseIf m_ModdedFileDataCopy(m_StartOfDataset + 41) = (p_CurPos + 1) Then

            ' Finds the highest other channel with a value; with channels 0, 3 and 5, moving 5 to
            ' 4 gives newMaxCh 3, so the count becomes 5. With no other channel it stays 0 and the
            ' count becomes p_NewPos + 1.
            Dim newMaxCh As Integer = 0
            For c = 0 To 15
                If m_ChannelSSPDenominations(c) > 0 And c <> p_CurPos Then
                    newMaxCh = c
                End If
            Next

            If p_NewPos > newMaxCh Then
                m_ModdedFileDataCopy(m_StartOfDataset + 41) = p_NewPos + 1
                'V4
                m_ModdedFileDataCopy(m_StartOfDataset + 89) = p_NewPos + 1
            Else
                m_ModdedFileDataCopy(m_StartOfDataset + 41) = newMaxCh + 1
                'V4
                m_ModdedFileDataCopy(m_StartOfDataset + 89) = newMaxCh + 1
            End If

        End If

        'Change internally: SSP and CvTalk values
        m_ChannelSSPDenominations(p_NewPos) = m_ChannelSSPDenominations(p_CurPos)
        m_ChannelSSPDenominations(p_CurPos) = 0

        m_ChannelPulses(p_NewPos) = m_ChannelPulses(p_CurPos)
        m_ChannelPulses(p_CurPos) = 0

        m_ChannelInhibitSettings(p_NewPos) = m_ChannelInhibitSettings(p_CurPos)
        m_ChannelInhibitSettings(p_CurPos) = 0

        m_ChannelCountryCodes(p_NewPos) = m_ChannelCountryCodes(p_CurPos)
        ' In memory the source is cleared to Nothing and seven spaces, while its file bytes below
        ' are zeroed.
        m_ChannelCountryCodes(p_CurPos) = Nothing

        'V4
        m_ccTalkCurrencyStrings(p_NewPos) = m_ccTalkCurrencyStrings(p_CurPos)
        m_ccTalkCurrencyStrings(p_CurPos) = "       "

        ' Which file fields move depends on the layout selected by the multiplier; the one-byte
        ' table at 42, the one the loader tests for presence, moves in both cases.
        If m_SSPDenominationMulti > 0 Then
            'Change file: sspdenom (rewritten everytime) - Dataset start + 42 (up to 18 bytes)
            m_ModdedFileDataCopy(m_StartOfDataset + 42 + p_NewPos) = m_ModdedFileDataCopy(m_StartOfDataset + 42 + p_CurPos)
            m_ModdedFileDataCopy(m_StartOfDataset + 42 + p_CurPos) = 0

        Else

            'Change file: reset cchannel values and clear moved one
            Dim startOfCountryCodes As Int64 = m_StartOfDataset + 255 + 80 + 216 + 12  'currency Codes stored here

            Dim startOfChannelValues As Int64 = m_StartOfDataset + 255 + 80 + 216 + 12 + 48  'Update Dataset. 16 chars per country, max 3 countries (u32)

            'Copy country codes
            For c = 0 To 2
                m_ModdedFileDataCopy(startOfCountryCodes + (p_NewPos * 3) + c) = m_ModdedFileDataCopy(startOfCountryCodes + (p_CurPos * 3) + c)
                m_ModdedFileDataCopy(startOfCountryCodes + (p_CurPos * 3) + c) = 0
            Next

            For c = 0 To 3
                m_ModdedFileDataCopy(startOfChannelValues + (p_NewPos * 4) + c) = m_ModdedFileDataCopy(startOfChannelValues + (p_CurPos * 4) + c)
                m_ModdedFileDataCopy(startOfChannelValues + (p_CurPos * 4) + c) = 0
            Next

            'SSPDenom
            m_ModdedFileDataCopy(m_StartOfDataset + 42 + p_NewPos) = m_ModdedFileDataCopy(m_StartOfDataset + 42 + p_CurPos)
            m_ModdedFileDataCopy(m_StartOfDataset + 42 + p_CurPos) = 0
        End If

        For i = 0 To 6
            m_ModdedFileDataCopy(m_StartOfDataset + 106 + (p_NewPos * 7) + i) = m_ModdedFileDataCopy(m_StartOfDataset + 106 + (p_CurPos * 7) + i)
            ' ASCII encoding of ChrW(0) is the single byte 0, so each of the source's seven
            ' currency-string bytes becomes 0.
            m_ModdedFileDataCopy(m_StartOfDataset + 106 + (p_CurPos * 7) + i) = Encoding.ASCII.GetBytes(ChrW(0))(0)
        Next

        ' The byte at 58 + channel is the one ChangeChannelInhibit writes; it moves with the
        ' channel and the vacated slot is set to 2.
        m_ModdedFileDataCopy(m_StartOfDataset + 58 + p_NewPos) = m_ModdedFileDataCopy(m_StartOfDataset + 58 + p_CurPos)
        m_ModdedFileDataCopy(m_StartOfDataset + 58 + p_CurPos) = 2

        ' The record count is read from the original image, while the relabelling writes go to the
        ' working copy.
        Dim numchans As Integer = m_FileDataCopy(m_StartOfDataset + 19)
        'Now the start of that coin data...
        Dim StartOfQuickTestData As UInt32 = m_StartOfQuickTest + 5
        Dim SizeOfQTLines As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, m_StartOfQuickTest + 3)

        'Now the additional bytes are..
        Dim AdditionalBytesAddress As Int64 = StartOfQuickTestData + ((numchans - 1) * SizeOfQTLines)

        ' Every record labelled with the old one-based channel is relabelled, not only the first.
        For c = StartOfQuickTestData To AdditionalBytesAddress Step SizeOfQTLines
            If m_ModdedFileDataCopy(c + 14) = p_CurPos + 1 Then
                m_ModdedFileDataCopy(c + 14) = p_NewPos + 1
            End If
        Next

        SetUserModifiedFlag()

        Return True

    End Function

    ''' <summary>
    ''' Only an existing channel (nonzero value) can be changed. In the compact layout the value
    ''' must fit in a byte and goes to 42 + position; otherwise it goes little-endian to 611 +
    ''' 4*position and the one-byte table is left as it is.
    ''' </summary>
    Public Function ChangeChannelValue(p_Position As Byte, p_Value As UInt32) As Boolean

        If p_Position > 15 Then
            Return False
        End If

        'Check valid position: ie not 0 - not an existing channel value
        If m_ChannelSSPDenominations(p_Position) = Nothing Then
            Return False
        End If

        If m_SSPDenominationMulti > 0 Then

            'Is change valid - 8 bit value
            If p_Value > 255 Then
                Return False
            End If

            'Make change internally
            'Change file: sspdenom (rewritten everytime) - Dataset start + 42 (up to 18 bytes)
            m_ModdedFileDataCopy(m_StartOfDataset + 42 + p_Position) = CType(p_Value, Byte)

            'Change internally
            m_ChannelSSPDenominations(p_Position) = p_Value

            SetUserModifiedFlag()

            Return True

        End If

        'else (from here on) just save raw Value - no conversions taking place....


        'Make change in file:
        Dim startOfChannelValues As Int64 = m_StartOfDataset + 255 + 80 + 216 + 12 + 48  'Update Dataset. 16 chars per country, max 3 countries (u32)

        ' BitConverter yields little-endian bytes, matching the loader's ToUInt32 read: 500
        ' becomes F4 01 00 00.
        Dim ValueBytes As Byte() = BitConverter.GetBytes(p_Value)

        For i = 0 To 3
            m_ModdedFileDataCopy(startOfChannelValues + (p_Position * 4) + i) = ValueBytes(i)
        Next

        'Change internally: SSP and CvTalk values
        m_ChannelSSPDenominations(p_Position) = p_Value

        SetUserModifiedFlag()

        Return True

    End Function


    ''' <summary>
    ''' Writes the pulse count little-endian into bytes 15-16 of each quick-test record for this
    ''' channel; returns True only if a record matched, though the modified marker is set either
    ''' way.
    ''' </summary>
    Public Function ChangeChannelPulses(p_Position As Byte, p_Pulses As UInt16) As Boolean

        If p_Position > 15 Then
            Return False
        End If

        If m_ChannelSSPDenominations(p_Position) = Nothing Then
            Return False
        End If

        ' Record count from the original image at offset 19, the same byte the loader reads as its
        ' coin count.
        Dim numchans = m_FileDataCopy(m_StartOfDataset + 19)

        'Now the start of that coin data...
        Dim StartOfQuickTestData As UInt32 = m_StartOfQuickTest + 5
        Dim SizeOfQTLines As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, m_StartOfQuickTest + 3)

        Dim changeMade As Boolean = False

        'Now the additional bytes are..
        Dim AdditionalBytesAddress As Int64 = StartOfQuickTestData + ((numchans - 1) * SizeOfQTLines)

        For c = StartOfQuickTestData To AdditionalBytesAddress Step SizeOfQTLines
            If m_ModdedFileDataCopy(c + 14) = p_Position + 1 Then
                m_ModdedFileDataCopy(c + 15) = (BitConverter.GetBytes(p_Pulses))(0)
                m_ModdedFileDataCopy(c + 16) = (BitConverter.GetBytes(p_Pulses))(1)
                m_ChannelPulses(p_Position) = p_Pulses
                changeMade = True
            End If
        Next

        SetUserModifiedFlag()

        Return changeMade

    End Function

    ''' <summary>
    ''' Enabled maps to 0 and disabled to 255; the value goes to the byte at 58 + position and to
    ''' byte 18 of each matching quick-test record, the byte the loader reads back.
    ''' </summary>
    Public Function ChangeChannelInhibit(p_Position As Byte, p_Enabled As Boolean) As Boolean

        If p_Position > 15 Then
            Return False
        End If

        If m_ChannelSSPDenominations(p_Position) = Nothing Then
            Return False
        End If

        Dim Status As Byte

        If p_Enabled Then
            Status = 0
        Else
            Status = 255
        End If
        'Make changes internally
        m_ChannelInhibitSettings(p_Position) = Status

        'Make changes in file
        m_ModdedFileDataCopy(m_StartOfDataset + 58 + p_Position) = Status

        Dim numchans = m_FileDataCopy(m_StartOfDataset + 19)

        'Now the start of that coin data...
        Dim StartOfQuickTestData As UInt32 = m_StartOfQuickTest + 5
        Dim SizeOfQTLines As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, m_StartOfQuickTest + 3)

        Dim changeMade As Boolean = False

        'Now the additional bytes are..
        Dim AdditionalBytesAddress As Int64 = StartOfQuickTestData + ((numchans - 1) * SizeOfQTLines)

        For c = StartOfQuickTestData To AdditionalBytesAddress Step SizeOfQTLines
            If m_ModdedFileDataCopy(c + 14) = p_Position + 1 Then
                m_ModdedFileDataCopy(c + 18) = Status
                changeMade = True
            End If
        Next

        SetUserModifiedFlag()

        Return changeMade

    End Function


    ''' <summary>
    ''' Only allowed in the per-channel layout (multiplier 0); the first three characters are stored
    ''' at 563 + 3*position, and the channel need not exist. Characters outside ASCII are encoded as
    ''' '?'.
    ''' </summary>
    Public Function ChangeChannelCCode(p_Position As Byte, p_CCode As String) As Boolean

        If p_Position > 15 Or p_CCode.Length < 3 Then
            Return False
        End If

        If m_SSPDenominationMulti > 0 Then
            'Cannot have two setuys of info such as this
            Return False
        End If

        'Changes internally
        m_ChannelCountryCodes(p_Position) = p_CCode.Substring(0, 3)

        'Make change in file
        Dim startOfCountryCodes As Int64 = m_StartOfDataset + 255 + 80 + 216 + 12  'currency Codes stored here

        Dim ValueBytes As Byte() = Encoding.ASCII.GetBytes(p_CCode)


        For i = 0 To 2
            m_ModdedFileDataCopy(startOfCountryCodes + (p_Position * 3) + i) = ValueBytes(i)
        Next

        SetUserModifiedFlag()

        Return True

    End Function

    ''' <summary>
    ''' The limit is the largest 24-bit value, since only three bytes are stored. A current
    ''' multiplier of 0 marks the per-channel layout and is refused; setting the new value to 0 is
    ''' allowed.
    ''' </summary>
    Public Function ChangeSSPDenomMulti(p_Multi As UInt32) As Boolean

        If p_Multi > 16777215 Then
            Return False
        End If

        'p_Multi can be set to zerp by acc/csh frame
        If m_SSPDenominationMulti = 0 Then
            Return False
        End If

        'Make Changes internally
        m_SSPDenominationMulti = p_Multi

        'Now change the file
        Dim MultiBytes As Byte() = BitConverter.GetBytes(p_Multi)

        ' Writes big-endian: i=2 stores the top byte at offset 38 and i=0 the low byte at 40, so
        ' 500 gives 00 01 F4, the form the loader reads.
        For i = 2 To 0 Step -1
            m_ModdedFileDataCopy(m_StartOfDataset + 38 + 2 - i) = MultiBytes(i)
        Next

        SetUserModifiedFlag()

        Return True

    End Function

    ''' <summary>
    ''' Each pulse setter writes the panel-buffer byte the loader reads and a dataset byte (237
    ''' high, 236 low, 238 multi) so both copies agree.
    ''' </summary>
    Public Function ChangePulseHigh(p_Val As Byte) As Boolean

        m_HighPulse = p_Val
        m_ModdedFileDataCopy(m_StartOfDataset + 237) = p_Val
        m_ModdedFileDataCopy(m_StartOfEEPROM + 12) = p_Val

        SetUserModifiedFlag()

        Return True

    End Function
    Public Function ChangePulseLow(p_Val As Byte) As Boolean

        m_LowPulse = p_Val
        m_ModdedFileDataCopy(m_StartOfDataset + 236) = p_Val
        m_ModdedFileDataCopy(m_StartOfEEPROM + 13) = p_Val

        SetUserModifiedFlag()

        Return True

    End Function
    Public Function ChangePulseMulti(p_Val As Byte) As Boolean

        m_MultiPulse = p_Val
        m_ModdedFileDataCopy(m_StartOfDataset + 238) = p_Val
        m_ModdedFileDataCopy(m_StartOfEEPROM + 14) = p_Val

        SetUserModifiedFlag()

        Return True

    End Function


    ''' <summary>
    ''' The multiplier is stored little-endian at 97 + 2*position, matching the loader's ToUInt16.
    ''' </summary>
    Public Function ChangeccTalkMulti(p_Position As Byte, p_Multi As UInt16) As Boolean

        If p_Position > 2 Then
            Return False
        End If

        'Make Changes internally
        m_ccTalkDenominationMulti(p_Position) = p_Multi

        'Now change the file
        m_ModdedFileDataCopy(m_StartOfDataset + 97 + (p_Position * 2)) = BitConverter.GetBytes(p_Multi)(0)
        m_ModdedFileDataCopy(m_StartOfDataset + 97 + (p_Position * 2) + 1) = BitConverter.GetBytes(p_Multi)(1)

        SetUserModifiedFlag()

        Return True

    End Function
    ''' <summary>
    ''' Stores the first two characters as ASCII at 91 + 2*position; shorter strings are rejected.
    ''' </summary>
    Public Function ChangeccTalkCountry(p_Position As Byte, p_Country As String) As Boolean

        If p_Country.Length < 2 Then
            Return False
        End If

        'Make Changes internally
        m_ccTalkCountries(p_Position) = p_Country.Substring(0, 2)

        'Now change the file
        m_ModdedFileDataCopy(m_StartOfDataset + 91 + (p_Position * 2)) = Encoding.ASCII.GetBytes(p_Country)(0)
        m_ModdedFileDataCopy(m_StartOfDataset + 91 + (p_Position * 2) + 1) = Encoding.ASCII.GetBytes(p_Country)(1)

        SetUserModifiedFlag()

        Return True

    End Function

    ''' <summary>
    ''' Writes the decimal-places byte at 103 + position, the byte the loader reads for that slot.
    ''' </summary>
    Public Function ChangeccTalkDecimals(p_Position As Byte, p_Places As Byte) As Boolean

        'Make Changes internally
        m_ccTalkDecimalPlaces(p_Position) = p_Places

        'Now change the file
        m_ModdedFileDataCopy(m_StartOfDataset + 103 + p_Position) = p_Places

        SetUserModifiedFlag()

        Return True

    End Function

    ''' <summary>
    ''' Input must parse both as a decimal and as a hex UInt16, and the hex value is kept: '1234' is
    ''' stored as &amp;H1234 (4660), while '12AB' is rejected by the decimal parse.
    ''' </summary>
    Public Function ChangeMDBCountryCode(p_Code As String) As Boolean

        Dim result As UInt16 = 0

        Dim parsedint As UInt16

        If UInt16.TryParse(p_Code, result) And UInt16.TryParse(p_Code, NumberStyles.AllowHexSpecifier, Nothing, parsedint) Then

            'Internal change
            m_MdbCountryCode = parsedint

            'File change
            m_ModdedFileDataCopy(m_StartOfDataset + 228 + 1) = BitConverter.GetBytes(parsedint)(0)
            ' High byte goes to 228 and low byte to 229, the big-endian order the loader reads.
            m_ModdedFileDataCopy(m_StartOfDataset + 228) = BitConverter.GetBytes(parsedint)(1)

            SetUserModifiedFlag()

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Stored little-endian at 230-231; the loader widens it to Int32.
    ''' </summary>
    Public Function ChangeMDBValueMulti(p_Multi As UInt16)

        'Internal Change
        m_MdbValueMultiplier = p_Multi

        'File change
        m_ModdedFileDataCopy(m_StartOfDataset + 230) = BitConverter.GetBytes(p_Multi)(0)
        m_ModdedFileDataCopy(m_StartOfDataset + 230 + 1) = BitConverter.GetBytes(p_Multi)(1)

        SetUserModifiedFlag()

        Return True

    End Function

    Public Function ChangeMDBDecPlaces(p_DecPl As Byte)

        'Internal Change
        m_MdbDecimalPlaces = p_DecPl

        'File change
        m_ModdedFileDataCopy(m_StartOfDataset + 232) = p_DecPl

        SetUserModifiedFlag()

        Return True

    End Function

    ''' <summary>
    ''' Dataset byte 24 is set to &amp;HFF by every Change method and reported by
    ''' HasUserModifiedData; reloading from the original image restores the original byte.
    ''' </summary>
    Public Sub SetUserModifiedFlag()

        'Set flag to show user has manually modified: DL sequence should set flaggings to eg. &H40
        m_ModdedFileDataCopy(m_StartOfDataset + 24) = &HFF

    End Sub

    Public Function HasUserModifiedData() As Boolean

        Return (m_ModdedFileDataCopy(m_StartOfDataset + 24) = &HFF)

    End Function

    ''' <summary>
    ''' Recomputes three kinds of checksum in the working copy, each seeded with UInt16.MaxValue and
    ''' stored little-endian in two bytes ahead of the covered data. Any write to the image after
    ''' this call leaves stale checksums.
    ''' </summary>
    Public Sub ChecksumifyModdedData()

        'Calculate checksum Dataset
        Dim seed = UInt16.MaxValue
        ' Dataset block: length at 1-2 and checksum at 3-4, covering from byte 5 to the declared
        ' end; a length of 300 covers 295 bytes.
        Dim DatasetLength = BitConverter.ToUInt16(m_ModdedFileDataCopy, m_StartOfDataset + 1)

        Dim checksum = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, m_StartOfDataset + 5, DatasetLength - 5, seed)

        m_ModdedFileDataCopy(m_StartOfDataset + 3) = BitConverter.GetBytes(checksum)(0)
        m_ModdedFileDataCopy(m_StartOfDataset + 4) = BitConverter.GetBytes(checksum)(1)

        'Calculate checksum quick test coin channels
        Dim StartOfQuickTestData As UInt32 = m_StartOfQuickTest + 5
        Dim SizeOfQTLines As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, m_StartOfQuickTest + 3)
        Dim numchans As Integer = m_ModdedFileDataCopy(m_StartOfDataset + 19)
        'Now the additional bytes are..
        Dim AdditionalBytesAddress As Int64 = StartOfQuickTestData + ((numchans - 1) * SizeOfQTLines)

        ' Each quick-test record carries its own checksum in its first two bytes, over the
        ' remaining SizeOfQTLines - 2 bytes; the record count here comes from the working copy.
        For c = StartOfQuickTestData To AdditionalBytesAddress Step SizeOfQTLines
            checksum = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, c + 2, SizeOfQTLines - 2, seed)
            m_ModdedFileDataCopy(c) = BitConverter.GetBytes(checksum)(0)
            m_ModdedFileDataCopy(c + 1) = BitConverter.GetBytes(checksum)(1)
        Next


        'Calculate EEPROM Checksum here
        Dim eepromLength = BitConverter.ToUInt16(m_ModdedFileDataCopy, m_StartOfEEPROM + 1)
        ' The panel-buffer checksum covers length - 6 bytes from byte 5, one byte fewer than the
        ' dataset pattern.
        checksum = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, m_StartOfEEPROM + 5, eepromLength - 6, seed)

        m_ModdedFileDataCopy(m_StartOfEEPROM + 3) = BitConverter.GetBytes(checksum)(0)
        m_ModdedFileDataCopy(m_StartOfEEPROM + 4) = BitConverter.GetBytes(checksum)(1)

    End Sub

    ''' <summary>
    ''' Finalises checksums first so the export carries them, then returns a separate copy of the
    ''' working image and writes the same bytes to tmp/tempupdate.tmp under the application base
    ''' directory, replacing any earlier file.
    ''' </summary>
    Public Function GetAsUpdateFile() As Byte()

        ChecksumifyModdedData()

        Dim exportData As Byte()
        ReDim exportData(0 To m_ModdedFileDataCopy.Length - 1)
        Array.Copy(m_ModdedFileDataCopy, exportData, m_ModdedFileDataCopy.Length)

        Dim tempFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tmp")

        If Not Directory.Exists(tempFolder) Then Directory.CreateDirectory(tempFolder)

        Dim tempSaveLoc = Path.Combine(tempFolder, "tempupdate.tmp")
        Using s1 As New FileStream(tempSaveLoc, FileMode.Create)

            Using writer As New BinaryWriter(s1)
                writer.Write(exportData)
            End Using
        End Using

        Return exportData

    End Function

End Class
End Namespace
