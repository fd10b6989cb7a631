' Runs an update-file download to an SSP device on a background thread and exposes its progress to
' callers. StartProgram claims the busy flag and stores the bytes. PrepareForProgram makes sure a
' device exists, opening one on PortName and Address if none was given, applies the speed settings
' and starts a thread running DoProgramDevice. That thread starts the download and polls the
' device's download status into ProgramStatus, Progress, CurrentBlock and MaxBlock until a
' completion or failure status appears, then clears IsBusy. IsBusy and ProgramStatus share one
' lock so other threads can poll them.
Imports SharedEnums
Imports SharedUtils
Imports SSPDevice

Namespace ZALTARO_BLL
Public Class ProgramDevice
    Private _isBusy As Boolean
    Private _programStatus As DownloadStatus
    Private _device As AttachedSSPDevice
    Private _fileData As Byte()
    Private _lockObject As Object
    Private _comSpeed As Integer
    Private _progress As Double
    Private _programSuccess As Boolean
    Private _PortName As String
    Private _Address As Byte
    Private _currentBlock As Integer
    Private _maxBlock As Integer

    ''' <summary>
    ''' The device may be Nothing. In that case PortName and Address must be set before
    ''' StartProgram, because PrepareForProgram opens a port from them.
    ''' </summary>
    Sub New(device As AttachedSSPDevice)
        _device = device
        If device IsNot Nothing Then
            _PortName = device.PortName
            _Address = device.SSPAddress
        End If
        _fileData = New Byte() {}
        _lockObject = New Object
        ' The default of 9600 is one of the three speeds that VerifyComSpeed accepts.
        _comSpeed = 9600
        _programStatus = New DownloadStatus
    End Sub

#Region "Public Methods"

    ReadOnly Property CurrentBlock As Integer
        Get
            Return _currentBlock
        End Get
    End Property

    ReadOnly Property MaxBlock As Integer
        Get
            Return _maxBlock
        End Get
    End Property

    ''' <summary>
    ''' Rejected values are dropped without an error. For example, setting 57600 leaves the previous
    ''' speed in place.
    ''' </summary>
    Property SetComSpeed As Integer
        Get
            Return _comSpeed
        End Get
        Set(value As Integer)
            If VerifyComSpeed(value) Then
                _comSpeed = value
            End If
        End Set
    End Property


    Property Progress As Double
        Get
            Return _progress
        End Get
        Private Set(value As Double)
            _progress = value
        End Set
    End Property

    Property PortName As String
        Get
            Return _PortName
        End Get
        Set(value As String)
            _PortName = value
        End Set
    End Property

    Property Address As Byte
        Get
            Return _Address
        End Get
        Set(value As Byte)
            _Address = value
        End Set
    End Property

    Property DidProgramSucceed As Boolean
        Get
            Return _programSuccess
        End Get
        Private Set(value As Boolean)
            _programSuccess = value
        End Set
    End Property

    ''' <summary>
    ''' A call made while a run is active does nothing. IsBusy is set before the worker thread
    ''' starts, so the caller can poll it right after this returns.
    ''' </summary>
    Public Sub StartProgram(localAppFolder As String, fileData As Byte())
        If Not IsBusy Then
            IsBusy = True
            _fileData = fileData

            PrepareForProgram(localAppFolder)
        End If
    End Sub

    Property ProgramStatus As DownloadStatus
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

    Property IsBusy As Boolean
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

#End Region

