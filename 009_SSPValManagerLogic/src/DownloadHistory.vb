Public Class DownloadHistory

    ''' <summary>
    ''' Holds the most recent paths, newest first.
    ''' </summary>
    Private Const MaxFilePathsToStore As Integer = 10           'Store a max of 10 files.
    Private _fpm As FilePathManager


#Region "CONSTRUCTOR"
    Public Sub New(filePath As String)
        ' filePath is taken relative to FilePathDirectory; a rooted path overrides it under
        ' Path.Combine rules.
        _fpm = New FilePathManager(IO.Path.Combine(CommonMethods.FilePathDirectory, filePath))
    End Sub

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' Get the list of download history files up to a maximum number
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FilePaths As List(Of String)
        Get
            Return _fpm.FilePaths
        End Get
    End Property

#End Region


#Region "METHODS"
    ''' <summary>
    ''' Adds the filepath to the list of file paths in DownloadHistory
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <remarks></remarks>
    Public Sub AddFilePath(filePath As String)
        Dim oldPaths As New List(Of String)
        For Each line In _fpm.FilePaths
            If line <> filePath Then oldPaths.Add(line)
        Next
        ' Any earlier entry for the same path was skipped above, so a repeat moves to the front
        ' instead of appearing twice.
        oldPaths.Insert(0, filePath)

        'Reduce the list to maxfilepathsToStore
        If oldPaths.Count > MaxFilePathsToStore Then
            For i As Integer = oldPaths.Count - 1 To MaxFilePathsToStore Step -1
                oldPaths.RemoveAt(i)
            Next
        End If

        'Write info to the file.
        _fpm.ClearAllFiles()
        For Each Line In oldPaths
            ' Each add also saves, so the file is rewritten once per entry; the final save still
            ' writes the file when no entry was added.
            _fpm.AddFilePathToFile(Line)
        Next
        _fpm.SaveFilePathsToFile()

    End Sub

#End Region

End Class
