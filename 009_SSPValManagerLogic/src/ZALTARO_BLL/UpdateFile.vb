' Loads a device data file into memory, parses its header and main dataset into fields for channel
' denominations, pulses, inhibits, country codes, ccTalk and MDB settings, and lets callers edit
' those settings. Two byte arrays are kept: m_FileDataCopy holds the bytes as read, and
' m_ModdedFileDataCopy is a working copy that the Change methods patch alongside the matching
' in-memory field. Most offsets are relative to a dataset start address stored big-endian at bytes
' 58 to 61, while the defaults area is found from a big-endian address at bytes 7 to 10 plus 128.
' A constructor must load the data through CreateFile before any edit, since every edit indexes
' the working copy. Each successful edit sets the user-modified byte, and ChecksumifyModdedData
' recomputes dataset, record, defaults and file checksums before GetAsDownloadFile or CommitToFile
' hands the bytes out.
Imports System.Text
Imports VMShared.VM_Shared

Namespace ZALTARO_BLL
    Public Class UpdateFile

        '--- Generic Vars ----
        Public m_FileLocation As String

        ''' <summary>
        ''' Bytes exactly as read by LoadInFileData; LoadDataFromTempFile parses from it, and
        ''' several edit methods still read the channel record count from it rather than from the
        ''' working copy.
        ''' </summary>
        Public m_FileDataCopy() As Byte

        ''' <summary>
        ''' Working copy cloned from m_FileDataCopy in LoadDataFromTempFile; all edits, the modified
        ''' flag and the recomputed checksums are written here, and it is what GetAsDownloadFile
        ''' returns and CommitToFile writes.
        ''' </summary>
        Public m_ModdedFileDataCopy() As Byte

        ''' <summary>
        ''' Three ASCII characters from offset 48, or UnknownData when none is a letter or digit; in
        ''' multiplier mode it is also copied into each loaded channel country code.
        ''' </summary>
        Public m_Country As String

        ''' <summary>
        ''' A fixed list for coin validators, a single message for Spectral devices, otherwise
        ''' three-character ASCII entries read from the defaults area.
        ''' </summary>
        Public m_Interfaces As List(Of String)

        ''' <summary>
        ''' Taken from byte 5 of the original data, both at load and again each time checksums are
        ''' recomputed; CreateFileName casts it to SharedEnums.DEVICE_CODE to pick the extension.
        ''' </summary>
        Public m_DeviceCode As Byte

        Public DeviceType As Byte

        ''' <summary>
        ''' Set True only by LoadDataFromTempFile when the device code is Spectral.
        ''' </summary>
        Public m_isSpectralDevice As Boolean

        'Dataset Specifics
        Public m_DatasetVersion As String

        Public m_FirmwareVersion As String

        Public m_FirmwareIssue As String

        Public m_DatasetLayout As String

        'Channels data
        Public m_ChannelPulses(23) As UInt16

        ''' <summary>
        ''' Channel arrays are indexed 0 to 23, one below the 1-based position byte stored in each
        ''' channel record, so a record whose position byte is 3 feeds index 2. The edit methods
        ''' accept indexes 0 to 15 only.
        ''' </summary>
        Public m_ChannelSSPDenominations(23) As UInt32

        Public m_ChannelInhibitSettings(23) As Byte

        Public m_ChannelCountryCodes(23) As String

        ''' <summary>
        ''' Three-byte big-endian value at dataset offsets 38 to 40. Non-zero selects the mode where
        ''' each denomination is one byte at offset 42 plus the channel; zero selects four-byte
        ''' denominations with per-channel three-byte country codes.
        ''' </summary>
        Public m_SSPDenominationMulti As UInt32

        'ccTalk data
        Public m_ccTalkNumberOfCountries As Byte

        ''' <summary>
        ''' Three entries, matching the three-element ccTalk multiplier and decimal arrays below;
        ''' ChangeccTalkMulti refuses slots above 2.
        ''' </summary>
        Public m_ccTalkCountries(2) As String

        Public m_ccTalkDenominationMulti(2) As UInt16

        Public m_ccTalkDecimalPlaces(2) As Byte

        ''' <summary>
        ''' Sixteen seven-character ASCII strings from dataset offset 106, one per channel position
        ''' 0 to 15, moved along with the channel by SwapChannelPositions.
        ''' </summary>
        Public m_ccTalkCurrencyStrings(15) As String

        'MDB and pulse settings
        Public m_MdbCountryCode As UInt16

        ''' <summary>
        ''' Little-endian two bytes at dataset offset 230, whereas the MDB country code is stored
        ''' big-endian at 228 and 229.
        ''' </summary>
        Public m_MdbValueMultiplier As Integer

        Public m_MdbDecimalPlaces As Integer

        ''' <summary>
        ''' Pulse values are read from the defaults area (header address plus 128 plus 3840, bytes
        ''' 12 to 14); the pulse Change methods write both there and into the main dataset.
        ''' </summary>
        Public m_HighPulse As Byte

        Public m_LowPulse As Byte

        Public m_MultiPulse As Byte

        'FG Master file details
        Public m_DatasetFull As String

        ''' <summary>
        ''' Extension of the loaded path including the dot, as returned by Path.GetExtension; only
        ''' .bv1, .cf1 and .vmfw lead to parsing.
        ''' </summary>
        Public m_FileExtension As String

        Public m_FGMasterFileLocation As String

        ''' <summary>
        ''' Returned by GetDataString when a field holds no letter or digit; LoadDataFromTempFile
        ''' compares against it before formatting the firmware issue.
        ''' </summary>
        Public Const UnknownData As String = "Unknown"

        ''' <summary>
        ''' Set True by CreateFile once a supported extension is loaded, whatever
        ''' LoadDataFromTempFile returns.
        ''' </summary>
        Public _fileCreated As Boolean

#Region "Constructors"

        ''' <summary>
        ''' Loads and parses first, then clears the FG master path; a missing file or unsupported
        ''' extension leaves FileCreated False and no working copy.
        ''' </summary>
        Public Sub New(ByVal p_FileLocation As String)
            CreateFile(p_FileLocation)

            m_FGMasterFileLocation = ""
        End Sub

        ''' <summary>
        ''' Same load as the single-argument constructor, but keeps the supplied FG master path.
        ''' </summary>
        Public Sub New(ByVal fileLocation As String, ByVal fgMasterFileLocation As String)
            Call CreateFile(fileLocation)

            Me.m_FGMasterFileLocation = fgMasterFileLocation
        End Sub
#End Region


#Region "Properties"

        ''' <summary>
        ''' The edit methods index the working copy, which exists whenever this is True.
        ''' </summary>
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

        ''' <summary>
        ''' Returns the live list rather than a copy, so caller changes alter this object.
        ''' </summary>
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

        ''' <summary>
        ''' Like the other array properties, returns the internal array itself, so writing into it
        ''' bypasses the byte patching done by the Change methods.
        ''' </summary>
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

        Public ReadOnly Property HighPulse() As Byte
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

