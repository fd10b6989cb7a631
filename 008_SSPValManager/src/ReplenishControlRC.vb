' Reads a note count from a text box, checks that it fits an unsigned 16-bit number, and sends it
' low byte first as the parameter of an encrypted replenish-stored-notes command to the attached
' device. On an OK response it notifies the first open RunTabFrmNew named "RunTabFrmNew".
' EnableReplenish and ShowControl first move onto the UI thread before changing controls.
Imports System.Linq
Imports System.Windows.Forms
Imports SharedEnumsComs
Imports SSPValManager.ZALTARO_Interface

Public Class ReplenishControlRC
    Implements IRunTabReplenishControlRC

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub btnExecuteReplenishCommand_Click(sender As Object, e As EventArgs) Handles btnExecuteReplenishCommand.Click

        Dim noteCount As UShort
        Dim value As String = txtReplenish.Text

        ' check value is not null, where value is a String
        If String.IsNullOrEmpty(value) Then
            MessageBox.Show("Please enter a value", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' check value is not whitespace, empty, or null
        If String.IsNullOrWhiteSpace(value) Then
            MessageBox.Show("Please enter a value", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' check if value is an integer
        If Not UInt16.TryParse(value, noteCount) Then
            MessageBox.Show("Please enter a valid number", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' A UShort gives two bytes; for example, 300 gives 2C 01 on a little-endian host.
        Dim parameters() As Byte = BitConverter.GetBytes(noteCount)

        If Not BitConverter.IsLittleEndian Then
            'convert from big to little endian
            Array.Reverse(parameters)
        End If

        Dim response As KeyValuePair(Of SSP_COMMAND_RESPONSE, Byte()) = VMGlobals.gDeviceSystem.AttachedDevice.Device.SendSSPCommand_ENCRYPT(SharedEnumsComs.SSP_COMMAND.REPLENISH_STORED_NOTES, parameters)

        ' Any response other than OK is dropped without a message.
        Select Case response.Key

            Case SSP_COMMAND_RESPONSE.OK

                For Each frm As RunTabFrmNew In Application.OpenForms.OfType(Of RunTabFrmNew)()

                    If frm.Name.ToString.Equals("RunTabFrmNew") Then

                        frm.CallReplenishButtonClicked(True)
                        Exit For

                    End If

                Next

        End Select

    End Sub

    Public Sub EnableReplenish(ByVal enable As Boolean) Implements IRunTabReplenishControlRC.EnableReplenish

        If Me.InvokeRequired Then

            ' Invoke reruns this method on the UI thread, and Exit Sub ends the call made from the
            ' other thread.
            Me.Invoke(Sub()
                          EnableReplenish(enable)
                      End Sub)
            Exit Sub

        End If


        ' Only the children of the group box's first child are switched, not the group box's
        ' direct children.
        For Each cntrl As Control In grpPayoutControls.Controls(0).Controls

            cntrl.Enabled = enable

            Console.WriteLine(String.Format("cntrl.Enabled {0}", cntrl.Enabled))

        Next

    End Sub

    Public Sub ShowControl(ByVal visible As Boolean) Implements IRunTabReplenishControlRC.ShowControl

        If Me.InvokeRequired Then

            Me.Invoke(Sub()
                          ShowControl(visible)
                      End Sub)

            Exit Sub
        End If

        Me.Visible = visible

    End Sub

End Class
