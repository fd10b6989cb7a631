' Wraps the bytes of an FG4 container together with a device code. GetAppropriateFirmware first
' parses the container header into private fields with ProcessHeader, then refreshes the firmware
' list from GetIndividualFirmwares, and returns the same array it was given.
Imports System.Text

Namespace ZALTARO_Interface
Public Class GetFirmwareFromFG4File
    Private _firmwareFile As Byte()
    Private _deviceType As SharedEnums.DEVICE_CODE
    Private _headerID As String
    Private _fG4Version As Byte
    Private _numberOfFiles As Integer
    Private _headerLength As Integer
    Private _fileHeaderSize As Integer
    ''' <summary>
    ''' Created at declaration, so the list is never Nothing even before GetAppropriateFirmware
    ''' runs.
    ''' </summary>
    Private _individualFirmwareList As List(Of FirmwareHeaderDTO) = New List(Of FirmwareHeaderDTO)()


    Public Sub New(ByVal firmwareFile As Byte(), ByVal deviceType As SharedEnums.DEVICE_CODE)
        Me._firmwareFile = firmwareFile
        Me._deviceType = deviceType
    End Sub

    Public Function GetAppropriateFirmware() As Byte()
        ProcessHeader()
        _individualFirmwareList = GetIndividualFirmwares()

        Return _firmwareFile
    End Function
    ''' <summary>
    ''' Same layout FG4TypeFile reads: a 4-byte ASCII ID, a version byte, a file-count byte, then
    ''' two Int32 values at offsets 6 and 10. Input shorter than 14 bytes makes the indexing throw.
    ''' </summary>
    Private Sub ProcessHeader()
        Dim headerIDByte = New Byte(3) {}
        Dim fgVersionAndNumberOfFilesInByte = New Byte(1) {}
        Dim headerLengthByte = New Byte(3) {}
        Dim headerFileSizeInByte = New Byte(3) {}

        ''Because trailing or preceding spaces are irrelevant, just return it as a string
        ''Get Header ID.
        For i = 0 To 3
            headerIDByte(i) = _firmwareFile(i)
        Next
        _headerID = Encoding.ASCII.GetString(headerIDByte)

        ''Get FGVersion and Number of Files
        _fG4Version = _firmwareFile(4)
        _numberOfFiles = _firmwareFile(5)

        ''Get header Length
        For i = 6 To 9
            headerLengthByte(i - 6) = _firmwareFile(i)
        Next

        ''Get File header size
        For i = 10 To 13
            headerFileSizeInByte(i - 10) = _firmwareFile(i)
        Next

        ' BitConverter uses the machine's byte order, so on a little-endian host the bytes 01 00
        ' 00 00 give 1.
        _headerLength = BitConverter.ToInt32(headerLengthByte, 0)
        _fileHeaderSize = BitConverter.ToInt32(headerFileSizeInByte, 0)
    End Sub
    Private Function GetIndividualFirmwares() As Object
        Dim headerOffsetInByte = New Byte(3) {}
        Dim headerLengthInByte = New Byte(3) {}

        Return _individualFirmwareList
    End Function


End Class
End Namespace