#End Region

        'Keep seperate for now ** IMPORTANT **
        Public Shared Function ToString2(ByVal myFileUpdate As UpdateFile) As String
            ' Builds a multi-line dump of the instance for diagnostics; any exception while
            ' reading fields, such as a null argument or a null array element, is swallowed and
            ' Nothing is returned.
            Try
                Dim sb As StringBuilder = New StringBuilder
                sb.Append(" ----*** Update File Class ****-----" & vbNewLine)


                With myFileUpdate
                    sb.Append("FileLocation: " & vbTab & .FileLocation & vbNewLine)
                    sb.Append("Country: " & vbTab & .Country & vbNewLine)

                    ' IndexOf returns the first match, so duplicate interface names print with the
                    ' same number.
                    For Each thisInt As String In .m_Interfaces
                        sb.Append("Interface " & .m_Interfaces.IndexOf(thisInt) + 1 & ": " & vbTab & thisInt & vbNewLine)
                    Next

                    sb.Append("Devicecode (Dec): " & vbTab & .DeviceCode & vbNewLine)
                    sb.Append("DeviceType: " & vbTab & .DeviceType.ToString() & vbNewLine)

                    sb.Append("isSpectralDevice: " & .m_isSpectralDevice.ToString & ", " & vbNewLine)

                    sb.Append("DataSetVersion: " & vbTab & .m_DatasetVersion & vbNewLine)
                    sb.Append("FirmwareVersion: " & vbTab & .FirmwareVersion & vbNewLine)
                    sb.Append("FirmwareIssue: " & vbTab & .FirmwareIssue & vbNewLine)
                    sb.Append("DatasetLayout: " & vbTab & .DatasetLayout & vbNewLine)

                    sb.Append("-- Channel Pulses (24-1) --" & vbNewLine)
                    For i As UInt16 = 0 To .ChannelPulses.Length - 1
                        sb.Append("channel " & (i + 1).ToString & ": " & vbTab & .ChannelPulses(i).ToString & vbNewLine)
                    Next

                    sb.Append("-- Channel SSP Denominations (24-1) --" & vbNewLine)
                    For i As UInt16 = 0 To .m_ChannelSSPDenominations.Length - 1
                        sb.Append("channel " & (i + 1).ToString & ": " & vbTab & .m_ChannelSSPDenominations(i).ToString & vbNewLine)
                    Next

                    sb.Append("-- Channel Inhibit Settings (24-1) --" & vbNewLine)
                    For i As UInt16 = 0 To .m_ChannelInhibitSettings.Length - 1
                        sb.Append("channel " & (i + 1).ToString & ": " & vbTab & .m_ChannelInhibitSettings(i).ToString & vbNewLine)
                    Next

                    sb.Append("-- Channel Country Codes (24-1) --" & vbNewLine)
                    For i As Integer = 0 To .m_ChannelCountryCodes.Length - 1
                        ' Each code prints under its own channel number.
                        sb.Append("channel " & (i + 1).ToString & ": " & vbTab & .m_ChannelCountryCodes(i).ToString & vbNewLine)
                    Next

                    sb.Append("SSPDenominationMulti: " & vbTab & .SSPDenominationMulti.ToString & vbNewLine)
                    sb.Append("ccTalkNumbOfCountries: " & vbTab & .ccTalkNumberOfCountries.ToString & vbNewLine)

                    sb.Append("-- ccTalk Counties (3-1) --" & vbNewLine)
                    ' Numbered by IndexOf on a fresh list, so duplicate country entries share the
                    ' first index.
                    For Each info As String In .ccTalkCountries.ToList
                        sb.Append("ccTalkCounties " & .ccTalkCountries.ToList.IndexOf(info) + 1 & ": " & vbTab & info & vbNewLine)
                    Next

                    sb.Append("-- ccTalk Denomination Multi (3-1) --" & vbNewLine)
                    For i As UInt16 = 0 To .ccTalkDenominationMultis.Length - 1
                        sb.Append("ccTalkDenominationMulti " & (i + 1).ToString & ": " & vbTab & .ccTalkDenominationMultis(i).ToString & vbNewLine)
                    Next

                    sb.Append("-- ccTalk DecimalPlaces (3-1) --" & vbNewLine)
                    For i As Byte = 0 To .ccTalkDecimalPlaces.Length - 1
                        sb.Append("ccTalkDecimalPlaces " & (i + 1).ToString & ": " & vbTab & .ccTalkDecimalPlaces(i).ToString & vbNewLine)
                    Next

                    sb.Append("-- ccTalk Curency Strings (16-1) --" & vbNewLine)
                    sb.Append("mdbCountryCode:" & vbTab & .MDBCountryCode.ToString & vbNewLine)
                    sb.Append("mdbValueMultiplier:" & vbTab & .MDBValueMultiplier.ToString & vbNewLine)
                    sb.Append("mdbDecimalPlaces:" & vbTab & .MDBDecimalPlaces.ToString & vbNewLine)
                    sb.Append("highPulse:" & vbTab & .HighPulse.ToString & vbNewLine)
                    sb.Append("lowPulse: " & vbTab & .LowPulse.ToString & vbNewLine)
                    sb.Append("multiPulse:" & vbTab & .MultiPulse.ToString & vbNewLine)
                    sb.Append("DatasetFull:" & vbTab & .DatasetFull & vbNewLine)
                    sb.Append("fileExtension: " & vbTab & .FileExtension & vbNewLine)
                    sb.Append("FGMasterFileLocation:" & vbTab & .FGMasterFileLocation & vbNewLine)
                    sb.Append("fileCreated: " & vbTab & .FileCreated.ToString() & vbNewLine)
                End With

                sb.Append(" -----------------------------------------------")
                Return sb.ToString

            Catch ex As Exception
            End Try

            ' Reached only when the Try block threw.
            Return Nothing
        End Function

        ''' <summary>
        ''' Moves a channel from p_CurPos to an empty p_NewPos (both 0-based), updating the
        ''' in-memory arrays and every per-channel location in the working copy, then retargeting
        ''' channel records. Returns False with nothing changed when a position exceeds 15 or the
        ''' target already has a denomination.
        ''' </summary>
        Public Function SwapChannelPositions(ByVal p_CurPos As Integer, ByVal p_NewPos As Integer) As Boolean

            ' Only accept positions < 16
            If p_CurPos > 15 Or p_NewPos > 15 Then Return False

            ' Occupancy is judged from the in-memory denomination, so a target whose value is zero
            ' counts as free.
            If m_ChannelSSPDenominations(p_NewPos) > 0 Then
                Return False
            End If

            ' Dataset start, read big-endian from bytes 58 to 61: bytes 00 00 01 40 give 1*256 +
            ' 64 = 320. The same decode is repeated in each edit method.
            Dim m_DenomsStartOffsetMAIN_COPY As UInt32 = 0

            For i As Integer = 0 To 3
                m_DenomsStartOffsetMAIN_COPY += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Offsets 41 and 89 are kept equal, both set to one more than the highest channel
            ' index in use; the loader reads offset 41 as the channel count. Moving beyond it
            ' raises both, e.g. a stored 6 with p_NewPos 7 becomes 8.
            If m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 41) < (p_NewPos + 1) Then
                m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 41) = (p_NewPos + 1)
                m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 89) = (p_NewPos + 1)
            ElseIf m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 41) = (p_CurPos + 1) Then
                ' The moved channel was the top one, so the highest other filled channel among 0
                ' to 15 is found, skipping the source; it stays 0 when no other channel is filled.
                Dim highestFilledChannel As Integer = 0
                For i As Integer = 0 To 15
                    If m_ChannelSSPDenominations(i) > 0 And i <> p_CurPos Then
                        highestFilledChannel = i
                    End If
                Next

                ' Example: with channels 0 and 5 filled and a stored 6, moving 5 to 3 finds 0 as
                ' the highest other and writes 4; with channels 0, 4 and 5 filled, moving 5 to 2
                ' finds 4 and writes 5.
                If p_NewPos > highestFilledChannel Then
                    m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 41) = (p_NewPos + 1)
                    m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 89) = (p_NewPos + 1)
                Else
                    m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 41) = (highestFilledChannel + 1)
                    m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 89) = (highestFilledChannel + 1)
                End If

            End If

            ' Update denoms array
            m_ChannelSSPDenominations(p_NewPos) = m_ChannelSSPDenominations(p_CurPos)
            ' Clearing the source makes the old position read as empty to later swaps and to
            ' ChangeChannelValue.
            m_ChannelSSPDenominations(p_CurPos) = 0

            ' Update Country Codes
            m_ChannelCountryCodes(p_NewPos) = m_ChannelCountryCodes(p_CurPos)
            m_ChannelCountryCodes(p_CurPos) = String.Empty

            'CC2 Currency strings
            m_ccTalkCurrencyStrings(p_NewPos) = m_ccTalkCurrencyStrings(p_CurPos)
            ' The in-memory source string becomes seven spaces, while its bytes in the working
            ' copy are zeroed further down.
            m_ccTalkCurrencyStrings(p_CurPos) = "       "

            ' Pulses and inhibit settings
            m_ChannelPulses(p_NewPos) = m_ChannelPulses(p_CurPos)
            m_ChannelPulses(p_CurPos) = 0
            m_ChannelInhibitSettings(p_NewPos) = m_ChannelInhibitSettings(p_CurPos)
            m_ChannelInhibitSettings(p_CurPos) = 0

            'Code Copy
            If m_SSPDenominationMulti > 0 Then
                ' In multiplier mode the one-byte denomination at offset 42 plus position is the
                ' only per-channel value moved here.
                m_ModdedFileDataCopy(CInt(m_DenomsStartOffsetMAIN_COPY + 42 + p_NewPos)) = m_ModdedFileDataCopy(CInt(m_DenomsStartOffsetMAIN_COPY + 42 + p_CurPos))
                m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 42 + p_CurPos) = 0
            Else
                ' Country codes arrays start offset
                Dim m_ccodeStartOffset As UInt32 = m_DenomsStartOffsetMAIN_COPY + 255 + 80 + 216 + 12
                ' Both offsets are relative to the dataset start: 255+80+216+12 = 563 for the
                ' three-byte country codes and 563+48 = 611 for the four-byte denominations, so
                ' position p uses bytes 563+3p and 611+4p.
                Dim m_DenomsOffsetMult As UInt32 = m_DenomsStartOffsetMAIN_COPY + 255 + 80 + 216 + 12 + 48

                ' Three byte country code
                For i As Integer = 0 To 2
                    ' Source bytes are zeroed after copying, so the old slot reads as empty.
                    m_ModdedFileDataCopy(m_ccodeStartOffset + (p_NewPos * 3) + i) = m_ModdedFileDataCopy(m_ccodeStartOffset + (p_CurPos * 3) + i)
                    m_ModdedFileDataCopy(m_ccodeStartOffset + (p_CurPos * 3) + i) = 0
                Next

                ' Four byte denomination
                For i As Integer = 0 To 3
                    m_ModdedFileDataCopy(CInt(m_DenomsOffsetMult + (p_NewPos * 4) + i)) = m_ModdedFileDataCopy(CInt(m_DenomsOffsetMult + (p_CurPos * 4) + i))
                    m_ModdedFileDataCopy(CInt(m_DenomsOffsetMult + (p_CurPos * 4) + i)) = 0
                Next

                m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 42 + p_NewPos) = m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 42 + p_CurPos)
                m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 42 + p_CurPos) = 0
            End If

            'CC2 Currency string
            For i As Integer = 0 To 6
                ' Seven-byte currency string at offset 106 plus 7 per position; the source bytes
                ' are set to the ASCII encoding of NUL, which is 0.
                m_ModdedFileDataCopy(CInt(m_DenomsStartOffsetMAIN_COPY + 106 + (p_NewPos * 7) + i)) = m_ModdedFileDataCopy(CInt(m_DenomsStartOffsetMAIN_COPY + 106 + (p_CurPos * 7) + i))
                m_ModdedFileDataCopy(CInt(m_DenomsStartOffsetMAIN_COPY + 106 + (p_CurPos * 7) + i)) = System.Text.Encoding.ASCII.GetBytes(ChrW(0).ToString)(0)
            Next

            'Set the DataFileStatus flag to user modified
            m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 58 + p_NewPos) = m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 58 + p_CurPos)
            ' The byte at offset 58 plus position moves with the channel and the source byte is
            ' set to 2; ChangeChannelInhibit writes 0 or 255 into this same range.
            m_ModdedFileDataCopy(m_DenomsStartOffsetMAIN_COPY + 58 + p_CurPos) = 2

            ' PREPARE Channels INHIBITS
            Dim nOfChans As Byte = m_FileDataCopy(CInt(m_DenomsStartOffsetMAIN_COPY + 19))

            ' Find out how many bytes to add to the chan array start
            ' to skip forward past all the preceeding datasets
            Dim chanArrayStart As UInt32 = m_DenomsStartOffsetMAIN_COPY + BitConverter.ToUInt32(m_ModdedFileDataCopy, CInt(m_DenomsStartOffsetMAIN_COPY + 11))

            ' array start + dtstart len, to point to the first chan
            Dim chanStartOff As UInt32 = chanArrayStart + 5
            ' Records start five bytes past the array start, which is the dataset start plus the
            ' UInt32 at offset 11; each record's length is the UInt16 at array start plus 3. The
            ' record count comes from offset 19 of the original data.
            Dim chanDataLen As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, CInt(chanArrayStart + 3))

            '--------------------------- PREPARE CHANNELS DATA ------------------------------
            For i As UInt32 = chanStartOff To (chanStartOff + ((nOfChans - 1) * chanDataLen)) Step chanDataLen

                ' If positions matches update position
                If m_ModdedFileDataCopy(CInt(i + 14)) = p_CurPos + 1 Then
                    ' Every record pointing at the old 1-based position is redirected, e.g.
                    ' p_CurPos 5 to p_NewPos 3 rewrites position bytes of 6 to 4.
                    m_ModdedFileDataCopy(CInt(i + 14)) = (p_NewPos + 1)
                End If
            Next

            Me.SetUserModifiedFlag()

            ' True even when no channel record matched the source position.
            Return True
        End Function

        ''' <summary>
        ''' Sets the denomination of an occupied channel 0 to 15; empty channels are refused, so
        ''' this cannot fill an unused position.
        ''' </summary>
        Public Function ChangeChannelValue(ByVal p_Position As Byte, ByVal p_Value As UInt32) As Boolean
            ' Only accept positions < 16
            If p_Position > 15 Then Return False

            If m_ChannelSSPDenominations(p_Position) = 0 Then
                Return False
            End If

            Dim m_DenomsStartOffsetMAIN_COPY As UInt32 = 0

            For i As Integer = 0 To 3
                m_DenomsStartOffsetMAIN_COPY += (m_ModdedFileDataCopy(58 + (3 - i)) * 2 ^ (i * 8))
            Next

            If m_SSPDenominationMulti > 0 Then
                ' In multiplier mode only one byte is stored per channel, so values above 255 are
                ' refused before anything changes.
                If p_Value > 255 Then Return False

                m_ModdedFileDataCopy(CInt(m_DenomsStartOffsetMAIN_COPY + 42 + p_Position)) = CType(p_Value, Byte)

            Else
                ' No multiplier so four byte denomination
                Dim m_DenomsOffsetMult As UInt32 = (m_DenomsStartOffsetMAIN_COPY + 255 + 80 + 216 + 12 + 48)
                ' On a little-endian machine 500 becomes F4 01 00 00, written at dataset offset
                ' 611 plus 4 per position.
                Dim newVal As Byte() = BitConverter.GetBytes(p_Value)

                For i As Integer = 0 To 3
                    m_ModdedFileDataCopy(CInt(m_DenomsOffsetMult + (p_Position * 4) + i)) = newVal(i)
                Next
            End If

            ' Update channel array 
            m_ChannelSSPDenominations(p_Position) = p_Value

            ' The in-memory value is updated after the bytes, and the modified flag is set on
            ' every successful change.
            Me.SetUserModifiedFlag()

            Return True

        End Function

        ''' <summary>
        ''' Writes a channel's pulse count into each channel record whose 1-based position byte
        ''' matches, as a little-endian UInt16 at record bytes 15 and 16. Returns False for
        ''' positions above 15, for empty channels, or when no record matched.
        ''' </summary>
        Public Function ChangeChannelPulses(ByVal p_Position As Byte, ByVal p_Pulses As UInt16) As Boolean
            ' Only accept positions <= 15
            If p_Position > 15 Then Return False

            Dim DenomsStartOffset As UInt32 = 0

            For i As Integer = 0 To 3
                DenomsStartOffset += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            If m_ChannelSSPDenominations(p_Position) = 0 Then Return False

            'Channels Inhibit status
            Dim nOfChans As Byte = m_FileDataCopy(CInt(DenomsStartOffset + 19))

            ' Find out how many bytes to add to the chan array start
            ' to skip forward past all the preceeding datasets
            Dim chanArrayStart As UInt32 = DenomsStartOffset + BitConverter.ToUInt32(m_ModdedFileDataCopy, CInt(DenomsStartOffset + 11))

            ' array start + dtstart len, to point to the first chan
            Dim chanStartOff As UInt32 = chanArrayStart + 5
            Dim chanDataLen As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, CInt(chanArrayStart + 3))
            ' Stays False unless some record carries this position; the in-memory pulse value is
            ' updated only in that case.
            Dim dataChanged As Boolean = False

            '--------------------------- PREPARE CHANNELS DATA ------------------------------
            For i As UInt32 = chanStartOff To (chanStartOff + ((nOfChans - 1) * chanDataLen)) Step chanDataLen

                ' If positions matches update position
                If m_ModdedFileDataCopy(CInt(i + 14)) = p_Position + 1 Then

                    ' Copy the pulses setting to the pos specified
                    m_ModdedFileDataCopy(CInt(i + 15)) = BitConverter.GetBytes(p_Pulses)(0)
                    ' Position 2 with 300 pulses (0x012C) writes 2C then 01 into bytes 15 and 16
                    ' of the record whose position byte is 3.
                    m_ModdedFileDataCopy(CInt(i + 16)) = BitConverter.GetBytes(p_Pulses)(1)
                    m_ChannelPulses(p_Position) = p_Pulses
                    dataChanged = True
                End If
            Next
            ' The modified flag is set even when no record matched and False is returned.
            Me.SetUserModifiedFlag()

            Return dataChanged

        End Function

        ''' <summary>
        ''' Inhibits (255) or enables (0) a filled channel, writing the value to the in-memory
        ''' array, to dataset offset 58 plus position, and to byte 18 of each matching channel
        ''' record.
        ''' </summary>
        Public Function ChangeChannelInhibit(ByVal p_Position As Byte, ByVal p_Inhibited As Boolean) As Boolean
            ' Only accept positions <= 15
            If p_Position > 15 Then Return False

            Dim DenomsStartOffset As UInt32 = 0

            For i As Integer = 0 To 3
                DenomsStartOffset += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Empty channels are refused before any byte changes.
            If m_ChannelSSPDenominations(p_Position) = 0 Then Return False

            Dim newInhibVal As Byte

            If p_Inhibited = True Then
                newInhibVal = 255
            Else
                newInhibVal = 0
            End If

            'Update the inhibit array
            m_ChannelInhibitSettings(p_Position) = newInhibVal

            'Update the lenghty file
            m_ModdedFileDataCopy(CInt(DenomsStartOffset + 58 + p_Position)) = newInhibVal

            ' Channels Inhibit status
            Dim nOfChans As Byte = m_FileDataCopy(CInt(DenomsStartOffset + 19))

            ' Find out how many bytes to add to the chan array start
            ' to skip forward past all the preceeding datasets
            Dim chanArrayStart As UInt32 = DenomsStartOffset + BitConverter.ToUInt32(m_ModdedFileDataCopy, CInt(DenomsStartOffset + 11))

            ' array start + dtstart len, to point to the first chan
            Dim chanStartOff As UInt32 = chanArrayStart + 5
            Dim chanDataLen As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, CInt(chanArrayStart + 3))
            Dim dataChanged As Boolean = False

            '--------------------------- PREPARE CHANNELS DATA ------------------------------
            For i As UInt32 = chanStartOff To (chanStartOff + ((nOfChans - 1) * chanDataLen)) Step chanDataLen

                ' If positions matches update position
                If m_ModdedFileDataCopy(CInt(i + 14)) = p_Position + 1 Then

                    ' Copy the inhibit setting to the pos specified
                    m_ModdedFileDataCopy(CInt(i + 18)) = newInhibVal
                    ' Only reports whether a record was updated; the in-memory value and the
                    ' offset-58 byte are already written either way, and the modified flag follows
                    ' regardless.
                    dataChanged = True
                End If
            Next

            Me.SetUserModifiedFlag()

            Return dataChanged

        End Function

        ''' <summary>
        ''' Sets a channel's country code; only valid without a multiplier, where codes are stored
        ''' per channel at dataset offset 563 plus 3 per position. Codes shorter than three
        ''' characters are refused and longer ones are cut to three.
        ''' </summary>
        Public Function ChangeChannelCCode(ByVal p_Position As Byte, ByVal p_CCode As String) As Boolean
            ' Only accept positions <= 15 and supplied code >= 3 chars
            ' Do not allow if in denominations seperate mode
            If p_Position > 15 Or p_CCode.Length < 3 Or m_SSPDenominationMulti > 0 Then Return False

            Dim m_DenomsStartOffsetMAIN As UInt32 = 0

            For i As Integer = 0 To 3
                m_DenomsStartOffsetMAIN += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            m_ChannelCountryCodes(p_Position) = p_CCode.Substring(0, 3)

            ' Start of the channel country codes array
            Dim m_ccodeStartOffset As UInt32 = m_DenomsStartOffsetMAIN + 255 + 80 + 216 + 12
            ' ASCII encoding turns any non-ASCII character into a question mark byte, so the
            ' stored bytes can differ from the in-memory string.
            Dim chanCC As Byte() = System.Text.Encoding.ASCII.GetBytes(p_CCode)

            For i As Integer = 0 To 2
                ' Only the first three encoded bytes are written; position 4, for example, writes
                ' bytes 575 to 577 past the dataset start.
                m_ModdedFileDataCopy(CInt(m_ccodeStartOffset + (p_Position * 3) + i)) = chanCC(i)
            Next

            Me.SetUserModifiedFlag()

            Return True
        End Function

        ' A denomination multiplier already exists, update it and make the data
        ' that exists based on it, accord to the new figure.
        Public Function ChangeSSPDenomMulti(ByVal p_Multi As UInt32) As Boolean
            ' Replaces an existing SSP denomination multiplier, refusing data with a zero
            ' multiplier and values needing more than three bytes (16777215 is 2^24 - 1). Only the
            ' multiplier bytes change; per-channel denomination bytes are left as they are.
            Dim DenomsStartOffset As UInt32 = 0

            If p_Multi > 16777215 Or m_SSPDenominationMulti = 0 Then
                Return False
            End If

            For i As Integer = 0 To 3
                DenomsStartOffset += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Update mem copy
            Me.m_SSPDenominationMulti = p_Multi

            ' Update file copy
            Dim newMulti As Byte() = BitConverter.GetBytes(p_Multi)

            For i As Integer = 0 To 2
                ' Written big-endian: the least significant byte goes to offset 40 and the most
                ' significant to 38, so 1000 (03 E8) writes 00, 03, E8 at 38, 39, 40.
                m_ModdedFileDataCopy(CInt(DenomsStartOffset + 38 + 2 - i)) = newMulti(i)
            Next

            Me.SetUserModifiedFlag()

            Return True
        End Function

        ''' <summary>
        ''' Sets the high pulse value in two places: main dataset offset 237 and defaults offset
        ''' 3852, counted from the header address plus 128. The loader reads it back from the
        ''' defaults copy.
        ''' </summary>
        Public Function ChangePulseHigh(ByVal p_Val As Byte) As Boolean
            ' Set modal datas
            m_HighPulse = p_Val
            Dim pulsesStart As UInt32 = 0

            ' Header address, big-endian at bytes 7 to 10, decoded the same way as the dataset
            ' start at 58 to 61.
            For i As Integer = 0 To 3
                pulsesStart += (m_ModdedFileDataCopy(7 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Add header len to get start of defaults dataset
            Dim modPulsesStart As UInt32 = pulsesStart + 128

            Dim MainDenomsStart As UInt32 = 0
            For i As Integer = 0 To 3
                MainDenomsStart += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Modify file data
            ' FPULSEH - Pulses high setting for default interface (In main config)
            m_ModdedFileDataCopy(CInt(MainDenomsStart + 237)) = p_Val

            ' FPULSEH - Pulses high setting for ID003 defaults (In Defaults dataset)
            m_ModdedFileDataCopy(CInt(modPulsesStart + 3840 + 12)) = p_Val

            Me.SetUserModifiedFlag()

            Return True
        End Function

        ''' <summary>
        ''' Same pattern as ChangePulseHigh for the low value, at main offset 236 and defaults
        ''' offset 3853.
        ''' </summary>
        Public Function ChangePulseLow(ByVal p_Val As Byte) As Boolean
            Dim pulsesStart As UInt32 = 0
            m_LowPulse = p_Val
            For i As Integer = 0 To 3
                pulsesStart += (m_ModdedFileDataCopy(7 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Add header len to get start of defaults dataset
            Dim modPulsesStart As UInt32 = pulsesStart + 128

            Dim MainDenomsStart As UInt32 = 0
            For i As Integer = 0 To 3
                MainDenomsStart += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Modify file data
            ' Pulses low setting for default interface (In main config)
            m_ModdedFileDataCopy(CInt(MainDenomsStart + 236)) = p_Val

            ' Pulses low setting for ID003 defaults (In Defaults dataset)
            m_ModdedFileDataCopy(CInt(modPulsesStart + 3840 + 13)) = p_Val

            Me.SetUserModifiedFlag()

            Return True
        End Function

        ''' <summary>
        ''' Same pattern for the multi value, at main offset 238 and defaults offset 3854.
        ''' </summary>
        Public Function ChangePulseMulti(ByVal p_Val As Byte) As Boolean
            Dim pulsesStart As UInt32 = 0
            m_MultiPulse = p_Val
            For i As Integer = 0 To 3
                pulsesStart += (m_ModdedFileDataCopy(7 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Add header len to get start of defaults dataset
            Dim modPulsesStart As UInt32 = pulsesStart + 128

            Dim MainDenomsStart As UInt32 = 0
            For i As Integer = 0 To 3
                MainDenomsStart += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Modify file data
            ' Pulses multi setting for default interface (In main config)
            m_ModdedFileDataCopy(CInt(MainDenomsStart + 238)) = p_Val

            ' Pulses multi setting for ID003 defaults (In Defaults dataset)
            m_ModdedFileDataCopy(CInt(modPulsesStart + 3840 + 14)) = p_Val

            Me.SetUserModifiedFlag()

            Return True
        End Function

        ''' <summary>
        ''' Stores a ccTalk multiplier for slot 0 to 2 as a little-endian UInt16 at dataset offset
        ''' 97 plus 2 per slot; slot 1 with 500 writes F4 01 at offsets 99 and 100.
        ''' </summary>
        Public Function ChangeccTalkMulti(ByVal p_Position As Byte, ByVal p_Multi As UInt16) As Boolean
            If p_Position > 2 Then Return False

            Dim DenomsStartOffsetMAIN As UInt32 = 0

            For i As Integer = 0 To 3
                DenomsStartOffsetMAIN += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Update datafile
            Me.m_ccTalkDenominationMulti(p_Position) = p_Multi
            m_ModdedFileDataCopy(DenomsStartOffsetMAIN + 97 + (p_Position * 2)) = BitConverter.GetBytes(p_Multi)(0)
            m_ModdedFileDataCopy(DenomsStartOffsetMAIN + 97 + (p_Position * 2) + 1) = BitConverter.GetBytes(p_Multi)(1)

            Me.SetUserModifiedFlag()
            Return True

        End Function

        ''' <summary>
        ''' Stores decimal places for a ccTalk slot at dataset offset 103 plus slot. The slot must
        ''' be 0 to 2, since the three-element in-memory array is written first.
        ''' </summary>
        Public Function ChangeccTalkDecimals(ByVal p_Position As Byte, ByVal p_Places As Byte) As Boolean
            Dim DenomsStartOffsetMAIN As UInt32 = 0

            For i As Integer = 0 To 3
                DenomsStartOffsetMAIN += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Update datafile
            Me.m_ccTalkDecimalPlaces(p_Position) = p_Places
            m_ModdedFileDataCopy(DenomsStartOffsetMAIN + 103 + p_Position) = p_Places

            Me.SetUserModifiedFlag()
            Return True
        End Function

        ''' <summary>
        ''' Accepts the code only if it parses both as a decimal and as a hexadecimal UInt16, then
        ''' stores the hexadecimal reading. So "1234" is stored as 0x1234 (4660), while "12AB" fails
        ''' the decimal parse and returns False with nothing changed.
        ''' </summary>
        Public Function ChangeMDBCountryCode(ByVal p_Code As String) As Boolean
            Dim decNumber As UInt16 = 0
            Dim number As UInt16
            If (UInt16.TryParse(p_Code, decNumber) And UInt16.TryParse(p_Code, Globalization.NumberStyles.AllowHexSpecifier, Nothing, number)) Then
                Me.m_MdbCountryCode = number

                Dim DenomsStartOffsetMAIN As UInt32 = 0

                For i As Integer = 0 To 3
                    DenomsStartOffsetMAIN += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
                Next

                ' Written big-endian to match the loader: the low byte goes to offset 229 and the
                ' high byte to 228, so 0x1234 puts 12 at 228 and 34 at 229.
                m_ModdedFileDataCopy(CInt(DenomsStartOffsetMAIN + 228 + 1)) = BitConverter.GetBytes(number)(0)
                m_ModdedFileDataCopy(CInt(DenomsStartOffsetMAIN + 228)) = BitConverter.GetBytes(number)(1)

                Me.SetUserModifiedFlag()
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Declared without a return type, so it returns True as an Object. The multiplier is
        ''' written little-endian at dataset offset 230, the layout the loader reads.
        ''' </summary>
        Public Function ChangeMDBValueMulti(ByVal p_Multi As UInt16)
            Me.m_MdbValueMultiplier = p_Multi
            Dim DenomsStartOffsetMAIN As UInt32 = 0

            For i As Integer = 0 To 3
                DenomsStartOffsetMAIN += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            m_ModdedFileDataCopy(CInt(DenomsStartOffsetMAIN + 230)) = BitConverter.GetBytes(p_Multi)(0)
            m_ModdedFileDataCopy(CInt(DenomsStartOffsetMAIN + 230 + 1)) = BitConverter.GetBytes(p_Multi)(1)

            Me.SetUserModifiedFlag()
            Return True
        End Function

        ''' <summary>
        ''' Also returns True as an Object; one byte is written at dataset offset 232.
        ''' </summary>
        Public Function ChangeMDBDecPlaces(ByVal p_DecPl As Byte)
            Me.m_MdbDecimalPlaces = p_DecPl

            Dim DenomsStartOffsetMAIN As UInt32 = 0

            For i As Integer = 0 To 3
                DenomsStartOffsetMAIN += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            m_ModdedFileDataCopy(CInt(DenomsStartOffsetMAIN + 232)) = p_DecPl

            Me.SetUserModifiedFlag()
            Return True
        End Function

        ' Siple ret of modded data as update data array.
        Public Function GetAsDownloadFile() As Byte()
            ' Checksums are recomputed on every call, so the bytes reflect all edits so far. The
            ' internal array itself is returned, so caller changes alter this object's data.
            ChecksumifyModdedData()
            Return Me.m_ModdedFileDataCopy
        End Function

        ''' <summary>
        ''' Recomputes checksums, then creates or overwrites the target; any I/O error is swallowed
        ''' and reported only as False, while the checksum updates stay in memory.
        ''' </summary>
        Public Function CommitToFile(ByVal p_NewFileLocation As String) As Boolean
            ' First update checksums
            ChecksumifyModdedData()

            Dim b_Return As Boolean = False

            Try
                'Write the modified data to the new file.
                Using CreateFile As New System.IO.FileStream(p_NewFileLocation, System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite)
                    CreateFile.Write(Me.m_ModdedFileDataCopy, 0, Me.m_ModdedFileDataCopy.Length)
                End Using
                b_Return = True
            Catch ob_Ex As System.Exception
            End Try

            Return b_Return
        End Function

#Region "Make file object"

        ''' <summary>
        ''' Decodes length ASCII bytes from offset and keeps the text if it holds at least one
        ''' letter or digit; a field of spaces or zero bytes comes back as UnknownData. Out-of-range
        ''' offsets throw to the caller.
        ''' </summary>
        Public Function GetDataString(arr As Byte(), offset As Integer, length As Integer) As String
            Dim value = Encoding.ASCII.GetString(arr, offset, length)

            For Each c As Char In value
                If Char.IsLetterOrDigit(c) Then Return value
            Next

            Return UnknownData
        End Function

        ''' <summary>
        ''' Joins DatasetFull, an underscore and FirmwareVersion, adds _modified when the modified
        ''' byte is 255, and ends with .cf1 for SH4 and BULK_COIN codes or .bv1 for any other code,
        ''' e.g. AAA_F1_modified.bv1.
        ''' </summary>
        Public Function CreateFileName() As String
            Dim s As String = ""
            s = Me.DatasetFull & "_" & Me.FirmwareVersion
            s += If(Me.HasUserModifiedData, "_modified", "")

            Dim extension As String = ""
            Dim dt As SharedEnums.DEVICE_CODE = CType(Me.m_DeviceCode, SharedEnums.DEVICE_CODE)
            Select Case dt
                Case SharedEnums.DEVICE_CODE.SH4, SharedEnums.DEVICE_CODE.BULK_COIN
                    extension = ".cf1"
                Case Else
                    extension = ".bv1"
            End Select

            s += extension
            Return s
        End Function

        ''' <summary>
        ''' Records the path even when loading fails, then reads the whole content in one call using
        ''' the length from FileLen. Returns False when the path is missing or a read error occurs,
        ''' leaving m_FileDataCopy as it was.
        ''' </summary>
        Public Function LoadInFileData(ByVal p_FileLocation As String) As Boolean
            m_FileLocation = p_FileLocation

            If System.IO.File.Exists(p_FileLocation) Then
                Try
                    ' Get the file
                    Using Stream As New System.IO.FileStream(p_FileLocation, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        Using BinReader As New System.IO.BinaryReader(Stream, System.Text.Encoding.ASCII)
                            m_FileDataCopy = BinReader.ReadBytes(CInt(FileLen(p_FileLocation)))
                        End Using
                    End Using

                    Return True
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Reads the byte 24 past the dataset start in the working copy; only the value 255 written
        ''' by SetUserModifiedFlag counts as modified.
        ''' </summary>
        Public Function HasUserModifiedData() As Boolean
            If Me.m_ModdedFileDataCopy(Me.GetDatasetStartAddress() + 24) = 255 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Decodes the big-endian dataset start from bytes 58 to 61 of the working copy and returns
        ''' it as an Integer.
        ''' </summary>
        Public Function GetDatasetStartAddress() As Integer
            Dim DenomsStartOffsetMAIN_MODIFIED As UInt32 = 0

            For i As Integer = 0 To 3
                DenomsStartOffsetMAIN_MODIFIED += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            Return DenomsStartOffsetMAIN_MODIFIED
        End Function

        Public Overrides Function ToString() As String
            Return m_FileLocation
        End Function
#End Region

        ''' <summary>
        ''' Loads the bytes, then parses only for .bv1, .cf1 and .vmfw extensions; other extensions
        ''' keep the raw bytes but get no working copy and leave FileCreated False.
        ''' </summary>
        Public Sub CreateFile(ByVal p_FileLocation As String)
            ' Set Type Var as BV1/CF1/ etc
            If LoadInFileData(p_FileLocation) Then
                m_FileExtension = System.IO.Path.GetExtension(p_FileLocation)

                Select Case m_FileExtension
                    Case ".bv1", ".cf1", ".vmfw"  'for fg to load in the master files
                        LoadDataFromTempFile()
                        ' Set even when LoadDataFromTempFile returns False, as it does for coin
                        ' validators, Spectral devices and any parse exception.
                        _fileCreated = True

                End Select
            End If
        End Sub

        ''' <summary>
        ''' Clones the original bytes into the working copy, then parses header strings, interfaces,
        ''' channel data, ccTalk and MDB settings and pulse values into the fields. Coin validators
        ''' and Spectral devices stop after the header strings and interface list and return False;
        ''' any exception also returns False, leaving fields parsed so far in place.
        ''' </summary>
        Public Function LoadDataFromTempFile() As Boolean
            Try
                'Make a copy of the data to write changes to
                ReDim m_ModdedFileDataCopy(m_FileDataCopy.Length - 1)
                ' The clone comes first so the edit methods have a working copy even when parsing
                ' stops early.
                Array.Copy(m_FileDataCopy, m_ModdedFileDataCopy, m_FileDataCopy.Length)

                'Get the starting address for the device dataset
                Dim DenomsStartOffsetMAIN As UInt32 = 0
                m_DeviceCode = m_FileDataCopy(5)

                ' DenomsStartOffsetMAIN here is decoded big-endian from bytes 7 to 10; it locates
                ' the defaults area and interface list, while the dataset start is read later from
                ' bytes 58 to 61.
                For i As Integer = 0 To 3
                    DenomsStartOffsetMAIN += (m_FileDataCopy(7 + (3 - i)) * (2 ^ (i * 8)))
                Next

                ' Firmware issue is three characters at 0x26, shown with a dot after the first, so
                ' 123 becomes 1.23.
                Me.m_FirmwareIssue = GetDataString(m_FileDataCopy, &H26, 3)

                If m_FirmwareIssue <> UnknownData Then
                    m_FirmwareIssue = m_FirmwareIssue.Insert(1, ".")
                End If

                ' The sixteen-character firmware version at 0x20 ends at 0x2F and so includes the
                ' issue characters at 0x26 to 0x28; country (48 to 50), layout (51 to 52) and
                ' dataset version (0x36 to 0x37) all lie inside the eight-character DatasetFull at
                ' 48 to 55.
                Me.m_FirmwareVersion = GetDataString(m_FileDataCopy, &H20, &H10)
                Me.m_Country = GetDataString(m_FileDataCopy, 48, 3)
                Me.m_DatasetVersion = GetDataString(m_FileDataCopy, &H36, 2)
                Me.m_DatasetLayout = GetDataString(m_FileDataCopy, 51, 2)
                Me.m_DatasetFull = GetDataString(m_FileDataCopy, 48, 8)
                m_Interfaces = New List(Of String)

                ' Coin validators get a one-element country code array holding UnknownData and a
                ' fixed interface list, then return before any dataset parsing, so the other
                ' channel arrays keep their previous contents.
                If CommonMethods.IsCoinValidator(CType(m_DeviceCode, SharedEnums.DEVICE_CODE)) Then
                    m_ChannelCountryCodes = New String() {UnknownData}

                    'default interfaces
                    m_Interfaces.Add("SSP")
                    m_Interfaces.Add("CC1")
                    m_Interfaces.Add("CC2")
                    Return False
                ElseIf CommonMethods.IsSPECTRAL(CType(m_DeviceCode, SharedEnums.DEVICE_CODE)) Then
                    ' Spectral devices get an empty country code array and a single message in
                    ' place of interface names.
                    m_ChannelCountryCodes = New String() {}
                    m_Interfaces.Add("Not available for Spectral devices.")
                    m_isSpectralDevice = True
                    Return False
                End If

                Dim DatasetsStart As UInt32 = 0
                ' Interfaces and pulse values are located from this address: the header address
                ' plus 128.
                DatasetsStart = DenomsStartOffsetMAIN + 128

                ' Inefficient, a failed approach to getting the interfaces only
                ' its most likely a easier and better way of doing this, but
                ' in the interest of time i've kept it this way. The number of
                ' copmares is not a problem as there are not many SSP interfaces
                ' listed, but 255 comapres was a bit scrappy, will sort this at
                ' some point though.
                Dim intOff As UInt32 = &HFD1
                ' The interface list starts 0xFD1 (4049) bytes into that area.
                intOff += DatasetsStart
                Dim y As UInt32 = 0

                While True
                    ' Names are read as three-byte ASCII groups until a group contains a zero
                    ' byte; if none does before the end of the data, the index error is caught
                    ' below and the method returns False.
                    If m_FileDataCopy(CInt(intOff + y)) = 0 Or m_FileDataCopy(CInt(intOff + y) + 1) = 0 Or m_FileDataCopy(CInt(intOff + y) + 2) = 0 Then Exit While

                    m_Interfaces.Add(Encoding.ASCII.GetString(m_FileDataCopy, CInt(intOff + y), 3))
                    y += 3
                End While

                ' Ditto interfaces here
                Dim DenomsStartOffset As UInt32 = 0

                For i As Integer = 0 To 3
                    DenomsStartOffset += (m_FileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
                Next

                ' Channel count is the byte at dataset offset 41, the same byte
                ' SwapChannelPositions raises or lowers.
                Dim nOfChans As Integer = CInt(m_FileDataCopy(DenomsStartOffset + 41))
                Dim chansWithInhibit As New List(Of UInt32)

                For x As Integer = 0 To nOfChans - 1
                    ' A channel is listed when its byte at offset 42 plus index is non-zero;
                    ' indexes above 15 are listed regardless, so such an index with a non-zero
                    ' byte is added twice.
                    If m_FileDataCopy(DenomsStartOffset + 42 + x) > 0 Then
                        chansWithInhibit.Add(CType(x, UInt32))
                    End If

                    If x > 15 Then
                        chansWithInhibit.Add(CType(x, UInt32))
                    End If
                Next

                '------------------------- CHANNELS PULSES SETTINGS -----------------------------
                ' Channels Inhibit status
                Dim nOfChannel As Byte = m_FileDataCopy(CInt(DenomsStartOffset + 19))

                ' Find out how many bytes to add to the chan array start
                ' to skip forward past all the preceeding datasets
                Dim chanArrayStart As UInt32 = DenomsStartOffset + BitConverter.ToUInt32(m_FileDataCopy, CInt(DenomsStartOffset + 11))

                ' array start + dtstart len, to point to the first chan
                Dim chanStartOff As UInt32 = chanArrayStart + 5
                ' Same record layout as the edit methods: count at dataset offset 19, array start
                ' from the UInt32 at offset 11, records from array start plus 5, each as long as
                ' the UInt16 at array start plus 3.
                Dim chanDataLen As UInt16 = BitConverter.ToUInt16(m_FileDataCopy, CInt(chanArrayStart + 3))

                ' First initialise channel values
                For i As Integer = 0 To 23
                    ' All 24 slots are cleared so channels not found below read as 0 and
                    ' String.Empty.
                    m_ChannelPulses(i) = 0
                    m_ChannelInhibitSettings(i) = 0
                    m_ChannelSSPDenominations(i) = 0
                    m_ChannelCountryCodes(i) = String.Empty
                Next

                ' Start populating top channel denominations
                For Each chan As Integer In chansWithInhibit
                    ' For each listed channel the records are scanned, and pulses (UInt16 at
                    ' record bytes 15 to 16) and inhibit (byte 18) come from the first record
                    ' whose position byte is the index plus one; channels with no such record keep
                    ' 0.
                    For i As UInt32 = chanStartOff To (chanStartOff + ((nOfChannel - 1) * chanDataLen)) Step chanDataLen

                        ' Each channel has a definitive location in the dataset and those locations can arbitarily
                        ' change when data editing occures.
                        ' The channel locations read from the data set are 1-24 whereas the array postion is 0-23
                        ' hence the plus 1 here
                        If m_FileDataCopy(CInt(i + 14)) = chan + 1 Then

                            ' This is where we set the channel information available within the history file data
                            m_ChannelPulses(chan) = BitConverter.ToUInt16(m_FileDataCopy, CInt(i + 15))
                            m_ChannelInhibitSettings(chan) = m_FileDataCopy(CInt(i + 18))
                            Exit For
                        End If
                    Next
                Next

                '------------------------------------------------------------------------------
                ' Get the denominations 1 byte multiplier
                Me.m_SSPDenominationMulti = 0

                For i As Integer = 0 To 2
                    ' Three bytes at offsets 38 to 40, most significant first, so 00 01 F4 gives
                    ' 500.
                    m_SSPDenominationMulti += (m_FileDataCopy(CInt(DenomsStartOffset + 38 + (2 - i))) * (2 ^ (i * 8)))
                Next

                ' Denominations offset in file for country code array
                Dim mainDenomCCodesOffset As UInt32 = (DenomsStartOffset + 255 + 80 + 216 + 12)

                ' Denominations offset in file for the main denominations value array
                Dim mainDenomOffset As UInt32 = VMUtils.CalculatedDenominationStarts(CByte(nOfChans), CInt(DenomsStartOffset))

                '----------------- INIT CHANNEL COUNTRY CODES AND DENOMINATIONS ---------------
                For i As Integer = 0 To nOfChans - 1

                    ' With a multiplier, the denomination is the same offset-42 byte that listed
                    ' the channel above, and each channel takes the header country. Without one,
                    ' country codes come from offset 563 and four-byte little-endian denominations
                    ' from the start given by VMUtils.CalculatedDenominationStarts.
                    If m_SSPDenominationMulti > 0 Then
                        m_ChannelSSPDenominations(i) = CUInt(m_FileDataCopy(CInt(DenomsStartOffset + 42 + i)))
                        m_ChannelCountryCodes(i) = m_Country
                    Else
                        ' There is no multiplier so use a four byte denomination value from the 
                        ' set of channel denominations and get a three byte country code.
                        m_ChannelCountryCodes(i) = Encoding.ASCII.GetString(m_FileDataCopy, CInt(mainDenomCCodesOffset + (i * 3)), 3)
                        m_ChannelSSPDenominations(i) = BitConverter.ToUInt32(m_FileDataCopy, CInt(mainDenomOffset + (i * 4)))
                    End If

                Next

                ' Main ccodeStart offset + size of dataset start + 3, to point the third byte which indicates the crlocation
                Dim crLocation As Byte = m_FileDataCopy(CInt(DenomsStartOffset + 89))

                ' 18 canons curr 2 byte multi on the datasets start page
                Me.m_ccTalkNumberOfCountries = m_FileDataCopy(CInt(DenomsStartOffset + 90))

                '--------------------- THESE ARE JUST THE COUNRTY CODES --------------------------
                For i As Integer = 0 To 2
                    m_ccTalkCountries(i) = ""
                    ' Each ccTalk country code is two ASCII bytes at offsets 91, 93 and 95.
                    m_ccTalkCountries(i) = Encoding.ASCII.GetString(m_FileDataCopy, CInt(DenomsStartOffset + 91 + (i * 2)), 2)
                Next

                '----------------------- DENOMINATION MULTILIERS ---------------------------------
                ' Get the beginning of the ccTalk
                For i As Integer = 0 To 2
                    m_ccTalkDenominationMulti(i) = 0
                    ' Little-endian UInt16 multipliers at offsets 97, 99 and 101, the layout
                    ' ChangeccTalkMulti writes.
                    m_ccTalkDenominationMulti(i) = BitConverter.ToUInt16(m_FileDataCopy, CInt(DenomsStartOffset + 97 + (i * 2)))
                Next

                ' ----------------------- DECIMAL PLACES TO SHIFT ------------------------------------
                For i As Integer = 0 To 2
                    m_ccTalkDecimalPlaces(i) = 0
                    ' One decimal-places byte each at offsets 103 to 105, the bytes
                    ' ChangeccTalkDecimals writes.
                    m_ccTalkDecimalPlaces(i) = m_FileDataCopy(CInt(DenomsStartOffset + 103 + i))
                Next

                ' ------------------  THESE ARE THE CURRENCY STRINGS -----------------------------
                For i As Integer = 0 To 15
                    m_ccTalkCurrencyStrings(i) = ""
                    ' Sixteen seven-byte strings spanning offsets 106 to 217, kept with any
                    ' padding or zero bytes as decoded.
                    m_ccTalkCurrencyStrings(i) = Encoding.ASCII.GetString(m_FileDataCopy, CInt(DenomsStartOffset + 106 + (i * 7)), 7)
                Next

                '----------------------------------------------------------------------------------
                '-------------------------- MDB CONFIG DATA ---------------------------------------
                '----------------------------------------------------------------------------------
                Me.m_MdbCountryCode = 0
                For i As Integer = 0 To 1
                    ' Big-endian across offsets 228 and 229, so bytes 03 E8 give 1000;
                    ' ChangeMDBCountryCode writes the same order.
                    Me.m_MdbCountryCode += (m_FileDataCopy(CInt(DenomsStartOffset + 228 + (1 - i))) * (2 ^ (i * 8)))
                Next

                Me.m_MdbValueMultiplier = BitConverter.ToUInt16(m_FileDataCopy, CInt(DenomsStartOffset + 230))
                Me.m_MdbDecimalPlaces = m_FileDataCopy(CInt(DenomsStartOffset + 232))

                ' ------------------- GET PULSE SETTINGS FROM DATA FILE ----------------------
                Me.m_HighPulse = m_FileDataCopy(CInt(DatasetsStart + 3840 + 12))
                Me.m_LowPulse = m_FileDataCopy(CInt(DatasetsStart + 3840 + 13))
                ' All three pulse bytes come from the defaults area at header address plus 128
                ' plus 3840, offsets 12 to 14, which the pulse Change methods also update.
                Me.m_MultiPulse = m_FileDataCopy(CInt(DatasetsStart + 3840 + 14))

                ' True only for a device whose full dataset was parsed.
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Marks the data as user modified by writing 255 at dataset start plus 24;
        ''' HasUserModifiedData and CreateFileName read this byte.
        ''' </summary>
        Public Sub SetUserModifiedFlag()
            m_ModdedFileDataCopy(Me.GetDatasetStartAddress() + 24) = 255
        End Sub

        ''' <summary>
        ''' Writes 0 to the same byte, so HasUserModifiedData turns False.
        ''' </summary>
        Public Sub ClearUserModifiedFlag()
            m_ModdedFileDataCopy(Me.GetDatasetStartAddress() + 24) = 0
        End Sub

        ''' <summary>
        ''' Recomputes checksums in the working copy in order: main dataset, each channel record,
        ''' defaults area, and last the whole content from 0x80, so the final sum covers checksum
        ''' bytes written earlier at or after 0x80. Edits alone leave checksums stale, so this runs
        ''' before any output.
        ''' </summary>
        Public Sub ChecksumifyModdedData()
            ' Every checksum here uses the same default seed from ChecksumTools.
            Dim checksumSeed As UInt16 = ChecksumTools.CHECKSUM_SEED_DEFAULT

            Dim DenomsStartOffsetMAIN As UInt32 = 0

            For i As Integer = 0 To 3
                DenomsStartOffsetMAIN += (m_ModdedFileDataCopy(58 + (3 - i)) * (2 ^ (i * 8)))
            Next

            ' Calculate length of dataset
            Dim datasetsLenght As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, CInt(DenomsStartOffsetMAIN + 1))

            ' update dataset checksum in file data
            Dim newChecksum As UInt16 = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, CType(DenomsStartOffsetMAIN + 5, UInt32), CType(datasetsLenght - 5, UInt32), checksumSeed)
            ' The dataset checksum spans dataset length minus 5 bytes from dataset start plus 5,
            ' the length being the UInt16 at offset 1, and is stored little-endian at offsets 3
            ' and 4.
            m_ModdedFileDataCopy(CInt(DenomsStartOffsetMAIN + 3)) = BitConverter.GetBytes(newChecksum)(0)
            m_ModdedFileDataCopy(CInt(DenomsStartOffsetMAIN + 4)) = BitConverter.GetBytes(newChecksum)(1)

            ' Find out where the arrays start to do the ch len and array len checksums
            Dim ArrayStart As UInt32 = DenomsStartOffsetMAIN + BitConverter.ToUInt32(m_ModdedFileDataCopy, CInt(DenomsStartOffsetMAIN + 11))
            Dim DatStart As UInt32 = ArrayStart + 5

            Dim datalen As UInt16 = BitConverter.ToUInt16(m_ModdedFileDataCopy, CInt(ArrayStart + 3))
            Dim nOfChans As Integer = m_ModdedFileDataCopy(CInt(DenomsStartOffsetMAIN + 19))

            For i As UInt32 = DatStart To (DatStart + ((nOfChans - 1) * datalen)) Step datalen
                ' Each record's checksum covers its bytes after the first two and is stored in
                ' those two, so a 20-byte record checksums 18 bytes.
                Dim newRecordChecksum As UInt16 = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, CType(i + 2, UInt32), CType(datalen - 2, UInt32), checksumSeed)

                m_ModdedFileDataCopy(CInt(i)) = BitConverter.GetBytes(newRecordChecksum)(0)
                m_ModdedFileDataCopy(CInt(i + 1)) = BitConverter.GetBytes(newRecordChecksum)(1)

            Next

            Dim ModalStartOffset As UInt32 = 0
            ' This also resets m_DeviceCode from byte 5 of the original data, and the defaults
            ' area is located from the original header bytes 7 to 10.
            m_DeviceCode = m_FileDataCopy(5)
            For i As Integer = 0 To 3
                ModalStartOffset += (m_FileDataCopy(7 + (3 - i)) * (2 ^ (i * 8)))
            Next
            ' Modal data
            Dim modDataStart As UInt32 = ModalStartOffset + 128
            Dim modDefaultDatasetChecksumPointer As UInt32 = 3840 + modDataStart
            ' The defaults area length is a single byte at its offset 1; its checksum spans length
            ' minus 6 bytes from offset 5 and is stored at offsets 3 and 4.
            Dim modDefaultDatasetLen As Byte = m_ModdedFileDataCopy(CInt(modDefaultDatasetChecksumPointer + 1))
            Dim newDefaultsChecksum As UInt16 = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, CType(modDefaultDatasetChecksumPointer + 5, UInt32), CType(modDefaultDatasetLen - 6, UInt32), checksumSeed)
            ' update checksum in modded data
            m_ModdedFileDataCopy(CInt(modDefaultDatasetChecksumPointer + 3)) = BitConverter.GetBytes(newDefaultsChecksum)(0)
            m_ModdedFileDataCopy(CInt(modDefaultDatasetChecksumPointer + 4)) = BitConverter.GetBytes(newDefaultsChecksum)(1)

            ' Now recalculate and update checksums
            Dim ModdedDataLen As UInt32 = m_ModdedFileDataCopy.Length

            Dim newFileChecksum As UInt16
            ' The overall checksum covers everything from 0x80 (128) to the end and is stored
            ' little-endian at bytes 27 and 28, which lie below 0x80 and so outside their own
            ' range.
            newFileChecksum = ChecksumTools.CalculateChecksum(m_ModdedFileDataCopy, &H80, CType(ModdedDataLen - &H80, UInt32), checksumSeed)

            m_ModdedFileDataCopy(27) = BitConverter.GetBytes(newFileChecksum)(0)
            m_ModdedFileDataCopy(28) = BitConverter.GetBytes(newFileChecksum)(1)
        End Sub
    End Class
End Namespace
