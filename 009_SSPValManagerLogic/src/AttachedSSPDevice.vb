' Wraps one attached SSP device and keeps the manager's own state for it: the encryption,
' data-loaded, unknown, disconnected, in-SSP and busy flags, and a channel inhibit mask. Identity
' properties read straight through to the wrapped device. AttemptReconnect runs a fixed sequence:
' connection test, then key exchange, then the serial number and sensor type check, then the
' payout attachment check. TestDeviceConnection reports its result only by raising one of two
' events. GetInterfaces builds LocalSSPDevice copies of a device's interface options.
Imports SSPComs

Imports System.Linq
Imports SSPDevice.PayoutDevice.CoinMech
Imports System.Timers
#Region "SSP DEVICE CLASS"
Partial Public Class AttachedSSPDevice

    ''' <summary>
    ''' The wrapped device. Most properties dereference it with no Nothing check, so they throw if
    ''' it is unset; only IsPortOpen and SendCommand guard against Nothing.
    ''' </summary>
    Dim _device As SSPDevice.sspDevice
#Region "Variables/Class Members"
    Private _hasPassedEncryption As Boolean
    Private _hasPartialDataLoaded As Boolean
    Private _isUnknownDevice As Boolean
    Private _isDisconnected As Boolean
    Private _isInSSP As Boolean
    Private _isBusy As Boolean
    ''' <summary>
    ''' Bit mask held locally and also pushed to ChannelInhibits by the InhibitedChannels setter.
    ''' </summary>
    Private _inhibitedChannels As UInteger
#End Region

#Region "Events"
    ''' <summary>
    ''' Each TestDeviceConnection call raises exactly one of these two events.
    ''' </summary>
    Public Event NoConnectionFound(ByVal device As AttachedSSPDevice)
    Public Event TestConnectionAck(ByVal device As AttachedSSPDevice)
#End Region

