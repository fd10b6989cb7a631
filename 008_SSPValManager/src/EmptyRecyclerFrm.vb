' Lets the operator pick one recycler, all recyclers or the replenishment cassette to empty, and
' sends one encrypted empty command to the attached device. The load handler adapts the options to
' whether a replenishment cassette is connected. The empty button turns the chosen option into a
' command byte and closes the form, while cancel first notifies the open RunTabFrmNew and then
' closes.
Imports DLLDevice
Imports SharedEnumsComs

Public Class EmptyRecyclerFrm
    ''' <summary>
    ''' Command payload for the empty command; only its first byte is set, by btnEmpty_Click.
    ''' </summary>
    Private btyeCommand(1) As Byte
    Private conveyorByteArray(1) As Byte

    Private Sub EmptyRecyclerFrm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.isRCConnected Then
            rdoEmptyRC.Enabled = True
            rdoEmptyRC.Visible = True
            rdoEmptyAll.Text = "All Recyclers (Excluding Replenishment Cassette)"
        Else
            rdoEmptyRC.Enabled = False
            rdoEmptyRC.Visible = False
            rdoEmptyAll.Text = "All"
        End If
    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Only the first open RunTabFrmNew with this name is told that the dialog was cancelled.
        For Each form As RunTabFrmNew In Application.OpenForms.OfType(Of RunTabFrmNew)()
            If form.Name.ToString = "RunTabFrmNew" Then
                form.CallEmptyButtonClicked(False)
                Exit For
            End If
        Next
        Me.Close()
    End Sub

    Private Sub btnEmpty_Click(sender As Object, e As EventArgs) Handles btnEmpty.Click
        ' If no option is checked, the first byte keeps its last value, which is zero before any
        ' choice.
        If rdoEmptyAll.Checked Then
            btyeCommand(0) = &H0
        ElseIf rdoEmptyRecycler1.Checked Then
            btyeCommand(0) = &H11
        ElseIf rdoEmptyRecycler2.Checked Then
            btyeCommand(0) = &H12
        ElseIf rdoEmptyRecycler3.Checked Then
            btyeCommand(0) = &H13
        ElseIf rdoEmptyRecycler4.Checked Then
            btyeCommand(0) = &H14
        ElseIf rdoEmptyRC.Checked Then
            btyeCommand(0) = &H16
        End If

        Dim result As KeyValuePair(Of SSP_COMMAND_RESPONSE, Byte()) = CType(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.SendSSPCommand_ENCRYPT(SSP_COMMAND.EMPTY_ALL, btyeCommand), KeyValuePair(Of SSP_COMMAND_RESPONSE, Byte()))
        Dim response As SSP_COMMAND_RESPONSE = result.Key
        Me.Close()
    End Sub

End Class
