' A Windows Forms dialog that reads the device's current twin mode with an SSP expansion command,
' lists four fixed modes in a grid with the current one selected, and writes the chosen mode back.
' When the form is shown, GetTwinModeList calls GetTwinMode and stores the result in _twinMode,
' and a result of -1 closes the form. Both the initial load and the grid's MouseUp handler compare
' the selected row's index text with _twinMode, so Set is enabled only when a different mode is
' picked. A successful set returns DialogResult.OK and closes the dialog.
Imports SharedEnumsComs
Imports DLLDevice
Imports MELMELINComms
Imports System.Windows.Forms
Imports SSPValManager.ZALTARO_Interface

Public Class SetTwinMode
    ''' <summary>
    ''' Holds the mode read when the form was shown, or -1 if the read failed, and serves as the
    ''' reference for enabling Set.
    ''' </summary>
    Dim _twinMode As Integer
    ''' <summary>
    ''' Get the SCS mode of operation.  Returns -1 if failed
    ''' </summary>
    Private Function GetTwinMode() As Integer
        ' The two-byte payload carries length 5 and command 136. The first byte of the reply is
        ' returned as the mode, and a non-OK reply or any exception shows a message and yields -1.
        Dim outBuf(1) As Byte

        Try
            '   Setup command
            outBuf(0) = 5   '   data length
            outBuf(1) = 136   '   command

            Dim mycmnd As DLLDevice.DeviceCMD

            mycmnd = VMGlobals.gDeviceSystem.AttachedDevice.Device

            Dim response As Generic.KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())
            response = mycmnd.SendSSPCommand(SSP_COMMAND.EXPANSION, outBuf)

            '   Check device received command OK
            If (response.Key = SSP_COMMAND_RESPONSE.OK) Then
                System.Console.WriteLine("Get Twin Mode Successful")
            Else
                System.Console.WriteLine("Could not Get Twin Mode " & "")
                MessageBox.Show("Could not Get Twin Mode " & "", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return -1
            End If
            'Pass back value
            Return response.Value(0)
        Catch ex As Exception
            MessageBox.Show("Could not get Twin Mode " & ex.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Console.WriteLine("Could not get Twin Mode " & ex.ToString() & vbNewLine)
        End Try

        Return -1

    End Function
    Private Sub GetTwinModeList()

        ' A failed read closes the form before any rows are added.
        _twinMode = GetTwinMode()
        If _twinMode = -1 Then
            Close()
            Exit Sub
        End If

        datagridviewTwinMode.Rows.Clear()


        Dim twinModeType(3) As String

        Try

            twinModeType(0) = "Smart Coin System Mode"
            twinModeType(1) = "Twin Smart Coin System Mode"
            twinModeType(2) = "Single Twin Mode"
            twinModeType(3) = "Balanced Twin Mode"

            ' Column 0 holds the index as text ("0" to "3"). The Set handler sends this value, and
            ' both comparisons test it against _twinMode.
            For i = 0 To 3
                Dim row = New DataGridViewRow()

                row.Cells.Add(New DataGridViewTextBoxCell() With {.Value = i.ToString()})
                row.Cells.Add(New DataGridViewTextBoxCell() With {.Value = "  " & twinModeType(i)})
                
                datagridviewTwinMode.Rows.Add(row)
            Next

            If _twinMode = -1 Then
                Close()
            End If

            If datagridviewTwinMode.Rows.Count > 0 Then
                ' The row index equals the mode number, so a reply of 2 selects "Single Twin
                ' Mode". A reply above 3 is out of range, throws, and is reported by the Catch
                ' below.
                datagridviewTwinMode.Rows(_twinMode).Selected = True
                Dim imode As String
                imode = datagridviewTwinMode.SelectedRows(0).Cells(0).Value
                Console.WriteLine("imode " & imode.ToString & vbNewLine)
                ' The selected row here is the current mode, so this comparison matches and Set
                ' starts disabled.
                If _twinMode.ToString.Equals(imode, StringComparison.OrdinalIgnoreCase) Then
                    btnSet.Enabled = False
                Else
                    btnSet.Enabled = True
                End If


            End If

        Catch ex As Exception
            MessageBox.Show("Could not set Twin Mode " & ex.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Console.WriteLine("Could not set Twin Mode " & ex.ToString() & vbNewLine)
        End Try
    End Sub

    ''' <summary>
    ''' Set the SCS mode of operation.
    ''' </summary>
    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click

        ' The three-byte payload is length 5, command 135, then the selected mode number in byte
        ' 2.
        Dim outBuf(2) As Byte

        Try
            If datagridviewTwinMode.SelectedRows.Count > 0 Then
                ' The cell holds a string such as "3", which VB's implicit conversion turns into
                ' the byte 3.
                outBuf(2) = datagridviewTwinMode.SelectedRows(0).Cells(0).Value
            Else
                MessageBox.Show("Please Select an Option", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            'Setup Command

            outBuf(0) = 5   '   length
            outBuf(1) = 135   '   command

            Dim mycmnd As DLLDevice.DeviceCMD

            mycmnd = VMGlobals.gDeviceSystem.AttachedDevice.Device

            Dim response As Generic.KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())
            response = mycmnd.SendSSPCommand(SSP_COMMAND.EXPANSION, outBuf)

            '   Check device received command OK
            If (response.Key = SSP_COMMAND_RESPONSE.OK) Then

                System.Console.WriteLine("Twin Mode Set Successfully")
                ' Only a successful set returns OK to the caller. Cancel and failed sends leave
                ' DialogResult unset here.
                DialogResult = DialogResult.OK
                Me.Close()
            Else
                System.Console.WriteLine("Could not Set Twin Mode")
                MessageBox.Show("Could not Set Twin Mode", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not set Twin Mode " & ex.Message(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Console.WriteLine("Could not set Twin Mode " & ex.Message() & vbNewLine)

        End Try


    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub SetTwinMode_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Loading on Shown means the dialog is already visible when the device is queried, and a
        ' failed read closes it.
        GetTwinModeList()
    End Sub


    ''' <summary>
    ''' Re-evaluates Set after each mouse release on the grid, enabling it only when the selected
    ''' row differs from the mode read from the device.
    ''' </summary>
    Private Sub datagridviewTwinMode_MouseUp(sender As Object, e As MouseEventArgs) Handles datagridviewTwinMode.MouseUp
        If datagridviewTwinMode.Rows.Count > 0 Then
            If datagridviewTwinMode.SelectedRows.Count > 0 Then
                Dim imode As String
                imode = datagridviewTwinMode.SelectedRows(0).Cells(0).Value
                Console.WriteLine("imode " & imode.ToString & vbNewLine)
                If _twinMode.ToString.Equals(imode, StringComparison.OrdinalIgnoreCase) Then
                    btnSet.Enabled = False
                Else
                    btnSet.Enabled = True
                End If
            End If
        End If
    End Sub
End Class
