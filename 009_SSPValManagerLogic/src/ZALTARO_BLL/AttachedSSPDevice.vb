Imports DLLDevice
Imports DLLComs
Imports SharedEnums
Imports SharedEnumsComs

Namespace ZALTARO_BLL
''' <summary>
''' Wraps one SSPDevice and keeps its connection flags. Most members forward to the wrapped device
''' without a Nothing check. Only IsPortOpen and SendCommand check for Nothing.
''' </summary>
Public Class AttachedSSPDevice
  ''' <summary>
  ''' Device.
  ''' </summary>
  Private _device As DLLDevice.SSPDevice

  ''' <summary>
  ''' Indicates if this device has passed encryption.
  ''' </summary>
  Private _hasPassedEncryption As Boolean
  ''' <summary>
  ''' Indicates if this device has been requested to load partial data from it
  ''' </summary>
  Private _hasPartialDataLoaded As Boolean

  Private _isUnknownDevice As Boolean

  ''' <summary>
  ''' Set if device has not answered to poll and has been removed from SSP port
  ''' </summary>
  Private _isDisconnected As Boolean

  ''' <summary>
  ''' Is device in list of attached SSP devices
  ''' </summary>
  Private _isInSSP As Boolean

  ''' <summary>
  ''' State of the channel inhibits
  ''' </summary>
  Private _inhibitedChannels As UInt32

  ''' <summary>
  ''' Device is currently busy
  ''' </summary>
  Private _isBusy As Boolean

  Public Event NoConnectionFound(device As AttachedSSPDevice)
  Public Event TestConnectionAck(device As AttachedSSPDevice)

  ''' <summary>
  ''' Set up device class and link it to a SSPDevice
  ''' </summary>
  Public Sub New(device As DLLDevice.SSPDevice)
    _device = device

    _hasPartialDataLoaded = False
    _hasPassedEncryption = False
    _isDisconnected = False
    _isInSSP = True
    ' Sets the lowest 24 bits, so channels in those positions start inhibited. The top 8 bits
    ' start clear.
    _inhibitedChannels = &HFFFFFFUI
    _isBusy = False
  End Sub

  ''' <summary>
  ''' Bit map of inhibited channels. 1 = inhibited.
  ''' </summary>
  Public Property InhibitedChannels() As UInt32
    Get
      Return _inhibitedChannels
    End Get
    Set(ByVal value As UInt32)
      _inhibitedChannels = value
      ' The mask is stored before it is pushed, so Device must already be set when this setter
      ' runs.
      Device.ChannelInhibits = _inhibitedChannels
    End Set
  End Property


  ''' <summary>
  ''' Is device attached to the SSP system
  ''' </summary>
  Public Property IsInSSP() As Boolean
    Get
      Return _isInSSP
    End Get
    Set(ByVal value As Boolean)
      _isInSSP = value
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the flag indicating busy state
  ''' </summary>
  Public Property IsBusy() As Boolean
    Get
      Return _isBusy
    End Get
    Set(ByVal value As Boolean)
      _isBusy = value
    End Set
  End Property

  ''' <summary>
  ''' Device that has been created for the attached device.
  ''' </summary>
  Public ReadOnly Property Device() As DLLDevice.SSPDevice
    Get
      Return _device
    End Get
  End Property

  ''' <summary>
  ''' The port is open and read for receive/send operations
  ''' </summary>
  Public ReadOnly Property IsPortOpen() As Boolean
    Get
      If Not _device Is Nothing Then
        Return _device.SSPComs.GetSSP().GetSerialPort().IsOpen
      End If
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Name of the COM port device is attached to
  ''' </summary>
  Public ReadOnly Property PortName() As String
    Get
      Return _device.PortName
    End Get
  End Property

  ''' <summary>
  ''' Access the address of the device
  ''' </summary>
  Public ReadOnly Property SSPAddress() As Byte
    Get
      Return _device.SSPAddress
    End Get
  End Property

  ''' <summary>
  ''' Get Name of SSPDevice
  ''' </summary>
  Public ReadOnly Property DeviceName() As String
    Get
      Return _device.DeviceName
    End Get
  End Property

  Public ReadOnly Property DeviceCode As SharedEnums.DEVICE_CODE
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
    Set(value As Boolean)
      _isUnknownDevice = value
    End Set
  End Property

  Public Property IsDisconnected As Boolean
    Get
      Return _isDisconnected
    End Get
    Set(value As Boolean)
      _isDisconnected = value
    End Set
  End Property

  Public Property HasPassedEncryption As Boolean
    Get
      Return _hasPassedEncryption
    End Get
    Set(value As Boolean)
      _hasPassedEncryption = value
    End Set
  End Property

  Public Property HasPartialDataLoaded As Boolean
    Get
      Return _hasPartialDataLoaded
    End Get
    Set(value As Boolean)
      _hasPartialDataLoaded = value
    End Set
  End Property

  ''' <summary>
  ''' Provides a base Device Code of the device.
  ''' </summary>
  ''' <returns>The DEVICE_CODE that represents the base configuration.</returns>
  ReadOnly Property BaseDeviceCode As SharedEnums.DEVICE_CODE
    Get
      Return _device.BaseDeviceCode
    End Get
  End Property

  ''' <summary>
  ''' Sets the device link
  ''' </summary>
  ''' <param name="device">New SSPDevice</param>
  Public Sub SetSSPDevice(device As DLLDevice.SSPDevice)
    _device = device
  End Sub

  ''' <summary>
  ''' Begins a test poll check on the device to see if there is physical connection on the com port
  ''' </summary>
  Public Sub TestDeviceConnection()
    Dim testResult As Boolean = False

    ' Any exception counts as a failed test, so each call raises exactly one of the two events.
    Try
      testResult = _device.TestConnection()
    Catch
      testResult = False
    End Try

    If testResult Then
      RaiseEvent TestConnectionAck(Me)
    Else
      RaiseEvent NoConnectionFound(Me)
    End If
  End Sub

  ''' <summary>
  ''' Checks if there are any stored items in any channel of a payout device. return true if stored items, false otherwise
  ''' </summary>
  Public Function AnyStoredNotesInPayoutDevice() As Boolean
    Dim any As Boolean = False


    ' Only payout-capable devices without coin pay-in are scanned. Every other device returns
    ' False.
    If (Not _device.CoinPayinSupport AndAlso CommonMethods.SupportsPayout(_device.DeviceType)) Then
      ' A HighestChannel of 0 runs no iterations and returns False.
      For ch As Integer = 0 To _device.DeviceDataset.HighestChannel - 1
        If (_device.StoredLevel(ch) > 0) Then
          any = True
          Exit For
        End If
      Next
    End If

    Return any

  End Function

  ''' <summary>
  ''' Unlike TestDeviceConnection, exceptions from the test propagate and no event is raised.
  ''' </summary>
  Public Function TestConnection() As Boolean

    Return _device.TestConnection()
  End Function

  Public Function AttemptReconnect() As ReconnectReason
    Dim rv As ReconnectReason = ReconnectReason.Null

    ' The key exchange always runs before VerifyDevice sends its commands. Results are TestFail,
    ' SerialNumberMismatch, SetupChanged or Success. Only Success clears IsDisconnected.
    If (TestConnection()) Then
      'local devicedata lost
      _device.DoDeviceKeyExchange()
      If (VerifyDevice()) Then
        If (CommonMethods.SupportsPayout(_device.DeviceType)) Then
          IsDisconnected = False
          rv = ReconnectReason.Success
        Else
          ' The device verified but cannot pay out, so it stays marked disconnected.
          rv = ReconnectReason.SetupChanged
        End If
      Else
        rv = ReconnectReason.SerialNumberMismatch
      End If
    Else
      rv = ReconnectReason.TestFail
    End If

    Return rv
  End Function

  ''' <summary>
  ''' Checks the serial number and product code as reported by the device are equal to the ones stored for the device
  ''' </summary>
  ''' <returns>True if the serial and product codes match, false otherwise</returns>
  Private Function VerifyDevice() As Boolean
    Dim rv As Boolean = True

    With _device
      Dim realSer As UInt32 = 0
      Dim realProdCode As DEVICE_CODE = 0

      Dim serialResult = .SendSSPCommand(SharedEnumsComs.SSP_COMMAND.GET_SERIAL_NUMBER)
      ' A Nothing result is replaced with a default pair, so the key check below runs instead of a
      ' null dereference.
      Dim serialResponse As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = If(serialResult, New KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())())
      ' If the command is not OK, realSer stays 0 and the comparison below decides the result.
      If serialResponse.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
        'serial value is big endian
        For i As Integer = 0 To 4 - 1
          ' Value(0) is the most significant byte, so at least four bytes are read. Example: 00 00
          ' 01 02 gives 1*256 + 2 = 258.
          realSer += (serialResponse.Value(3 - i) * Math.Pow(2, (i) * 8))
        Next
      Else
        'device has failed on us
      End If

      Dim productResult = .SendEXPANSIONCommand(SharedEnumsComs.SSP_EXP_COMMAND.GET_SENSOR_TYPE)
      Dim productResponse As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = If(productResult, New KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())())

      If productResponse.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
        ' Only the first response byte is taken as the device code.
        realProdCode = productResponse.Value(0)
      Else
        'device has failed on us
      End If

      ' Both the serial number and the device code must match the stored values.
      If (.SerialNumber <> realSer OrElse .DeviceCode <> realProdCode) Then
        rv = False
      End If
    End With

    Return rv
  End Function

  Public Function SendCommand(sspCommand As SSPCommand) As Boolean
    Dim rv As Boolean = False
    If (Not Device Is Nothing) Then
      rv = Device.SendCommand(sspCommand)
    End If

    Return rv
  End Function

  ''' <summary>
  ''' Returns an empty list when the device or its options are Nothing.
  ''' </summary>
  Public Shared Function GetInterfaces(device As DLLDevice.SSPDevice) As List(Of SSPDevInterface)
    Dim myList As New List(Of SSPDevInterface)

    If Not IsNothing(device) AndAlso Not IsNothing(device.InterfaceOptions) Then
      For Each item As ProductOptions In device.InterfaceOptions
        ' Declared As Object, so the interface_Options access below is resolved at run time.
        Dim localInterface As Object = New SSPDevInterface(item.InterfaceName, item.ProdDeviceCode, item.ProdDeviceType)
        For i As Integer = 0 To item.Options.Count - 1
          Dim myOpt = item.Options(i)
          With myOpt
            Dim interfaceOption = New SSPDevInterfaceOption(.ProdOption_Name, .Type, .GetDefaultValue())
            ' Overwrites the option's value and metadata from the device option, keeping the name
            ' and default given to the constructor.
            SSPDevInterfaceOption.Populate(interfaceOption, myOpt)
            localInterface.interface_Options.Add(interfaceOption)
          End With
        Next
        myList.Add(localInterface)
      Next
    End If
    Return myList
  End Function

End Class
End Namespace
