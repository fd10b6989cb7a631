' Fills a combo box with one "code denomination" entry per device channel when the dialog loads,
' then sends the chosen entry to the attached device as an encrypted SET_ROUTE command when Set is
' clicked. The load handler must run first, because Set reads only the combo's selected text. Set
' parses that text back into an integer value and a currency code, packs them into a nine-byte
' payload, and sends it. On an OK reply it refreshes an open RunTabFrmNew and closes the dialog.
' Exceptions in either handler are logged.
Imports SharedUtils.Shared.ExceptionHandling
Imports SSPValManager.ZALTARO_Interface
Imports ISOCurrency
Imports SSPComs

Public Class SetRCRouteDialog
    ''' <summary>
    ''' Holds a single key, command 70, whose list is the set of entries shown in the combo.
    ''' </summary>
    Private comboValues As Dictionary(Of SharedEnumsComs.SSP_COMMAND, List(Of String))

    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click

        Try

            'get the currency and denomination
            Dim upFullCurrency As String = Convert.ToString(cmbRCValue.SelectedItem)
            ' Returns without closing the dialog, so the user can pick again.
            If String.IsNullOrEmpty(upFullCurrency) Then
                MessageBox.Show("Could not retrieve Currency/Denomination", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Load builds entries as "<code> <formatted denomination>", so index 0 is the code and
            ' index 1 is the denomination text up to the next space.
            Dim upSplit As String() = upFullCurrency.Split(" "c)
            Dim upCurrency As String = upSplit(0)
            Dim upDenominationString As String = upSplit(1)
            Console.WriteLine("currency " + upCurrency + " denominationString " + upDenominationString)

            'UnFormat the data to pass to the unit
            Dim upValue As Integer = CurrencyInfo.UnFormatDenomination(upCurrency, upDenominationString)
            Console.WriteLine("value " + upValue.ToString)

            Dim currencyCodeCaseArray() As Byte = System.Text.Encoding.ASCII.GetBytes(upCurrency)
            ' GetBytes yields four bytes in host order, and the reverse below makes them low byte
            ' first on big-endian hosts too.
            Dim valueInBytesArray() As Byte = BitConverter.GetBytes(upValue)

            If BitConverter.IsLittleEndian = False Then
                Array.Reverse(valueInBytesArray)
            End If

            'packet length is 9: 5 for value in ISO format, 3 for currency code, 1 for command
            Dim packetData(8) As Byte

            packetData(0) = 22

            packetData(1) = valueInBytesArray(0)                        'value in array format
            packetData(2) = valueInBytesArray(1)                        'value in array format
            packetData(3) = valueInBytesArray(2)                        'value in array format
            packetData(4) = valueInBytesArray(3)                        'value in array format
            ' Only the first three ASCII bytes of the code are copied, and a shorter code throws
            ' here, which is caught and logged.
            packetData(5) = currencyCodeCaseArray(0)
            packetData(6) = currencyCodeCaseArray(1)
            packetData(7) = currencyCodeCaseArray(2)

            Dim response As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = gDeviceSystem.AttachedDevice.Device.SendSSPCommand_ENCRYPT(SharedEnumsComs.SSP_COMMAND.SET_ROUTE, packetData)
            Dim setRouteResponse As SharedEnumsComs.SSP_COMMAND_RESPONSE = response.Key

            ' A non-OK status shows its name and exits before Close, so the dialog stays open.
            If Not setRouteResponse = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                MessageBox.Show(setRouteResponse.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Refreshes only the first matching open form, and does nothing if none is open.
            For Each running As RunTabFrmNew In Application.OpenForms().OfType(Of RunTabFrmNew)()
                If running.Name = "RunTabFrmNew" Then
                    running.UpdateNV4000Counters()
                    Exit For
                End If
            Next

        Catch ex As Exception
            LogException(ex, Nothing)
        End Try

        Close() 'close the dialog
    End Sub

    Private Sub SetRCRouteDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Clear removes the seed empty string, so the list ends up holding only channel
            ' entries.
            Dim tempMainList As New List(Of String)({""})
            tempMainList.Clear()
            With gDeviceSystem.AttachedDevice.Device.DeviceDataset
                Dim denomination As Integer = 0
                ' Channels 0 to HighestChannel-1 each add one entry, so two channels give two
                ' combo items.
                For i = 0 To .HighestChannel - 1
                    Dim currencySymbolForChan As String = .ChannelCodes(i)
                    denomination = .ChannelValues(i)
                    Dim denominationFormatted As String = CurrencyInfo.FormatDenomination(currencySymbolForChan, denomination)
                    Dim currencyAndNumericValueToDisplay As String = String.Format("{0} {1}", currencySymbolForChan, denominationFormatted)
                    tempMainList.Add(currencyAndNumericValueToDisplay)
                Next
            End With

            comboValues = New System.Collections.Generic.Dictionary(Of SharedEnumsComs.SSP_COMMAND, List(Of String))
            comboValues.Clear()
            comboValues.Add(CType(70, SharedEnumsComs.SSP_COMMAND), tempMainList)
            Dim tempList As List(Of String) = New List(Of String)

            'Get the Values from the Dictionary
            tempList = comboValues.Item(CType(70, SharedEnumsComs.SSP_COMMAND))

            cmbRCValue.Items.Clear()
            cmbRCValue.Items.AddRange(tempList.ToArray()) 'Populate the cmbBox with values selected
            ' With no channels, setting index 0 throws, which is logged, and the combo is left
            ' empty.
            cmbRCValue.SelectedIndex = 0

        Catch ex As Exception
            LogException(ex, Nothing)
        End Try
    End Sub
End Class