#Region "Properties"


    Public Property InhibitedChannels As UInteger
        Get
            Return _inhibitedChannels
        End Get
        Set(value As UInteger)
            _inhibitedChannels = value
            ' Only writes through this setter reach ChannelInhibits; the constructor's initial
            ' mask is never pushed this way.
            SSPDevice.ChannelInhibits = _inhibitedChannels
        End Set
    End Property

    Public Property IsInSSP As Boolean
        Get
            Return _isInSSP
        End Get
        Set(ByVal value As Boolean)
            _isInSSP = value
        End Set
    End Property

    Public Property IsBusy As Boolean
        Get
            Return _isBusy
        End Get
        Set(ByVal value As Boolean)
            _isBusy = value
        End Set
    End Property

    Public ReadOnly Property SSPDevice As SSPDevice.sspDevice
        Get
            Return _device
        End Get
    End Property

    ''' <summary>
    ''' False when no device is wrapped; otherwise reads the open state of the underlying serial
    ''' port.
    ''' </summary>
    Public ReadOnly Property IsPortOpen As Boolean
        Get
            If _device IsNot Nothing Then
                Return _device.SspComs.GetSSP.GetSerialPort.IsOpen
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property PortName As String
        Get
            Return _device.PortName
        End Get
    End Property

    Public ReadOnly Property SSPAddress As Byte
        Get
            Return _device.SSPAddress
        End Get
    End Property

    Public ReadOnly Property DeviceName As String
        Get
            Return _device.DeviceName
        End Get
    End Property

    Public ReadOnly Property DeviceCode As DEVICE_CODE
        Get
            Return _device.DeviceCode
        End Get
    End Property

    Public ReadOnly Property SerialNumber As UInteger
        Get
            Return _device.SerialNumber
        End Get
    End Property

    Public Property IsUnknownDevice As Boolean
        Get
            Return _isUnknownDevice
        End Get
        Set(ByVal value As Boolean)
            _isUnknownDevice = value
        End Set
    End Property

    Public Property IsDisconnected As Boolean
        Get
            Return _isDisconnected
        End Get
        Set(ByVal value As Boolean)
            _isDisconnected = value
        End Set
    End Property

    Public Property HasPassedEncryption As Boolean
        Get
            Return _hasPassedEncryption
        End Get
        Set(ByVal value As Boolean)
            _hasPassedEncryption = value
        End Set
    End Property

    Public Property HasPartialDataLoaded As Boolean
        Get
            Return _hasPartialDataLoaded
        End Get
        Set(ByVal value As Boolean)
            _hasPartialDataLoaded = value
        End Set
    End Property

    Public ReadOnly Property BaseDeviceCode() As DEVICE_CODE
        Get
            Return _device.BaseDeviceCode
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' IsInSSP starts True and IsUnknownDevice keeps its default of False.
    ''' </summary>
    Public Sub New(ByVal device As SSPDevice.sspDevice)
        _device = device
        _hasPartialDataLoaded = False
        _hasPassedEncryption = False
        _isDisconnected = False
        _isInSSP = True
        ' Sets bits 0 to 23 of the mask and leaves the upper 8 bits clear.
        _inhibitedChannels = &HFFFFFFUI

        _isBusy = False
    End Sub

    ''' <summary>
    ''' Replaces the wrapped device without resetting any of the flags or the mask.
    ''' </summary>
    Public Sub SetSSPDevice(ByVal device As SSPDevice.sspDevice)
        _device = device

    End Sub

    ''' <summary>
    ''' Use ONLY when searching for new devices
    ''' </summary>
    Public Sub TestDeviceConnection()
        Dim found As Boolean = False
        Try
            ' An exception during the test counts as no connection, so the caller still gets one
            ' of the two events.
            found = _device.TestConnection
        Catch ex As Exception
            found = False
        End Try
        If found Then RaiseEvent TestConnectionAck(Me) Else RaiseEvent NoConnectionFound(Me)
    End Sub


#Region "Device Functions"
    ''' <summary>
    ''' Checks only devices without coin pay-in that also support payout. It scans channels 0 to
    ''' HighestChannel - 1 and stops at the first stored level above zero. With HighestChannel 0 the
    ''' loop never runs and the result is False.
    ''' </summary>
    Public Function AnyStoredNotesInPayoutDevice() As Boolean
        Dim anyNotes As Boolean = False

        If Not _device.CoinPayinSupport AndAlso SupportsPayout() Then
            For i As Integer = 0 To _device.DeviceDataset.HighestChannel - 1
                If _device.StoredLevel(i) > 0 Then
                    anyNotes = True
                    Exit For
                End If
            Next
        End If
        Return anyNotes
    End Function

    Public Function TestConnection() As Boolean
        Return _device.TestConnection
    End Function
    ''' <summary>
    ''' Each failure returns early and leaves IsDisconnected unchanged. The flag is cleared only
    ''' when all checks pass. The key exchange happens before the verification commands are sent.
    ''' </summary>
    Public Function AttemptReconnect() As ReconnectReason
        Dim reconnectReasons As ReconnectReason = ReconnectReason.Null
        If TestConnection() Then
            _device.DoDeviceKeyExchange()
            If VerifyDevice() = True Then
                If VerifyPayoutAttachments() = True Then
                    IsDisconnected = False
                Else
                    Return ReconnectReason.SetupChanged
                End If
            Else
                Return ReconnectReason.SerialNumberMismatch
            End If
        Else
            Return ReconnectReason.TestFail
        End If
        Return ReconnectReason.Success
    End Function
    ''' <summary>
    ''' Only NV9, NV200 and NV11 are queried; every other device code passes. The device is polled
    ''' first. Command 0x05 is then sent without ESSP, and a first response byte of 0x06 or 0x07
    ''' counts as attached. A failed send returns False.
    ''' </summary>
    Private Function VerifyPayoutAttachments() As Boolean
        Dim retval As Boolean = False
        With _device
            If .DeviceCode = DEVICE_CODE.NV9 OrElse .DeviceCode = DEVICE_CODE.NV200 OrElse .DeviceCode = DEVICE_CODE.NV11 Then

                .PollDevice()

                'find out if payout device attached

                .SSPCommand.ESSPCommand = False
                .SSPCommand.CommandHeader = &H5
                .SSPCommand.ParameterLength = &H0

                If .SendCommand(.SSPCommand) Then
                    Dim payoutAttach As Boolean = False
                    If .SSPCommand.ResponseData(0) = &H6 OrElse .SSPCommand.ResponseData(0) = &H7 Then payoutAttach = True

                    ' Passes when the reply and SeperatePayoutDevice agree: both attached and
                    ' separate, or neither.
                    If (payoutAttach AndAlso .SeperatePayoutDevice) OrElse (Not payoutAttach AndAlso Not .SeperatePayoutDevice) Then
                        retval = True
                    End If
                End If
            Else
                retval = True
            End If
        End With

        Return retval
    End Function
    ''' <summary>
    ''' Compares the device's serial number and sensor type with the values stored on the wrapped
    ''' device. If either command fails or does not return 0xF0, that value stays 0. In that case
    ''' the check fails unless the stored value is also 0.
    ''' </summary>
    Private Function VerifyDevice() As Boolean
        Dim retval As Boolean = True

        With _device
            Dim serialNo As UInteger = 0
            Dim sensorType As DEVICE_CODE = 0
            'GET SERIAL NUMBER
            .SSPCommand.CommandName = "GET SERIAL NUMBER"
            .SSPCommand.CommandHeader = &HC
            .SSPCommand.ParameterLength = &H0
            'SEND COMMAND
            If .SendCommand(.SSPCommand) Then
                If .SSPCommand.GenericResponse = &HF0 Then
                    For i As Integer = 0 To 3
                        ' Big-endian assembly from ResponseData(0..3). For bytes 00 00 01 02, i=0
                        ' adds 2*1 and i=1 adds 1*256, giving 258. Math.Pow yields a Double, which
                        ' is converted back to UInteger on each addition.
                        serialNo += (.SSPCommand.ResponseData(3 - i) * Math.Pow(2, (i * 8)))
                    Next
                End If
            End If
            'GET DEVICE TYPE
            .SSPCommand.CommandHeader = &H30
            .SSPCommand.CommandName = "GET SENSOR TYPE"
            'SEND PARAMETERS
            .SSPCommand.ParameterLength = &H2
            .SSPCommand.ParameterData(0) = &H5
            .SSPCommand.ParameterData(1) = &H39
            'SEND COMMAND
            If .SendCommand(.SSPCommand) Then
                If .SSPCommand.GenericResponse = &HF0 Then
                    sensorType = .SSPCommand.ResponseData(0)
                End If
            End If

            ' And is not short-circuiting, so both comparisons are evaluated. A mismatch in either
            ' one fails verification.
            If Not (.SerialNumber = serialNo And .DeviceCode = sensorType) Then retval = False
        End With
        Return retval
    End Function

