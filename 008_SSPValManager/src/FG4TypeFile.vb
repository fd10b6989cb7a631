Imports System.IO
Imports System.Text
Imports System.IO.Path
Imports SSPDevice
Imports System.Management
Imports SSPValManager.VMGlobals


''' <summary>
''' class instance for holding FG4 files
''' </summary>
Public Class FG4TypeFile

#Region "private members"

    ''' <summary>
    ''' Subfolder of the user's temp path that receives every extracted sub-file; it is created on
    ''' first use.
    ''' </summary>
    Const TempFolderName As String = "brimetiavm4"
    ''' <summary>
    ''' {0} is replaced by the sub-file index, so index 2 gives "vm_fg4_fw2.vmfw".
    ''' </summary>
    Const TempFileName As String = "vm_fg4_fw{0}.vmfw" 'vm = visual machine

    Private _temporaryFileName As String
    Private _fg4Header As FG4Header
    Private _filePath As String
    Private _firmwareFiles As Dictionary(Of Integer, FirmwareLibraryItem) 'holds the various firmware files contained within the FG4 file

#End Region

#Region "default constructor"
    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' this is the constructor allowing us to pass in
    ''' the file path and use that location to process the information
    ''' in the overall constructor
    ''' </summary>
    ''' <param name="fg4FilePath"></param>
    Public Sub New(ByVal fg4FilePath As String)
        Initialize()
        _filePath = fg4FilePath
    End Sub

    Private Sub Initialize()
        _fg4Header = Nothing
        _firmwareFiles = New Generic.Dictionary(Of Integer, FirmwareLibraryItem)
        _filePath = ""
        ' The temp name starts as the format pattern; a name passed to ChangeTempFileName should
        ' keep {0}, or every sub-file is written to the same path and only the last one survives
        ' on disk.
        _temporaryFileName = TempFileName
    End Sub
#End Region

#Region "additional methods for the FG. series files"

    ''' <summary>
    ''' change the name used for the temp file, useful when there is a
    ''' desire to create a better user experience with delivered files
    ''' for example dataset files for diagnostic firmware manipulations
    ''' </summary>
    ''' <param name="newFileName"></param>
    Public Sub ChangeTempFileName(ByVal newFileName As String)
        _temporaryFileName = newFileName
    End Sub


#End Region

