' Offers extra replenishment cassette commands: setting replenish mode by resetting the validator
' and checking that it comes back as the same device, and opening the route and level dialogs. The
' replenish handler resets the device, waits, tests the connection, re-reads device info and
' compares the serial number, type and code captured beforehand. Any failure shows an error and
' stops before the counters in RunTabFrmNew are refreshed. The three public methods let the caller
' enable or disable each button.
Imports System.Threading
Imports DLLDevice
Imports SharedEnumsComs

Public Class MoreRcCommandsDialog


    Private Sub btnSetRCMode_Replenish_Click(sender As Object, e As EventArgs) Handles btnSetRCMode_Replenish.Click
        MessageBox.Show("Please wait for your device to restart", "RESETTING VALIDATOR", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Dim attachedDevice As DLLDevice.SSPDevice = CType(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device, DLLDevice.SSPDevice)

        Dim resetResult As SSP_COMMAND_RESPONSE = Nothing
        ' Any response other than OK is shown by name and ends the handler before the wait.
        resetResult = CType(attachedDevice.SendSSPCommand(SSP_COMMAND.RESET), KeyValuePair(Of SSP_COMMAND_RESPONSE, Byte())).Key
        Select Case resetResult
            Case SSP_COMMAND_RESPONSE.OK
            Case Else
                MessageBox.Show(resetResult.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
        End Select

        ' Waits 30 seconds on the calling thread to give the device time to restart before it is
        ' polled.
        Thread.Sleep(30000)

        If attachedDevice.TestConnection2 = True Then
            ' The identity is read before GetDeviceInfo so that IsSameDeviceAttached can compare
            ' it with the values present afterwards.
            Dim serialNumberKnownGood As UInt32 = attachedDevice.SerialNumber
            Dim deviceTypeKnownGood As String = attachedDevice.DeviceType
            Dim deviceCodeKnownGood As SharedEnums.DEVICE_CODE = attachedDevice.DeviceCode
            If attachedDevice.GetDeviceInfo = SSP_COMMAND_RESPONSE.OK Then
                If IsSameDeviceAttached(serialNumberKnownGood, deviceTypeKnownGood, deviceCodeKnownGood) Then
                    MessageBox.Show("Replenishment Cassette Mode set to Replenish", "SUCCESS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Device detected after reset did not match previously connected device. Please reconnect your validator", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                MessageBox.Show("Could not re-gather device info after restart. Please reconnect your validator", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Else
            MessageBox.Show("Test Connection failed after restart. Please reconnect your validator", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        attachedDevice = Nothing

        ' Only reached when every check passed; refreshes the counters on the first RunTabFrmNew
        ' found.
        For Each frm As RunTabFrmNew In Application.OpenForms.OfType(Of RunTabFrmNew)()
            If frm.Name.ToString = "RunTabFrmNew" Then
                frm.UpdateNV4000Counters()
                Exit For
            End If
        Next
        Me.Close()
    End Sub

    Private Sub btnSet_RC_Route_Click(sender As Object, e As EventArgs) Handles btnSet_RC_Route.Click
        ' This dialog is closed before the route dialog opens modally with it as owner.
        Me.Close()
        Dim dlg As New SetRCRouteDialog
        dlg.ShowDialog(Me)
    End Sub

    Private Function IsSameDeviceAttached(knownSerial As UInt32, knownType As String, knownCode As SharedEnums.DEVICE_CODE) As Boolean
        Dim result As Boolean = True
        Dim dev As DLLDevice.SSPDevice = CType(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device, DLLDevice.SSPDevice)

        ' All three values must match for True; VB's And evaluates every operand, and a mismatch
        ' in any one of them clears the result.
        If knownSerial = dev.SerialNumber And
           knownType = dev.DeviceType And
           knownCode = dev.DeviceCode Then
        Else
            result = False
        End If

        dev = Nothing
        Return result
    End Function

    Private Sub btnSet_RC_Level_Click(sender As Object, e As EventArgs) Handles btnSet_RC_Level.Click
        Me.Close()
        Dim dlg As New SetRCLevelDialog
        dlg.ShowDialog(Me)
    End Sub

    Public Sub Enable_Set_Replenish_Button(enable As Boolean)
        btnSetRCMode_Replenish.Enabled = enable
    End Sub

    Public Sub Enable_RC_Set_Route_Button(enable As Boolean)
        btnSet_RC_Route.Enabled = enable
    End Sub

    Public Sub Enable_RC_Set_Level_Button(enable As Boolean)
        btnSet_RC_Level.Enabled = enable
    End Sub
End Class