#End Region
    ''' <summary>
    ''' Returns False when no device is wrapped; the function name serves as the return variable.
    ''' </summary>
    Public Function SendCommand(ByVal sspCommand As SSPComs.SSPCommand) As Boolean
        SendCommand = False

        If _device Is Nothing = False Then
            SendCommand = _device.SendCommand(sspCommand)
        End If

    End Function

    ''' <summary>
    ''' Builds local copies of a device's interfaces and their options
    ''' </summary>
    Public Shared Function GetInterfaces(ByVal device As SSPDevice.sspDevice) As List(Of LocalSSPDevice.SSPDevInterface)
        ' Returns an empty list when the device or its InterfaceOptions is Nothing. Each local
        ' interface takes the device's RequestCode, not a per-interface value. Each option is
        ' built from the name, type and default, and Populate then copies the remaining fields.
        Dim returnInterface As New List(Of LocalSSPDevice.SSPDevInterface)
        If Not IsNothing(device) AndAlso Not IsNothing(device.InterfaceOptions) Then
            For Each intface In device.InterfaceOptions
                With intface
                    Dim theInterface As New LocalSSPDevice.SSPDevInterface(.InterfaceName, .DeviceCode, device.RequestCode)

                    Dim iCount = .Options.Count - 1
                    For i As Integer = 0 To iCount
                        Dim devOption As SSPDevice.ProductOption = .Options(i)
                        With devOption
                            Dim theOption As New LocalSSPDevice.SSPDevInterfaceOption(.Name, .Type, .GetDefaultValue)

                            LocalSSPDevice.SSPDevInterfaceOption.Populate(theOption, devOption)

                            theInterface.interface_Options.Add(theOption)
                        End With
                    Next
                    returnInterface.Add(theInterface)
                End With
            Next
        End If
        Return returnInterface
    End Function
#End Region


End Class
#End Region
