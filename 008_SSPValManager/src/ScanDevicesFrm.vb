' Scans serial ports, device addresses and baud rates on a background thread, trying each
' combination through the global device system until one connects or the user cancels. Load hooks
' the device system's inform events and starts the thread, which runs DoScan, stores the result in
' VMGlobals.configScanResult and then closes the form through Invoke. Every attempt and event
' message goes through UpdateLog to the results textbox and the debug log. A successful port,
' address and baud rate are saved to settings, and the saved address and baud rate are tried first
' on the next scan.
Imports System
Imports System.ComponentModel
Imports System.Linq
Imports System.Windows.Forms
Imports SSPValManagerLogic
Imports System.Threading
Imports SSPValManager.ZALTARO_Interface

Public Class ScanDevicesFrm

    Private _userCancelNotificationBox As NotificationBox

    ''' <summary>
    ''' True only while DoScan is running its loops.
    ''' </summary>
    Private _isScanning As Boolean
    Private ReadOnly Property IsScanning As Boolean
        Get
            Return _isScanning
        End Get
    End Property

    ''' <summary>
    ''' Set by the scan thread once the scan and its final log line are done; OnCloseForm reads it
    ''' to tell a finished scan from a cancel partway through.
    ''' </summary>
    Private _isFinishedScanning As Boolean
    ''' <summary>
    ''' The thread that runs the scanning task
    ''' </summary>
    ''' <remarks></remarks>
    Private _scanThread As Thread

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _isScanning = False
    End Sub

    Private Sub ScanDevicesFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToScreen()

        'hook into events on Device System
        AddHandler VMGlobals.gDeviceSystem.Inform_CouldNotOpenPort, _
        AddressOf Scan_CouldNotOpenPort

        AddHandler VMGlobals.gDeviceSystem.Inform_EncryptionTestFail, _
        AddressOf Scan_EncryptionTestFail

        AddHandler VMGlobals.gDeviceSystem.Inform_SuccessfulConnection, _
        AddressOf Scan_SuccessfulConnection

        AddHandler VMGlobals.gDeviceSystem.Inform_TestConnectionFail, _
        AddressOf Scan_TestConnectionFail

        AddHandler VMGlobals.gDeviceSystem.Inform_UnsupportedDevice, _
        AddressOf Scan_UnsupportedDevice

        'start scanning for devices
        _scanThread = New Thread(New ThreadStart(Sub()
                                                     ScanForDevices()

                                                     ' Close must run on the UI thread, so it is
                                                     ' marshalled with Invoke; the empty Catch keeps an
                                                     ' Invoke failure, such as the form already being
                                                     ' closed by the user, from ending the thread
                                                     ' unhandled.
                                                     Try
                                                         Me.Invoke(Sub()
                                                                       Me.Close()

                                                                   End Sub)

                                                     Catch ex As Exception

                                                     End Try

                                                 End Sub))
        ' A background thread does not keep the process alive if the application exits mid-scan.
        _scanThread.IsBackground = True
        _scanThread.Start()

    End Sub

    Private Sub ScanForDevices()
        VMGlobals.configScanResult = DoScan(GetPorts(), GetAddresses(), GetBaudRates())
        UpdateLog("Scan complete.")

        ' "Scan complete." pauses 2 seconds in UpdateLog first, so a close during that pause still
        ' counts as a cancel and forces the port closed.
        _isFinishedScanning = True
    End Sub

    Public Sub OnCloseForm(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The scan thread's own Close also reaches here, so the flag, not the close reason, is
        ' what keeps a completed connection from being forced closed.
        If Not _isFinishedScanning AndAlso e.CloseReason = CloseReason.UserClosing Then
            VMGlobals.gDeviceSystem.ForceComPortCloseOnConnectingDevice()
        End If

        ' The device system outlives this dialog: unhook so a later scan does not write to it.
        RemoveHandler VMGlobals.gDeviceSystem.Inform_CouldNotOpenPort, AddressOf Scan_CouldNotOpenPort
        RemoveHandler VMGlobals.gDeviceSystem.Inform_EncryptionTestFail, AddressOf Scan_EncryptionTestFail
        RemoveHandler VMGlobals.gDeviceSystem.Inform_SuccessfulConnection, AddressOf Scan_SuccessfulConnection
        RemoveHandler VMGlobals.gDeviceSystem.Inform_TestConnectionFail, AddressOf Scan_TestConnectionFail
        RemoveHandler VMGlobals.gDeviceSystem.Inform_UnsupportedDevice, AddressOf Scan_UnsupportedDevice
    End Sub

    Public Function GetPorts() As List(Of String)
        Return ZALTARO_BLL.Scan.GetPorts(My.Settings.lastConnectedPort)
    End Function

    ''' <summary>
    ''' Moves the last connected address to the front, e.g. defaultAddresses "0,16" with last "16"
    ''' gives 16, 0. Remove takes out only the first match, and the last address is inserted even if
    ''' it was not in the list.
    ''' </summary>
    Public Function GetAddresses() As List(Of String)
        Dim addressList = My.Settings.defaultAddresses.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).ToList
        addressList.Remove(My.Settings.lastConnectedAddress)
        addressList.Insert(0, My.Settings.lastConnectedAddress)

        Return addressList
    End Function

    ''' <summary>
    ''' Same reordering for baud rates, e.g. "9600,115200" with last "115200" gives 115200, 9600.
    ''' </summary>
    Public Function GetBaudRates() As List(Of String)
        Dim bauds = My.Settings.defaultBauds.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).ToList
        bauds.Remove(My.Settings.lastConnectedBaud)
        bauds.Insert(0, My.Settings.lastConnectedBaud)

        Return bauds
    End Function

    ''' <summary>
    ''' The handlers only log. UpdateLog does not pause for this text or the test-fail and success
    ''' texts, but the encryption-fail and unsupported texts match none of its phrases and pause 2
    ''' seconds.
    ''' </summary>
    Private Sub Scan_CouldNotOpenPort(sender As Object, e As ZALTARO_BLL.ScanDeviceEventArgs)
        UpdateLog("Unable to open Port")

    End Sub

    Private Sub Scan_TestConnectionFail(sender As Object, e As ZALTARO_BLL.ScanDeviceEventArgs)
        UpdateLog("Connection test failed." & vbNewLine & "Could not sync to a device.")

    End Sub

    Private Sub Scan_EncryptionTestFail(sender As Object, e As ZALTARO_BLL.ScanDeviceEventArgs)
        UpdateLog("Encryption test failed." & vbNewLine & "Some functionality may not be available" & Environment.NewLine)

    End Sub

    Private Sub Scan_UnsupportedDevice(sender As Object, e As ZALTARO_BLL.ScanDeviceEventArgs)
        Console.WriteLine("Device is not supported and the software may not function correctly.")
        UpdateLog("Device is not supported and the software may not function correctly." & Environment.NewLine)
    End Sub

    Private Sub Scan_SuccessfulConnection(sender As Object, e As ZALTARO_BLL.ScanDeviceEventArgs)
        UpdateLog("Connection to device successful." & vbNewLine & "Getting device data..." & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Port is the outer loop and baud rate the inner one, so 2 ports, 2 addresses and 2 bauds give
    ''' up to 8 attempts. The returned value is the result of the last attempt made.
    ''' </summary>
    Public Function DoScan(ports As List(Of String), addresses As List(Of String), baudRates As List(Of String)) As SharedEnums.DEVICECONNECT_FAILREASON
        Dim connectResult As SharedEnums.DEVICECONNECT_FAILREASON
        _isScanning = True

        For Each port In ports
            For Each address In addresses
                For Each baudRate In baudRates
                    UpdateLog(String.Format("Connecting..." & vbNewLine & "Port: {0}" & vbNewLine & "Address: {1}", port, address))

                    connectResult = VMGlobals.gDeviceSystem.ConnectToDevice(VMGlobals.APP_LOCATION, port, Convert.ToByte(address), Convert.ToInt32(baudRate), My.Settings.hostESSPKey)
                    ' Cancel is checked only after ConnectToDevice returns; this leaves the baud
                    ' loop and the checks below carry it out of the other two loops.
                    If VMGlobals.gDeviceSystem.CancelAddDevice Then Exit For

                    Select Case connectResult
                        Case SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS_NOENCRYPTION
                            UpdateLog(String.Format("Device found: {0}", VMGlobals.gDeviceSystem.AttachedDevice.DeviceName))
                            My.Settings.lastConnectedPort = port
                            My.Settings.lastConnectedAddress = address
                            My.Settings.lastConnectedBaud = baudRate

                            Exit For

                        Case SharedEnums.DEVICECONNECT_FAILREASON.UNSUPPORTED_DEVICE
                            ' Remapped so the exit checks and the final "not found" check treat a
                            ' limited device as found.
                            connectResult = SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS_NOENCRYPTION
                            UpdateLog(String.Format("Limited device found: {0}", VMGlobals.gDeviceSystem.AttachedDevice.DeviceName))
                            My.Settings.lastConnectedPort = port
                            My.Settings.lastConnectedAddress = address
                            My.Settings.lastConnectedBaud = baudRate

                            Exit For

                        ' Any other result gets no message here and the scan moves on to the next
                        ' combination.
                        Case SharedEnums.DEVICECONNECT_FAILREASON.TEST_FAILED, SharedEnums.DEVICECONNECT_FAILREASON.UNABLETO_OPENPORT
                            UpdateLog(String.Format("No Device found on port {0}", port))

                    End Select

                    ' The blank separator matches none of UpdateLog's phrases, so each attempt
                    ' that reaches it is followed by a 2 second pause.
                    UpdateLog("")

                Next

                ' Exit For in the baud loop leaves only that loop, so this check carries a success
                ' or a cancel out of the address loop.
                If connectResult = SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS Or connectResult = SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS_NOENCRYPTION Or VMGlobals.gDeviceSystem.CancelAddDevice Then
                    Exit For

                End If

            Next

            ' Same test as the address loop, carrying a success or cancel out of the port loop.
            If connectResult = SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS Or connectResult = SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS_NOENCRYPTION Or VMGlobals.gDeviceSystem.CancelAddDevice Then
                Exit For

            End If

        Next

        ' A cancel also ends here, so it logs "No devices were found." unless the last attempt
        ' connected.
        If connectResult <> SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS AndAlso connectResult <> SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS_NOENCRYPTION Then
            UpdateLog("No devices were found.")

        End If

        _isScanning = False

        Return connectResult

    End Function

    ''' <summary>
    ''' Appends the text with a newline, scrolls to the end and writes the debug log, then blocks
    ''' the calling thread for 2 seconds unless the text contains one of the listed phrases, which
    ''' keeps frequent messages from slowing the scan.
    ''' </summary>
    Private Sub UpdateLog(ByVal text As String)
        Utilities.ChangeText(ScanResultsText, ScanResultsText.Text & text & vbNewLine)
        Utilities.SelectEndOfTextbox(ScanResultsText)
        CommonUtilities.SaveToDebugLog(text)
        If Not {"Connecting", "Connection test failed", "No Device found on port", "Unable to open Port", "Getting device data"}.Any(Function(b) text.Contains(b)) Then Thread.Sleep(2000)

    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
    End Sub

End Class
