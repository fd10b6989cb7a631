' Maintains two persisted lists of update file paths, each on its own FilePathManager.
' FirmwareLibrary mirrors its stored paths as UpdateFile objects. It adds an object only after its
' path has been saved, and drops one only after its path has been removed and saved.
' DownloadHistory keeps at most three paths, with the most recently used first.
Imports System.IO

Namespace ZALTARO_BLL
Public Class FirmwareLibrary

    Private _libraryFiles As List(Of UpdateFile)
    Private _fpm As FilePathManager

    Public Sub New()
        _libraryFiles = New List(Of UpdateFile)

        ' The library list is stored as FirmwareLibraryPaths.vmf in the user data directory.
        _fpm = New FilePathManager(Path.Combine(CommonMethods.FilePathDirectory, "FirmwareLibraryPaths.vmf"))
        LoadLibraryFiles()
    End Sub

    Public Property LibraryFiles() As List(Of UpdateFile)
        Get
            Return _libraryFiles
        End Get
        Set(ByVal value As List(Of UpdateFile))
            _libraryFiles = value
        End Set
    End Property

    Public ReadOnly Property FileAlreadyExists() As Boolean
        Get
            Return _fpm.IsFileAlreadyAdded
        End Get
    End Property

    Public ReadOnly Property FileAdded() As String
        Get
            Return _fpm.LastFileAdded
        End Get
    End Property

    Public ReadOnly Property FileManagerErrorStatus() As String
        Get
            Return _fpm.ErrorStatus
        End Get
    End Property

    ''' <summary>
    ''' On a False result, FileAlreadyExists and FileManagerErrorStatus tell whether the path was a
    ''' duplicate or the save failed.
    ''' </summary>
    Public Function AddLibraryFile(ByVal p_FileLoc As String) As Boolean
        Dim itemAdded As Boolean = False
        If _fpm.AddFilePathToFile(p_FileLoc) Then
            _libraryFiles.Add(New UpdateFile(p_FileLoc))
            itemAdded = True
        End If
        Return itemAdded
    End Function

    Public Sub LoadLibraryFiles()
        _libraryFiles.Clear()
        ' Iterates over a copy because RemoveFilePath changes the manager's list, and changing a
        ' List during For Each throws.
        Dim filePaths = New List(Of String)()
        For Each filePath In _fpm.FilePaths
            filePaths.Add(filePath)
        Next

        For Each filePath In filePaths
            If File.Exists(filePath) Then
                _libraryFiles.Add(New UpdateFile(filePath))
            Else
                ' Missing files are removed from memory only; the stored file keeps them until the
                ' next save.
                _fpm.RemoveFilePath(filePath, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each file leaves LibraryFiles only if its path was removed and the list saved successfully.
    ''' </summary>
    Public Sub RemoveFiles(ByVal filesToRemove As List(Of UpdateFile))
        For Each fileToRemove In filesToRemove
            If (RemoveLibraryFilePath(fileToRemove.FileLocation)) Then
                _libraryFiles.Remove(fileToRemove)
            End If
        Next
    End Sub

    Public Function RemoveLibraryFilePath(ByVal p_FileLoc As String) As Boolean
        Return _fpm.RemoveFilePath(p_FileLoc, True)
    End Function
End Class

Public Class DownloadHistory

    Private Const MaxFilePathsToStore As Integer = 3
    Private _fpm As FilePathManager

    Public Sub New(ByVal filePath As String)
        _fpm = New FilePathManager(Path.Combine(CommonMethods.FilePathDirectory, filePath))
    End Sub

    Public ReadOnly Property FilePaths As List(Of String)
        Get
            Return _fpm.FilePaths
        End Get
    End Property

    ''' <summary>
    ''' Reorders the list so the given path comes first. For example, [a,b,c] plus b gives [b,a,c],
    ''' and [a,b,c] plus d gives [d,a,b,c], trimmed to [d,a,b]. Any exception is swallowed.
    ''' </summary>
    Public Sub AddFilePath(ByVal filePath As String)

        Try
            Dim updatedFilePaths = New List(Of String)()

            For Each aFilePath In _fpm.FilePaths
                If aFilePath <> filePath Then
                    updatedFilePaths.Add(aFilePath)
                End If
            Next

            updatedFilePaths.Insert(0, filePath)
            If updatedFilePaths.Count > MaxFilePathsToStore Then
                updatedFilePaths.RemoveRange(MaxFilePathsToStore, updatedFilePaths.Count - MaxFilePathsToStore)
            End If

            ' Each AddFilePathToFile call below saves the file again, since the cleared list never
            ' holds a duplicate.
            _fpm.ClearAllFiles()
            For Each aFilePath In updatedFilePaths
                _fpm.AddFilePathToFile(aFilePath)
            Next

            _fpm.SaveFilePathsToFile()
        Catch
        End Try
    End Sub
End Class
End Namespace
