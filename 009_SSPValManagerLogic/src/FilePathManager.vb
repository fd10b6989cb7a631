Imports System.IO

''' <summary>
''' Class to manage file paths to be used throughout the apllication whenever this functionality is required
''' </summary>
''' <remarks></remarks>
Public Class FilePathManager

    ''' <summary>
    ''' Keeps an in-memory list of paths mirrored to a text file, one path per line. Changes reach
    ''' disk only through SaveFilePathsToFile.
    ''' </summary>
    Private _lastFileAdded As String = ""                   'Stores the last file which was added to the list of file paths
    Private _fileAlreadyAdded As Boolean = False            'Stores whether the file is already added or not. True if file is in the list of paths, false otherwise.
    Private _filePathsList As New List(Of String)           'Stores the list of file paths
    Private _fileToStorePathsIn As String                   'Stores the location of the file designated for storing the list of file paths.
    Private _manageErrorStatus As String                    'Stores the last error status which has occured during the execution of this classes methods.
    Private _copyFilePath As String                         'Stores the filepath for the designated copy file. This file is created and deleted as and when needed when we add, remove and clear files.

    Public Sub New(filePathToStoreFiles As String)
        _fileToStorePathsIn = filePathToStoreFiles
        ' Loading happens at construction and may rewrite the stored file when lines are dropped.
        _filePathsList = GetFilePathsFromFile()
        _manageErrorStatus = ""
        _copyFilePath = ""
    End Sub


    ''' <summary>
    ''' Gets the state last file path to be added to the list
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastFileAdded() As String
        Get
            ' Set on every AddFilePathToFile call, including calls that find a duplicate.
            Return _lastFileAdded
        End Get
    End Property

    ''' <summary>
    ''' Gets the toggle to indicate if the last file path which was attempted to add, is al exists in the list
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsFileAlreadyAdded() As Boolean
        Get
            Return _fileAlreadyAdded
        End Get
    End Property

    ''' <summary>
    ''' Gets the last error message generatd during file management process.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorStatus() As String
        Get
            Return _manageErrorStatus
        End Get
    End Property

    ''' <summary>
    ''' Gets the list of file paths currently stored in the class.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FilePaths() As List(Of String)
        Get
            ' Returns the live list, not a copy; changes made through it are not saved until
            ' SaveFilePathsToFile runs.
            Return _filePathsList
        End Get
    End Property


    ''' <summary>
    ''' Returns False both for a duplicate and for a failed save; IsFileAlreadyAdded tells them
    ''' apart. The match is exact and case-sensitive. On a failed save the path stays in the list.
    ''' </summary>
    Public Function AddFilePathToFile(filePathToAdd As String) As Boolean
        Dim added As Boolean = False
        _lastFileAdded = filePathToAdd
        _fileAlreadyAdded = _filePathsList.Contains(filePathToAdd)

        'If the fileAlreadyAdded check returns false (meaning the file path does not exist in the list ) add it and save it.
        If _fileAlreadyAdded = False Then
            _filePathsList.Add(filePathToAdd)
            added = SaveFilePathsToFile()
        End If

        Return added

    End Function

    ''' <summary>
    ''' Clears the file before saving the file paths for use in future versions of this program (A write function)
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SaveFilePathsToFile() As Boolean
        Dim saved As Boolean = False
        ' Only the write below is inside Try, so errors from creating the folder or making the
        ' copy reach the caller.
        If IO.Directory.Exists(IO.Path.GetDirectoryName(_fileToStorePathsIn)) = False Then IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(_fileToStorePathsIn))

        'Copy the file to a designated filename prior to trying to write to it - This ensures we always have a copy to revert to in case of any issues writing to it.
        CreateCopy()

        Try
            'Create stream to write to the file.
            Using fs As New FileStream(_fileToStorePathsIn, FileMode.Create)
                Using sw As New StreamWriter(fs)
                    For Each filePath In _filePathsList
                        sw.WriteLine(filePath)
                    Next
                End Using
            End Using

            'Cleanup the copy file after a successful write.
            DeleteFileIfExists(_copyFilePath)

            saved = True
        Catch ex As Exception
            saved = False
            RestoreCopy()
            ' Never cleared after a later success, so it always holds the last failure.
            _manageErrorStatus = "Failed to save file paths. Restoring Copy."
        End Try
        Return saved

    End Function

    ''' <summary>
    ''' Creates a copy of the input file so that it can be recovered in the event that writing to it fails
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateCopy()
        'Copy the file to a designated filename prior to trying to write to it.
        If IO.File.Exists(_fileToStorePathsIn) Then
            ' The copy goes in FilePathDirectory, not beside the file: "FirmwareLibraryPaths.vmf"
            ' becomes "FirmwareLibraryPaths_copy.vmf". When no stored file exists yet, no copy is
            ' made and a failed first write has nothing to restore.
            _copyFilePath = IO.Path.GetFileNameWithoutExtension(_fileToStorePathsIn) & "_copy" & IO.Path.GetExtension(_fileToStorePathsIn)
            _copyFilePath = IO.Path.Combine(SSPValManagerLogic.CommonMethods.FilePathDirectory, _copyFilePath)
            ' File.Copy without overwrite throws if the target exists, so any stale copy is
            ' removed first.
            DeleteFileIfExists(_copyFilePath)
            IO.File.Copy(_fileToStorePathsIn, _copyFilePath)
        End If
    End Sub


    Private Sub DeleteFileIfExists(filePath As String)
        If IO.File.Exists(filePath) Then IO.File.Delete(filePath)

    End Sub

    ''' <summary>
    ''' Clears all the firmware library files from the list of file paths (Does not actually delete the files!!!)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearAllFiles()
        ' Clears memory only; the stored file is unchanged until the next save.
        _filePathsList.Clear()
    End Sub


    ''' <summary>
    ''' Restores the saved List if a problem occers during saving.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RestoreCopy()
        If IO.File.Exists(_copyFilePath) Then
            ' Deleted first because File.Copy will not overwrite an existing file.
            DeleteFileIfExists(_fileToStorePathsIn)
            IO.File.Copy(_copyFilePath, _fileToStorePathsIn)
            'Cleanup the copy file after a restore.
            DeleteFileIfExists(_copyFilePath)
        End If
    End Sub


    ''' <summary>
    ''' Removes a file path from the saved file and the associated List object so that we can ensure we represent all files correctly from now on.
    ''' </summary>
    ''' <param name="filePathToRemove"></param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Public Function RemoveFilePath(filePathToRemove As String, Optional doSaveAfterRemove As Boolean = False) As Boolean
        ' Returns True only when doSaveAfterRemove is True and the save succeeds. The path leaves
        ' the in-memory list in every case where it was found, and only its first occurrence is
        ' removed.
        Dim removed As Boolean = False
        If _filePathsList.Contains(filePathToRemove) Then
            _filePathsList.Remove(filePathToRemove)
            Dim allRemoved As Boolean = removed
            If doSaveAfterRemove = True Then allRemoved = SaveFilePathsToFile()
            removed = allRemoved
        End If
        Return removed

    End Function

    ''' <summary>
    ''' Gets all of the file paths from the file in the application directory, this is onlyy called from the constructor to read the file into the object prior to other file operations.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFilePathsFromFile() As List(Of String)
        ' A missing file gives an empty list.
        Dim returnList As New List(Of String)
        If IO.File.Exists(_fileToStorePathsIn) Then
            Dim fileLines As List(Of String) = IO.File.ReadAllLines(_fileToStorePathsIn).ToList
            Dim fileLineCount As Integer = fileLines.Count
            Using fs As New FileStream(_fileToStorePathsIn, FileMode.Open)
                Using sr As New StreamReader(fs)
                    Dim fileNumber As Integer = 0
                    Do Until sr.EndOfStream = True
                        Dim line As String = sr.ReadLine
                        Try
                            Dim extension As String = IO.Path.GetExtension(line)
                            ' Only supported extensions are loaded; other lines, including empty
                            ' ones, are left in the file but kept out of the list.
                            If CommonMethods.GetSupportedFileTypes.Contains(extension) = True Then returnList.Add(line)
                        Catch ex As Exception
                            'We don't want to add this line as it should add something like firmwarelib.vmfw etc...
                            fileLines.RemoveAt(fileNumber)
                            fileNumber -= 1
                        End Try
                        fileNumber += 1
                    Loop
                End Using
            End Using

            'If we didn't uspport the file then remove it from the file.
            If fileLineCount <> fileLines.Count Then
                ' The file is rewritten only when at least one line was dropped.
                Using fs As New FileStream(_fileToStorePathsIn, FileMode.Create)
                    Using sw As New StreamWriter(fs)
                        For i As Integer = 0 To fileLines.Count - 1
                            sw.WriteLine(fileLines(i))
                        Next
                    End Using
                End Using
            End If
        End If

        Return returnList

    End Function

End Class
