' Checks the level typed into the dialog, sends it to the attached device as a
' SET_DENOMINATION_LEVEL command over the encrypted SSP call, then refreshes the counters on the
' open run form. An exception is logged and the dialog still closes.
Imports SharedEnumsComs

Public Class SetRCLevelDialog

    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click

        Try

            Dim newRCLevel As UShort = 0
            Dim newRCLevelString As String = txtRCLevel.Text

            ' Each failed check shows a message and returns, leaving the dialog open for another
            ' try.
            If String.IsNullOrEmpty(newRCLevelString) Or String.IsNullOrWhiteSpace(newRCLevelString) Then
                MessageBox.Show("Please enter a number between 1 and 300", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else : If Not UShort.TryParse(newRCLevelString, newRCLevel) Then
                    MessageBox.Show("Invalid value. Please enter a number between 1 and 300", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else : If newRCLevel = 0 Then
                        MessageBox.Show("Please enter a number between 1 and 300", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    Else : If newRCLevel > 300 Then
                            MessageBox.Show("Maximum value is 300", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            Dim DeviceLib As DLLDevice.SSPDevice = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
            Dim sspCommand As SharedEnumsComs.SSP_COMMAND = SharedEnumsComs.SSP_COMMAND.SET_DENOMINATION_LEVEL
            ' Upper bound 2 makes three bytes, and the third stays zero.
            Dim comData() As Byte = New Byte(2) {}
            Dim lvlBytes As Byte() = BitConverter.GetBytes(newRCLevel)
            ' Reversing on big-endian machines keeps the low byte first, so 300 (&H012C) becomes
            ' &H2C, &H01.
            If BitConverter.IsLittleEndian = False Then Array.Reverse(lvlBytes)
            comData(0) = lvlBytes(0)
            comData(1) = lvlBytes(1)
            Dim response As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = DeviceLib.SendSSPCommand_ENCRYPT(sspCommand, comData)
            Dim commandResponse = response.Key
            ' A response other than OK shows its name and returns without closing the dialog or
            ' refreshing counters.
            If commandResponse <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                MessageBox.Show(commandResponse.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            DeviceLib = Nothing

            ' Only the first open RunTabFrmNew whose Name is "RunTabFrmNew" is refreshed.
            For Each openForm As RunTabFrmNew In Application.OpenForms.OfType(Of RunTabFrmNew)
                If openForm.Name.ToString = "RunTabFrmNew" Then
                    openForm.UpdateNV4000Counters()
                    Exit For
                End If
            Next

        Catch ex As Exception
            ' After logging, control falls through to Close.
            SharedUtils.Shared.ExceptionHandling.LogException(ex, Nothing)
        End Try

        Me.Close()

    End Sub

End Class
