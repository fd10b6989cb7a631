Imports System.IO
Imports System.Timers

Public Class DownloadProgress

    Public Event ButtonPressed(sender As Object, e As EventArgs)

    Private _timeStarted As DateTime
    Private _updateUITimer As Timer
    Private _updateComplete As Boolean
    ReadOnly Property UpdateComplete() As Boolean
        Get
            Return _updateComplete
        End Get
    End Property

    Private _bytesDownloaded As Integer
    Private _totalBytes As Integer
    Private _percentageComplete As Integer

    Sub New(ByVal fileName As String)

        InitializeComponent()
        wlblFilePathValue.Text = ".." & Path.DirectorySeparatorChar & fileName

        ' Setup display strings
        lblDownloadProgressValue.Text = ""
        lblTimeElapsedValue.Text = "00:00:00"
        lblTransferRateValue.Text = "0KB/s"

        ' Hide the Transfer Rate lines
        lblTransferRate.Hide()
        lblTransferRateValue.Hide()
    End Sub

    Sub StartUpdateUITimer()
        ' A second call leaves the running timer and start time alone.
        If _updateUITimer Is Nothing Then

            _updateUITimer = New Timer(500)   ' Update UI twice per second
            AddHandler _updateUITimer.Elapsed, AddressOf DownloadTimerElapsedEvent

            _timeStarted = DateTime.Now
            _updateUITimer.Start()
        End If

    End Sub

    Private Sub DownloadTimerElapsedEvent(sender As Object, e As ElapsedEventArgs)
        ' Stopping the timer while the UI thread runs UpdateUI keeps ticks from piling up behind a
        ' blocking Invoke.
        CType(sender, Timer).Stop() ' Stop the UI update timer
        UpdateUI()
        If Not _updateComplete Then CType(sender, Timer).Start() ' Restart the UI update timer
    End Sub

    Sub UpdateUI()
        ' Elapsed from the System.Timers.Timer fires on a pool thread, so the work is marshalled
        ' onto the control's thread.
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          UpdateUI()
                      End Sub)
            Exit Sub
        End If

        ' Update Time
        Dim timeDiff As TimeSpan = DateTime.Now.Subtract(_timeStarted)
        Dim downloadedFileSize As String = FormatFileSize(_bytesDownloaded)
        Dim totalFileSize As String = FormatFileSize(_totalBytes)

        ' Days are not shown, so 1 h 2 min 5 s reads "01:02:05" and a run over 24 hours wraps.
        lblTimeElapsedValue.Text = String.Format("{0:D2}:{1:D2}:{2:D2}", _
                                         timeDiff.Hours, _
                                         timeDiff.Minutes, _
                                         timeDiff.Seconds)

        ' With no known total the progress text stays blank.
        If _totalBytes > 0 Then
            lblDownloadProgressValue.Text = String.Format("{0} / {1}", downloadedFileSize, totalFileSize)
        Else
            lblDownloadProgressValue.Text = ""
        End If

        ' Update progress bar 
        pbarDownload.Value = _percentageComplete
    End Sub

    ' Kick off update UI if hasnt been started already

    Public Sub UpdateDownloadProgress(bytesDownloaded As Integer, totalBytes As Integer, percentageComplete As Integer)

        If _updateUITimer Is Nothing Then StartUpdateUITimer()
        _bytesDownloaded = bytesDownloaded
        _totalBytes = totalBytes
        _percentageComplete = percentageComplete

        ' A final refresh runs before completion so the labels show the last figures once the
        ' timer stops.
        If percentageComplete = 100 Then
            UpdateUI()
            UpdateUIComplete()
        End If

    End Sub

    Sub UpdateUIComplete()
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          UpdateUIComplete()
                      End Sub)
            Exit Sub
        End If

        _updateUITimer.Stop()
        _updateComplete = True
        btnClose.Text = "Close"
        ' Completion raises ButtonPressed the same way a Close press does.
        btnClose.PerformClick()
    End Sub

    ' Close button pressed 
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        RaiseEvent ButtonPressed(Me, New EventArgs())
    End Sub

    Private Sub DownloadProgress_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If _updateUITimer IsNot Nothing Then
            RemoveHandler _updateUITimer.Elapsed, AddressOf DownloadTimerElapsedEvent
            _updateUITimer.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Formats given byte size into B, KB, MB, GB or gives whatever human readable suffix is largest size suffix
    ''' while still remaining under 1024
    ''' </summary>
    ''' <param name="numberOfBytes">amount of bytes</param>
    ''' <returns>human readable string of the file size</returns>
    Private Function FormatFileSize(numberOfBytes As Integer) As String
        ' Zero or negative sizes return early because a log of them is not finite.
        If numberOfBytes <= 0 Then Return "0"

        ' Integer input stays below 2^31, whose base-1024 log is about 3.1, so the index never
        ' goes past "GB".
        Dim suffixes = {"B", "KB", "MB", "GB"}
        Dim numOfBytes As Decimal = numberOfBytes

        'Solve for the maximum iteration that can be used on numOfBytes that will keep the result > 1 so humans can read easily
        Dim suffixIndex As Integer = CInt(Math.Floor(Math.Log(numOfBytes, 1024)))

        'then we reduce numOfBytes that amount in the actual conversion and use the corresponding suffix 
        Dim formattedSize = numOfBytes / (1L << (suffixIndex * 10))

        Return String.Format("{0:n3}{1}", formattedSize, suffixes(suffixIndex))
    End Function

End Class
