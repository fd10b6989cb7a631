' Connects to a single SSP device over a serial port and then keeps that connection under watch.
' ConnectToDevice opens the port, runs a key exchange, tests encrypted polling and reads device
' info. On success it hands the device to AddNewDevice, which wraps it in an AttachedSSPDevice and
' calls StartSystem to create the alive timer and the request queue. The alive timer tests the
' connection only while the queue is empty and idle. AddNewSystemRequest sends work through that
' queue while a device is connected, and EndSystem stops both timers and closes the port.
Option Strict On

Imports System.IO.Ports
Imports System.IO
Imports System.Reflection
Imports SSPComs

Public Class SSPDeviceSystem
    Private _attachedDevice As AttachedSSPDevice
    Private _deviceRequestSystem As DeviceRequestSystem
    Private _comsLogFilePath As String
    Private _useComsLog As Boolean
    ''' <summary>
    ''' Holds the port name only while ConnectToDevice is running, so that
    ''' ForceComPortCloseOnConnectingDevice can find it; it is cleared before ConnectToDevice
    ''' returns.
    ''' </summary>
    Private _newDevicePortName As String
    Private Const DATIntervalTime As Integer = 1
    ''' <summary>
    ''' Passed to DeviceRequestSystem.StartTimer by both StartSystem and StartDeviceRequestTimer, so
    ''' a restarted queue keeps the same interval.
    ''' </summary>
    Private Const DRSIntervalTime As Integer = 300
    ''' <summary>
    ''' ConnectToDevice resets this flag to False and ForceComPortCloseOnConnectingDevice sets it.
    ''' It is read only once, after all probing is done, to decide whether the device is added.
    ''' </summary>
    Private _cancelAddDevice As Boolean

    Public Event DeviceAlreadyAdded(device As SSPDevice.sspDevice)
    Public Event DeviceDisconnected(attachedDevice As AttachedSSPDevice)
    Public Event DevicePollAck(attachedDevice As AttachedSSPDevice)
    Public Event DeviceReconnectedSuccessfully(attachedDevice As AttachedSSPDevice)
    Public Event DeviceReconnectedUnsuccessfully(attachedDevice As AttachedSSPDevice, reason As String)
    Public Event Inform_CouldNotOpenPort(sender As Object, e As ScanDeviceEventArgs)
    Public Event Inform_TestConnectionFail(sender As Object, e As ScanDeviceEventArgs)
    Public Event Inform_EncryptionTestFail(sender As Object, e As ScanDeviceEventArgs)
    Public Event Inform_UnsupportedDevice(sender As Object, e As ScanDeviceEventArgs)
    Public Event Inform_SuccessfulConnection(sender As Object, e As ScanDeviceEventArgs)

    ReadOnly Property AttachedDevice As AttachedSSPDevice
        Get
            Return _attachedDevice
        End Get
    End Property

    Property UseComsLog As Boolean
        Get
            Return _useComsLog
        End Get
        Set(value As Boolean)
            _useComsLog = value
        End Set
    End Property

    ''' <summary>
    ''' Reads _deviceRequestSystem directly, so StartSystem must have run first; before that, or
    ''' after EndSystem, the field is Nothing and access throws.
    ''' </summary>
    Property SystemBusy As Boolean
        Get
            Return _deviceRequestSystem.IsBusy
        End Get
        Set(value As Boolean)
            _deviceRequestSystem.IsBusy = value
        End Set
    End Property

    Property ComsLogFilePath As String
        Get
            Return _comsLogFilePath
        End Get
        Set(value As String)
            _comsLogFilePath = value
        End Set
    End Property

    Property CancelAddDevice As Boolean
        Get
            Return _cancelAddDevice
        End Get
        Set(value As Boolean)
            _cancelAddDevice = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False when no device is attached rather than failing.
    ''' </summary>
    Function IsDeviceBusy() As Boolean
        Dim result As Boolean = False
        If _attachedDevice IsNot Nothing Then
            result = _attachedDevice.IsBusy
        End If
        Return result
    End Function

