' Lets the user pick a serial port, device address, baud rate and optional hex fixed key, then
' connects to that device and registers it with the shared device system. Clicking the button
' greys out the window's Close item and starts a thread on AddDevice, which re-invokes itself on
' the UI thread and then validates input, opens the port, tests the link, exchanges keys, gathers
' device information and reports each stage in lblStatus. The Shared m_CanClose flag is what
' UpdateClose reads: it is cleared before the thread starts and set again when AddDevice finishes.
' Once the button reads "Done", the next click closes the form, and successful settings are
' restored on the next Load.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports DLLDevice
Imports SharedEnumsComs
Imports SSPValManagerLogic
Public Class AddDeviceFrm

    'Lock window closing while device is being added.
    Private Declare Function GetSystemMenu Lib "User32" (ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    Private Declare Function EnableMenuItem Lib "User32" (ByVal hMenu As IntPtr, ByVal uIDEnableItem As Integer,
                                                          ByVal uEnable As Integer) As Boolean

    ''' <summary>
    ''' Win32 system-menu values: SC_CLOSE identifies the Close command and the MF flags set its
    ''' state when combined with MF_BYCOMMAND.
    ''' </summary>
    Private Const SC_CLOSE As Int32 = &HF060
    Private Const MF_BYCOMMAND As Int32 = &H0
    Private Const MF_ENABLED As Int32 = &H0
    Private Const MF_GRAYED As Int32 = &H1
    Private Const MF_DISABLED As Int32 = &H2

    ''' <summary>
    ''' Shared, so the flag is one value for every instance of this form, not one per window.
    ''' </summary>
    Shared m_CanClose As Boolean = True

    ''' <summary>
    ''' Kept in step with the port combo's text and compared against the port of the device that is
    ''' already attached.
    ''' </summary>
    Private m_Port As String

    ''' <summary>
    ''' Result of the encrypted test in AddDevice, passed on to AddNewDevice and used to choose the
    ''' status message.
    ''' </summary>
    Private encryptedPassed As Boolean
    Private partialDevice As Boolean    'Not got all info. Missing some info


    ''' <summary>
    ''' Builds the flag value from m_CanClose: True gives 0 (enabled), False gives MF_DISABLED Or
    ''' MF_GRAYED = 3. Passing False to GetSystemMenu modifies the window's current menu rather than
    ''' resetting it.
    ''' </summary>
    Private Sub UpdateClose()

        Dim hMenu As IntPtr = GetSystemMenu(Me.Handle, False)
        Dim uEnable As Int32 = 0

        If (m_CanClose = True) Then uEnable = uEnable Or MF_ENABLED
        If (m_CanClose = False) Then uEnable = uEnable Or MF_DISABLED Or MF_GRAYED

        EnableMenuItem(hMenu, SC_CLOSE, uEnable)


    End Sub


    ''' <summary>
    ''' Accepts 0 through 126 inclusive, so 126 passes and 127 fails.
    ''' </summary>
    Private Function IsValidAddress(ByVal address As Integer) As Boolean

        Dim valid As Boolean = False

        If (IsNumeric(address) = True) Then
            If ((address >= 0) AndAlso (address < 127)) Then ' SSP_MAX_PID is 127
                valid = True
            End If
        End If
        Return valid

    End Function

    Private Sub AddDevice()

        ' Invoke is synchronous, so the worker thread waits while the whole add sequence, port I/O
        ' included, runs on the UI thread.
        If (InvokeRequired = True) Then
            Invoke(Sub() AddDevice())
            Return
        End If

        DisableAllControls()

        Dim connectedDevice As New DLLDevice.SSPDevice(ZALTARO_Interface.VMGlobals.APP_LOCATION)

        connectedDevice.BaudRate = CInt(cmbBaudRates.SelectedItem.ToString)

        Dim address As String = txtAddress.Text
        ' An empty address box is treated as address 0 and the box is updated to show it.
        If (address.Length = 0) Then
            ZALTARO_Interface.Utilities.ChangeText(txtAddress, "0")
            address = "0"
        End If

        ' In hex mode the parsed Integer is stored back into the String as decimal text. For
        ' example, "50" becomes 80 and then "80", so the decimal TryParse below works for both
        ' modes.
        If (cmbAddressFormat.SelectedIndex = 1) Then 'Hex Format
            address = Int32.Parse(address, Globalization.NumberStyles.AllowHexSpecifier)
        End If

        Dim keyValid As Boolean
        Dim addressNum As Integer = -1
        ' OrElse means IsValidAddress only sees a value that actually parsed.
        If (Integer.TryParse(address, addressNum) = False) OrElse (IsValidAddress(addressNum) = False) Then
            ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, Drawing.Color.Red)
            ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Address incorrect. Must be 0, 1 or 80 to 95 inclusive.")
        Else

            ' The range check above keeps the value within Byte range.
            connectedDevice.SSPAddress = Convert.ToByte(address)

            Dim keyVal As ULong = 0
            Dim fixedKey As String = txtFixedKey.Text
            ' The key is optional. An empty box leaves keyValid False and skips setting a key. Up
            ' to 16 hex digits parse, and a 17th digit makes TryParse fail.
            If (fixedKey.Length > 0) Then
                keyValid = UInt64.TryParse(fixedKey, Globalization.NumberStyles.AllowHexSpecifier, Nothing, keyVal)
            End If

            If (fixedKey.Length > 0 AndAlso keyValid = False) Then
                ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, Drawing.Color.Red)
                ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Fixed Key incorrect. Must be a hexedecimal number below FFFFFFFFFFFFFFFF.")
            Else

                Dim currentlyAttached As ZALTARO_BLL.AttachedSSPDevice = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice
                ' Only one device can be attached. Adding the same port and address again restores
                ' the controls and the Close item and returns before the shared tail below runs.
                If (currentlyAttached IsNot Nothing) AndAlso ((currentlyAttached.PortName = m_Port) And (currentlyAttached.SSPAddress = connectedDevice.SSPAddress)) Then
                    ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, Drawing.Color.Red)
                    ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Notice: Device already added.")
                    EnableAllControls()
                    m_CanClose = True
                    If (InvokeRequired = True) Then
                        Invoke(Sub() UpdateClose())
                        Return
                    End If
                    UpdateClose()
                    Return
                End If

                If (keyValid) Then
                    connectedDevice.NewKeys.SetSSPDeviceKey(fixedKey)
                End If


                ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, SystemColors.ControlDarkDark)
                ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Opening Port.")

                If (connectedDevice.OpenPort(m_Port)) Then

                    ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, SystemColors.ControlDarkDark)
                    ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Testing connection.")

                    ' Tracing starts before TestConnection so the first packets are logged,
                    ' without showing them in the display.
                    ZALTARO_Interface.VMGlobals.gDeviceSystem.SetupDeviceLog(connectedDevice, False) 'Add a packet handler without output display to trace connection

                    If (connectedDevice.TestConnection() = True) Then

                        ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, SystemColors.ControlDarkDark)
                        ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Checking device status.")


                        ' The key exchange has to happen first so that TestWithEncryption can
                        ' check the negotiated keys.
                        connectedDevice.DoDeviceKeyExchange()
                        encryptedPassed = ZALTARO_BLL.SSPDeviceSystem.TestWithEncryption(connectedDevice, False)

                        ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Gathering device information.")

                        Dim resp As SSP_COMMAND_RESPONSE = connectedDevice.GetDeviceInfo()
                        ' Any response other than OK marks the device as partial.
                        partialDevice = (resp <> SSP_COMMAND_RESPONSE.OK)

                        ' The device is added in all three outcomes. Encryption failure is
                        ' reported ahead of missing information, and each outcome sets the button
                        ' to "Done".
                        If (encryptedPassed = False) Then
                            ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, Color.Red)
                            ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Device added without successful key negotiation.")
                            ZALTARO_Interface.Utilities.ChangeText(btnAddDevice, "Done")
                        Else
                            If (partialDevice = True) Then

                                ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, Color.Red)
                                ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Error: Could not get full information. Device will be added with limited functionality.")
                                ZALTARO_Interface.Utilities.ChangeText(btnAddDevice, "Done")

                            Else

                                ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, Color.Green)
                                ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Device added.")
                                ZALTARO_Interface.Utilities.ChangeText(btnAddDevice, "Done")


                            End If
                        End If

                        ' Registration comes before the log switch so that the device's file log
                        ' is set up after it joins the system.
                        ZALTARO_Interface.VMGlobals.gDeviceSystem.AddNewDevice(connectedDevice, encryptedPassed, partialDevice)


                        'change the new log to write to file 
                        ZALTARO_Interface.VMGlobals.gDeviceSystem.SetupDeviceLog(connectedDevice, True) 'Re-add the packet handler to it but this time have this new log write to a file


                    Else
                        ' On a failed test the port is closed and the button stays "Add Device" so
                        ' the user can retry.
                        ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, Color.Red)
                        ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Error: No reply from device.")
                        ZALTARO_Interface.Utilities.ChangeText(btnAddDevice, "Add Device")
                        connectedDevice.CloseCom()
                    End If


                Else

                    ZALTARO_Interface.Utilities.ChangeForecolor(lblStatus, Color.Red)
                    ZALTARO_Interface.Utilities.ChangeText(lblStatus, "Error: No reply from device.")
                    ZALTARO_Interface.Utilities.ChangeText(btnAddDevice, "Add Device")
                    connectedDevice.CloseCom()

                End If
            End If
        End If

        ' Common ending for the validation errors, port failures and successful adds.
        EnableAllControls()
        m_CanClose = True

        ' The button text acts as the success marker, so the last port, address and baud are
        ' remembered only after a device was added.
        If (btnAddDevice.Text = "Done") Then
            My.Settings.lastConnectedPort = cmbPortNames.SelectedItem.ToString
            My.Settings.lastConnectedAddress = txtAddress.Text
            My.Settings.lastConnectedBaud = cmbBaudRates.SelectedItem.ToString
        End If

        UpdateClose()

    End Sub

    ''' <summary>
    ''' The address format is saved on every close so it is restored on the next Load.
    ''' </summary>
    Private Sub AddDeviceFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.addDeviceAddressMode = cmbAddressFormat.SelectedIndex
    End Sub

    ''' <summary>
    ''' Fills the port list from the ports present now, then selects the last used port if it still
    ''' exists, or the first port otherwise. The baud combo works the same way with the saved baud
    ''' rate.
    ''' </summary>
    Private Sub AddDeviceFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim portNames As String() = IO.Ports.SerialPort.GetPortNames()
        cmbPortNames.DataSource = portNames
        If (cmbPortNames.Items.Count > 0) AndAlso (cmbPortNames.Items.Contains(My.Settings.lastConnectedPort)) Then
            cmbPortNames.SelectedItem = My.Settings.lastConnectedPort
        ElseIf (cmbPortNames.Items.Count > 0) Then
            cmbPortNames.SelectedIndex = 0
        End If

        cmbAddressFormat.SelectedIndex = My.Settings.addDeviceAddressMode

        txtAddress.Text = My.Settings.lastConnectedAddress

        If (cmbBaudRates.Items.Count > 0) AndAlso (cmbBaudRates.Items.Contains(My.Settings.lastConnectedBaud)) Then
            cmbBaudRates.SelectedItem = My.Settings.lastConnectedBaud
        Else
            cmbBaudRates.SelectedIndex = 0
        End If

    End Sub

    Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles btnAddDevice.Click

        ' The thread is created before the "Done" check but is started only on the add path.
        Dim addDeviceThread As New Threading.Thread(AddressOf AddDevice)
        If (btnAddDevice.Text = "Done") Then ' that was the last option, lets have a nice closedown shall we !
            My.Settings.addDeviceAddressMode = cmbAddressFormat.SelectedIndex
            Me.Close()
            addDeviceThread.Abort()
            Return
        End If

        ' The Close item is greyed out before the thread starts, so the window cannot be closed
        ' from its menu while the add is running.
        m_CanClose = False
        UpdateClose()

        addDeviceThread.Start()

    End Sub

    Private Sub AddressText_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAddress.KeyPress
        'Deal with what is a acceptable dependant on the mode
        ' decimal is nornmal
        'hex can use ABCDEF; anything else is ignored

        If (cmbAddressFormat.SelectedIndex = 0) Then ' Decimal
            ' In decimal mode only digits and Backspace get through; every other key is swallowed.
            If Not (IsNumeric(e.KeyChar) Or e.KeyChar = ChrW(Keys.Back)) Then
                e.Handled = True
            End If

        ElseIf (cmbAddressFormat.SelectedIndex = 1) Then ' Hex allowed up to 0-9 & A-F
            Dim cKey As Char = e.KeyChar
            ' Matches the single typed character against the hex digit set. In the check below,
            ' Backspace is also let through.
            Dim rxMatch As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(cKey, "[0-9A-Fa-f]")

            If (Not (e.KeyChar = ChrW(Keys.Back)) AndAlso Not (rxMatch.Success)) Then
                e.Handled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' The combo's Text is used, which holds the selected port name after a change.
    ''' </summary>
    Private Sub PortCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPortNames.SelectedIndexChanged
        m_Port = cmbPortNames.Text
    End Sub

    ''' <summary>
    ''' Called at each end of AddDevice to undo DisableAllControls.
    ''' </summary>
    Private Sub EnableAllControls()

        ZALTARO_Interface.Utilities.EnableDisableControl(btnAddDevice, True)
        ZALTARO_Interface.Utilities.EnableDisableControl(cmbPortNames, True)
        ZALTARO_Interface.Utilities.EnableDisableControl(txtAddress, True)
        ZALTARO_Interface.Utilities.EnableDisableControl(cmbAddressFormat, True)
        ZALTARO_Interface.Utilities.EnableDisableControl(cmbBaudRates, True)
        ZALTARO_Interface.Utilities.EnableDisableControl(txtFixedKey, True)

    End Sub

    Private Sub txtAddress_TextChanged(sender As Object, e As EventArgs) Handles txtAddress.TextChanged

        If (System.Text.RegularExpressions.Regex.IsMatch(txtAddress.Text, "  ^ [0-9]")) Then
            txtAddress.Text = ""
        End If

    End Sub

    Private Sub txtFixedKey_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFixedKey.KeyPress
        Dim num As Integer = 0
        ' Accepts control keys, digits, and any single character that parses as a hex number,
        ' which covers a-f and A-F.
        If Not (Char.IsControl(e.KeyChar) _
                    OrElse Char.IsDigit(e.KeyChar) _
                    OrElse Int32.TryParse(e.KeyChar, Globalization.NumberStyles.HexNumber, Globalization.NumberFormatInfo.CurrentInfo, num)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Locks every input while AddDevice runs, so the port, address, baud and key cannot change
    ''' mid-connection.
    ''' </summary>
    Private Sub DisableAllControls()

        ZALTARO_Interface.Utilities.EnableDisableControl(btnAddDevice, False)
        ZALTARO_Interface.Utilities.EnableDisableControl(cmbPortNames, False)
        ZALTARO_Interface.Utilities.EnableDisableControl(txtAddress, False)
        ZALTARO_Interface.Utilities.EnableDisableControl(cmbAddressFormat, False)
        ZALTARO_Interface.Utilities.EnableDisableControl(cmbBaudRates, False)
        ZALTARO_Interface.Utilities.EnableDisableControl(txtFixedKey, False)

    End Sub

End Class
