Imports System.Text
Imports SSPDevice

''' <summary>
''' Reads the FG4 header fields from an in-memory file image supplied with the target device type.
''' </summary>
Public Class GetFirmwareFromFG4File

#Region "private data members"

    ''' <summary>
    ''' the FG file
    ''' </summary>
    ''' <remarks></remarks>
    Private _firmwareFile() As Byte

    ''' <summary>
    ''' the device that requires a run time flash (or dataset replacement)
    ''' </summary>
    ''' <remarks></remarks>
    Private _deviceType As DEVICE_CODE

    ''' <summary>
    ''' the header for the FG4 file
    ''' </summary>
    ''' <remarks></remarks>
    Private _headerID As String

    ''' <summary>
    ''' the version of the FG4 file - AKA the format of the file itself
    ''' </summary>
    ''' <remarks></remarks>
    Private _FG4Version As Byte

    ''' <summary>
    ''' number of separate files found in this FG4 file
    ''' </summary>
    ''' <remarks></remarks>
    Private _numberOfFiles As Integer

    ''' <summary>
    ''' the length of the FG4 header
    ''' </summary>
    ''' <remarks></remarks>
    Private _headerLength As Integer


    ''' <summary>
    ''' the length of the individual file headers
    ''' </summary>
    ''' <remarks></remarks>
    Private _fileHeaderSize As Integer


    ''' <summary>
    ''' the list of firmware files (and their headers) that can be
    ''' used for device flash (or datasets)
    ''' </summary>
    ''' <remarks></remarks>
    Private _individualFirmwareList As List(Of FirmwareHeaderDTO) = New List(Of FirmwareHeaderDTO)()

#End Region

#Region "constructor"

    ''' <summary>
    ''' constructor 
    ''' </summary>
    ''' <param name="firmwareFile">the FG4 file given to us for the flash operation</param>
    ''' <param name="deviceType">the drive that needs to deal with this firmware file i.e. the </param>
    ''' <remarks>All we are doing here is setting up the basic data members - everything else is done in the method pass back the firmware bianry</remarks>
    Public Sub New(ByVal firmwareFile() As Byte, ByVal deviceType As DEVICE_CODE)
        ' The array is kept by reference, not copied, so later changes by the caller are seen
        ' here.
        _firmwareFile = firmwareFile
        _deviceType = deviceType
    End Sub

#End Region

#Region "public methods"

    ''' <summary>
    ''' Parses the header on every call and returns the same array given to the constructor. An
    ''' image shorter than 14 bytes throws IndexOutOfRangeException.
    ''' </summary>
    Public Function GetAppropriateFirmware() As Byte()
        ProcessHeader()
        ' The cast is needed because GetIndividualFirmwares returns Object.
        _individualFirmwareList = CType(GetIndividualFirmwares(), List(Of FirmwareHeaderDTO))
        Return _firmwareFile
    End Function

#End Region

#Region "private methods"

    ''' <summary>
    ''' top level overview of the FG4 file header information extraction 
    ''' phase.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ProcessHeader()
        'extract all the necissary bytes into something that 
        'manage things a little better
        Dim headerID(0 To 3) As Byte
        ' Bytes 0-3 hold the ASCII identifier.
        For i As Integer = 0 To 3
            headerID(i) = _firmwareFile(i)
        Next

        _headerID = Encoding.ASCII.GetString(headerID)
        _FG4Version = _firmwareFile(&H4)
        _numberOfFiles = _firmwareFile(&H5)

        'get the header length
        Dim temp(0 To 3) As Byte
        ' Bytes 6-9 are copied into their own array so ToInt32 can read from index 0; the layout
        ' matches the one FG4TypeFile reads.
        For i As Integer = &H6 To &H9
            temp(i - &H6) = _firmwareFile(i)
        Next

        'create an extra temp variable to handle the header size from the FG4 file
        Dim temp2(0 To 3) As Byte
        For i As Integer = &HA To &HD
            temp2(i - &HA) = _firmwareFile(i)
        Next

        'value conversions here
        _headerLength = BitConverter.ToInt32(temp, 0)
        ' Bytes 10-13, copied above, give the per-file header size.
        _fileHeaderSize = BitConverter.ToInt32(temp2, 0)
    End Sub

    ''' <summary>
    ''' top level overview of all the firmware files within this FG4 files
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetIndividualFirmwares() As Object
        'create an object here representing the header information that we have
        'extracted from this individual file
        Dim _fileOffset(0 To 3) As Byte

        Dim _fileSize(0 To 3) As Byte

        Return _individualFirmwareList

    End Function


#End Region


End Class
