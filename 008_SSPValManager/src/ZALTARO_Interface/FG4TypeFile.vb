' Unpacks an FG4 container file into separate firmware files on disk. ExtractFileData reads the
' whole file and parses the leading header. For each file counted there, it reads that file's
' start and size from a 128-byte record and copies the bytes to a numbered temp file. It then
' wraps that file in a FirmwareLibraryItem keyed by its zero-based position. The FirmwareFiles
' properties and the default Item indexer only return entries after an extraction, and
' ChangeTempFileName only affects extractions run after it.
Imports System.IO
Imports System.Text
Imports SharedUtils

Namespace ZALTARO_Interface
Public Class FG4TypeFile

    Private Class FG4Header
        Inherits FGHeaderBase
    End Class

    ''' <summary>
    ''' Extracted files go into this subfolder of the system temp path, created on first use.
    ''' </summary>
    Private Const TempFolderName As String = "brimetiavm4"
    ''' <summary>
    ''' Composite format whose {0} takes the firmware index: index 2 gives vm_fg4_fw2.vmfw.
    ''' </summary>
    Private Const TempFileName As String = "vm_fg4_fw{0}.vmfw"

    'Private variables
    Private _temporaryFileName As String
    Private _fg4Header As FG4Header
    Private _filePath As String
    ''' <summary>
    ''' Keyed 0 to NumberOfFiles - 1 in extraction order, which is why the indexed property can
    ''' range-check against Count.
    ''' </summary>
    Private _firmwareFiles As Dictionary(Of Integer, FirmwareLibraryItem)


    'Constructors
    Public Sub New()
        Initialize()
    End Sub
    Public Sub New(fg4FilePath As String)
        Initialize()
        Me._filePath = fg4FilePath
    End Sub
    Private Sub Initialize()
        Me._fg4Header = Nothing
        Me._firmwareFiles = New Dictionary(Of Integer, FirmwareLibraryItem)()
        Me._filePath = ""
        Me._temporaryFileName = TempFileName
    End Sub

    'Public Methods
    Public Sub ChangeTempFileName(newFileName As String)
        ' The name is used as a String.Format pattern with the index as {0}; without that
        ' placeholder every extracted file gets the same path.
        _temporaryFileName = newFileName
    End Sub

    'Public Properties
    Public ReadOnly Property FileType() As Object
        Get
            Return UpdateFileType.FG4
        End Get
    End Property
    Public ReadOnly Property FirmwareFiles() As Dictionary(Of Integer, FirmwareLibraryItem)
        Get
            Return _firmwareFiles
        End Get
    End Property
    Public ReadOnly Property FirmwareFiles(index As Integer) As FirmwareLibraryItem
        Get
            ' An out-of-range index yields Nothing instead of the KeyNotFoundException a direct
            ' dictionary lookup would raise.
            If index >= 0 AndAlso index < _firmwareFiles.Count Then
                Return _firmwareFiles(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' fg4(i) reads FirmwareFiles(i).
    ''' </summary>
    Default Public ReadOnly Property Item(index As Integer) As FirmwareLibraryItem
        Get
            Return FirmwareFiles(index)
        End Get
    End Property

    'Public Functions
    Public Function ExtractFileData() As Boolean
        Dim returnBool As Boolean = False

        If _filePath IsNot String.Empty Then
            returnBool = DoExtractFileData()
        End If

        Return returnBool
    End Function
    Public Function ExtractFileData(fg4FilePath As String) As Boolean
        Me._filePath = fg4FilePath
        Return DoExtractFileData()
    End Function

    'Private methods
    Private Function DoExtractFileData() As Boolean
        Dim returnBool As Boolean = False

        ' A missing file gives False; an existing one gives True once parsing finishes, and
        ' exceptions from a short or malformed file propagate to the caller.
        If File.Exists(_filePath) Then
            Dim allBytes() As Byte = File.ReadAllBytes(_filePath)
            DoExtractFG4FileHeader(allBytes)

            If (_fg4Header IsNot Nothing) Then
                ' Clearing first lets the same object extract again; otherwise Add would throw on
                ' the repeated keys.
                _firmwareFiles.Clear()
                ' The count is a single byte, so 0 to 255 files; with 0 the loop does not run and
                ' the dictionary stays empty.
                For i = 0 To _fg4Header.NumberOfFiles - 1
                    DoExtractFirmwareFile(allBytes, i)
                Next
            End If

            returnBool = True
        End If

        Return returnBool
    End Function
    Private Sub DoExtractFG4FileHeader(fileAsBytes As Byte())
        Dim newHeader As New FG4Header
        ' Header layout: bytes 0-3 ASCII ID, 4 version, 5 file count, 6-9 and 10-13 two Int32
        ' values read in the machine's byte order.
        newHeader.HeaderID = Encoding.ASCII.GetString(fileAsBytes, 0, 4)
        newHeader.FGVersion = fileAsBytes(4)
        newHeader.NumberOfFiles = fileAsBytes(5)
        newHeader.HeaderLength = BitConverter.ToInt32(fileAsBytes, 6)
        newHeader.FileHeaderSize = BitConverter.ToInt32(fileAsBytes, 10)
        _fg4Header = newHeader
    End Sub
    Private Sub DoExtractFirmwareFile(fileAsBytes As Byte(), i As Integer)
        ' Each record starts at (i + 1) * 128, leaving the first 128 bytes to the container
        ' header; file 0's start is read at 153 and its size at 157.
        Dim oStartV As Integer = BitConverter.ToInt32(fileAsBytes, ((i + 1) * 128 + 25))
        Dim oSize As Integer = BitConverter.ToInt32(fileAsBytes, ((i + 1) * 128 + 29))
        ' Compares the start against length minus size so that start + size cannot overflow; with
        ' a 1000-byte file and size 300, starts from 0 to 700 pass. Files extracted before a
        ' failure stay in the dictionary and on disk.
        If oStartV < 0 OrElse oSize < 0 OrElse oStartV > fileAsBytes.Length - oSize Then
            Throw New InvalidDataException(String.Format("Firmware file {0} lies outside the bounds of the FG4 file.", i))
        End If
        Dim firmwareArray(oSize - 1) As Byte
        Array.Copy(fileAsBytes, oStartV, firmwareArray, 0, oSize)
        Dim tempFilePath As String = IO.Path.Combine(IO.Path.GetTempPath, TempFolderName, String.Format(_temporaryFileName, i))
        If (Not Directory.Exists(IO.Path.Combine(IO.Path.GetTempPath, TempFolderName))) Then
            IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, TempFolderName))
        End If
        ' FileMode.Create overwrites a temp file left by an earlier extraction with the same name.
        Using fs As New FileStream(tempFilePath, FileMode.Create)
            Using writer As New BinaryWriter(fs)
                writer.Write(firmwareArray)
            End Using
        End Using

        Dim libraryItem As New FirmwareLibraryItem(tempFilePath, _filePath)
        libraryItem.GenerateFile()
        libraryItem.FGMasterFileLocation = _filePath

        _firmwareFiles.Add(i, libraryItem)
    End Sub


End Class
End Namespace