#Region "public properties and methods"

    ''' <summary>
    ''' the type of firmware/data file represented
    ''' by this class
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>read only</remarks>
    ReadOnly Property FileType() As Object
        Get
            Return UpdateFileType.FG4
        End Get
    End Property

    ReadOnly Property FirmwareFiles() As Dictionary(Of Integer, FirmwareLibraryItem)
        Get
            Return _firmwareFiles
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for an out-of-range index instead of throwing. Positions match keys because
    ''' extraction adds keys 0 to Count - 1 in order.
    ''' </summary>
    Default ReadOnly Property FirmwareFiles(ByVal index As Integer) As FirmwareLibraryItem
        Get
            If index >= 0 AndAlso index < _firmwareFiles.Count Then
                Return _firmwareFiles(index)
            End If

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Uses the path given to the constructor and returns False without reading anything when no
    ''' path was set.
    ''' </summary>
    Public Function ExtractFileData() As Boolean
        Dim success As Boolean = False

        If _filePath IsNot String.Empty Then
            success = DoExtractFileData()
        End If

        Return success
    End Function

    Public Function ExtractFileData(ByVal fg4FilePath As String) As Boolean
        _filePath = fg4FilePath
        Return DoExtractFileData()
    End Function

    ''' <summary>
    ''' Returns False only when the file does not exist. A malformed header or entry throws instead,
    ''' and a file that lists no sub-files still returns True.
    ''' </summary>
    Private Function DoExtractFileData() As Boolean
        Dim success As Boolean = False

        If File.Exists(_filePath) Then
            Dim fileAsBytes() As Byte = File.ReadAllBytes(_filePath)

            'we want to extract the FG4 version of the file header here
            'and then get all the sub-files extracted
            DoExtractFG4FileHeader(fileAsBytes)

            'now we know the header we can calculate the sub file locations
            'within this FG4 file
            If _fg4Header IsNot Nothing Then
                ' Cleared before re-reading, because Dictionary.Add throws on a key already
                ' present from an earlier extraction.
                _firmwareFiles.Clear()

                ' NumberOfFiles is a Byte, so at most 255 sub-files are read.
                For i As Integer = 0 To _fg4Header.NumberOfFiles - 1
                    DoExtractFirmwareFile(fileAsBytes, i)
                Next
            End If

            success = True
        End If

        Return success
    End Function

    Private Sub DoExtractFG4FileHeader(ByVal fileAsBytes() As Byte)
        'this is taken directly from the embedded code
        Dim fgHeader As New FG4Header

        ' Header layout: bytes 0-3 ASCII ID, byte 4 version, byte 5 file count, bytes 6-9 and
        ' 10-13 two Int32 values. A file shorter than 14 bytes throws here.
        fgHeader.HeaderID = Encoding.ASCII.GetString(fileAsBytes, 0, 4)
        fgHeader.FGVersion = fileAsBytes(4)
        fgHeader.NumberOfFiles = fileAsBytes(5)
        fgHeader.HeaderLength = BitConverter.ToInt32(fileAsBytes, &H6)
        fgHeader.FileHeaderSize = BitConverter.ToInt32(fileAsBytes, &HA)

        _fg4Header = fgHeader
    End Sub

    Private Sub DoExtractFirmwareFile(ByVal fileAsBytes() As Byte, ByVal i As Integer)

        ' Entry i starts at (i + 1) * 128 + 25 and holds a 4-byte start followed by a 4-byte size;
        ' for example, i = 0 gives 153 and i = 1 gives 281.
        Dim entryOffset As Integer = ((i + 1) * 128) + 25
        If entryOffset + 8 > fileAsBytes.Length Then
            Throw New InvalidDataException("FG4 file header entry lies outside the file.")
        End If

        Dim fileStart As Integer = BitConverter.ToInt32(fileAsBytes, entryOffset)
        Dim fileSize As Integer = BitConverter.ToInt32(fileAsBytes, entryOffset + 4)

        ' Written as start > Length - size rather than start + size > Length, so large values
        ' cannot overflow Int32 and slip past the check.
        If fileStart < 0 OrElse fileSize < 0 OrElse fileStart > fileAsBytes.Length - fileSize Then
            Throw New InvalidDataException("FG4 sub-file location lies outside the file.")
        End If

        ' VB declares the upper bound, so this gives exactly fileSize bytes; a size of 0 gives an
        ' empty array.
        Dim fileData(fileSize - 1) As Byte

        Array.Copy(fileAsBytes, fileStart, fileData, 0, fileSize)

        Dim tempFileName As String = Path.Combine(Path.GetTempPath, TempFolderName, String.Format(_temporaryFileName, i))

        If Not Directory.Exists(IO.Path.Combine(IO.Path.GetTempPath, TempFolderName)) Then
            Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, TempFolderName))
        End If

        'write out the sub-file to temp storage
        Using fsOS As FileStream = New FileStream(tempFileName, FileMode.Create)
            Using bwriter As BinaryWriter = New BinaryWriter(fsOS)
                bwriter.Write(fileData)
            End Using
        End Using

        Dim firmwareFile As FirmwareLibraryItem = New FirmwareLibraryItem(tempFileName, _filePath)
        firmwareFile.GenerateFile()
        firmwareFile.FGMasterFileLocation = _filePath
        ' Keyed by sub-file index, which the default property relies on.
        _firmwareFiles.Add(i, firmwareFile)
    End Sub

    ''' <summary>
    ''' simple object to handle the FG4 file
    ''' header
    ''' </summary>
    ''' <remarks></remarks>
    Private Class FG4Header
        Inherits FGHeaderBase

    End Class

#End Region

End Class
