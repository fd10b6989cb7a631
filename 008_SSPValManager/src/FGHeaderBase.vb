''' <summary>
''' object to handle the different FG sub series
''' header with respect to their shared information
''' </summary>
Public Class FGHeaderBase

#Region "private data members"

    ''' <summary>
    ''' FG4TypeFile fills this from the first four bytes of the file decoded as ASCII. It reads the
    ''' version from byte 4 and the file count from byte 5.
    ''' </summary>
    Private _headerID As String
    Private _fgVersion As Byte
    ''' <summary>
    ''' This is held as a Byte, so a header can announce at most 255 sub-files. In FG4TypeFile a
    ''' count of zero means its extraction loop runs no times.
    ''' </summary>
    Private _numberOfFiles As Byte
    ''' <summary>
    ''' Both Int32 lengths are read with BitConverter from offsets 6 and 10 of the file.
    ''' </summary>
    Private _headerLength As Integer
    Private _fileHeaderSize As Integer

#End Region

#Region "public properties"

    Property HeaderID() As String
        Get
            Return _headerID
        End Get
        Set(ByVal value As String)
            _headerID = value
        End Set
    End Property

    Property FGVersion() As Byte
        Get
            Return _fgVersion
        End Get
        Set(ByVal value As Byte)
            _fgVersion = value
        End Set
    End Property

    Property NumberOfFiles() As Byte
        Get
            Return _numberOfFiles
        End Get
        Set(ByVal value As Byte)
            _numberOfFiles = value
        End Set
    End Property

    Property HeaderLength() As Integer
        Get
            Return _headerLength
        End Get
        Set(ByVal value As Integer)
            _headerLength = value
        End Set
    End Property

    Property FileHeaderSize() As Integer
        Get
            Return _fileHeaderSize
        End Get
        Set(ByVal value As Integer)
            _fileHeaderSize = value
        End Set
    End Property

#End Region

End Class