#Region "Add Device"

    ''' <summary>
    ''' Leaves the device switched to encrypted commands. The result is True only when the poll
    ''' answers CMD_OK.
    ''' </summary>
    Private Function TestWithEncryption(device As SSPDevice.sspDevice) As Boolean
        Dim result As Boolean = False
        device.SspCommand.ESSPCommand = True
        If device.PollDevice() = SSP_COMMAND_RESPONSE.CMD_OK Then result = True
        Return result
    End Function

    ''' <summary>
    ''' When called with encryption, a CMD_FAIL or CMD_KEY_NOT_SET retries once in plain mode; the
    ''' recursion stops because that retry passes False. Any other non-OK response, or any failure
    ''' in plain mode, gives False. ESSPCommand is left at whichever mode was tried last.
    ''' </summary>
    Private Function GetDeviceInfo(device As SSPDevice.sspDevice, useEncryption As Boolean) As Boolean
        Dim result As Boolean = False
        device.SspCommand.ESSPCommand = useEncryption
        Dim response As SSP_COMMAND_RESPONSE = device.GetDeviceInfo()
        Select Case response
            Case SSP_COMMAND_RESPONSE.CMD_OK
                result = True
            Case SSP_COMMAND_RESPONSE.CMD_FAIL, SSP_COMMAND_RESPONSE.CMD_KEY_NOT_SET
                If useEncryption Then
                    result = GetDeviceInfo(device, False)
                End If
            Case SSP_COMMAND_RESPONSE.PORT_CLOSED, SSP_COMMAND_RESPONSE.RESPONSE_TIMEOUT_ERROR
                result = False
            Case Else
                result = False
        End Select
        Return result
    End Function

    ''' <summary>
    ''' The port is opened and the connection tested even if the open failed. When both fail, the
    ''' result ends as TestFailed because the test runs second. The key exchange, the encryption
    ''' test and the device info read run only if neither step failed.
    ''' </summary>
    Function ConnectToDevice(portName As String, address As Byte, baudRate As Integer, userKey() As Byte) As DeviceConnectFailReason
        Dim result As DeviceConnectFailReason = DeviceConnectFailReason.None
        Dim newDevice As New SSPDevice.sspDevice
        _newDevicePortName = portName
        _cancelAddDevice = False
        newDevice.SSPAddress = address
        newDevice.BaudRate = baudRate
        newDevice.SetHostSideUsereSSPKey(userKey)
        newDevice.SspComs.SSPObj.LogsEnabled = UseComsLog
        ' The coms log goes first to a temp file, which is deleted and recreated empty on every
        ' attempt. Only after the device code is known is the log copied to a file named after
        ' that code.
        Dim tempFilePath As String = Path.Combine(ComsLogFilePath, "vm4_temp.txt")
        If Not Directory.Exists(ComsLogFilePath) Then Directory.CreateDirectory(ComsLogFilePath)
        If File.Exists(tempFilePath) Then File.Delete(tempFilePath)
        File.Create(tempFilePath).Close()
        newDevice.SspComs.SSPObj.LogsFilePath = tempFilePath
        'Initialise the command structure with the location of the right .vmc file => Sets up device-specific information
        newDevice.SspComs.SSPObj.InitialiseCommandStructure(Path.Combine(Path.GetDirectoryName(GetType(SSPDeviceSystem).Assembly.Location), "res\sspCommandNew.vmc"))
        If Not newDevice.OpenPort(portName) Then
            result = DeviceConnectFailReason.UnableToOpenPort
            RaiseEvent Inform_CouldNotOpenPort(Me, New ScanDeviceEventArgs(newDevice))
        End If
        If Not newDevice.TestConnection Then
            result = DeviceConnectFailReason.TestFailed
            RaiseEvent Inform_TestConnectionFail(Me, New ScanDeviceEventArgs(newDevice))
        End If
        ' An exception in this block before the device is added ends as UserCancelled and closes
        ' the port.
        Try
            If result = DeviceConnectFailReason.None Then
                newDevice.PollDevice()
                newDevice.DoDeviceKeyExchange()
                ' This flag picks the mode GetDeviceInfo starts in and whether success is reported
                ' as Success or SuccessNoEncryption.
                Dim encrypted As Boolean = True
                If TestWithEncryption(newDevice) Then
                    RaiseEvent Inform_SuccessfulConnection(Me, New ScanDeviceEventArgs(newDevice))
                Else
                    encrypted = False
                    RaiseEvent Inform_EncryptionTestFail(Me, New ScanDeviceEventArgs(newDevice))
                End If
                Dim partialData As Boolean = False
                If GetDeviceInfo(newDevice, encrypted) Then
                    result = If(encrypted, DeviceConnectFailReason.Success, DeviceConnectFailReason.SuccessNoEncryption)
                Else
                    ' An unsupported device is still attached, but marked as having partial data,
                    ' and its port stays open.
                    result = DeviceConnectFailReason.UnsupportedDevice
                    RaiseEvent Inform_UnsupportedDevice(Me, New ScanDeviceEventArgs(newDevice))
                    partialData = True
                End If
                ' A cancel requested during probing takes effect only here. The device is then
                ' never attached, and the result becomes UserCancelled, which closes the port
                ' below.
                If Not _cancelAddDevice Then
                    AddNewDevice(newDevice, encrypted, partialData)
                    If UseComsLog Then
                        Dim newComsLogPath As String
                        Dim dateElementList As New List(Of String)
                        Dim stamp As DateTime = Now
                        ' Builds day_month_year_hour_minute_second, each part padded to at least
                        ' two digits, so a timestamp name sorts per field rather than as free
                        ' text.
                        dateElementList.AddRange({stamp.Day.ToString("00"), stamp.Month.ToString("00"), stamp.Year.ToString("00"), stamp.Hour.ToString("00"), stamp.Minute.ToString("00"), stamp.Second.ToString("00")})
                        Dim datestring As String = String.Join("_", dateElementList.ToArray)
                        ' The name is vm4_, then the DEVICE_CODE member name in lower case, then
                        ' the timestamp. The log path is switched to this file only after the copy
                        ' succeeds.
                        newComsLogPath = Path.Combine(ComsLogFilePath, "vm4_" & System.Enum.GetName(GetType(DEVICE_CODE), newDevice.DeviceCode).ToLowerInvariant & "_" & datestring & ".txt")
                        File.Copy(tempFilePath, newComsLogPath)
                        File.Delete(tempFilePath)
                        newDevice.SspComs.SSPObj.LogsFilePath = newComsLogPath
                    End If
                Else
                    result = DeviceConnectFailReason.UserCancelled
                End If
            End If
        Catch ex As Exception
            'Cancel the add device - close the connection
            If _attachedDevice Is Nothing OrElse _attachedDevice.SSPDevice IsNot newDevice Then
                ' Once AddNewDevice has stored newDevice, an exception keeps the result already
                ' set, so an attached device is not reported as cancelled and its port is not
                ' closed.
                result = DeviceConnectFailReason.UserCancelled
            End If
        End Try
        ' The port is closed for every result except the two successes and UnsupportedDevice,
        ' whose device has been added.
        If result <> DeviceConnectFailReason.Success And result <> DeviceConnectFailReason.SuccessNoEncryption And result <> DeviceConnectFailReason.UnsupportedDevice Then
            newDevice.CloseCom()
        End If
        _newDevicePortName = ""
        Return result
    End Function
