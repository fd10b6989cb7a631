' Loads a device update file into memory and decodes its header, interface list and currency
' dataset into cached fields. Callers can then edit channel, ccTalk, MDB and pulse settings and
' write the bytes out again. Two byte arrays are kept: the copy as read, which parsing uses, and a
' working copy that each Change method edits in place alongside the matching cached field. Most
' offsets are relative to a dataset start stored big-endian in bytes 58–61, or to an interface
' start stored in bytes 7–10, and each method recomputes them per call. ChecksumifyModdedData, run
' by GetAsDownloadFile and CommitToFile, recomputes the dataset, currency record, interface and
' whole-file checksums over the edited bytes.
Imports System.IO

Public Class UpdateFile
    ''' <summary>
    ''' Set by LoadInFileData even when the file does not exist, and returned by toString.
    ''' </summary>
    Private m_FileLocation As String
    ''' <summary>
    ''' Bytes as read from disk. Parsing and the record counts used by several edit methods come
    ''' from this array, and nothing in the class writes into it.
    ''' </summary>
    Private m_FileDataCopy() As Byte
    ''' <summary>
    ''' Working copy made by LoadDataFromTempFile. The Change methods and ChecksumifyModdedData
    ''' write here, and this is what gets exported. It stays Nothing until LoadDataFromTempFile
    ''' runs.
    ''' </summary>
    Private m_ModdedFileDataCopy() As Byte
    Private m_Country As String
    Private m_Interfaces As List(Of String)
    Private m_DeviceCode As Byte
    Private m_DatasetVersion As String
    Private m_FirmwareVersion As String
    Private m_FirmwareIssue As String
    Private m_DatasetLayout As String
    ''' <summary>
    ''' The channel arrays hold 24 entries (indices 0–23) and are reset on each parse, while the
    ''' edit methods accept only positions 0–15.
    ''' </summary>
    Private m_ChannelPulses(23) As UInt16
    Private m_ChannelSSPDenominations(23) As UInt32
    Private m_ChannelInhibitSettings(23) As Byte
    Private m_ChannelCountryCodes(23) As String
    ''' <summary>
    ''' Three-byte value from the dataset. When nonzero, each channel's value is a single byte at
    ''' dataset+42 and all channels share the file country. When zero, values and country codes come
    ''' from per-channel tables. Several methods choose their write path on this.
    ''' </summary>
    Private m_SSPDenominationMulti As UInt32
    Private m_ccTalkNumberOfCountries As Byte
    ''' <summary>
    ''' The three ccTalk arrays each hold 3 entries, one per country slot 0–2.
    ''' </summary>
    Private m_ccTalkCountries(2) As String
    Private m_ccTalkDenominationMulti(2) As UInt16
    Private m_ccTalkDecimalPlaces(2) As Byte
    ''' <summary>
    ''' Sixteen seven-character strings, one per channel position 0–15.
    ''' </summary>
    Private m_ccTalkCurrencyStrings(15) As String
    Private m_MdbCountryCode As UInt16
    Private m_MdbValueMultiplier As Integer
    Private m_MdbDecimalPlaces As Integer
    Private m_HighPulse As Byte
    Private m_LowPulse As Byte
    Private m_MultiPulse As Byte
    Private m_DatasetFull As String
    Private m_FileExtension As String
    Private m_FGMasterFileLocation As String

    ''' <summary>
    ''' Returned by GetDataString when a field contains no letter or digit. LoadDataFromTempFile
    ''' compares against it before formatting the firmware issue.
    ''' </summary>
    Private Const UnknownData As String = "Unknown"

    ''' <summary>
    ''' Set only when the extension is accepted, and cleared if parsing throws.
    ''' </summary>
    Private _fileCreated As Boolean

    Public ReadOnly Property FileCreated() As Boolean
        Get
            Return _fileCreated
        End Get
    End Property
    Public ReadOnly Property FGMasterFileLocation() As String
        Get
            Return m_FGMasterFileLocation
        End Get
    End Property
    Public ReadOnly Property FileExtension() As String
        Get
            Return m_FileExtension
        End Get
    End Property
    Public ReadOnly Property FileLocation() As String
        Get
            Return m_FileLocation
        End Get
    End Property
    Public ReadOnly Property Country() As String
        Get
            Return m_Country
        End Get
    End Property
    Public ReadOnly Property Interfaces() As List(Of String)
        Get
            Return m_Interfaces
        End Get
    End Property
    Public ReadOnly Property DeviceCode() As Byte
        Get
            Return m_DeviceCode
        End Get
    End Property
    Public ReadOnly Property DatasetIssue() As String
        Get
            Return m_DatasetVersion
        End Get
    End Property
    Public ReadOnly Property DatasetLayout() As String
        Get
            Return m_DatasetLayout
        End Get
    End Property
    Public ReadOnly Property FirmwareVersion() As String
        Get
            Return m_FirmwareVersion
        End Get
    End Property
    Public ReadOnly Property FirmwareIssue() As String
        Get
            Return m_FirmwareIssue
        End Get
    End Property
    Public ReadOnly Property ChannelPulses() As UInt16()
        Get
            Return m_ChannelPulses
        End Get
    End Property
    Public ReadOnly Property ChannelSSPDenominations() As UInt32()
        Get
            Return m_ChannelSSPDenominations
        End Get
    End Property
    Public ReadOnly Property ChannelInhibitSettings() As Byte()
        Get
            Return m_ChannelInhibitSettings
        End Get
    End Property
    Public ReadOnly Property ChannelCountryCodes() As String()
        Get
            Return m_ChannelCountryCodes
        End Get
    End Property
    Public ReadOnly Property SSPDenominationMulti() As UInt32
        Get
            Return m_SSPDenominationMulti
        End Get
    End Property
    Public ReadOnly Property ccTalkNumberOfCountries() As Byte
        Get
            Return m_ccTalkNumberOfCountries
        End Get
    End Property
    Public ReadOnly Property ccTalkCountries() As String()
        Get
            Return m_ccTalkCountries
        End Get
    End Property
    Public ReadOnly Property ccTalkDenominationMultis() As UInt16()
        Get
            Return m_ccTalkDenominationMulti
        End Get
    End Property
    Public ReadOnly Property ccTalkDecimalPlaces() As Byte()
        Get
            Return m_ccTalkDecimalPlaces
        End Get
    End Property
    Public ReadOnly Property ccTalkCurrencyStrings() As String()
        Get
            Return m_ccTalkCurrencyStrings
        End Get
    End Property
    Public ReadOnly Property MDBCountryCode() As UInt16
        Get
            Return m_MdbCountryCode
        End Get
    End Property
    Public ReadOnly Property MDBValueMultiplier() As Integer
        Get
            Return m_MdbValueMultiplier
        End Get
    End Property
    Public ReadOnly Property MDBDecimalPlaces() As Integer
        Get
            Return m_MdbDecimalPlaces
        End Get
    End Property
    Public ReadOnly Property HighPules() As Byte
        Get
            Return m_HighPulse
        End Get
    End Property
    Public ReadOnly Property LowPulse() As Byte
        Get
            Return m_LowPulse
        End Get
    End Property
    Public ReadOnly Property MultiPulse() As Byte
        Get
            Return m_MultiPulse
        End Get
    End Property
    Public ReadOnly Property DatasetFull() As String
        Get
            Return m_DatasetFull
        End Get
    End Property

    ''' <summary>
    ''' Loads and parses the file. Check FileCreated before calling any edit method, because the
    ''' working copy only exists once the extension has been accepted.
    ''' </summary>
    Public Sub New(ByVal p_FileLocation As String)
        CreateFile(p_FileLocation)
    End Sub

    ''' <summary>
    ''' Same as the single-argument constructor. The extra location is only stored, for callers to
    ''' read back.
    ''' </summary>
    Public Sub New(ByVal fileLocation As String, ByVal fgMasterFileLocation as string)
        CreateFile(fileLocation)
        m_FGMasterFileLocation = fgMasterFileLocation
    End Sub


    ''' <summary>
    ''' Moves everything tied to channel p_CurPos onto the empty channel p_NewPos: the cached
    ''' arrays, the value byte or per-channel tables, the ccTalk string, the byte at dataset+58 and
    ''' the channel number inside each currency record. Returns False with no changes when either
    ''' position exceeds 15 or the target already has a value; otherwise returns True.
    ''' </summary>
    Public Function SwapChannelPositions(ByVal p_CurPos As Integer, ByVal p_NewPos As Integer) As Boolean
        If ((p_CurPos > 15) Or (p_NewPos > 15)) Then
            Return False
        End If

        If (m_ChannelSSPDenominations(p_NewPos) > 0) Then
            Return False
        End If

        ' Dataset start, read big-endian from bytes 58–61, so bytes 00 00 01 00 give 256. Every
        ' dataset-relative offset below is added to this.
        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        'We have changed the most used channel value so we need to change this
        If (m_ModdedFileDataCopy(m_DatasetStart + 41) < (p_NewPos + 1)) Then
            ' The byte at dataset+41 is the channel count that parsing reads. A target beyond it
            ' raises the count to p_NewPos+1, and dataset+89 is kept equal. Example: with a count
            ' of 4, moving to position 6 writes 7 to both bytes.
            m_ModdedFileDataCopy(m_DatasetStart + 41) = CByte(p_NewPos + 1)
            m_ModdedFileDataCopy(m_DatasetStart + 89) = CByte(p_NewPos + 1)
        ElseIf (m_ModdedFileDataCopy(m_DatasetStart + 41) = (p_CurPos + 1)) Then
            'find the most used channel postion, the last channel with values but not the current position
            Dim l_NewChannelMostUsed As Integer = 0
            ' If no other channel has a value, l_NewChannelMostUsed stays 0.
            For i As Integer = 0 To 15
                If ((m_ChannelSSPDenominations(i) > 0) And (i <> p_CurPos)) Then
                    l_NewChannelMostUsed = i
                End If
            Next

            ' When the highest channel moves, the new count is one past the larger of p_NewPos and
            ' the last other used channel. Example: with values on 0, 1 and 4, moving 4 to 2 finds
            ' 1 as the last other channel, so the count becomes 3.
            If (p_NewPos > l_NewChannelMostUsed) Then
                m_ModdedFileDataCopy(m_DatasetStart + 41) = CByte(p_NewPos + 1)
                m_ModdedFileDataCopy(m_DatasetStart + 89) = CByte(p_NewPos + 1)
            Else
                m_ModdedFileDataCopy(m_DatasetStart + 41) = CByte(l_NewChannelMostUsed + 1)
                m_ModdedFileDataCopy(m_DatasetStart + 89) = CByte(l_NewChannelMostUsed + 1)
            End If
        End If

        ' Cached state moves first. The vacated entries become Nothing for the country code and
        ' seven spaces for the ccTalk string.
        m_ChannelSSPDenominations(p_NewPos) = m_ChannelSSPDenominations(p_CurPos)
        m_ChannelSSPDenominations(p_CurPos) = 0

        m_ChannelCountryCodes(p_NewPos) = m_ChannelCountryCodes(p_CurPos)
        m_ChannelCountryCodes(p_CurPos) = Nothing

        m_ccTalkCurrencyStrings(p_NewPos) = m_ccTalkCurrencyStrings(p_CurPos)
        m_ccTalkCurrencyStrings(p_CurPos) = "       "
        ' With a multiplier, the channel's value is the single byte at dataset+42+pos, so moving
        ' that byte moves the value.
        If (m_SSPDenominationMulti > 0) Then
            m_ModdedFileDataCopy(m_DatasetStart + 42 + p_NewPos) = m_ModdedFileDataCopy(m_DatasetStart + 42 + p_CurPos)
            m_ModdedFileDataCopy(m_DatasetStart + 42 + p_CurPos) = 0
        Else
            ' Without a multiplier, 3-byte country codes sit at dataset+563 and 4-byte values at
            ' dataset+611. Both are moved and the old slots are zeroed. Example: moving 1 to 5
            ' copies the country bytes from +566..568 to +578..580.
            Dim l_SSPCountryOffset As Long = m_DatasetStart + 255 + 80 + 216 + 12
            Dim l_SSPChannelOffset As Long = l_SSPCountryOffset + 48
            For i As Integer = 0 To 2
                m_ModdedFileDataCopy(l_SSPCountryOffset + (p_NewPos * 3) + i) = m_ModdedFileDataCopy(l_SSPCountryOffset + (p_CurPos * 3) + i)
                m_ModdedFileDataCopy(l_SSPCountryOffset + (p_CurPos * 3) + i) = 0
            Next
            For i As Integer = 0 To 3
                m_ModdedFileDataCopy(l_SSPChannelOffset + (p_NewPos * 4) + i) = m_ModdedFileDataCopy(l_SSPChannelOffset + (p_CurPos * 4) + i)
                m_ModdedFileDataCopy(l_SSPChannelOffset + (p_CurPos * 4) + i) = 0
            Next


            ' In this layout the byte at dataset+42 holds the position's own 1-based number
            ' instead of a value, so parsing still counts the channel as used.
            m_ModdedFileDataCopy(m_DatasetStart + 42 + p_NewPos) = CByte(p_NewPos + 1)
            m_ModdedFileDataCopy(m_DatasetStart + 42 + p_CurPos) = 0
        End If

        ' The seven-byte ccTalk strings at dataset+106 move too, and the old slot is filled with
        ' zero bytes.
        For i As Integer = 0 To 6
            m_ModdedFileDataCopy(m_DatasetStart + 106 + (p_NewPos * 7) + i) = m_ModdedFileDataCopy(m_DatasetStart + 106 + (p_CurPos * 7) + i)
            m_ModdedFileDataCopy(m_DatasetStart + 106 + (p_CurPos * 7) + i) = System.Text.Encoding.ASCII.GetBytes(ControlChars.NullChar.ToString)(0)
        Next

        ' The per-channel byte at dataset+58, which ChangeChannelInhibit writes, follows the
        ' channel, and the old slot is set to 2.
        m_ModdedFileDataCopy(m_DatasetStart + 58 + p_NewPos) = m_ModdedFileDataCopy(m_DatasetStart + 58 + p_CurPos)
        m_ModdedFileDataCopy(m_DatasetStart + 58 + p_CurPos) = 2

        ' Record count, taken from dataset+19 of the bytes as read.
        Dim l_NumOfChannels As Integer = m_FileDataCopy(m_DatasetStart + 19)


        ' Currency records start 5 bytes after a block whose dataset-relative offset is the UInt32
        ' at dataset+11. The record size is the UInt16 at that block+3. Both are read with
        ' BitConverter, so they follow machine byte order, unlike the big-endian header offsets.
        Dim l_CurrencyChecksumOffset As UInt32 = m_DatasetStart + BitConverter.ToUInt32(m_ModdedFileDataCopy, m_DatasetStart + 11)
        Dim l_CurrencyDataOffset As UInt32 = l_CurrencyChecksumOffset + 5
        Dim l_CurrencyDataSize As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, l_CurrencyChecksumOffset + 3)

        ' Each record keeps its 1-based channel number at +14. Records pointing at the old channel
        ' are renumbered, so their pulse and inhibit settings follow the move.
        For i As UInt32 = l_CurrencyDataOffset To l_CurrencyDataOffset + ((l_NumOfChannels - 1) * l_CurrencyDataSize) Step l_CurrencyDataSize
            If (m_ModdedFileDataCopy(i + 14) = (p_CurPos + 1)) Then
                m_ModdedFileDataCopy(i + 14) = CByte(p_NewPos + 1)
            End If
        Next

        SetUserModifiedFlag()
        Return True
    End Function
    ''' <summary>
    ''' Changes the value of a channel that already has one; an empty channel or a position above 15
    ''' returns False. With a multiplier the value must fit in a byte and goes to dataset+42+pos.
    ''' Without one, it is written as 4 machine-order bytes at dataset+611+pos*4.
    ''' </summary>
    Public Function ChangeChannelValue(ByVal p_Position As Byte, ByVal p_Value As UInt32) As Boolean
        If (p_Position > 15) Then
            Return False
        End If

        If (m_ChannelSSPDenominations(p_Position) = 0) Then
            Return False
        End If

        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        If (m_SSPDenominationMulti > 0) Then
            If (p_Value > Byte.MaxValue) Then
                Return False
            End If

            m_ModdedFileDataCopy(m_DatasetStart + 42 + p_Position) = (p_Value)
            m_ChannelSSPDenominations(p_Position) = p_Value

            Return True
        Else
            Dim l_SSPChannelOffset As Long = m_DatasetStart + 255 + 80 + 216 + 12 + 48
            Dim newval() As Byte = BitConverter.GetBytes(p_Value)
            For i As Integer = 0 To 3
                m_ModdedFileDataCopy(l_SSPChannelOffset + (p_Position * 4) + i) = newval(i)
            Next

            m_ChannelSSPDenominations(p_Position) = p_Value

            Return True
        End If

    End Function
    ''' <summary>
    ''' Writes the new pulse count as a machine-order UInt16 at +15 and +16 of every currency record
    ''' whose channel byte (+14) equals p_Position+1. Returns True only if some record matched.
    ''' </summary>
    Public Function ChangeChannelPulses(ByVal p_Position As Byte, ByVal p_Pulses As UInt16) As Boolean
        If (p_Position > 15) Then
            Return False
        End If

        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        If (m_ChannelSSPDenominations(p_Position) = 0) Then
            Return False
        End If

        Dim l_NumOfChannels As Integer = m_FileDataCopy(m_DatasetStart + 19)
        Dim l_CurrencyChecksumOffset As UInt32 = m_DatasetStart + BitConverter.ToUInt32(m_ModdedFileDataCopy, m_DatasetStart + 11)
        Dim l_CurrencyDataOffset As UInt32 = l_CurrencyChecksumOffset + 5
        Dim l_CurrencyDataSize As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, l_CurrencyChecksumOffset + 3)
        Dim l_ItemFound As Boolean = False
        For i As UInt32 = l_CurrencyDataOffset To l_CurrencyDataOffset + ((l_NumOfChannels - 1) * l_CurrencyDataSize) Step l_CurrencyDataSize
            If (m_ModdedFileDataCopy(i + 14) = (p_Position + 1)) Then
                m_ModdedFileDataCopy(i + 15) = (BitConverter.GetBytes(p_Pulses)(0))
                m_ModdedFileDataCopy(i + 16) = (BitConverter.GetBytes(p_Pulses)(1))
                l_ItemFound = True
            End If
        Next

        SetUserModifiedFlag()

        Return l_ItemFound
    End Function
    ''' <summary>
    ''' Enabled maps to 0 and disabled to 255. The byte goes to the cache, to dataset+58+pos and to
    ''' +18 of every matching currency record. Returns whether any record matched; the dataset byte
    ''' is written either way.
    ''' </summary>
    Public Function ChangeChannelInhibit(ByVal p_Position As Byte, ByVal p_Enabled As Boolean) As Boolean
        If (p_Position > 15) Then
            Return False
        End If

        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        If (m_ChannelSSPDenominations(p_Position) = 0) Then
            Return False
        End If

        Dim l_InhibitByte As Byte = If(p_Enabled = True, 00, 255)
        m_ChannelInhibitSettings(p_Position) = l_InhibitByte
        m_ModdedFileDataCopy(m_DatasetStart + 58 + p_Position) = l_InhibitByte

        Dim l_NumOfChannels As Integer = m_FileDataCopy(m_DatasetStart + 19)
        Dim l_CurrencyChecksumOffset As UInt32 = m_DatasetStart + BitConverter.ToUInt32(m_ModdedFileDataCopy, m_DatasetStart + 11)
        Dim l_CurrencyDataOffset As UInt32 = l_CurrencyChecksumOffset + 5
        Dim l_CurrencyDataSize As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, l_CurrencyChecksumOffset + 3)
        Dim l_ItemFound As Boolean = False
        For i As UInt32 = l_CurrencyDataOffset To l_CurrencyDataOffset + ((l_NumOfChannels - 1) * l_CurrencyDataSize) Step l_CurrencyDataSize
            If (m_ModdedFileDataCopy(i + 14) = (p_Position + 1)) Then
                m_ModdedFileDataCopy(i + 18) = l_InhibitByte
                l_ItemFound = True
            End If
        Next

        SetUserModifiedFlag()

        Return l_ItemFound
    End Function
    ''' <summary>
    ''' Works only when the multiplier is zero, because only then are per-channel country codes
    ''' stored. The first three characters are cached, and their ASCII bytes are written at
    ''' dataset+563+pos*3, with non-ASCII characters becoming '?'. Codes shorter than 3 characters
    ''' return False.
    ''' </summary>
    Public Function ChangeChannelCCode(ByVal p_Position As Byte, ByVal p_CCode As String) As Boolean
        If (p_Position > 15) Or (p_CCode.Length < 3) Or (m_SSPDenominationMulti > 0) Then
            Return False
        End If

        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_ChannelCountryCodes(p_Position) = p_CCode.Substring(0, 3)
        Dim l_SSPCountryOffset As Long = m_DatasetStart + 255 + 80 + 216 + 12
        Dim newval() As Byte = System.Text.Encoding.ASCII.GetBytes(p_CCode)

        For i As Integer = 0 To 2
            m_ModdedFileDataCopy(l_SSPCountryOffset + (p_Position * 3) + i) = (newval(i))
        Next

        SetUserModifiedFlag()

        Return True
    End Function
    ''' <summary>
    ''' Rejects values above 16777215 (2^24−1), the largest that fits the three-byte field. Also
    ''' refuses when the current multiplier is zero, so a file using per-channel tables stays in
    ''' that layout.
    ''' </summary>
    Public Function ChangeSSPDenomMulti(ByVal p_Multi As UInt32) As Boolean
        If (p_Multi > 16777215) Then
            Return False
        End If

        If (m_SSPDenominationMulti = 0) Then
            Return False
        End If

        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_SSPDenominationMulti = p_Multi
        Dim newval() As Byte = BitConverter.GetBytes(p_Multi)

        ' Stored big-endian at dataset+38..40, matching the parse. Example on a little-endian
        ' machine: 1000 = 0x0003E8 writes 00 at +38, 03 at +39 and E8 at +40.
        For i As Integer = 0 To 2
            m_ModdedFileDataCopy(m_DatasetStart + 38 + 2 - i) = newval(i)
        Next

        SetUserModifiedFlag()

        Return True
    End Function

    ''' <summary>
    ''' Pulse settings live in two places: dataset+237 (l_InterfaceLength holds the same bytes 58–61
    ''' value used elsewhere as the dataset start) and interface start+128+3852, which is what
    ''' parsing reads. Both are written so they stay equal. Always returns True.
    ''' </summary>
    Public Function ChangePulseHigh(ByVal p_Val As Byte) As Boolean
        m_HighPulse = p_Val
        Dim l_InterfaceStartAtFile As UInt32 = 0
        For i As Integer = 0 To 3
            l_InterfaceStartAtFile += (CInt(m_ModdedFileDataCopy(7 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next
        Dim l_InterfaceStartAtDevice As UInt32 = l_InterfaceStartAtFile + 128
        Dim l_InterfaceLength As UInt32 = 0
        For i As Integer = 0 To 3
            l_InterfaceLength += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_ModdedFileDataCopy(l_InterfaceLength + 237) = p_Val
        m_ModdedFileDataCopy(l_InterfaceStartAtDevice + 3840 + 12) = p_Val

        SetUserModifiedFlag()

        Return True
    End Function
    ''' <summary>
    ''' Same pattern as ChangePulseHigh, using dataset+236 and interface block +3853.
    ''' </summary>
    Public Function ChangePulseLow(ByVal p_Val As Byte) As Boolean
        m_LowPulse = p_Val
        Dim l_InterfaceStartAtFile As UInt32 = 0
        For i As Integer = 0 To 3
            l_InterfaceStartAtFile += (CInt(m_ModdedFileDataCopy(7 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next
        Dim l_InterfaceStartAtDevice As UInt32 = l_InterfaceStartAtFile + 128
        Dim l_InterfaceLength As UInt32 = 0
        For i As Integer = 0 To 3
            l_InterfaceLength += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_ModdedFileDataCopy(l_InterfaceLength + 236) = p_Val
        m_ModdedFileDataCopy(l_InterfaceStartAtDevice + 3840 + 13) = p_Val

        SetUserModifiedFlag()

        Return True
    End Function
    ''' <summary>
    ''' Same pattern as ChangePulseHigh, using dataset+238 and interface block +3854.
    ''' </summary>
    Public Function ChangePulseMulti(ByVal p_Val As Byte) As Boolean
        m_MultiPulse = p_Val
        Dim l_InterfaceStartAtFile As UInt32 = 0
        For i As Integer = 0 To 3
            l_InterfaceStartAtFile += (CInt(m_ModdedFileDataCopy(7 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next
        Dim l_InterfaceStartAtDevice As UInt32 = l_InterfaceStartAtFile + 128
        Dim l_InterfaceLength As UInt32 = 0
        For i As Integer = 0 To 3
            l_InterfaceLength += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_ModdedFileDataCopy(l_InterfaceLength + 238) = p_Val
        m_ModdedFileDataCopy(l_InterfaceStartAtDevice + 3840 + 14) = p_Val
        SetUserModifiedFlag()

        Return True
    End Function

    ''' <summary>
    ''' Writes the multiplier for ccTalk slot 0–2 as a machine-order UInt16 at dataset+97+pos*2, the
    ''' layout parsing reads back with BitConverter.
    ''' </summary>
    Public Function ChangeccTalkMulti(ByVal p_Position As Byte, ByVal p_Multi As UInt16) As Boolean
        If p_Position > 2 Then Return False

        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_ccTalkDenominationMulti(p_Position) = p_Multi
        m_ModdedFileDataCopy(m_DatasetStart + 97 + (p_Position * 2)) = BitConverter.GetBytes(p_Multi)(0)
        m_ModdedFileDataCopy(m_DatasetStart + 97 + (p_Position * 2) + 1) = BitConverter.GetBytes(p_Multi)(1)

        SetUserModifiedFlag()

        Return True
    End Function
    ''' <summary>
    ''' Decimal places for ccTalk slot p_Position go to dataset+103+pos. Valid positions are 0–2; a
    ''' larger one throws from the three-entry array before any byte is written.
    ''' </summary>
    Public Function ChangeccTalkDecimals(ByVal p_Position As Byte, ByVal p_Places As Byte) As Boolean
        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_ccTalkDecimalPlaces(p_Position) = p_Places
        m_ModdedFileDataCopy(m_DatasetStart + 103 + (p_Position)) = p_Places

        SetUserModifiedFlag()

        Return True
    End Function
    ''' <summary>
    ''' Accepts the code only if it parses both as a decimal and as a hexadecimal UInt16, and the
    ''' stored value is the hexadecimal result. Example: "12" stores 0x0012, writing the high byte
    ''' 00 at dataset+228 and the low byte 12 at +229, the big-endian order parsing reads. "1A"
    ''' fails the decimal parse and returns False.
    ''' </summary>
    Public Function ChangeMDBCountryCode(ByVal p_Code As String) As Boolean
        Dim value As String = p_Code
        Dim cCode As UInt16 = 0

        If (UInt16.TryParse(value, cCode)) And (UInt16.TryParse(p_Code, System.Globalization.NumberStyles.AllowHexSpecifier, Nothing, cCode)) Then
            m_MdbCountryCode = cCode
            Dim m_DatasetStart As UInt32 = 0
            For i As Integer = 0 To 3
                m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
            Next

            m_ModdedFileDataCopy(m_DatasetStart + 228 + 1) = BitConverter.GetBytes(cCode)(0)
            m_ModdedFileDataCopy(m_DatasetStart + 228) = BitConverter.GetBytes(cCode)(1)

            SetUserModifiedFlag()
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Stores the multiplier as a machine-order UInt16 at dataset+230, which parsing reads back the
    ''' same way. Always returns True.
    ''' </summary>
    Public Function ChangeMDBValueMulti(ByVal p_Multi As UInt16)
        m_MdbValueMultiplier = p_Multi
        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_ModdedFileDataCopy(m_DatasetStart + 230) = BitConverter.GetBytes(p_Multi)(0)
        m_ModdedFileDataCopy(m_DatasetStart + 230 + 1) = BitConverter.GetBytes(p_Multi)(1)

        SetUserModifiedFlag()

        Return True
    End Function
    ''' <summary>
    ''' Writes the decimal-places byte at dataset+232. Always returns True.
    ''' </summary>
    Public Function ChangeMDBDecPlaces(ByVal p_DecPl As Byte)
        m_MdbDecimalPlaces = p_DecPl
        Dim m_DatasetStart As UInt32 = 0
        For i As Integer = 0 To 3
            m_DatasetStart += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        m_ModdedFileDataCopy(m_DatasetStart + 232) = (p_DecPl)

        SetUserModifiedFlag()

        Return True
    End Function

    ''' <summary>
    ''' Recomputes every checksum, then returns the working array itself rather than a copy, so
    ''' later changes made through either this object or the caller show up in both.
    ''' </summary>
    Public Function GetAsDownloadFile() As Byte()
        ChecksumifyModdedData()

        SetUserModifiedFlag()

        Return m_ModdedFileDataCopy
    End Function
    ''' <summary>
    ''' Recomputes the checksums and writes the working copy to p_NewFileLocation, creating or
    ''' overwriting it. Any exception, such as a bad path or denied access, gives False.
    ''' </summary>
    Public Function CommitToFile(ByVal p_NewFileLocation As String) As Boolean
        ChecksumifyModdedData()

        Dim l_Status As Boolean = False
        Try
            Using fs As New FileStream(p_NewFileLocation, FileMode.Create, FileAccess.ReadWrite)
                fs.Write(m_ModdedFileDataCopy, 0, m_ModdedFileDataCopy.Length)
            End Using
            l_Status = True
        Catch ex As Exception

        End Try

        Return l_Status
    End Function

    ''' <summary>
    ''' Decodes length ASCII bytes from offset and returns UnknownData when none of them is a letter
    ''' or digit; otherwise it returns the raw text, padding included. Example: three zero bytes
    ''' give "Unknown", while "ABC" comes back unchanged.
    ''' </summary>
    Private Function GetDataString(ByVal arr As Byte(), ByVal offset As Integer, ByVal length As Integer) As String
        Dim newdata As String = System.Text.Encoding.ASCII.GetString(arr, offset, length)
        Dim contains_data As Boolean = False

        For Each c As Char In newdata
            If (Char.IsLetterOrDigit(c)) Then
                contains_data = True
                Exit For
            End If
        Next

        If (contains_data = False) Then
            Return UnknownData
        End If

        Return newdata
    End Function

    ''' <summary>
    ''' Joins the full dataset text, an underscore and the firmware version, adds "_modified" when
    ''' the flag byte at dataset+24 is 0xFF, then adds an extension by device code: .cf1 for the two
    ''' BNR codes and .bv1 for any other. Example: dataset X and firmware Y, unmodified, on a
    ''' non-BNR device give X_Y.bv1.
    ''' </summary>
    Public Function CreateFileName() As String
        Dim l_FileName As String = ""

        l_FileName = DatasetFull + "_" + FirmwareVersion
        l_FileName += If(HasUserModifiedData(), "_modified", "")

        Dim l_DeviceExt As String = ""

        Select Case m_DeviceCode
            Case DEVICE_CODE.BNR, DEVICE_CODE.BNR__STK__2_0
                l_DeviceExt = ".cf1"
            Case Else
                l_DeviceExt = ".bv1"
        End Select

        l_FileName += l_DeviceExt

        Return l_FileName
    End Function
    ''' <summary>
    ''' Records the path first, so FileLocation and toString hold it even when a missing file
    ''' returns False. Reads the whole file, by its length at read time, into m_FileDataCopy; read
    ''' errors give False.
    ''' </summary>
    Public Function LoadInFileData(ByVal p_FileLocation As String) As Boolean
        m_FileLocation = p_FileLocation

        If IO.File.Exists(p_FileLocation) = False Then
            Return False
        End If

        Try
            Using stream As New FileStream(p_FileLocation, FileMode.Open, FileAccess.Read)
                Using reader As New BinaryReader(stream, Text.Encoding.ASCII)
                    m_FileDataCopy = reader.ReadBytes(FileSystem.FileLen(p_FileLocation))
                End Using
            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True when the byte at dataset+24 of the working copy is 0xFF. ClearUserModifiedFlag writes 0
    ''' there.
    ''' </summary>
    Public Function HasUserModifiedData() As Boolean
        Dim l_DatasetOffset As Integer = GetDatasetStartAddress()
        Return m_ModdedFileDataCopy(l_DatasetOffset + 24) = &HFF
    End Function
    ''' <summary>
    ''' Big-endian UInt32 from bytes 58–61 of the working copy: byte 58 is multiplied by 2^24 and
    ''' byte 61 by 1, so 00 00 02 10 gives 528.
    ''' </summary>
    Private Function GetDatasetStartAddress() As Integer
        Dim l_DatasetOffset As UInt32 = 0
        For i As Integer = 0 To 3
            l_DatasetOffset += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        Return l_DatasetOffset
    End Function

    ''' <summary>
    ''' Returns the path given at construction.
    ''' </summary>
    Public Overrides Function toString() As String
        Return m_FileLocation
    End Function

#Region "File parsing code"
    ''' <summary>
    ''' Parses only when the read succeeds and the extension is .bv1, .cf1 or .vmfw. Otherwise
    ''' FileCreated stays False and no working copy is made, so the edit methods cannot be used.
    ''' </summary>
    Private Sub CreateFile(ByVal p_FileLocation As String)
        If LoadInFileData(p_FileLocation) = True Then
            m_FileExtension = IO.Path.GetExtension(p_FileLocation)
            Select Case m_FileExtension
                Case ".bv1", ".cf1", ".vmfw"
                    _fileCreated = True
                    LoadDataFromTempFile()
            End Select


        End If
    End Sub

    ''' <summary>
    ''' Being public, this can be called again to re-parse. Doing so rebuilds the working copy from
    ''' the bytes as read, which discards every edit.
    ''' </summary>
    Public Sub LoadDataFromTempFile()
        ' Any exception ends parsing silently. Fields read up to that point keep their values, and
        ' FileCreated is cleared.
        Try
            ' The working copy starts as a byte-for-byte copy, and all parsing below reads the
            ' original array.
            ReDim m_ModdedFileDataCopy(m_FileDataCopy.Length - 1)
            Array.Copy(m_FileDataCopy, m_ModdedFileDataCopy, m_FileDataCopy.Length)

            Dim i As Integer, j As Integer, m_DatasetStart As UInt32 = 0

            ' The device code is header byte 5. Bytes 7–10 hold the big-endian offset used below
            ' as the interface start.
            m_DeviceCode = m_FileDataCopy(5)
            For i = 0 To 3
                m_DatasetStart += (CInt(m_FileDataCopy(7 + (3 - i))) * (Math.Pow(2, (i * 8))))
            Next

            ' The firmware issue is bytes 38–40 with a dot inserted after the first character, so
            ' 123 becomes 1.23. It lies inside the 16-byte firmware version field at bytes 32–47.
            m_FirmwareIssue = GetDataString(m_FileDataCopy, 38, 3)
            If (m_FirmwareIssue <> UnknownData) Then
                m_FirmwareIssue = m_FirmwareIssue.Insert(1, ".")
            End If
            m_FirmwareVersion = GetDataString(m_FileDataCopy, 32, 16)
            ' Country is bytes 48–50, layout 51–52 and version 54–55, and bytes 48–55 form the
            ' full dataset name used by CreateFileName.
            m_Country = GetDataString(m_FileDataCopy, 48, 3)
            m_DatasetVersion = GetDataString(m_FileDataCopy, 54, 2)
            m_DatasetLayout = GetDataString(m_FileDataCopy, 51, 2)
            m_DatasetFull = GetDataString(m_FileDataCopy, 48, 8)
            m_Interfaces = New List(Of String)

            ' Coin hopper files stop here with a fixed interface list and a one-entry country
            ' array. The channel, ccTalk, MDB and pulse fields keep their earlier values, and
            ' FileCreated stays True.
            If CommonMethods.IsCoinHopper(m_DeviceCode) Then
                m_ChannelCountryCodes = {UnknownData}
                m_Interfaces.Add("SSP")
                m_Interfaces.Add("CC1")
                m_Interfaces.Add("CC2")
                Exit Sub
            End If

            Dim l_InterfaceStartAtFile As UInt32 = 0
            For i = 0 To 3
                l_InterfaceStartAtFile += (CInt(m_FileDataCopy(7 + (3 - i))) * (Math.Pow(2, (i * 8))))
            Next

            Dim l_InterfaceStartAtDevice As UInt32 = l_InterfaceStartAtFile + 128

            ' Interface codes are three ASCII bytes each, starting at interface start+128+4049,
            ' and are read until a triple contains a zero byte.
            Dim l_InterfaceDataOffset As UInt32 = 4049 + l_InterfaceStartAtDevice
            Dim l_InterfaceDataIterator As UInt32 = 0

            Do While True
                If m_FileDataCopy(l_InterfaceDataOffset + l_InterfaceDataIterator) = 0 Or _
                    m_FileDataCopy(l_InterfaceDataOffset + l_InterfaceDataIterator + 1) = 0 Or _
                    m_FileDataCopy(l_InterfaceDataOffset + l_InterfaceDataIterator + 2) = 0 Then
                    Exit Do
                Else
                    m_Interfaces.Add(System.Text.Encoding.ASCII.GetString(m_FileDataCopy, l_InterfaceDataOffset + l_InterfaceDataIterator, 3))
                End If
                l_InterfaceDataIterator += 3
            Loop

            Dim l_DatasetStartOffset As UInt32 = 0

            For i = 0 To 3
                l_DatasetStartOffset += (CInt(m_FileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
            Next

            ' Byte dataset+41 is the channel count, the same byte SwapChannelPositions adjusts. A
            ' channel counts as used when its byte at dataset+42+i is nonzero.
            Dim l_NumChannels As Integer = m_FileDataCopy(l_DatasetStartOffset + 41)

            Dim l_ChannelsWithValues As New List(Of UInt32)
            For i = 0 To l_NumChannels - 1
                If m_FileDataCopy(l_DatasetStartOffset + 42 + i) > 0 Then
                    l_ChannelsWithValues.Add(i)
                End If

                If i > 15 Then
                    'Note this is something that shouldnt happen as the chart value is not populated but is > 0 so we add it anyway
                    l_ChannelsWithValues.Add(i)
                End If
            Next


            ' Record count and record layout are located the same way as in SwapChannelPositions.
            Dim l_NumOfChannels As Integer = m_FileDataCopy(l_DatasetStartOffset + 19)
            Dim l_CurrencyChecksumOffset As UInt32 = l_DatasetStartOffset + BitConverter.ToUInt32(m_FileDataCopy, l_DatasetStartOffset + 11)
            Dim l_CurrencyDataOffset As UInt32 = l_CurrencyChecksumOffset + 5
            Dim l_CurrencyDataSize As UInt16 = BitConverter.ToUInt16(m_FileDataCopy, l_CurrencyChecksumOffset + 3)

            ' All 24 channel entries are cleared first, so unused channels read as zero pulses,
            ' zero inhibit, zero value and an empty country code.
            For i = 0 To 23
                m_ChannelPulses(i) = 0
                m_ChannelInhibitSettings(i) = 0
                m_ChannelSSPDenominations(i) = 0
                m_ChannelCountryCodes(i) = ""
            Next

            Dim l_NumOfChannelsWithValues As Integer = l_ChannelsWithValues.Count
            Dim l_CurPos As UInt32


            ' For each used channel, the first currency record whose +14 byte equals the 1-based
            ' channel number supplies the pulse count (UInt16 at +15) and the inhibit byte (+18).
            ' A channel with no matching record keeps zeros.
            For i = 0 To l_NumOfChannelsWithValues - 1
                l_CurPos = l_ChannelsWithValues(i)
                For f As UInt32 = l_CurrencyDataOffset To l_CurrencyDataOffset + ((l_NumOfChannels - 1) * l_CurrencyDataSize) Step l_CurrencyDataSize
                    If m_FileDataCopy(f + 14) = (l_CurPos + 1) Then
                        m_ChannelPulses(l_CurPos) = BitConverter.ToUInt16(m_FileDataCopy, f + 15)
                        m_ChannelInhibitSettings(l_CurPos) = m_FileDataCopy(f + 18)
                        Exit For
                    End If
                Next
            Next

            ' The multiplier is three big-endian bytes at dataset+38..40, so 00 03 E8 gives 1000.
            m_SSPDenominationMulti = 0
            For j = 0 To 2
                m_SSPDenominationMulti += (CInt(m_FileDataCopy(l_DatasetStartOffset + 38 + (2 - j))) * (Math.Pow(2, (j * 8))))
            Next

            ' Per-channel country codes start at dataset+563. The value table start comes from
            ' LocalSSPDevice.Utils.CalculatedDenominationStarts, given the channel count and the
            ' dataset start.
            Dim l_SSPCountryOffset As UInt32 = l_DatasetStartOffset + 255 + 80 + 216 + 12
            Dim l_SSPChannelOffset As UInt32 = LocalSSPDevice.Utils.CalculatedDenominationStarts(l_NumChannels, l_DatasetStartOffset)

            ' Loops over the record count from dataset+19. With a nonzero multiplier, values are
            ' the single bytes at dataset+42 and every channel takes the file country. Otherwise
            ' each channel reads its own 3-byte code and a machine-order UInt32 value.
            For i = 0 To l_NumOfChannels - 1
                If m_SSPDenominationMulti > 0 Then
                    m_ChannelSSPDenominations(i) = m_FileDataCopy(l_DatasetStartOffset + 42 + i)
                    m_ChannelCountryCodes(i) = m_Country
                Else
                    m_ChannelCountryCodes(i) = System.Text.Encoding.ASCII.GetString(m_FileDataCopy, l_SSPCountryOffset + (i * 3), 3)

                    m_ChannelSSPDenominations(i) = BitConverter.ToUInt32(m_FileDataCopy, l_SSPChannelOffset + (i * 4))
                End If
            Next

            Dim m_ccTalkNumDenominations As Integer = m_FileDataCopy(l_DatasetStartOffset + 89)

            ' The ccTalk block holds the country count at +90, three 2-character countries at +91,
            ' three UInt16 multipliers at +97, three decimal bytes at +103, and sixteen
            ' 7-character currency strings from +106 through +217.
            m_ccTalkNumberOfCountries = m_FileDataCopy(l_DatasetStartOffset + 90)

            For i = 0 To 2
                m_ccTalkCountries(i) = ""
                m_ccTalkCountries(i) = System.Text.Encoding.ASCII.GetString(m_FileDataCopy, l_DatasetStartOffset + 91 + (i * 2), 2)
            Next

            For i = 0 To 2
                m_ccTalkDenominationMulti(i) = 0
                m_ccTalkDenominationMulti(i) = BitConverter.ToUInt16(m_FileDataCopy, l_DatasetStartOffset + 97 + (i * 2))
            Next

            For i = 0 To 2
                m_ccTalkDecimalPlaces(i) = 0
                m_ccTalkDecimalPlaces(i) = m_FileDataCopy(l_DatasetStartOffset + 103 + (i))
            Next

            For i = 0 To 15
                m_ccTalkCurrencyStrings(i) = ""
                m_ccTalkCurrencyStrings(i) = System.Text.Encoding.ASCII.GetString(m_FileDataCopy, l_DatasetStartOffset + 106 + (i * 7), 7)
            Next

            ' The MDB country code is big-endian at dataset+228..229, the value multiplier is a
            ' machine-order UInt16 at +230, and decimal places sit at +232. The edit methods write
            ' the same layouts.
            m_MdbCountryCode = 0
            For i = 0 To 1
                m_MdbCountryCode += (CInt(m_FileDataCopy(l_DatasetStartOffset + 228 + (1 - i))) * (Math.Pow(2, (i * 8))))
            Next
            m_MdbValueMultiplier = BitConverter.ToUInt16(m_FileDataCopy, l_DatasetStartOffset + 230)
            m_MdbDecimalPlaces = m_FileDataCopy(l_DatasetStartOffset + 232)

            ' Pulse settings are read from the interface block at interface start+128+3852..3854.
            ' ChangePulseHigh, ChangePulseLow and ChangePulseMulti also mirror them into the
            ' dataset.
            m_HighPulse = m_FileDataCopy(l_InterfaceStartAtDevice + 3840 + 12)
            m_LowPulse = m_FileDataCopy(l_InterfaceStartAtDevice + 3840 + 13)
            m_MultiPulse = m_FileDataCopy(l_InterfaceStartAtDevice + 3840 + 14)
        Catch ex As Exception
            _fileCreated = False

        End Try

    End Sub

    Public Sub SetUserModifiedFlag()
        Dim l_DatasetStartAddress As Integer = GetDatasetStartAddress()
    End Sub
    ''' <summary>
    ''' Writes 0 to the flag byte at dataset+24, so HasUserModifiedData returns False and
    ''' CreateFileName drops the "_modified" suffix.
    ''' </summary>
    Public Sub ClearUserModifiedFlag()
        Dim l_DatasetStartAddress As Integer = GetDatasetStartAddress()
        m_ModdedFileDataCopy(l_DatasetStartAddress + 24) = &H0
    End Sub
    ''' <summary>
    ''' Rebuilds the checksums for the dataset, each currency record, the interface block and the
    ''' whole file, each through ChecksumTools.CalculateChecksum seeded with 0xFFFF. The file
    ''' checksum runs last because its range, byte 128 to the end, can include the checksums written
    ''' before it.
    ''' </summary>
    Public Sub ChecksumifyModdedData()
        Dim l_ChecksumSeed As UInt16 = &HFFFF

        Dim l_DatasetStartAddress As UInt32 = 0

        For i As Integer = 0 To 3
            l_DatasetStartAddress += (CInt(m_ModdedFileDataCopy(58 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        'recalculate the checksum for the dataset
        Dim l_DatasetLength As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, l_DatasetStartAddress + 1)
        ' The dataset length is the UInt16 at dataset+1. The checksum covers length−5 bytes from
        ' dataset+5 and is stored at +3..4, outside its own range.
        Dim l_NewDatasetChecksum = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, l_DatasetStartAddress + 5, l_DatasetLength - 5, l_ChecksumSeed)

        m_ModdedFileDataCopy(l_DatasetStartAddress + 3) = BitConverter.GetBytes(l_NewDatasetChecksum)(0)
        m_ModdedFileDataCopy(l_DatasetStartAddress + 4) = BitConverter.GetBytes(l_NewDatasetChecksum)(1)

        'now recalculate all the checksums for the currency data pages
        Dim l_CurrencyChecksumOffset As UInt32 = l_DatasetStartAddress + BitConverter.ToUInt32(m_ModdedFileDataCopy, l_DatasetStartAddress + 11)
        Dim l_CurrencyDataOffset As UInt32 = l_CurrencyChecksumOffset + 5
        Dim l_CurrencyDataSize As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, l_CurrencyChecksumOffset + 3)

        Dim l_NumOfChannels As Integer = m_ModdedFileDataCopy(l_DatasetStartAddress + 19)

        ' Each record's checksum covers its bytes from +2 to the end of the record and is stored
        ' in its first two bytes. Records are counted from dataset+19.
        For i As UInt32 = l_CurrencyDataOffset To l_CurrencyDataOffset + ((l_NumOfChannels - 1) * l_CurrencyDataSize) Step l_CurrencyDataSize
            Dim l_NewChecksum As UInt16 = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, i + 2, l_CurrencyDataSize - 2, l_ChecksumSeed)
            m_ModdedFileDataCopy(i) = BitConverter.GetBytes(l_NewChecksum)(0)
            m_ModdedFileDataCopy(i + 1) = BitConverter.GetBytes(l_NewChecksum)(1)
        Next

        Dim l_InterfaceStartAtFile As UInt32 = 0
        ' The device code and interface start are re-read from the bytes as read.
        m_DeviceCode = m_FileDataCopy(5)

        For i As Integer = 0 To 3
            l_InterfaceStartAtFile += (CInt(m_FileDataCopy(7 + (3 - i))) * (Math.Pow(2, (i * 8))))
        Next

        Dim l_InterfaceStartAtDevice As UInt32 = l_InterfaceStartAtFile + 128
        ' The interface block header sits at interface start+128+3840: its length byte is at +1,
        ' and the checksum covers length−6 bytes from +5 and is stored at +3..4.
        Dim l_InterfaceLenPos As UInt32 = 3840 + l_InterfaceStartAtDevice
        Dim l_InterfaceLenByte As Byte = m_ModdedFileDataCopy(l_InterfaceLenPos + 1)
        Dim l_InterfaceLength As UInt16 = 0
        l_InterfaceLength = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, (l_InterfaceLenPos + 5), l_InterfaceLenByte - 6, l_ChecksumSeed)

        m_ModdedFileDataCopy(l_InterfaceLenPos + 3) = BitConverter.GetBytes(l_InterfaceLength)(0)
        m_ModdedFileDataCopy(l_InterfaceLenPos + 4) = BitConverter.GetBytes(l_InterfaceLength)(1)


        Dim l_FileSize As UInt32 = m_ModdedFileDataCopy.Length
        ' The whole-file checksum covers bytes 128 to the end and is written at header bytes
        ' 27–28.
        Dim l_FileChksm As UInt16 = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, 128, l_FileSize - 128, l_ChecksumSeed)
        m_ModdedFileDataCopy(27) = BitConverter.GetBytes(l_FileChksm)(0)
        m_ModdedFileDataCopy(28) = BitConverter.GetBytes(l_FileChksm)(1)

    End Sub

#End Region

End Class
