' Runs an update download to an SSP device on a background thread and exposes its state for
' polling. A caller may set the port speed, then calls either StartProgram overload. Both
' overloads set the busy flag before loading data and hand off to PrepareForProgram, which creates
' a device from PortName and Address if none was given, applies the speed and starts a worker
' thread. The worker copies the device's download status into ProgramStatus, Progress,
' CurrentBlock and MaxBlock until a success or failure status ends the loop. IsBusy and
' ProgramStatus share one lock, and IsBusy returns to False when the worker ends or setup fails.
Imports SSPDevice
Public Class ProgramDevice

    Private _isBusy As Boolean
    Private _programStatus As DownloadStatus
    Private _device As AttachedSSPDevice
    Private _fileData() As Byte
    Private _lockObject As Object
    ''' <summary>
    ''' Changed only through SetComSpeed, and only to a value VerifyComSpeed accepts; the
    ''' constructor starts it at 9600.
    ''' </summary>
    Private _comSpeed As Integer

    Private _progress As Double
    Private _programSuccess As Boolean
    Private _PortName As String
    Private _Address As Byte
    Private _currentBlock As Integer
    Private _maxBlock As Integer

    ''' <summary>
    ''' With a Nothing device, PortName and Address must be set before a start call, since
    ''' PrepareForProgram builds the device from them.
    ''' </summary>
    Public Sub New(device As AttachedSSPDevice)

        _device = device
        If device IsNot Nothing Then
            _PortName = device.PortName
            _Address = device.SSPAddress
        End If

        ' Starts as an empty array so the field is not Nothing before a start call.
        _fileData = {}
        _lockObject = New Object
        _comSpeed = 9600
        _programStatus = New DownloadStatus

    End Sub

    ''' <summary>
    ''' Get the current download block number.
    ''' </summary>
    Public ReadOnly Property CurrentBlock As Integer
        Get
            Return _currentBlock
        End Get
    End Property

    ''' <summary>
    ''' Get the max number of download block that will be downloaded.
    ''' </summary>
    Public ReadOnly Property MaxBlock As Integer
        Get
            Return _maxBlock
        End Get
    End Property

    Public Property SetComSpeed As Integer
        Get
            Return _comSpeed
        End Get
        Set(value As Integer)
            ' A rejected value is dropped without error and the previous speed stays. For example,
            ' setting 19200 leaves the speed at 9600.
            If VerifyComSpeed(value) Then _comSpeed = value
        End Set
    End Property

    Public Property Progress As Double
        Get
            Return _progress
        End Get
        Private Set(value As Double)
            _progress = value
        End Set
    End Property

    Public Property PortName As String
        Get
            Return _PortName
        End Get
        Set(value As String)
            _PortName = value
        End Set
    End Property

    Public Property Address As Byte
        Get
            Return _Address
        End Get
        Set(value As Byte)
            _Address = value
        End Set
    End Property

    ''' <summary>
    ''' Query the program status to see whether a a programming op has
    ''' been successfully completed.
    ''' </summary>
    Public Property DidProgramSucceed As Boolean
        Get
            Return _programSuccess
        End Get
        Private Set(value As Boolean)
            _programSuccess = value
        End Set
    End Property

    ''' <summary>
    ''' Provide the path source file and begin a programming op.
    ''' </summary>
    ''' <param name="filePath">Path to the binary source file.</param>
    Public Sub StartProgram(ByVal filePath As String)

        ' A call made while a download is running is ignored, without queuing or raising an error.
        If Not IsBusy Then
            IsBusy = True
            Try
                _fileData = IO.File.ReadAllBytes(filePath)
            Catch
                IsBusy = False
                Throw
            End Try
            PrepareForProgram()
        End If

    End Sub

    ''' <summary>
    ''' Provide the file data and begin a programming op.
    ''' </summary>
    ''' <param name="fileData">Binary data of the source file.</param>
    Public Sub StartProgram(ByVal fileData() As Byte)

        If Not IsBusy Then
            IsBusy = True
            ' The array is stored by reference, so changes the caller makes to it during the
            ' download reach the data being sent.
            _fileData = fileData
            PrepareForProgram()

        End If
    End Sub

    ''' <summary>
    ''' Get the current programming status.
    ''' </summary>
    ''' <returns>The current programming status.</returns>
    Public Property ProgramStatus As DownloadStatus
        Get
            SyncLock _lockObject
                Return _programStatus
            End SyncLock
        End Get
        Private Set(value As DownloadStatus)
            SyncLock _lockObject
                _programStatus = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Check whether this programming op is busy.
    ''' </summary>
    Public Property IsBusy As Boolean

        Get
            SyncLock _lockObject
                Return _isBusy
            End SyncLock
        End Get
        Private Set(value As Boolean)
            SyncLock _lockObject
                _isBusy = value
            End SyncLock
        End Set
    End Property

    Private Sub PrepareForProgram()

        ' Opens the port at 9600 only to create the wrapper and then closes it. If opening fails,
        ' busy is cleared and the method returns quietly, so callers learn of it only through
        ' IsBusy and DidProgramSucceed.
        If _device Is Nothing Then

            Dim dev As New SSPDevice.sspDevice
            dev.SSPAddress = Address
            dev.BaudRate = 9600
            If dev.OpenPort(PortName) Then
                _device = New AttachedSSPDevice(dev)
                _device.SSPDevice.CloseCom()
            Else
                IsBusy = False
                Exit Sub
            End If

        End If

        With (_device.SSPDevice)
            .CustomComSpeed = _comSpeed
            .UseCustomSpeed = True
            ' For these device codes, the custom speed set just above is switched off again.
            If .DeviceCode = DEVICE_CODE.MECH OrElse
                .DeviceCode = DEVICE_CODE.SMART_COINMECH OrElse
                .DeviceCode = DEVICE_CODE.EMPTY_UNIT OrElse
                .DeviceCode = DEVICE_CODE.BILL_PAYOUT OrElse
                .DeviceCode = DEVICE_CODE.SMART_PAYOUT Then
                .UseCustomSpeed = False
            End If
            .SspCommand.ESSPCommand = False

            ' StartProgram returns as soon as this thread starts; the result is read later through
            ' the polling properties.
            Dim th As New Threading.Thread(Sub() DoProgramDevice())
            th.Start()

        End With

    End Sub

    Private Sub DoProgramDevice()

        Dim Exit_Loop As Boolean
        Exit_Loop = False
        ' Reset so that a success from an earlier run does not carry over into this one.
        DidProgramSucceed = False

        Try
            _device.SSPDevice.DownloadUpdateFile(_fileData)

            ' Only the success case or one of the listed failure statuses ends the loop.
            ' NOT_BEGUN_DOWNLOADING_YET and any unlisted status keep it polling without a pause,
            ' and an exception leaves it through the Catch.
            While Not Exit_Loop
                ProgramStatus = _device.SSPDevice.downStat

                Select Case ProgramStatus.Status

                    Case DOWNLOAD_STATUS.SUCCESFULLY_COMPLETED
                        ' Done
                        Exit_Loop = True
                        DidProgramSucceed = True

                    Case DOWNLOAD_STATUS.NOT_DOWNLOADING
                        ' Set the progress to 0
                        Progress = 0

                    ' Progress is a percentage of blocks. For example, block 5 of 20 gives 25.0.
                    ' Because the division is done in Double, a total of zero gives NaN or
                    ' Infinity rather than an exception.
                    Case DOWNLOAD_STATUS.READY_FOR_RAM_BLOCKS

                        ' Calculate the progress as a percentage
                        Progress = (CDbl(ProgramStatus.CurrentRamBlock) / CDbl(ProgramStatus.TotalRamBlocks)) * 100.0
                        _currentBlock = ProgramStatus.CurrentRamBlock
                        _maxBlock = ProgramStatus.TotalRamBlocks

                    ' The download-block phase computes progress the same way, so CurrentBlock and
                    ' MaxBlock switch to this phase's counts.
                    Case DOWNLOAD_STATUS.READY_FOR_DOWNLOAD_BLOCK

                        Progress = (CDbl(ProgramStatus.CurrentDownloadBlock) / CDbl(ProgramStatus.TotalDownloadBlocks)) * 100.0
                        _currentBlock = ProgramStatus.CurrentDownloadBlock
                        _maxBlock = ProgramStatus.TotalDownloadBlocks

                    ' Each of these statuses ends the loop with DidProgramSucceed left False.
                    Case DOWNLOAD_STATUS.CHECKSUM_ERROR_DURING_DOWNLOAD,
                         DOWNLOAD_STATUS.FAILED_TO_READ_UPDATE_DIRECTORY,
                         DOWNLOAD_STATUS.FAILED_TO_WRITE_BLOCK_TO_RAM,
                         DOWNLOAD_STATUS.FAILED_TO_WRITE_DATA_BLOCK_TO_FLASH,
                         DOWNLOAD_STATUS.FAIL_NO_COUNTRY_AT_FILE,
                         DOWNLOAD_STATUS.FAIL_NO_SETTINGS_IN_FILE,
                         DOWNLOAD_STATUS.FAIL_WRONG_COMMAND,
                         DOWNLOAD_STATUS.FAIL_WRONG_DEVICE_TYPE,
                         DOWNLOAD_STATUS.FAIL_WRONG_FW_NO_IN_FILE,
                         DOWNLOAD_STATUS.FAIL_WRONG_NUM_BYTES,
                         DOWNLOAD_STATUS.FAIL_DEVICE_NOT_RESPONDING,
                         DOWNLOAD_STATUS.FW_DOWNLOADED_BUT_INVALID_COUNTRY,
                         DOWNLOAD_STATUS.FW_DOWNLOADED_BUT_INVALID_SETTINGS
                        ' Failed
                        DidProgramSucceed = False
                        Exit_Loop = True

                    Case DOWNLOAD_STATUS.NOT_BEGUN_DOWNLOADING_YET
                        ' Do Nothing

                End Select
            End While

        Catch ex As Exception
        End Try

        ' Reached after success, after failure and after a swallowed exception, so a polling
        ' caller always sees busy clear. An exception leaves DidProgramSucceed at the False set
        ' above.
        IsBusy = False

    End Sub

    ''' <summary>
    ''' Has no declared return type, so the Boolean comes back as Object. Only the SetComSpeed
    ''' setter calls it.
    ''' </summary>
    Private Function VerifyComSpeed(ByVal comSpeed As Integer)

        Select Case comSpeed
            Case 9600, 38400, 115200
                Return True
            Case Else
                Return False
        End Select

    End Function

End Class
