' Keeps an ordered list of file paths in memory and persists it as a plain-text file with one path
' per line. The constructor loads the list from that file, keeping only paths whose extension is
' among the supported update file types. Saving backs up the existing file into the user data
' directory before overwriting it. If the write fails, the backup is restored and ErrorStatus
' receives a message; if it succeeds, the backup is deleted. Adding a new path saves right away,
' while removing or clearing changes only memory unless a save follows.
Imports System.IO

Namespace ZALTARO_BLL
Public Class FilePathManager

    Private _lastFileAdded As String
    Private _fileAlreadyAdded As Boolean
    Private ReadOnly _filePathsList As List(Of String)
    ''' <summary>
    ''' Full path of the text file that holds the list; its directory is created on the first save
    ''' if it is missing.
    ''' </summary>
    Private ReadOnly _fileToStorePathsIn As String
    Private _manageErrorStatus As String
    ''' <summary>
    ''' Location of the backup taken by CreateCopy; RestoreCopy and the cleanup after a good save
    ''' both rely on it.
    ''' </summary>
    Private _copyFilePath As String

    Public Sub New(ByVal filePathToStoreFiles As String)
        _filePathsList = New List(Of String)()
        _fileAlreadyAdded = False
        _lastFileAdded = ""
        _fileToStorePathsIn = filePathToStoreFiles
        ' The loaded list replaces the empty one created above, so FilePaths reflects the stored
        ' file from the start.
        _filePathsList = GetFilePathsFromFile()
        _manageErrorStatus = ""
        _copyFilePath = ""
    End Sub

    Public ReadOnly Property LastFileAdded() As String
        Get
            Return _lastFileAdded
        End Get
    End Property

    Public ReadOnly Property IsFileAlreadyAdded() As Boolean
        Get
            Return _fileAlreadyAdded
        End Get
    End Property

    Public ReadOnly Property ErrorStatus() As String
        Get
            Return _manageErrorStatus
        End Get
    End Property

    Public ReadOnly Property FilePaths() As List(Of String)
        Get
            Return _filePathsList
        End Get
    End Property

    ''' <summary>
    ''' LastFileAdded is updated even for a duplicate. The duplicate check is an exact,
    ''' case-sensitive match. Returns False both when the path is already present and when the save
    ''' fails; IsFileAlreadyAdded and ErrorStatus tell the two cases apart.
    ''' </summary>
    Public Function AddFilePathToFile(ByVal filePathToAdd As String) As Boolean
        Dim wasPathAdded As Boolean = False
        _lastFileAdded = filePathToAdd
        _fileAlreadyAdded = _filePathsList.Contains(filePathToAdd)
        If Not _fileAlreadyAdded Then
            _filePathsList.Add(filePathToAdd)
            wasPathAdded = SaveFilePathsToFile()
        End If
        Return wasPathAdded
    End Function

    Public Function SaveFilePathsToFile() As Boolean
        Dim wasSaved As Boolean = False

        If Not Directory.Exists(Path.GetDirectoryName(_fileToStorePathsIn)) Then
            Directory.CreateDirectory(Path.GetDirectoryName(_fileToStorePathsIn))
        End If

        ' The backup must exist before FileMode.Create truncates the file, or a failed write would
        ' lose the stored list.
        CreateCopy()

        Try
            Using fileStream As New FileStream(_fileToStorePathsIn, FileMode.Create)
                Using streamWriter As New StreamWriter(fileStream)
                    For Each filePath As String In _filePathsList
                        streamWriter.WriteLine(filePath)
                    Next
                End Using
            End Using

            ' Runs only after both writers have been disposed and the data flushed, so the backup
            ' is removed only once the new contents are on disk.
            DeleteFileIfExists(_copyFilePath)

            wasSaved = True
        Catch ex As Exception
            wasSaved = False
            ' Puts the previous contents back; if no file existed before this save, nothing is
            ' restored.
            RestoreCopy()
            _manageErrorStatus = "Failed to save file paths. Restoring Copy."
        End Try

        Return wasSaved
    End Function

    Private Sub CreateCopy()
        If File.Exists(_fileToStorePathsIn) Then

            _copyFilePath = Path.GetFileNameWithoutExtension(_fileToStorePathsIn) & "_copy" & Path.GetExtension(_fileToStorePathsIn)
            ' The backup always goes into the user data directory, whatever directory the stored
            ' file is in.
            _copyFilePath = Path.Combine(CommonMethods.FilePathDirectory, _copyFilePath)
            DeleteFileIfExists(_copyFilePath)

            File.Copy(_fileToStorePathsIn, _copyFilePath)
        End If
    End Sub

    Private Sub DeleteFileIfExists(ByVal filePath As String)
        If File.Exists(filePath) Then
            File.Delete(filePath)
        End If
    End Sub

    ''' <summary>
    ''' Empties only the in-memory list; the stored file changes on the next save.
    ''' </summary>
    Public Sub ClearAllFiles()
        _filePathsList.Clear()
    End Sub

    Private Sub RestoreCopy()
        If File.Exists(_copyFilePath) Then
            DeleteFileIfExists(_fileToStorePathsIn)

            File.Copy(_copyFilePath, _fileToStorePathsIn)

            DeleteFileIfExists(_copyFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Only the first matching entry is removed. The result is True when removed without saving,
    ''' the save result when saving is requested, and False when the path is absent.
    ''' </summary>
    Public Function RemoveFilePath(ByVal filePathToRemove As String, Optional ByVal doSaveAfterRemove As Boolean = False) As Boolean
        Dim wasRemoved As Boolean = False

        If _filePathsList.Contains(filePathToRemove) Then
            _filePathsList.Remove(filePathToRemove)
            wasRemoved = True
            If doSaveAfterRemove Then
                wasRemoved = SaveFilePathsToFile()
            End If
        End If

        Return wasRemoved
    End Function

    ''' <summary>
    ''' A line whose extension is not supported is left out of the returned list but still kept in
    ''' the file. A line whose extension lookup throws is dropped from both.
    ''' </summary>
    Private Function GetFilePathsFromFile() As List(Of String)
        Dim fileList = New List(Of String)()

        If File.Exists(_fileToStorePathsIn) Then

            Dim allLinesInFile = File.ReadAllLines(_fileToStorePathsIn).ToList()
            Dim noOfLinesInFile = allLinesInFile.Count

            Using fileStream As New FileStream(_fileToStorePathsIn, FileMode.Open)
                Using reader As New StreamReader(fileStream)
                    Dim lineNumber = 0

                    While Not reader.EndOfStream

                        Dim aFile = reader.ReadLine()

                        Try
                            Dim ext = Path.GetExtension(aFile)

                            ' The match is case-sensitive, so "a.BV1" is skipped while "a.bv1" is
                            ' kept.
                            If CommonMethods.GetSupportedFileTypes().Contains(ext) Then
                                fileList.Add(aFile)
                            End If
                        Catch
                            ' Stepping back keeps lineNumber aligned with allLinesInFile after the
                            ' removal. For example, with lines [a.bv1, bad, c.cf1], "bad" is
                            ' removed at index 1, the index returns to 1, and "c.cf1" is then at
                            ' index 1.
                            allLinesInFile.RemoveAt(lineNumber)
                            lineNumber = lineNumber - 1
                        End Try

                        lineNumber = lineNumber + 1

                    End While
                End Using
            End Using

            ' The file is rewritten only when some line was dropped, so its remaining lines keep
            ' their original order.
            If noOfLinesInFile <> allLinesInFile.Count Then
                Using fileStream As New FileStream(_fileToStorePathsIn, FileMode.Create)
                    Using writer As New StreamWriter(fileStream)
                        For i = 0 To allLinesInFile.Count - 1
                            writer.WriteLine(allLinesInFile(i))
                        Next
                    End Using
                End Using
            End If
        End If

        Return fileList
    End Function

End Class
End Namespace
