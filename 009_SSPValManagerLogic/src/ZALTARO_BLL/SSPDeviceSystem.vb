' Connects to one SSP device on a serial port and keeps it attached, then watches it and
' serialises work sent to it. ConnectToDevice builds an SSPDevice, opens and tests the port, and
' checks device info and encryption support. It then hands the device to AddNewDevice, which wraps
' it in an AttachedSSPDevice and calls StartSystem. StartSystem creates a liveness timer and a
' DeviceRequestSystem queue, and AddNewSystemRequest pushes actions through that queue.
' SetupDeviceLog runs twice per connection: first to prepare a temporary comms log, then to rename
' it once the device type is known. ForceComPortCloseOnConnectingDevice cancels an in-progress
' connect through the shared _newDevice, _newDevicePortName and _cancelAddDevice fields.
Imports SSPValManagerLogic.ZALTARO_BLL
Imports System.Timers
Imports SharedEnums
Imports SharedEnumsComs
Imports SharedUtils.Shared
Imports System.IO
Imports System.IO.Ports
Imports System.Reflection
Imports System.ComponentModel
Imports DLLDevice

Namespace ZALTARO_BLL
Public Class SSPDeviceSystem

    Public Event DeviceAlreadyAdded(ByVal device As DLLDevice.SSPDevice)

    ''' <summary>
    ''' The Inform_ events are raised from ConnectToDevice with this object as sender, and
    ''' Inform_TestConnectionFail is also raised by the liveness timer handler with the timer as
    ''' sender.
    ''' </summary>
    Public Event Inform_CouldNotOpenPort(ByVal sender As Object, ByVal e As ScanDeviceEventArgs)
    Public Event Inform_TestConnectionFail(ByVal sender As Object, ByVal e As ScanDeviceEventArgs)
    Public Event Inform_EncryptionTestFail(ByVal sender As Object, ByVal e As ScanDeviceEventArgs)
    Public Event Inform_UnsupportedDevice(ByVal sender As Object, ByVal e As ScanDeviceEventArgs)
    Public Event Inform_SuccessfulConnection(ByVal sender As Object, ByVal e As ScanDeviceEventArgs)

    Public Event DeviceDisconnected(ByVal attachedDevice As AttachedSSPDevice)

    Public Event DevicePollAck(ByVal attachedDevice As AttachedSSPDevice)

    Public Event DeviceReconnectedSuccessfully(ByVal attachedDevice As AttachedSSPDevice)
    Public Event DeviceReconnectedUnsuccessfully(ByVal attachedDevice As AttachedSSPDevice, ByVal reason As String)

    ''' <summary>
    ''' Only one device is attached at a time; AddNewDevice replaces this and EndSystem clears it
    ''' when removeAttached is True.
    ''' </summary>
    Private _attachedDevice As AttachedSSPDevice

    Private _deviceRequestSystem As DeviceRequestSystem

    Private _comsLogFilePath As String
    Private _useComsLog As Boolean

    ''' <summary>
    ''' These two fields describe the device that ConnectToDevice is connecting right now, so
    ''' ForceComPortCloseOnConnectingDevice can close its port from another call.
    ''' </summary>
    Private _newDevicePortName As String
    Private _newDevice As DLLDevice.SSPDevice
    Private Const DATIntervalTime As Integer = 1
    Private Const DRSIntervalTime As Integer = 300

    ''' <summary>
    ''' ConnectToDevice resets this to False at its start, and EndSystem resets it too; only
    ''' ForceComPortCloseOnConnectingDevice sets it to True.
    ''' </summary>
    Private _cancelAddDevice As Boolean

    Private WithEvents _deviceAliveTimer As DeviceAliveTimer

    Public ReadOnly Property AttachedDevice As AttachedSSPDevice
        Get
            Return _attachedDevice
        End Get
    End Property

    Public Property UseComsLog As Boolean
        Get
            Return _useComsLog
        End Get
        Set(value As Boolean)
            _useComsLog = value
        End Set
    End Property

    Public Property SystemBusy As Boolean
        Get
            ' Reads through to the request system, so this throws if StartSystem has not run or
            ' EndSystem has cleared the request system.
            Return _deviceRequestSystem.IsBusy
        End Get
        Set(value As Boolean)
            _deviceRequestSystem.IsBusy = value
        End Set
    End Property

    Public Function IsDeviceBusy() As Boolean
        ' Reports False when no device is attached rather than failing.
        Dim isBusy As Boolean = False

        If _attachedDevice IsNot Nothing Then
            isBusy = _attachedDevice.IsBusy
        End If

        Return isBusy
    End Function

    Public Property ComsLogFilePath As String
        Get
            Return _comsLogFilePath
        End Get
        Set(value As String)
            _comsLogFilePath = value
        End Set
    End Property

    Public Property CancelAddDevice As Boolean
        Get
            Return _cancelAddDevice
        End Get
        Set(value As Boolean)
            _cancelAddDevice = value
        End Set
    End Property

    ' Tests GetDeviceInfo command with encrypt
    Public Shared Function TestWithEncryption(ByVal device As DLLDevice.SSPDevice, Optional ByRef isTimedOut As Boolean = False) As Boolean
        ' Sends GET_FIRMWARE_VERSION over the encrypted channel; success means the response key is
        ' exactly OK, and isTimedOut is True only for TIME_OUT, so other failures return False
        ' with isTimedOut False.
        Dim encryptResponse As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = device.SendSSPCommand_ENCRYPT(SharedEnumsComs.SSP_COMMAND.GET_FIRMWARE_VERSION)
        Dim encryptRes As SharedEnumsComs.SSP_COMMAND_RESPONSE = encryptResponse.Key
        Dim testConnectionSuccess As Boolean = (encryptRes = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK)
        isTimedOut = (encryptRes = SharedEnumsComs.SSP_COMMAND_RESPONSE.TIME_OUT)
        Return testConnectionSuccess
    End Function

    Public Function BNFConnected(ByVal device As DLLDevice.SSPDevice) As Boolean
        Return device.IsBNFConnected
    End Function

    ''' <summary>
    ''' These wrappers have no As clause, so they return Object holding whatever the device call
    ''' gives back.
    ''' </summary>
    Public Function BNFSerialNumber(ByVal device As DLLDevice.SSPDevice)
        Return device.GetBNFSerialNumber_String
    End Function

    Public Function BNFBuildRevisionNumber(ByVal device As DLLDevice.SSPDevice)
        Return device.GetBNFBuildRevisionNumber
    End Function

    Public Function SecondaryHopper_SerialNumber(ByVal device As DLLDevice.SSPDevice)
        Return device.Get_SecondaryHopper_SerialNumber_String
    End Function

    Public Function SerialNumber(ByVal device As DLLDevice.SSPDevice, ByVal deviceByte As Byte)
        Return device.Get_SerialNumber_String(deviceByte)
    End Function

    Public Function secondaryHopper_BuildRevisionNumber(ByVal device As DLLDevice.SSPDevice)
        Return device.Get_SecondaryHopper_BuildRevisionNumber
    End Function

    Public Function NV4000_BuildRevisionNumber(ByVal device As DLLDevice.SSPDevice, ByVal Recycler_Number As Integer)
        Return device.GetNV4000BuildRevisionNumber(Recycler_Number)
    End Function

    Public Function NV4000_Recycler_Note_Count_Info(ByVal device As DLLDevice.SSPDevice)
        Return device.GetNV4000RecyclerNoteCount
    End Function

    'Check GetDeviceInfo command works
    Private Function GetDeviceInfo(ByVal device As DLLDevice.SSPDevice) As Boolean
        Return (device.GetDeviceInfo() = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK)
    End Function

    Public Function SetupDeviceLog(ByRef device As DLLDevice.SSPDevice, Optional ByVal isDevUpdate As Boolean = False) As Boolean
        Try
            ' Logging is switched on or off from UseComsLog before any path is set, in both the
            ' setup and the update branch.
            device.SSPComs.GetSSP().LogsEnabled = UseComsLog
            Dim initialLogFileLoc As String = Path.Combine(ComsLogFilePath, "vm_temp.txt")

            ' If device update case then copy rename path
            If isDevUpdate Then

                ' Rename to the correct log file path
                Dim dtLogVal As New List(Of String)
                Dim stamp As DateTime = Now
                ' Builds day_month_year_hour_minute_second, each zero-padded to at least two
                ' digits; the year format still prints all four digits.
                dtLogVal.AddRange(New String() {stamp.Day.ToString("00"), stamp.Month.ToString("00"), stamp.Year.ToString("00"), stamp.Hour.ToString("00"), stamp.Minute.ToString("00"), stamp.Second.ToString("00")})

                Dim dateTimeLog As String = String.Join("_", dtLogVal.ToArray())

                ' The target name is vm_ plus the lower-cased description of the device code plus
                ' the stamp, so the temp log must already exist from an earlier non-update call,
                ' or File.Copy throws and the method returns False.
                Dim filePath As String = System.IO.Path.Combine(ComsLogFilePath, "vm_" + Utils.GetEnumDescription(device.DeviceCode, GetType(DEVICE_CODE)).ToLowerInvariant + "_" + dateTimeLog + ".txt")
                ' Copy then delete acts as a move; File.Copy does not overwrite, so a second
                ' rename to the same name within one second throws and is caught below.
                File.Copy(initialLogFileLoc, filePath)
                File.Delete(initialLogFileLoc)
                device.SSPComs.GetSSP().LogsFilePath = filePath
                Return True
            End If

            ' Checking directory of log exists, if not create it
            If (Directory.Exists(ComsLogFilePath) = False) Then
                Directory.CreateDirectory(ComsLogFilePath)
            End If

            ' Temp log for setup is reset here
            If (File.Exists(initialLogFileLoc)) Then
                File.Delete(initialLogFileLoc)
            End If

            ' Creates an empty temp log and closes the handle at once, so the SSP logger can open
            ' the file itself.
            File.Create(initialLogFileLoc).Close()

            device.SSPComs.GetSSP().LogsFilePath = initialLogFileLoc

            ' Initialise command (spec) XML for Log output
            device.SSPComs.GetSSP().InitialiseCommandStructure(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GetType(SSPDeviceSystem).Assembly.Location), "res\sspCommandNew.vmc"))
            Return True

        Catch ex As Exception
            ' Every failure here is logged and turned into False; ConnectToDevice ignores this
            ' result, so a connection can go on without a working log.
            ExceptionHandling.LogException(ex, Nothing)
            Return False
        End Try

    End Function

    Public Function ConnectToDevice(ByVal localAppFolder As String, ByVal portName As String, ByVal address As Byte, ByVal baudRate As Integer, userKey As String) As DEVICECONNECT_FAILREASON
        Dim sspDevice As DLLDevice.SSPDevice

        Try
            ' Nothing gives the enum's default value; the later equality checks with Nothing test
            ' whether an earlier step has already set a failure reason.
            Dim returnEnum As DEVICECONNECT_FAILREASON = Nothing

            sspDevice = New DLLDevice.SSPDevice(localAppFolder)
            ' Published before any I/O so ForceComPortCloseOnConnectingDevice can close this port
            ' while the calls below are blocked.
            _newDevice = sspDevice
            _newDevicePortName = portName
            _cancelAddDevice = False

            sspDevice.SSPAddress = address
            sspDevice.BaudRate = baudRate
            sspDevice.NewKeys.SetSSPDeviceKey(userKey)

            ' Called in setup mode here so the temp log captures the port open and the tests; the
            ' update-mode call after attaching renames it.
            Me.SetupDeviceLog(sspDevice)

            If Not sspDevice.OpenPort(portName) Then
                returnEnum = DEVICECONNECT_FAILREASON.UNABLETO_OPENPORT
                RaiseEvent Inform_CouldNotOpenPort(Me, New ScanDeviceEventArgs(sspDevice))
            End If

            ' This runs even after a port failure, and a failure here replaces UNABLETO_OPENPORT with
            ' TEST_FAILED.
            If Not sspDevice.TestConnection() Then
                returnEnum = DEVICECONNECT_FAILREASON.TEST_FAILED
                RaiseEvent Inform_TestConnectionFail(Me, New ScanDeviceEventArgs(sspDevice))
            End If

            Try
                If returnEnum = Nothing Then
                    Dim unsupported As Boolean = False

                    ' Device info is read before the encryption test, and either outcome of that
                    ' test still raises an Inform_ event before the device-info result is judged.
                    Dim deviceInfoRes As SharedEnumsComs.SSP_COMMAND_RESPONSE = sspDevice.GetDeviceInfo()
                    Dim encryptSupport As Boolean = TestWithEncryption(sspDevice)

                    If encryptSupport Then
                        RaiseEvent Inform_SuccessfulConnection(Me, New ScanDeviceEventArgs(sspDevice))
                    Else
                        RaiseEvent Inform_EncryptionTestFail(Me, New ScanDeviceEventArgs(sspDevice))
                    End If

                    ' PARAMETER_OUT_OF_RANGE counts as supported. For example, with that reply and
                    ' a failed encryption test the result is SUCCESS_NOENCRYPTION, and
                    ' Inform_EncryptionTestFail has already been raised.
                    If deviceInfoRes = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK OrElse deviceInfoRes = SharedEnumsComs.SSP_COMMAND_RESPONSE.PARAMETER_OUT_OF_RANGE Then
                        If encryptSupport Then
                            returnEnum = DEVICECONNECT_FAILREASON.SUCCESS
                        Else
                            returnEnum = DEVICECONNECT_FAILREASON.SUCCESS_NOENCRYPTION
                        End If
                    Else
                        Console.WriteLine("Reason for unsupported Device Error message: " + deviceInfoRes.ToString)
                        returnEnum = DEVICECONNECT_FAILREASON.UNSUPPORTED_DEVICE

                        RaiseEvent Inform_UnsupportedDevice(Me, New ScanDeviceEventArgs(sspDevice))
                        unsupported = True
                    End If

                    If unsupported Then
                        ' Unsupported devices wait five seconds before being attached, and
                        ' ForceComPortCloseOnConnectingDevice can set the cancel flag during that
                        ' wait.
                        Threading.Thread.Sleep(5000)
                    End If

                    If Not _cancelAddDevice Then
                        ' Unsupported devices are still attached, with isPartial True, so the
                        ' caller gets UNSUPPORTED_DEVICE along with an attached device.
                        AddNewDevice(sspDevice, encryptSupport, unsupported)
                        SetupDeviceLog(sspDevice, True)
                    Else
                        returnEnum = DEVICECONNECT_FAILREASON.USER_CANCELLED
                    End If
                End If
            Catch ex As Exception
                ' Any exception in the info, encryption or attach steps is reported as a user
                ' cancel, which also closes the port below.
                returnEnum = DEVICECONNECT_FAILREASON.USER_CANCELLED
            End Try

            ' Only these two outcomes close the port; success and UNSUPPORTED_DEVICE leave it open
            ' because the device is now attached, and UNABLETO_OPENPORT is always replaced by
            ' TEST_FAILED when the test fails.
            If returnEnum = DEVICECONNECT_FAILREASON.TEST_FAILED OrElse returnEnum = DEVICECONNECT_FAILREASON.USER_CANCELLED Then
                sspDevice.CloseCom()
                _newDevicePortName = ""
            End If

            ' Cleared on every normal return, so a later force-close finds no device to close,
            ' though it may still set the cancel flag.
            _newDevice = Nothing
            Return returnEnum
        Catch ex As Exception
            ' An outer exception returns TEST_FAILED without closing the port.
            Return DEVICECONNECT_FAILREASON.TEST_FAILED
        End Try
    End Function

    Public Function Lifter_BuildRevisionNumber(ByVal device As DLLDevice.SSPDevice)
        Return device.Get_Lifter_BuildRevisionNumber
    End Function

    ''' <summary>
    ''' The build revision setters return True only when the device replies with exactly OK.
    ''' </summary>
    Public Function SetSpectralBuildRevision(ByVal device As DLLDevice.SSPDevice, ByVal buildRevision As UInt16)
        Return device.SetSpectralBuildRevision(buildRevision) = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK
    End Function

    Public Function SetSCSBuildRevision(ByVal device As DLLDevice.SSPDevice, ByVal buildRevision As UInt16, ByVal deviceByte As Byte)
        Return device.SetSCSBuildRevision(buildRevision, deviceByte) = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK
    End Function

    Public Function SetSpectralPayoutBuildRevision(ByVal device As DLLDevice.SSPDevice, ByVal buildRevision As UInt16)
        Return device.SetSpectralPayoutBuildRevision(buildRevision) = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK
    End Function

    Public Function SetNV22SpectralBuildRevision(ByVal device As DLLDevice.SSPDevice, ByVal buildRevision As UInt16)
        Return device.SetNV22SpectralBuildRevision(buildRevision) = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK
    End Function

    Public Function SetNV11SpectralBuildRevision(ByVal device As DLLDevice.SSPDevice, ByVal buildRevision As Byte)
        Return device.SetNV11SpectralBuildRevision(buildRevision) = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK
    End Function

    Public Function SetNV400BuildRevision(ByVal device As DLLDevice.SSPDevice, ByVal buildRevision As UInt16, ByVal module_number As Byte, Optional ByVal RCorDock As String = "")
        Return device.SetNV400BuildRevision(buildRevision, module_number, RCorDock) = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK
    End Function

    Private Sub OnDeviceReconnectedSuccessfully(ByVal device As AttachedSSPDevice)
        RaiseEvent DeviceReconnectedSuccessfully(device)
    End Sub

    Private Sub OnDeviceReconnectedUnsuccessfully(ByVal device As AttachedSSPDevice, ByVal reason As String)
        RaiseEvent DeviceReconnectedUnsuccessfully(device, reason)
    End Sub

    Private Sub DeviceAliveTimerTickElapsed(sender As Object, e As ElapsedEventArgs) Handles _deviceAliveTimer.DeviceAliveTimerElapsed

        ' The liveness test is skipped while requests are queued or running, so it never
        ' interleaves with queued commands on the port.
        If _deviceRequestSystem.ItemsInQueue = 0 AndAlso Not _deviceRequestSystem.IsBusy Then
            If _attachedDevice IsNot Nothing Then
                With _attachedDevice
                    ' A failed test is ignored while the device is initialising; otherwise it is
                    ' reported and the device is marked disconnected.
                    If Not .Device.TestConnection() AndAlso .Device.State <> DEVICE_STATE.INITIALISING Then
                        RaiseEvent Inform_TestConnectionFail(sender, New ScanDeviceEventArgs(.Device))
                        DeviceAliveTimerDeviceDisconnected(_attachedDevice)
                    End If
                End With
            End If
        End If

    End Sub

    Private Sub DeviceAliveTimerDeviceDisconnected(ByVal device As AttachedSSPDevice)
        ' The IsDisconnected flag lets DeviceDisconnected fire only on the first report; later
        ' reports from the timer or NoConnectionFound are ignored while the flag stays set.
        If Not device.IsDisconnected Then
            device.IsDisconnected = True

            RaiseEvent DeviceDisconnected(device)
        End If
    End Sub

    Private Sub DeviceAliveTimerDeviceAck(ByVal device As AttachedSSPDevice)
        RaiseEvent DevicePollAck(device)
    End Sub

    Public Sub StartSystem()
        ' Any existing timers are stopped before being replaced, so calling this again, as
        ' AddNewDevice does, does not leave old timers firing.
        If _deviceAliveTimer IsNot Nothing Then _deviceAliveTimer.StopTimer()
        If _deviceRequestSystem IsNot Nothing Then _deviceRequestSystem.StopTimer()
        _deviceAliveTimer = New DeviceAliveTimer()
        ' The liveness check runs every 60000 ms, which is one minute.
        _deviceAliveTimer.SetInterval(60000)
        _deviceAliveTimer.StartTimer()

        _deviceRequestSystem = New DeviceRequestSystem
        ' The request system gets its own interval, DRSIntervalTime, apart from the liveness
        ' timer.
        _deviceRequestSystem.StartTimer(DRSIntervalTime)
    End Sub

    Public Sub EndSystem(Optional ByVal removeAttached As Boolean = True)
        If _deviceAliveTimer IsNot Nothing Then
            _deviceAliveTimer.StopTimer()
            _deviceAliveTimer = Nothing
        End If

        If _deviceRequestSystem IsNot Nothing Then
            _deviceRequestSystem.StopTimer()
            _deviceRequestSystem = Nothing
        End If

        If _attachedDevice IsNot Nothing Then
            ' The port is closed even when removeAttached is False, so a kept device is left
            ' attached but offline.
            _attachedDevice.Device.CloseCom()

            If removeAttached Then
                _attachedDevice = Nothing
            End If
        End If

        CancelAddDevice = False
    End Sub

    Public Sub StartDeviceAliveTimer()
        If _deviceAliveTimer IsNot Nothing Then
            _deviceAliveTimer.StartTimer()
        End If
    End Sub

    Public Sub StopDeviceAliveTimer()
        If _deviceAliveTimer IsNot Nothing Then
            _deviceAliveTimer.StopTimer()
        End If
    End Sub

    Public Sub StartDeviceRequestTimer()
        If _deviceRequestSystem IsNot Nothing Then
            _deviceRequestSystem.StartTimer(DRSIntervalTime)
        End If
    End Sub

    Public Sub StopDeviceRequestTimer()
        If _deviceRequestSystem IsNot Nothing Then
            _deviceRequestSystem.StopTimer()
        End If
    End Sub

    Public Sub ReconnectToDevice(ByVal device As AttachedSSPDevice)
        ' AttemptReconnect does the work here; this method only turns its result into the matching
        ' event and message.
        Dim reconResult As ReconnectReason = device.AttemptReconnect()

        ' Report event on result
        Select Case reconResult
            Case ReconnectReason.Success
                OnDeviceReconnectedSuccessfully(device)
            Case ReconnectReason.TestFail
                OnDeviceReconnectedUnsuccessfully(device, "Unable to connect to the device on Port " & device.PortName & ".")
            Case ReconnectReason.SerialNumberMismatch
                OnDeviceReconnectedUnsuccessfully(device, "The serial number of the device did not match the serial number expected.")
            Case ReconnectReason.SetupChanged
                OnDeviceReconnectedUnsuccessfully(device, "The device setup has changed.")
            Case Else
                'Unknown or incorrect state - should not happen, but cause a "misc." error message here
                Throw New Exception(String.Format("Unknown or incorrect state following reconnect attempt: {0}", reconResult.ToString))
        End Select

    End Sub

    Public Sub AddNewDevice(ByVal newDevice As DLLDevice.SSPDevice, ByVal isEncrypted As Boolean, ByVal isPartial As Boolean)
        ' Encryption and partial-load flags are copied onto the wrapper at creation time, from the
        ' results found in ConnectToDevice.
        _attachedDevice = New AttachedSSPDevice(newDevice) With {
       .HasPassedEncryption = isEncrypted,
       .HasPartialDataLoaded = isPartial
        }

        If _attachedDevice.DeviceCode = DEVICE_CODE.UNKNOWN Then

            _attachedDevice.IsUnknownDevice = True
        End If

        ' Timers are restarted for each new device, which also replaces the request queue and
        ' drops any requests still queued.
        StartSystem()

        ' Device-level disconnect and poll-ack events feed into the same handlers the timer uses,
        ' so the once-only disconnect rule applies to both.
        AddHandler _attachedDevice.NoConnectionFound, AddressOf DeviceAliveTimerDeviceDisconnected
        AddHandler _attachedDevice.TestConnectionAck, AddressOf DeviceAliveTimerDeviceAck

    End Sub

    Public Sub AddNewSystemRequest(ByVal originID As String, ByVal request As Action)
        ' Requests are queued only when a connected device is attached and the request system
        ' exists; otherwise the action runs at once on the caller's thread.
        If _attachedDevice IsNot Nothing AndAlso Not _attachedDevice.IsDisconnected AndAlso _deviceRequestSystem IsNot Nothing Then
            _deviceRequestSystem.AddNewRequest(originID, request)
        Else
            request.Invoke()
        End If
    End Sub

    Public Sub ForceComPortCloseOnConnectingDevice()
        ' Does nothing unless the recorded port name is among the ports present now, so after a
        ' finished or failed connect the empty name does not match.
        If SerialPort.GetPortNames.Contains(_newDevicePortName) Then
            Dim connectingDevice As DLLDevice.SSPDevice = _newDevice
            ' _newDevice is Nothing once ConnectToDevice has returned, so only the flag and name
            ' are reset in that case.
            If connectingDevice IsNot Nothing Then connectingDevice.CloseCom()
            _newDevicePortName = ""

            ' ConnectToDevice checks this flag before attaching the device and returns
            ' USER_CANCELLED.
            _cancelAddDevice = True
        End If
    End Sub

End Class
End Namespace
