Imports System.IO

''' <summary>
''' Holds an UpdateFile for each stored library path; the path list itself lives in
''' FirmwareLibraryPaths.vmf under FilePathDirectory.
''' </summary>
Public Class FirmwareLibrary

    Private _libraryFiles As New List(Of UpdateFile)                                                                    'Stores the list of update file objects which are held in the library.
    ''' <summary>
    ''' Field initializers run before the Sub New body, so the stored paths are already loaded when
    ''' LoadLibraryFiles runs.
    ''' </summary>
    Private _fpm As New FilePathManager(Path.Combine(CommonMethods.FilePathDirectory, "FirmwareLibraryPaths.vmf"))     'Loads The File Paths for the library.

    Public Sub New()
        LoadLibraryFiles()
    End Sub

    'Properties
    Public Property LibraryFiles As List(Of UpdateFile)
        Get
            Return _libraryFiles
        End Get
        Set(value As List(Of UpdateFile))
            ' Replaces the in-memory list only; the stored paths are not touched.
            _libraryFiles = value
        End Set
    End Property

    Public ReadOnly Property FileAlreadyExists As Boolean
        Get
            Return _fpm.IsFileAlreadyAdded
        End Get
    End Property

    Public ReadOnly Property FileAdded As String
        Get
            Return _fpm.LastFileAdded
        End Get
    End Property

    Public ReadOnly Property FileManagerErrorStatus As String
        Get
            Return _fpm.ErrorStatus
        End Get
    End Property

    ''' <summary>
    ''' Allows a file to be added to the firmware library. Attempts to add the file to the selected file and library and reports false on failure.
    ''' </summary>
    ''' <param name="p_FileLoc"></param>
    ''' <remarks></remarks>
    Public Function AddLibraryFile(p_FileLoc As String) As Boolean
        Dim Added As Boolean = False
        ' An UpdateFile is added only after its path was new and saved, so memory never gains a
        ' path the file lacks.
        If _fpm.AddFilePathToFile(p_FileLoc) Then
            _libraryFiles.Add(New UpdateFile(p_FileLoc))
            Added = True
        End If
        Return Added
    End Function

    ''' <summary>
    '''  Sets the librarfiles variable according to the files on disk.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadLibraryFiles()
        _libraryFiles.Clear()
        Dim UpdateFiles_temp As New List(Of String)

        ' The paths are copied first because RemoveFilePath changes _fpm.FilePaths, and changing a
        ' List while enumerating it throws.
        For Each Line In _fpm.FilePaths
            UpdateFiles_temp.Add(Line)
        Next

        For Each Line In UpdateFiles_temp
            If File.Exists(Line) Then
                _libraryFiles.Add(New UpdateFile(Line))
            Else
                ' Paths to missing files leave memory only; no save is requested, so the stored
                ' file keeps them until something else saves.
                _fpm.RemoveFilePath(Line)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes the selected files from the File Library. 
    ''' </summary>
    ''' <param name="filesToRemove"></param>
    ''' <remarks></remarks>
    Public Sub RemoveFiles(filesToRemove As List(Of UpdateFile))
        For Each file In filesToRemove
            ' Saves after each removal, and drops the UpdateFile only when that save succeeds.
            If RemoveLibraryFilePath(file.FileLocation) Then
                _libraryFiles.Remove(file)
            End If
        Next
    End Sub

    Public Function RemoveLibraryFilePath(p_FileLoc As String) As Boolean
        Return _fpm.RemoveFilePath(p_FileLoc, True)
    End Function

End Class
