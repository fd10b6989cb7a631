' Plain data holder for one firmware image and the header facts about it. It carries firmware and
' dataset versions, the target hardware code, where the image sits in its container (offset and
' size), the interfaces it supports and the image bytes themselves. Every property is a direct
' get/set over its backing field, with no validation.
Imports SSPDevice

Public Class FirmwareHeaderDTO

#Region "private data members"

    Private _firmwareVersion As String
    Private _datasetVersion As String
    Private _hardwareType As DEVICE_CODE
    Private _fileOffset As Integer
    ''' <summary>
    ''' Offset and size are stored as given, and nothing here checks them against FirmwareBinary's
    ''' length.
    ''' </summary>
    Private _fileSize As Integer
    ''' <summary>
    ''' This is kept separately from InterfaceList, so the count is not updated when the list
    ''' changes.
    ''' </summary>
    Private _numberOfInterfaces As Integer
    ''' <summary>
    ''' This starts as an empty list, so InterfaceList is non-Nothing until a caller assigns
    ''' Nothing. The setter stores the caller's list reference, so later changes to that list show
    ''' here.
    ''' </summary>
    Private _interfaceList As List(Of String) = New List(Of String)()
    ''' <summary>
    ''' This stays Nothing until FirmwareBinary is assigned, and the setter stores the array
    ''' reference itself rather than a copy.
    ''' </summary>
    Private _firmwareBinary() As Byte
#End Region


#Region "public properties"

    Public Property FirmwareVersion() As String
        Get
            Return _firmwareVersion
        End Get

        Set(value As String)
            _firmwareVersion = value
        End Set
    End Property

    Public Property DatasetVersion() As String
        Get
            Return _datasetVersion
        End Get

        Set(value As String)
            _datasetVersion = value
        End Set
    End Property

    Public Property HardwareType() As DEVICE_CODE
        Get
            Return _hardwareType
        End Get
        Set(value As DEVICE_CODE)
            _hardwareType = value
        End Set
    End Property

    Public Property FileOffset() As Integer
        Get
            Return _fileOffset
        End Get
        Set(value As Integer)
            _fileOffset = value
        End Set
    End Property

    Public Property FileSize() As Integer
        Get
            Return _fileSize
        End Get
        Set(value As Integer)
            _fileSize = value
        End Set
    End Property

    Public Property NumberOfInterfaces() As Integer
        Get
            Return _numberOfInterfaces
        End Get

        Set(value As Integer)
            _numberOfInterfaces = value
        End Set
    End Property

    Public Property InterfaceList() As List(Of String)
        Get
            Return _interfaceList
        End Get
        Set(value As List(Of String))
            _interfaceList = value
        End Set
    End Property

    Public Property FirmwareBinary() As Byte()
        Get
            Return _firmwareBinary
        End Get
        Set(value As Byte())
            _firmwareBinary = value
        End Set
    End Property

#End Region

End Class