#End Region

#Region "Device Device Requests"
    Private Sub OnDeviceReconnectedSuccessfully(device As AttachedSSPDevice)
        RaiseEvent DeviceReconnectedSuccessfully(device)
    End Sub
    Private Sub OnDeviceReconnectedUnsuccessfully(device As AttachedSSPDevice, reason As String)
        RaiseEvent DeviceReconnectedUnsuccessfully(device, reason)
    End Sub

    Private WithEvents _deviceAliveTimer As DeviceAliveTimer
    ''' <summary>
    ''' Skips the test while requests are queued or running, so the test never interleaves with a
    ''' queued command. On failure it polls once more, raises TestConnectionFail with the timer as
    ''' sender, then marks the device disconnected.
    ''' </summary>
    Private Sub DeviceAliveTimerTickElapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles _deviceAliveTimer.DeviceAliveTimerElapsed
        If _deviceRequestSystem.ItemsInQueue = 0 Then
            If Not _deviceRequestSystem.IsBusy Then
                If _attachedDevice IsNot Nothing Then
                    With _attachedDevice
                        If Not .SSPDevice.TestConnection Then
                            .SSPDevice.PollDevice()     'Try again - CMD_KEY_NOT_SET attempt
                            RaiseEvent Inform_TestConnectionFail(sender, New ScanDeviceEventArgs(.SSPDevice))
                            DeviceAliveTimerDeviceDisconnected(_attachedDevice)
                        End If
                    End With
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The IsDisconnected guard means DeviceDisconnected fires once per disconnection. Repeated
    ''' failed tests, or NoConnectionFound events, raise nothing further until the flag is cleared.
    ''' </summary>
    Private Sub DeviceAliveTimerDeviceDisconnected(device As AttachedSSPDevice)
        If Not device.IsDisconnected Then
            device.IsDisconnected = True
            RaiseEvent DeviceDisconnected(device)
        End If
    End Sub

    ''' <summary>
    ''' Wired to the attached device's TestConnectionAck in AddNewDevice and turned into
    ''' DevicePollAck for listeners.
    ''' </summary>
    Private Sub DeviceAliveTimerDeviceAck(device As AttachedSSPDevice)
        RaiseEvent DevicePollAck(device)
    End Sub

    ''' <summary>
    ''' Creates new timer and queue objects on each call. The alive timer is given an interval of
    ''' 60000, and the queue uses DRSIntervalTime.
    ''' </summary>
    Sub StartSystem()
        _deviceAliveTimer = New DeviceAliveTimer
        _deviceAliveTimer.SetInterval(60000)
        _deviceAliveTimer.StartTimer()
        _deviceRequestSystem = New DeviceRequestSystem
        _deviceRequestSystem.StartTimer(DRSIntervalTime)
    End Sub

    ''' <summary>
    ''' Each step checks for Nothing first, so calling this more than once, or before StartSystem,
    ''' does not throw. The attached device is dropped, so AttachedDevice returns Nothing
    ''' afterwards.
    ''' </summary>
    Sub EndSystem()
        If _deviceAliveTimer IsNot Nothing Then
            _deviceAliveTimer.StopTimer()
            _deviceAliveTimer = Nothing
        End If
        If _deviceRequestSystem IsNot Nothing Then
            _deviceRequestSystem.StopTimer()
            _deviceRequestSystem = Nothing
        End If
        If _attachedDevice IsNot Nothing Then
            _attachedDevice.SSPDevice.CloseCom()
            _attachedDevice = Nothing
        End If
        CancelAddDevice = False
    End Sub

    ''' <summary>
    ''' These four methods do nothing when the matching object is Nothing, that is, before
    ''' StartSystem or after EndSystem.
    ''' </summary>
    Sub StartDeviceAliveTimer()
        If _deviceAliveTimer IsNot Nothing Then
            _deviceAliveTimer.StartTimer()
        End If
    End Sub

    Sub StopDeviceAliveTimer()
        If _deviceAliveTimer IsNot Nothing Then
            _deviceAliveTimer.StopTimer()
        End If
    End Sub

    Sub StartDeviceRequestTimer()
        If _deviceRequestSystem IsNot Nothing Then
            _deviceRequestSystem.StartTimer(DRSIntervalTime)
        End If
    End Sub

    Sub StopDeviceRequestTimer()
        If _deviceRequestSystem IsNot Nothing Then
            _deviceRequestSystem.StopTimer()
        End If
    End Sub

    ''' <summary>
    ''' Maps each failed ReconnectReason to a readable reason string. Any value not listed throws
    ''' instead of being reported as a failed reconnect.
    ''' </summary>
    Sub ReconnectToDevice(device As AttachedSSPDevice)
        Dim result As ReconnectReason = device.AttemptReconnect()
        Select Case result
            Case ReconnectReason.Success
                OnDeviceReconnectedSuccessfully(device)
            Case ReconnectReason.TestFail
                OnDeviceReconnectedUnsuccessfully(device, "Unable to connect to the device on Port " & device.PortName & ".")
            Case ReconnectReason.SerialNumberMismatch
                OnDeviceReconnectedUnsuccessfully(device, "The serial number of the device did not match the serial number expected.")
            Case ReconnectReason.SetupChanged
                OnDeviceReconnectedUnsuccessfully(device, "The device setup has changed.")
            Case Else
                Throw New Exception(String.Format("Unknown or incorrect state following reconnect attempt: {0}", result.ToString))
        End Select
    End Sub

    ''' <summary>
    ''' Replaces any earlier attached device. A DeviceCode of 0 marks it as unknown. Disconnect and
    ''' ack events from the device are wired only after StartSystem has created the timers.
    ''' </summary>
    Sub AddNewDevice(newDevice As SSPDevice.sspDevice, isEncrypted As Boolean, ByVal isPartial As Boolean)
        _attachedDevice = New AttachedSSPDevice(newDevice)
        _attachedDevice.HasPassedEncryption = isEncrypted
        _attachedDevice.HasPartialDataLoaded = isPartial
        If _attachedDevice.DeviceCode = 0 Then _attachedDevice.IsUnknownDevice = True
        StartSystem()
        AddHandler _attachedDevice.NoConnectionFound, AddressOf DeviceAliveTimerDeviceDisconnected
        AddHandler _attachedDevice.TestConnectionAck, AddressOf DeviceAliveTimerDeviceAck
    End Sub

    ''' <summary>
    ''' With no connected device, the action runs at once on the caller's thread instead of being
    ''' queued; a disconnected device is handled the same way.
    ''' </summary>
    Sub AddNewSystemRequest(originID As String, request As Action)
        If _attachedDevice IsNot Nothing AndAlso Not _attachedDevice.IsDisconnected Then
            _deviceRequestSystem.AddNewRequest(originID, request)
        Else
            request.Invoke
        End If
    End Sub

    ''' <summary>
    ''' Acts only while ConnectToDevice holds a port name that the system lists. Setting the cancel
    ''' flag makes that call end as UserCancelled at its cancel check, which then closes the
    ''' device's port.
    ''' </summary>
    Sub ForceComPortCloseOnConnectingDevice()
        'Handles the case where the use tries to close the comport whilst is starts to connect
        If SerialPort.GetPortNames.Contains(_newDevicePortName) Then
            Dim port As New SerialPort(_newDevicePortName)
            port.Close()
            _newDevicePortName = ""
            _cancelAddDevice = True
        End If
    End Sub

#End Region

End Class
