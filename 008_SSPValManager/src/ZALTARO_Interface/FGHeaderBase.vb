Namespace ZALTARO_Interface
''' <summary>
''' Fields of the FG4 header. NumberOfFiles is a Byte, so a bundle lists at most 255 firmware files.
''' </summary>
Public Class FGHeaderBase
    'Private variables
    Private _headerID As String
    ''' <summary>
    ''' FGVersion is a Byte, so it can only hold 0 to 255. This class does not check which versions
    ''' are valid.
    ''' </summary>
    Private _fgVersion As Byte
    Private _numberOfFiles As Byte
    ''' <summary>
    ''' HeaderLength and FileHeaderSize are separate Integers. Nothing here keeps them consistent
    ''' with NumberOfFiles, so callers must set all three together.
    ''' </summary>
    Private _headerLength As Integer
    Private _fileHeaderSize As Integer

    'Constructors
    Public Sub New()
    End Sub

    'Properties
    Public Property HeaderID() As String
        Get
            ' This returns Nothing until the setter has run, because the empty constructor leaves
            ' every field at its default.
            Return _headerID
        End Get
        Set
            _headerID = Value
        End Set
    End Property
    Public Property FGVersion() As Byte
        Get
            Return _fgVersion
        End Get
        Set
            _fgVersion = Value
        End Set
    End Property
    Public Property NumberOfFiles() As Byte
        Get
            Return _numberOfFiles
        End Get
        Set
            ' With the language's default overflow checking, assigning an Integer above 255 here
            ' throws OverflowException.
            _numberOfFiles = Value
        End Set
    End Property
    Public Property HeaderLength() As Integer
        Get
            Return _headerLength
        End Get
        Set
            _headerLength = Value
        End Set
    End Property
    Public Property FileHeaderSize() As Integer
        Get
            Return _fileHeaderSize
        End Get
        Set
            _fileHeaderSize = Value
        End Set
    End Property
End Class
End Namespace
