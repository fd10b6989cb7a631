Option Explicit On

Imports DLLDevice
Imports System.Threading
Imports SharedUtils.Shared
Imports SSPComs
Imports SharedEnumsComs
Imports ISOCurrency

''' <summary>
''' Sets the recycler route and payout level for one currency/denomination. The level is kept in
''' levelInteger, checked to be 0-300, and read later by SetRcLevel and SetRcRouteandLevelNew.
''' </summary>
Public Class SetRcRouteAndLevelDialog

    'This class will set NV200 to recycler mode in RC Route.
    'The user is asked to enter a level for the Level byte.
    'The Level byte can have a value between 0 and 300.
    'It is the responsibility of the integrator to set the RC Level according to the device type in use and the manufacturers details of storage capacity.
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim levelString As String
        Try

            'level
            levelString = txtRCLevel.Text
            ' IsNullOrWhiteSpace alone would also catch the empty case.
            If String.IsNullOrEmpty(levelString) Or String.IsNullOrWhiteSpace(levelString) Then
                MessageBox.Show("Please enter a number between 0 and 300", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            Else
                'check string is integer
                If Not UInt16.TryParse(levelString, levelInteger) Then
                    MessageBox.Show("Invalid value. Please enter a number between 0 and 300", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                Else
                    If levelInteger > 300 Then
                        MessageBox.Show("Maximum value is 300", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                End If
            End If

            'see if we can get a new firmware version
            Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
            'get the device
            Dim nv200Fw_d As Double = 0
            Dim nv200Fw As String = ""


            nv200Fw_d = device.FirmwareIssue_D
            ' Firmware issue below 4.25 uses the old command sequence and above 4.25 uses the new
            ' one. Exactly 4.25 is decided by the version string.
            If nv200Fw_d < 4.25 Then
                SetRcRouteandLevelOld()
            ElseIf nv200Fw_d = 4.25 Then
                nv200Fw = device.FirmwareVersion

                If (nv200Fw.ToUpper.Contains("NV4K")) Then
                    Dim bcdVersion As String = ""
                    ' Takes the text after "NV4K". Only a three-character suffix is accepted, and
                    ' its last two characters are read as a number: a suffix such as "X21" gives
                    ' "21", which is 21, and that selects the new path.
                    Dim char_number_array As Char() = Split(nv200Fw.ToUpper, "NV4K")(1).ToCharArray
                    Dim char_number_array_ConvertTo16 As Char() = New Char(1) {}

                    If char_number_array IsNot Nothing Then
                        If char_number_array.Length = 3 Then
                            char_number_array_ConvertTo16(0) = char_number_array(1)
                            char_number_array_ConvertTo16(1) = char_number_array(2)
                            bcdVersion = New [String](char_number_array_ConvertTo16)
                        Else
                            SetRcRouteandLevelOld()
                            Return
                        End If

                        ' Convert.ToInt16 throws on non-digit characters. The outer catch then
                        ' logs the error and returns before DialogResult is set, so the dialog
                        ' stays open and nothing is sent.
                        If Convert.ToInt16(bcdVersion) >= 21 Then
                            SetRcRouteandLevelNew()
                        Else
                            SetRcRouteandLevelOld()
                        End If
                    Else
                        SetRcRouteandLevelOld()
                    End If

                Else
                    SetRcRouteandLevelOld()
                End If
            ElseIf nv200Fw_d > 4.25 Then
                SetRcRouteandLevelNew()
            End If

            device = Nothing


        Catch ex As Exception
            LogException(ex, Nothing)
            Return
        End Try

        ' Only an exception skips this. Non-OK device responses show a message box and return
        ' normally, so the dialog still closes with OK.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when SET_ROUTE answers OK and the counter refresh raises no exception.
    ''' SetRcRouteandLevelOld sends nothing further on False.
    ''' </summary>
    Public Function SetRcRoute() As Boolean
        SetRcRoute = False
        Try
            'set currency
            'get the denomination string from the combo box
            Dim cmbVal = Convert.ToString(cmbRCValue.SelectedItem)
            If String.IsNullOrEmpty(cmbVal) Then
                MessageBox.Show("Could not retrieve Currency/Denomination", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return SetRcRoute
            End If

            ' Relies on the "{currency} {denomination}" format built in the Load handler, with the
            ' currency first and a single space between.
            Dim valueParts() As String = cmbVal.Split(" "c)
            Dim cmbCurrency = valueParts(0)
            Dim cmbDenomination = valueParts(1)

            Console.WriteLine("currency " & cmbCurrency & " denominationString " & cmbDenomination)


            Dim value As Integer
            value = CurrencyInfo.UnFormatDenomination(cmbCurrency, cmbDenomination)
            Console.WriteLine("value " & value.ToString)

            'convert
            Dim currencyBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(cmbCurrency)
            Dim valueBytes = BitConverter.GetBytes(value)

            ' BitConverter follows the machine's byte order, so this keeps the value little-endian
            ' on the wire. For example, 500 becomes F4 01 00 00.
            If Not BitConverter.IsLittleEndian Then
                Array.Reverse(valueBytes)
            End If

            'setup can payout data
            Const NUM_BYTES_SMALLVALUE As Integer = 9
            ' Byte 0 is 22, bytes 1-4 hold the value and bytes 5-7 hold the currency. Byte 8 is
            ' never assigned and stays zero.
            Dim routeData(NUM_BYTES_SMALLVALUE - 1) As Byte


            routeData(0) = 22

            'package the value and currency
            routeData(1) = valueBytes(0)
            routeData(2) = valueBytes(1)
            routeData(3) = valueBytes(2)
            routeData(4) = valueBytes(3)
            routeData(5) = currencyBytes(0)
            routeData(6) = currencyBytes(1)
            routeData(7) = currencyBytes(2)


            Dim sendResponse = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.SendSSPCommand_ENCRYPT(SSP_COMMAND.SET_ROUTE, routeData)

            ' DirectCast throws if the device returns any other type, and the catch then logs it
            ' and returns False.
            Dim sendResponseData = DirectCast(sendResponse, KeyValuePair(Of SSP_COMMAND_RESPONSE, Byte()))
            Dim response = sendResponseData.Key

            If (response <> SSP_COMMAND_RESPONSE.OK) Then
                MessageBox.Show(response.ToString, "Set RC Route Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return SetRcRoute
            End If

            'update our status indicator for the method
            For Each RunTabFrmNewInstance As RunTabFrmNew In Application.OpenForms.OfType(Of RunTabFrmNew)()
                ' Only the first open RunTabFrmNew with this name is refreshed.
                If RunTabFrmNewInstance.Name = "RunTabFrmNew" Then
                    RunTabFrmNewInstance.UpdateNV4000Counters()
                    Exit For
                End If
            Next

        Catch ex As Exception
            LogException(ex, Nothing)
            Return SetRcRoute
        End Try
        SetRcRoute = True

    End Function

    ''' <summary>
    ''' The route must be accepted before the inhibits, protocol version, recycler enable and level
    ''' are sent. A failed route sends none of them.
    ''' </summary>
    Public Sub SetRcRouteandLevelOld()
        Console.WriteLine("SetRcRouteandLevelOld ")

        Dim result = SetRcRoute()

        Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device

        If result Then
            'set the inhibits for the device
            device.SetInhibits(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.InhibitedChannels)

            'send the highest protocol version command
            device.SetHighestProtocolVersion()

            'enable reciplcator
            device.SendSSPCommand(SSP_COMMAND.ENABLE_PAYOUT_DEVICE)
            'set the level
            SetRcLevel()
        End If

        device = Nothing

    End Sub


    ''' <summary>
    ''' Sends the inhibits, protocol version and recycler enable, then a single SET_RC_LEVEL that
    ''' carries the level together with the value and currency. SET_ROUTE is not sent on this path.
    ''' </summary>
    Public Sub SetRcRouteandLevelNew()
        Try
            Console.WriteLine("SetRcRouteandLevelNew ")
            'set currency
            'get the denomination string from the combo box
            Dim cmbVal = Convert.ToString(cmbRCValue.SelectedItem)
            If String.IsNullOrEmpty(cmbVal) Then
                MessageBox.Show("Could not retrieve Currency/Denomination", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Dim valueParts() As String = cmbVal.Split(" "c)
            Dim cmbCurrency = valueParts(0)
            Dim cmbDenomination = valueParts(1)

            Console.WriteLine("currency " & cmbCurrency & " denominationString " & cmbDenomination)

            'group the currency and value
            Dim value As Integer
            value = CurrencyInfo.UnFormatDenomination(cmbCurrency, cmbDenomination)
            Console.WriteLine("value " & value.ToString)
            Dim currencyBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(cmbCurrency)
            Dim valueBytes = BitConverter.GetBytes(value)

            If Not BitConverter.IsLittleEndian Then
                Array.Reverse(valueBytes)
            End If
            Const NUM_BYTES_SMALLVALUE As Integer = 7
            Dim valueAndCurrency(NUM_BYTES_SMALLVALUE - 1) As Byte


            'package the value and currency
            valueAndCurrency(0) = valueBytes(0)
            valueAndCurrency(1) = valueBytes(1)
            valueAndCurrency(2) = valueBytes(2)
            valueAndCurrency(3) = valueBytes(3)


            valueAndCurrency(4) = currencyBytes(0)
            valueAndCurrency(5) = currencyBytes(1)
            valueAndCurrency(6) = currencyBytes(2)

            'get the device
            Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device

            'set the inhibits for the device
            device.SetInhibits(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.InhibitedChannels)

            'send the highest protocol version command
            device.SetHighestProtocolVersion()

            'enable reciplcator
            device.SendSSPCommand(SSP_COMMAND.ENABLE_PAYOUT_DEVICE)

            ' Nine bytes: the level as two bytes little-endian, then the four value bytes and the
            ' three currency bytes from valueAndCurrency. For example, level 300 gives 2C 01.
            Dim levelData(8) As Byte
            'set index 0
            Dim levelBytes = BitConverter.GetBytes(levelInteger)
            If Not BitConverter.IsLittleEndian Then
                Array.Reverse(levelBytes)
            End If

            levelData(0) = levelBytes(0)
            levelData(1) = levelBytes(1)
            levelData(2) = valueAndCurrency(0)
            levelData(3) = valueAndCurrency(1)
            levelData(4) = valueAndCurrency(2)
            levelData(5) = valueAndCurrency(3)
            levelData(6) = valueAndCurrency(4)
            levelData(7) = valueAndCurrency(5)
            levelData(8) = valueAndCurrency(6)

            'send the level
            Dim sendResponse = device.SendSSPCommand_ENCRYPT(SSP_COMMAND.SET_DENOMINATION_LEVEL, levelData)
            'convert to a response data and check
            Dim sendResponseData = DirectCast(sendResponse, KeyValuePair(Of SSP_COMMAND_RESPONSE, Byte()))

            Dim response = sendResponseData.Key

            'if the response is not ok, show it and stop
            If (response <> SSP_COMMAND_RESPONSE.OK) Then
                MessageBox.Show(response.ToString, "Set RC Level Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            device = Nothing

            'update our status indicator for the method
            For Each RunTabFrmNewInstance As RunTabFrmNew In Application.OpenForms.OfType(Of RunTabFrmNew)()
                If RunTabFrmNewInstance.Name = "RunTabFrmNew" Then
                    RunTabFrmNewInstance.UpdateNV4000Counters()
                    ' Blocks the UI thread for one second between the counter update and the
                    ' payout control refresh.
                    Thread.Sleep(1000)
                    RunTabFrmNewInstance.RefreshRCPayoutControl()
                    Exit For
                End If
            Next

        Catch ex As Exception
            LogException(ex, Nothing)

            Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sends only the two-byte level. It is used after SET_ROUTE on the old firmware path.
    ''' </summary>
    Public Sub SetRcLevel()

        Try
            Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
            'set the level
            Dim levelData(2) As Byte
            'set index 0
            Dim levelBytes = BitConverter.GetBytes(levelInteger)

            If Not BitConverter.IsLittleEndian Then
                Array.Reverse(levelBytes)
            End If

            levelData(0) = levelBytes(0)
            levelData(1) = levelBytes(1)


            'send the level
            Dim sendResponse = device.SendSSPCommand_ENCRYPT(SSP_COMMAND.SET_DENOMINATION_LEVEL, levelData)
            'convert to a response data and check
            Dim sendResponseData = DirectCast(sendResponse, KeyValuePair(Of SSP_COMMAND_RESPONSE, Byte()))

            Dim response = sendResponseData.Key

            'if the response is not ok, show it and stop
            If (response <> SSP_COMMAND_RESPONSE.OK) Then
                MessageBox.Show(response.ToString, "Set RC Level Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If


            device = Nothing

            'update our status indicator for the method
            For Each RunTabFrmNewInstance As RunTabFrmNew In Application.OpenForms.OfType(Of RunTabFrmNew)()
                If RunTabFrmNewInstance.Name = "RunTabFrmNew" Then
                    RunTabFrmNewInstance.UpdateNV4000Counters()
                    Thread.Sleep(1000)
                    RunTabFrmNewInstance.RefreshRCPayoutControl()

                    Exit For
                End If
            Next

        Catch ex As Exception
            LogException(ex, Nothing)

            Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
            Throw

        End Try


    End Sub

    Private comboValues As Dictionary(Of SSP_COMMAND, List(Of String))
    Private levelInteger As UInt16 = 0
    Private PAYOUT_reiterations As Object = 0

    Private Sub SetRcRouteAndLevelDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            'set up the combo box values
            '1) country and value pairs - populate this list using currencies in the dataset
            Dim values As String() = {""}
            Dim countryValuePairs = New List(Of String)(values)

            'package it up
            countryValuePairs.Clear()

            Dim cmdValues As List(Of String)

            'get the device dataset
            Dim deviceDataset As ObteDor.dataset = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset

            Dim cmbCurrency As String
            Dim cmbDenomination As String
            Dim valuePair As String

            Dim channelValue = 0

            ' Channel arrays are read from index 0 to HighestChannel - 1, one combo entry per
            ' channel. With HighestChannel 0 the list stays empty, and setting SelectedIndex to 0
            ' throws, which the catch logs.
            For i As Integer = 0 To deviceDataset.HighestChannel - 1
                'loop thru channels and populate currency/denomination lists
                cmbCurrency = deviceDataset.ChannelCodes(i)
                channelValue = deviceDataset.ChannelValues(i)
                cmbDenomination = CurrencyInfo.FormatDenomination(cmbCurrency, channelValue)
                valuePair = String.Format("{0} {1}", cmbCurrency, cmbDenomination)
                countryValuePairs.Add(valuePair)
            Next

            deviceDataset = Nothing

            comboValues = New Dictionary(Of SSP_COMMAND, List(Of String))
            comboValues.Clear()
            ' The GET_COUNTER key is only a lookup slot for the list here.
            comboValues.Add(SSP_COMMAND.GET_COUNTERS, countryValuePairs)

            'assign these values to the combo boxes
            'Set the combo values on initialising the control
            cmdValues = New List(Of String)
            cmdValues = comboValues.Item(SSP_COMMAND.GET_COUNTERS)

            'pour values into the currency combo box
            cmbRCValue.Items.Clear()
            cmbRCValue.Items.AddRange(cmdValues.ToArray)
            ' Preselecting the first entry means SelectedItem is not Nothing when Set is clicked
            ' without a choice.
            cmbRCValue.SelectedIndex = 0

        Catch ex As Exception
            LogException(ex, Nothing)

        End Try
    End Sub
End Class
