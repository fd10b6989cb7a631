''' <summary>
''' Reads a note count from txtReplenish and rejects empty, blank or non-numeric input with a
''' message box. Valid input is sent as a two-byte, low-byte-first argument of the
''' REPLENISH_STORED_NOTES command through the attached device's encrypted send, and then the form
''' closes.
''' </summary>
Public Class ReplenishFrm

    Private Sub btnExecuteReplenishCommand_Click(sender As System.Object, e As System.EventArgs) Handles btnExecuteReplenishCommand.Click
        ' Because the count is an unsigned 16-bit value, TryParse also rejects negative numbers
        ' and anything above 65535.
        Dim replenishNotes As UInt16 = 0

        Dim sText As String = txtReplenish.Text

        'Check if the number of notes is empty
        If String.IsNullOrEmpty(sText) Then
            MessageBox.Show("Please enter a value", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        ElseIf String.IsNullOrWhiteSpace(sText) Then
            MessageBox.Show("Please enter a value", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        ElseIf Not UInt16.TryParse(sText, replenishNotes) Then
            MessageBox.Show("Please enter a valid number", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' For 300 notes (0x012C) the bytes are 0x2C then 0x01; the reversal on big-endian hosts
        ' keeps the low byte first.
        Dim tempArray As Byte() = BitConverter.GetBytes(replenishNotes)
        If Not BitConverter.IsLittleEndian Then Array.Reverse(tempArray)

        'Send the command
        Dim encryptedResult As ValueType = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.SendSSPCommand_ENCRYPT(SharedEnumsComs.SSP_COMMAND.REPLENISH_STORED_NOTES, tempArray)

        ' The boxed result is unboxed to its response code and data pair; the form closes whatever
        ' code comes back.
        Dim encryptedPair As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = CType(encryptedResult, KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()))
        Dim responseCode As SharedEnumsComs.SSP_COMMAND_RESPONSE = encryptedPair.Key

        Me.Close()
    End Sub


End Class