#Region "Private methods"


    Private Sub PrepareForProgram(localAppFolder As String)
        If _device Is Nothing Then
            ' When no device was supplied, a temporary one is opened at 9600 only to build the
            ' AttachedSSPDevice wrapper, and its port is closed again. If the port fails to open,
            ' no thread starts and IsBusy goes back to False.
            Dim tempSSP As New DLLDevice.SSPDevice(localAppFolder)
            tempSSP.SSPAddress = Me.Address
            'setup the ssp device com settings
            tempSSP.BaudRate = 9600
            'try and open the com port
            If tempSSP.OpenPort(Me.PortName) Then
                _device = New AttachedSSPDevice(tempSSP)
                _device.Device.CloseCom()
            Else
                IsBusy = False
                Exit Sub
            End If
        End If

        With _device.Device


            ' The custom speed comes from SetComSpeed. Bill validators and the AE_PCR model then
            ' switch it off and keep their standard speed.
            .CustomComSpeed = _comSpeed
            .UseCustomSpeed = True

            If CommonMethods.IsBILLValidator(.DeviceCode) OrElse CommonMethods.IsDeviceModel(.DeviceCode, ISMODEL.AE_PCR) Then
                .UseCustomSpeed = False
            End If

            .SSPCommand.ESSPCommand = False

            'load in update file
            Dim p As New Threading.Thread(Sub() DoProgramDevice())
            ' The download runs on this thread, so StartProgram returns at once. Callers learn the
            ' outcome by watching IsBusy and DidProgramSucceed.
            p.Start()
        End With
    End Sub

    Private Sub DoProgramDevice()
        'dload the update
        Dim isComplete As Boolean = False
        ' Cleared first so that a success from an earlier run is not reported for this one.
        DidProgramSucceed = False

        Try
            _device.Device.DownloadUpdateFile(_fileData)

            While Not isComplete
                ' Each pass copies the device's current status through the locked setter. The
                ' cases below then read that copy.
                ProgramStatus = _device.Device.DownStat
                Select Case ProgramStatus.Status
                    Case DOWNLOAD_STATUS.COMPLETE
                        isComplete = True
                        DidProgramSucceed = True
                    Case DOWNLOAD_STATUS.IDLE
                        Progress = 0
                    Case DOWNLOAD_STATUS.RAM_FILE_UPDATE
                        ' Progress is a percentage of blocks done. For example, RAM block 5 of 20
                        ' gives (5 / 20) * 100 = 25.
                        Progress = (ProgramStatus.CurrentRamBlock / ProgramStatus.TotalRamBlocks) * 100
                        _currentBlock = ProgramStatus.CurrentRamBlock
                        _maxBlock = ProgramStatus.TotalRamBlocks
                    Case DOWNLOAD_STATUS.UPDATING
                        Progress = (ProgramStatus.CurrentDownloadBlock / ProgramStatus.TotalDownloadBlocks) * 100
                        _currentBlock = ProgramStatus.CurrentDownloadBlock
                        _maxBlock = ProgramStatus.TotalDownloadBlocks

                    ' Any of these statuses ends the loop and marks the run as failed.
                    Case DOWNLOAD_STATUS.COMS_FAIL, _
                        DOWNLOAD_STATUS.FILE_IO_ERROR, _
                        DOWNLOAD_STATUS.NOT_MELMELIN_FILE, _
                        DOWNLOAD_STATUS.PROGRAM_COMMAND_FAIL, _
                        DOWNLOAD_STATUS.HEADER_FAIL, _
                        DOWNLOAD_STATUS.RAM_CHECKSUM_FAIL, _
                        DOWNLOAD_STATUS.RAM_CHECKSUM_TIMEOUT, _
                        DOWNLOAD_STATUS.UPDATE_CODE_TIMEOUT, _
                        DOWNLOAD_STATUS.UPDATE_CODE_RETURN_FAIL, _
                        DOWNLOAD_STATUS.UPDATE_HEADER_TIMEOUT, _
                        DOWNLOAD_STATUS.UPDATE_HEADER_FAIL, _
                        DOWNLOAD_STATUS.UPDATE_SECTION_TIMEOUT, _
                        DOWNLOAD_STATUS.UPDATE_SECTION_CHECKSUM_FAIL

                        'program has failed, so stop looping here
                        DidProgramSucceed = False
                        isComplete = True

                    ' READY_FOR_DOWNLOAD, and any status not listed here, keeps the loop polling
                    ' with Progress unchanged.
                    Case DOWNLOAD_STATUS.READY_FOR_DOWNLOAD

                End Select

            End While
        Catch ex As Exception

        End Try

        ' Reached whether the loop ended or an exception was caught, so the busy flag is released
        ' either way.
        IsBusy = False
    End Sub

    ''' <summary>
    ''' Returns True only for 9600, 38400 and 115200.
    ''' </summary>
    Private Function VerifyComSpeed(comSpeed As Integer)
        Select Case comSpeed
            Case 9600, 38400, 115200
                Return True
            Case Else
                Return False
        End Select
    End Function

#End Region

End Class
End Namespace
