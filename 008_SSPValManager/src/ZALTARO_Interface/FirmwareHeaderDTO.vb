' Carries the header details of one firmware image in an FG4 container: firmware and dataset
' version strings, target device code, location within the container, supported interface names
' and the raw image bytes. Every property is a plain get/set over its backing field with no
' validation.
Namespace ZALTARO_Interface
Public Class FirmwareHeaderDTO
    Private _firmwareVersion As String
    Private _datasetVersion As String
    Private _hardwareType As SharedEnums.DEVICE_CODE
    ''' <summary>
    ''' Byte offset and length of the image inside the container file.
    ''' </summary>
    Private _fileOffset As Integer
    Private _fileSize As Integer
    Private _numberOfInterfaces As Integer
    Private _interfaceList As List(Of String)
    Private _firmwareBinary As Byte()


    Public Property FirmwareVersion() As String
        Get
            Return _firmwareVersion
        End Get
        Set
            _firmwareVersion = Value
        End Set
    End Property
    Public Property DatasetVersion() As String
        Get
            Return _datasetVersion
        End Get
        Set
            _datasetVersion = Value
        End Set
    End Property
    Public Property HardwareType() As SharedEnums.DEVICE_CODE
        Get
            Return _hardwareType
        End Get
        Set
            _hardwareType = Value
        End Set
    End Property
    Public Property FileOffset() As Integer
        Get
            Return _fileOffset
        End Get
        Set
            _fileOffset = Value
        End Set
    End Property
    Public Property FileSize() As Integer
        Get
            Return _fileSize
        End Get
        Set
            _fileSize = Value
        End Set
    End Property
    Public Property NumberOfInterfaces() As Integer
        Get
            Return _numberOfInterfaces
        End Get
        Set
            _numberOfInterfaces = Value
        End Set
    End Property
    Public Property InterfaceList() As List(Of String)
        Get
            Return _interfaceList
        End Get
        Set
            _interfaceList = Value
        End Set
    End Property
    Public Property FirmwareBinary() As Byte()
        Get
            Return _firmwareBinary
        End Get
        Set
            _firmwareBinary = Value
        End Set
    End Property

    ''' <summary>
    ''' InterfaceList starts as an empty list so callers can add to it at once; FirmwareBinary stays
    ''' Nothing until assigned.
    ''' </summary>
    Public Sub New()
        _interfaceList = New List(Of String)()
    End Sub
End Class
End Namespace
