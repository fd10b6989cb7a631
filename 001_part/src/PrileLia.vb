Option Compare Text

''' <summary>
''' Carries the server's version text and whether that version was judged newer than the caller's
''' current version, for the CheckForUpdateResponse event.
''' </summary>
Public Class PrileLiaUpdateAvailableEventArgs
    Inherits EventArgs

    Dim _availableVersion As String
    Dim _isAnUpdate As Boolean

    Public Sub New(availableVersion As String, isAnUpdate As Boolean)
        _availableVersion = availableVersion
        _isAnUpdate = isAnUpdate
    End Sub

    Public ReadOnly Property AvailableVersion As String
        Get
            Return _availableVersion
        End Get
    End Property

    Public ReadOnly Property IsAnUpdate As Boolean
        Get
            Return _isAnUpdate
        End Get
    End Property
End Class

''' <summary>
''' CheckForUpdates reads a version string from a URI and compares it with CurrentVersion.
''' DoDownload then asks a second URI for the file location and hands it to DoDirectDownload, which
''' starts an asynchronous WebClient download whose progress and completion events are re-raised
''' here. The request fields are shared by DoSetupRequest, the readers and CloseRequest, so only one
''' request can be open per instance at a time.
''' </summary>
Public Class PrileLia
    'Event declarations
    Public Event CheckForUpdateResponse(sender As Object, e As PrileLiaUpdateAvailableEventArgs)
    ''' <summary>
    ''' Raised from the System.Timers.Timer Elapsed handler, so subscribers run on a thread-pool
    ''' thread rather than the caller's thread.
    ''' </summary>
    Public Event VersionCheckTimeout(sender As Object, e As EventArgs)
    Public Event DownloadProgressChanged(sender As Object, e As Net.DownloadProgressChangedEventArgs)
    Public Event DownloadFileCompleted(sender As Object, e As ComponentModel.AsyncCompletedEventArgs)

    'Properties
    Property NoUpdateMessage As String
        Get
            Return _noUpdateMessage
        End Get
        Set(value As String)
            _noUpdateMessage = value
        End Set
    End Property
    ReadOnly Property ServerVersion As String
        Get
            Return _serverVersion
        End Get
    End Property
    ''' <summary>
    ''' Milliseconds before a version check is aborted; it becomes the Timers.Timer interval, so it
    ''' must be positive or the timer constructor throws.
    ''' </summary>
    Property Timeout As Integer
        Get
            Return _timeoutTime
        End Get
        Set(value As Integer)
            _timeoutTime = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to "0", so any server version with a positive numeric part counts as newer until
    ''' the caller sets this.
    ''' </summary>
    Property CurrentVersion As String
        Get
            Return _currentVersion
        End Get
        Set(value As String)
            _currentVersion = value
        End Set
    End Property
    ReadOnly Property IsUpdateAvailable As Boolean
        Get
            Return _isUpdateAvailable
        End Get
    End Property
    ReadOnly Property DownloadFileName As String
        Get
            Return _downloadFileName
        End Get
    End Property

    'Private Members
    Dim _noUpdateMessage As String
    Dim _currentVersion As String = "0"
    Dim _serverURI As String = ""
    Dim _serverVersion As String = ""
    Dim _timeoutTime As Integer = 10000
    ''' <summary>
    ''' These four fields hold the open request chain filled by DoSetupRequest and released by
    ''' CloseRequest.
    ''' </summary>
    Dim _webRequest As Net.WebRequest = Nothing
    Dim _webResponse As Net.WebResponse = Nothing
    Dim _dataStream As IO.Stream = Nothing
    Dim _dataStreamReader As IO.StreamReader
    Dim _isUpdateAvailable As Boolean = False
    Dim _downloadFileName As String
    Dim _downloadURI As Uri

    Public Sub CheckForUpdates(serverURI As String)
        Dim requestTimeout As New Timers.Timer(Timeout)
        AddHandler requestTimeout.Elapsed, AddressOf EndRequestForTimeout
        requestTimeout.Start()

        Dim requestMade As Boolean = False
        ' On timeout, EndRequestForTimeout aborts the request, so GetResponse throws a
        ' RequestCanceled WebException. It is swallowed here, requestMade stays False, and no
        ' response event is raised; any other exception propagates to the caller.
        Try
            requestMade = DoSetupRequest(serverURI)
        Catch ex As Net.WebException When ex.Status = Net.WebExceptionStatus.RequestCanceled
        End Try

        If requestMade = True Then
            requestTimeout.Stop()

            ' The ControlChars.CrLf string acts as a character set, so every trailing carriage
            ' return and line feed is removed, in any order.
            Me._serverVersion = _dataStreamReader.ReadToEnd().TrimEnd(ControlChars.CrLf)

            _isUpdateAvailable = False

            ' Option Compare Text makes the <> check case-insensitive. For example, server
            ' "1.2.10" against current "1.2.9" compares 10 with 9 in the third part, gives 1, and
            ' flags an update.
            If (Me.ServerVersion <> NoUpdateMessage AndAlso
                CompareVersions(Me.ServerVersion, Me.CurrentVersion) > 0) Then
                _isUpdateAvailable = True
            End If

            RaiseEvent CheckForUpdateResponse(Me, New PrileLiaUpdateAvailableEventArgs(Me.ServerVersion, Me.IsUpdateAvailable))

        End If

        ' Stopping again covers the path where the request failed or was cancelled and the earlier
        ' Stop was skipped.
        requestTimeout.Stop()

        CloseRequest()

    End Sub

    Private Sub OnDownloadProgressChanged(sender As Object, e As Net.DownloadProgressChangedEventArgs)
        RaiseEvent DownloadProgressChanged(Me, e)
    End Sub

    Private Sub OnDownloadFileCompleted(sender As Object, e As ComponentModel.AsyncCompletedEventArgs)
        RaiseEvent DownloadFileCompleted(Me, e)
    End Sub

    Public Function GetUpdateFileName(sourceLocation As String) As String
        _downloadFileName = ""
        Dim response As String = GetReplyAndTrim(sourceLocation)
        ' If the reply is not the no-update text, it must be an absolute URI or the Uri
        ' constructor throws. A path ending in setup.exe yields "setup.exe" and is also cached for
        ' DoDirectDownload.
        If (response = _noUpdateMessage) Then
        Else
            _downloadURI = New Uri(response)
            _downloadFileName = IO.Path.GetFileName(_downloadURI.LocalPath)
        End If
        Return _downloadFileName
    End Function

    Public Function GetReplyAndTrim(sourceLocation As String) As String
        Dim response As String = ""
        ' An empty string is returned only when setup reports failure; exceptions from the request
        ' are not caught.
        If DoSetupRequest(sourceLocation) = True Then
            response = _dataStreamReader.ReadToEnd().TrimEnd(ControlChars.CrLf)
        End If
        CloseRequest()
        Return response
    End Function

    Public Function DoDirectDownload(sourceLocation As String, destinationDirectory As String) As Boolean
        Dim reVal As Boolean = False
        If My.Computer.Network.IsAvailable Then
            'Change current directory to provided directory (to save the file here)
            IO.Directory.SetCurrentDirectory(destinationDirectory)

            ' The file is saved by bare name, so it lands in the process-wide current directory
            ' changed just above.
            Dim downloader As New Net.WebClient
            AddHandler downloader.DownloadProgressChanged, AddressOf OnDownloadProgressChanged
            AddHandler downloader.DownloadFileCompleted, AddressOf OnDownloadFileCompleted

            ' A non-empty sourceLocation always replaces the URI cached by GetUpdateFileName. An
            ' empty one reuses the cache, and if nothing is cached the Uri constructor throws.
            If _downloadURI Is Nothing OrElse Not String.IsNullOrEmpty(sourceLocation) Then
                _downloadURI = New Uri(sourceLocation)
            End If

            If downloader Is Nothing Then
                Return False
            Else
                ' True only means the download started; completion and errors arrive through
                ' DownloadFileCompleted.
                downloader.DownloadFileAsync(Me._downloadURI, IO.Path.GetFileName(Me._downloadURI.LocalPath))
                reVal = True
            End If

        Else
        End If
        Return reVal
    End Function

    ''' <summary>
    ''' Relies on an earlier CheckForUpdates having set _isUpdateAvailable. serverURI is queried
    ''' afresh and must reply with the file location.
    ''' </summary>
    Public Function DoDownload(serverURI As String, destinationDirectory As String) As Boolean
        Dim reVal As Boolean = False

        'Can only download if an update is available
        If _isUpdateAvailable = True AndAlso
            VerifyDestinationFilePath(destinationDirectory) = True Then

            If DoSetupRequest(serverURI) = True Then
                Dim responseURI As String = _dataStreamReader.ReadToEnd().TrimEnd(ControlChars.CrLf)

                If responseURI = NoUpdateMessage Then
                Else
                    reVal = DoDirectDownload(responseURI, destinationDirectory)
                End If
            End If
        End If

        ' Runs on every path, including when no request was made, and closes whatever the last
        ' request left open.
        CloseRequest()
        Return reVal
    End Function

    Private Function VerifyDestinationFilePath(filePath As String) As Boolean
        Return IO.Directory.Exists(filePath)
    End Function

    Private Function CompareVersions(first As String, second As String) As Integer
        Dim firstParts() As String = first.Split("."c)
        Dim secondParts() As String = second.Split("."c)
        For i As Integer = 0 To Math.Max(firstParts.Length, secondParts.Length) - 1
            Dim firstPart As String = If(i < firstParts.Length, firstParts(i), "0")
            Dim secondPart As String = If(i < secondParts.Length, secondParts(i), "0")
            Dim firstNum As Integer
            Dim secondNum As Integer
            Dim result As Integer
            If Integer.TryParse(firstPart, firstNum) AndAlso Integer.TryParse(secondPart, secondNum) Then
                result = firstNum.CompareTo(secondNum)
            Else
                result = String.Compare(firstPart, secondPart)
            End If
            If result <> 0 Then
                Return result
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Create throws for an unsupported scheme and GetResponse throws for failed requests. The
    ''' Nothing checks cover only null results. After a True result the caller must read
    ''' _dataStreamReader and then call CloseRequest.
    ''' </summary>
    Private Function DoSetupRequest(uri As String) As Boolean
        Me._webRequest = Net.WebRequest.Create(uri)

        'Verify the WebRequest was made successfully
        If Me._webRequest Is Nothing Then
            Return False
        End If

        Me._webResponse = Me._webRequest.GetResponse

        'Verify the WebResponse was made successfully
        If Me._webResponse Is Nothing Then
            Return False
        End If

        Me._dataStream = Me._webResponse.GetResponseStream

        'Verify the response dataStream was obtained successfully
        If Me._dataStream Is Nothing Then
            Return False
        End If

        Me._dataStreamReader = New IO.StreamReader(Me._dataStream)

        Return True

    End Function

    ''' <summary>
    ''' The fields are not reset to Nothing, so a later call closes the same objects again.
    ''' </summary>
    Private Sub CloseRequest()
        If Not Me._webResponse Is Nothing Then
            Me._webResponse.Close()
        End If
        If Not Me._dataStream Is Nothing Then
            Me._dataStream.Close()
        End If
        If Not Me._dataStreamReader Is Nothing Then
            Me._dataStreamReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. Aborting makes the pending GetResponse in CheckForUpdates
    ''' throw the RequestCanceled exception caught there.
    ''' </summary>
    Private Sub EndRequestForTimeout(sender As Object, e As System.EventArgs)
        'If the event raises that means the request has failed due to timeout
        'Stop the timer
        Dim tmr As Timers.Timer = sender
        tmr.Stop()

        If Not Me._webRequest Is Nothing Then
            Me._webRequest.Abort()
        End If

        RaiseEvent VersionCheckTimeout(Me, New EventArgs())

    End Sub

End Class
