' Backs a device options tab. It builds a channel-inhibit menu from a comma-separated channel
' list, and it sends options, keys, interface changes and card PINs to the device held in
' VMGlobals.gDeviceSystem. Outcomes reach the UI only through the e_ events raised by the private
' On helpers, and OnDeviceIncorrectReply always adds e_ReEnableButtons. Applying the tab starts in
' ChangeSelectedInterfaceAttemptReset, which calls SendOptionChanges and then, if needed,
' ChangeInterfaceKeyAndReset. That method calls ChangeInterface and ChangeESSPKey, resets the
' device and, in SSP, tests the connection and runs a key exchange. Fixed Thread.Sleep waits block
' the calling thread throughout.
Imports SSPDevice
Imports SSPValManagerLogic.ZALTARO_BLL
Imports SSPComs
Imports SharedUtils.Shared
Imports SharedEnumsComs
Imports DLLDevice
Imports ISOCurrency


Namespace ZALTARO_Interface
Public Class OptionsTabFunctions

    ''' <summary>
    ''' Creates a context menu strip dependant on the Channel Security String
    ''' </summary>
    Public Function CreateContextMenuStrip(ByVal value As String) As ContextMenuStrip
        ' The menu always has 16 items. Channels above HighestChannel are labelled "Not Used". A
        ' channel is ticked when a numeric token in value equals its number, so "2,5,x" ticks 2
        ' and 5, and "x" is skipped by IsNumeric.
        Dim mi As ToolStripMenuItem
        Dim ch As Integer
        Dim returnStr As String
        Dim chv As String
        Dim cc As String
        Dim cs As New ContextMenuStrip()
        Dim tmp As String = String.Copy(value)
        Dim td() As String = value.Split(","c)
        Dim chFound As Boolean
        For ch = 1 To 16
            ' ChannelCodes and ChannelValues are zero-based, hence ch - 1. The label is the
            ' currency code followed by the denomination formatted from the integer channel value.
            If ch <= VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel Then
                With VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset
                    cc = .ChannelCodes(ch - 1)
                    chv = CType(.ChannelValues(ch - 1), String)
                    returnStr = cc & ISOCurrency.CurrencyInfo.FormatDenomination(cc, CInt(chv))
                End With
            Else
                returnStr = "Not Used"
            End If
            mi = New ToolStripMenuItem(String.Format("Inhibit Channel {0} ({1})", ch, returnStr))
            mi.CheckOnClick = True
            chFound = False
            For Each chStr As String In td
                ' The comparison is numeric, so a token "2.0" also ticks channel 2.
                If (IsNumeric(chStr) = True) AndAlso (CDbl(chStr) = ch) Then
                    chFound = True
                    Exit For
                End If
            Next
            If chFound Then
                mi.Checked = True
                Dim ChannelStr As String = CType(ch, String)
                ' Only tokens whose text is exactly the channel number are removed, which shortens
                ' later scans; a token like "2.0" stays in td.
                td = td.Where(Function(channel) channel <> ChannelStr).ToArray()
            End If
            ' The channel number is kept in Tag so click handlers can identify the channel without
            ' parsing the caption.
            mi.Tag = ch
            cs.Items.Add(mi)
        Next
        Return cs
    End Function

    ''' <summary>
    ''' An OK reply and a reply with warning info both count as success. Any other reply reports the
    ''' command's GenericResponse rather than gioRsp.
    ''' </summary>
    Public Sub ReloadOptionsFromDevice()
        Dim gioRsp As SharedEnumsComs.SSP_COMMAND_RESPONSE
        gioRsp = VMGlobals.gDeviceSystem.AttachedDevice.Device.GetDeviceInfo()
        If gioRsp = SSP_COMMAND_RESPONSE.OK OrElse gioRsp = SharedEnumsComs.SSP_COMMAND_RESPONSE.SSP_RESPONSE_WITH_WARNING_INFO Then
            ReloadOptions()
        Else
            OnDeviceIncorrectReply(VMGlobals.gDeviceSystem.AttachedDevice.Device.SSPCommand.GenericResponse)
        End If
    End Sub

    ''' <summary>
    ''' The three keys are stored in NewKeys in order. If a setter throws, the exception is logged
    ''' and False is returned, but setters already called are not undone here.
    ''' </summary>
    Public Function SetDeviceKeys(ByVal defaultBNVKey As String, ByVal userBNVKey As String, ByVal desKey As String) As Boolean
        Try
            With VMGlobals.gDeviceSystem.AttachedDevice.Device.NewKeys
                .SetDefaultBNVKey(defaultBNVKey)
                .SetUserBNVKey(userBNVKey)
                .SetDESKey(desKey)
            End With
            Return True
        Catch ex As Exception
            ExceptionHandling.LogException(ex, SharedConstants.HOST_APP_LOCATION)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' The key is sent only after a 2 s wait. The local NewKeys copy is updated only on an OK
    ''' reply, followed by a further 2 s wait. No event is raised on failure.
    ''' </summary>
    Public Function ChangeESSPKey(ByRef device As DLLDevice.SSPDevice, ByVal UI_ESSPKey As String) As Boolean
        Dim eSSPKeySetSuccess As Boolean = False

        System.Threading.Thread.Sleep(2000)

        If device.SetESSPKey(UI_ESSPKey) = SSP_COMMAND_RESPONSE.OK Then
            device.NewKeys.SetSSPDeviceKey(UI_ESSPKey)
            eSSPKeySetSuccess = True
            System.Threading.Thread.Sleep(2000)
        End If
        Return eSSPKeySetSuccess
    End Function

    ''' <summary>
    ''' InterfaceOptions is sent as held by the device object. Only OK counts, so a warning reply
    ''' here is treated as failure. Exceptions are logged without raising events.
    ''' </summary>
    Public Function SendOptionChanges() As Boolean

        Try
            Dim giorsp As SharedEnumsComs.SSP_COMMAND_RESPONSE
            Dim device As DLLDevice.SSPDevice = VMGlobals.gDeviceSystem.AttachedDevice.Device
            Dim sendOptionsSuccessful As Boolean = False

            giorsp = device.SetOptionChanges(device.InterfaceOptions)

            If giorsp = SSP_COMMAND_RESPONSE.OK Then
                sendOptionsSuccessful = True
            Else
                OnDeviceIncorrectReply(device.SSPCommand.GenericResponse)
            End If
            device = Nothing
            Return sendOptionsSuccessful
        Catch ex2 As Exception
            ExceptionHandling.LogException(ex2, SharedConstants.HOST_APP_LOCATION)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' The result stays False unless changeSSPRequired is set and the key is accepted. For example,
    ''' a restart with the SSP interface and a passing connection test raises e_OptionSetSuccess but
    ''' returns False.
    ''' </summary>
    Public Function ChangeInterfaceKeyAndReset(ByVal UI_ESSPKey As String, ByVal newInterfaceName As String, ByVal doInterfaceChange As Boolean, ByVal changeSSPRequired As Boolean) As Boolean
        Dim sendOptionsSuccessful As Boolean = False
        Try
            Dim device As DLLDevice.SSPDevice = VMGlobals.gDeviceSystem.AttachedDevice.Device

            If doInterfaceChange = True Then
                ChangeInterface(newInterfaceName)
                System.Threading.Thread.Sleep(1000)

            End If
            If changeSSPRequired = True Then
                sendOptionsSuccessful = ChangeESSPKey(VMGlobals.gDeviceSystem.AttachedDevice.Device, UI_ESSPKey)
                If (doInterfaceChange = True) AndAlso (newInterfaceName <> "SSP") Then
                    MessageBox.Show("Important Warning:" & vbCrLf & vbCrLf _
                                    & "You have changed the Fixed eSSP Key of the device.", "eSSP Key Change", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            ' The reset runs whether or not the interface or key change succeeded. The 4 s wait
            ' gives the device time to restart before the connection is tested.
            device.ResetDevice()
            System.Threading.Thread.Sleep(4000)
            If doInterfaceChange = True Then
                If newInterfaceName <> "SSP" Then
                    ' Once the device leaves SSP, the host can no longer talk to it, so it is
                    ' reported as disconnected.
                    OnDisconnectedDevice()
                    ' This returns sendOptionsSuccessful, the result of the key change.
                    ' No e_ReEnableButtons is raised on this path.
                    Return sendOptionsSuccessful
                Else
                    ' If the connection test fails, the device reply is reported and the buttons
                    ' are re-enabled.
                    If device.TestConnection2 Then
                        ' After the reconnect succeeds, a key exchange runs before success is
                        ' reported.
                        device.DoDeviceKeyExchange()
                        OnOptionsSetSuccess()

                    Else
                        sendOptionsSuccessful = False
                        OnDeviceIncorrectReply(device.SSPCommand.GenericResponse)
                    End If
                End If
            Else
                ' This is the same reconnect sequence as the SSP branch, used when the interface
                ' was not changed.
                If device.TestConnection2 Then

                    device.DoDeviceKeyExchange()
                    OnOptionsSetSuccess()
                Else
                    sendOptionsSuccessful = False
                    OnDeviceIncorrectReply(device.SSPCommand.GenericResponse)
                End If


            End If

            device = Nothing
        Catch ex2 As Exception
            ' Exceptions here raise no events; only the logged exception and the False result are
            ' left.
            Console.Write("Exception " & ex2.ToString())
            sendOptionsSuccessful = False
            ExceptionHandling.LogException(ex2, SharedConstants.HOST_APP_LOCATION)
        End Try
        Return sendOptionsSuccessful

    End Function

    ''' <summary>
    ''' Applies the options tab: the options and ccTalk keys are written (SendOptionChanges); then, with
    ''' restart or a changed eSSP key, the device takes the interface ticked on the tab (with
    ''' restart), the new key, is reset and, in SSP, reconnected (ChangeInterfaceKeyAndReset).
    ''' </summary>
    Public Sub ChangeSelectedInterfaceAttemptReset(ByVal interfaceName As String, ByVal restart As Boolean, Optional ByVal eSSPKey As String = Nothing)
        If Not SendOptionChanges() Then Return
        ' A Nothing key means none was supplied. Dashes in the stored key are ignored, so a stored
        ' "AB-CD" matches "ABCD" and counts as unchanged.
        Dim keyChanged As Boolean = eSSPKey IsNot Nothing AndAlso eSSPKey <> VMGlobals.gDeviceSystem.AttachedDevice.Device.NewKeys.GetSSPDeviceKey().Replace("-", "")
        If restart OrElse keyChanged Then
            ' e_eSSPKeySetSuccess is raised only if ChangeInterfaceKeyAndReset returns True, which
            ' requires keyChanged.
            If ChangeInterfaceKeyAndReset(eSSPKey, interfaceName, restart, keyChanged) Then OneSSPKeySetSuccess()
        Else
            OnOptionsSetSuccess()
        End If
    End Sub

    Private _lastInterfaceName As String
    ''' <summary>
    ''' On OK with a non-SSP interface, the user is told about the restart and IsInSSP is cleared;
    ''' switching to SSP shows nothing. On failure, generr itself is reported, not GenericResponse.
    ''' </summary>
    Public Sub ChangeInterface(ByVal newInterfaceName As String)

        Dim generr As SharedEnumsComs.SSP_COMMAND_RESPONSE
        generr = VMGlobals.gDeviceSystem.AttachedDevice.Device.SetInterface(newInterfaceName)

        If generr = SSP_COMMAND_RESPONSE.OK Then
            If newInterfaceName <> "SSP" Then
                MessageBox.Show(String.Format("Options set successfully and validator interface changed. Device will restart in {0}.", newInterfaceName), _
                                "Interface Changed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                VMGlobals.gDeviceSystem.AttachedDevice.IsInSSP = False
            End If


        Else
            OnDeviceIncorrectReply(generr)
        End If

    End Sub

    ''' <summary>
    ''' e_ReEnableButtons is always raised at the end, so on failure it fires twice because
    ''' OnDeviceIncorrectReply raises it too.
    ''' </summary>
    Public Sub SendCardPin(ByVal cardPin As String)
        If VMGlobals.gDeviceSystem.AttachedDevice.Device.SetCardPinKey(cardPin) = SSP_COMMAND_RESPONSE.OK Then
            OnCardPinSetSuccess()
        Else
            OnDeviceIncorrectReply(VMGlobals.gDeviceSystem.AttachedDevice.Device.SSPCommand.GenericResponse)
        End If
        RaiseEvent e_ReEnableButtons()
    End Sub

    Public Sub ReloadOptions()
        RaiseEvent e_ReloadOptions()
    End Sub

    Private Sub OnOptionsSetSuccess()
        RaiseEvent e_OptionSetSuccess()
        RaiseEvent e_ReEnableButtons()
    End Sub

    Private Sub OnPortError()
        RaiseEvent e_PortError()
        RaiseEvent e_ReEnableButtons()
    End Sub

    ''' <summary>
    ''' Unlike the failure helpers, this helper does not raise e_ReEnableButtons.
    ''' </summary>
    Private Sub OnDisconnectedDevice()
        RaiseEvent e_DisconnectEvent(VMGlobals.gDeviceSystem.AttachedDevice)

    End Sub

    Private Sub OnResetNOK()
        RaiseEvent e_ResetNotOK()
    End Sub

    Private Sub OnDeviceIncorrectReply(ByVal replyReceived As SharedEnumsComs.SSP_COMMAND_RESPONSE)
        RaiseEvent e_IncorrectDeviceReply(replyReceived)
        RaiseEvent e_ReEnableButtons()
    End Sub

    Private Sub OnCardPinSetSuccess()
        RaiseEvent e_CardPinSetSuccess()
    End Sub

    Private Sub OneSSPKeySetSuccess()
        RaiseEvent e_eSSPKeySetSuccess()
    End Sub

    Private Sub OnccTDESKeySet()
        RaiseEvent e_ccTDESKeySetSuccess()
    End Sub

    Private Sub OnccTBNVKeySet()
        RaiseEvent e_ccTBNVKeySetSuccess()
    End Sub

    Private Sub OnInvalidKeyFormat()
        RaiseEvent e_InvalidKeyFormat()
    End Sub

    Private Sub OnESSPReset()
        RaiseEvent e_ESSPReset()
    End Sub

    Private Sub OnTrustedModeRequired()
        RaiseEvent e_TrustedModeRequired()
    End Sub


    Public Sub OnFailedToReseteSSPKey()
        RaiseEvent e_FailedToReseteSSPKey()
    End Sub
    Private Sub OnCC1SettingsFailed()
        RaiseEvent e_CC1SettingsFailed()
    End Sub


    ''' <summary>
    ''' RaiseEvent calls handlers synchronously on the raising thread, so UI handlers run inside
    ''' these device calls, between the sleeps.
    ''' </summary>
    Public Event e_DisconnectEvent(ByVal device As AttachedSSPDevice)
    Public Event e_ReEnableButtons()
    Public Event e_ReloadOptions()
    Public Event e_FailedToReloadOptions()
    Public Event e_FailedToReseteSSPKey()
    Public Event e_TrustedModeRequired()
    Public Event e_ResetNotOK()
    Public Event e_PortError()
    Public Event e_OptionSetSuccess()
    Public Event e_CardPinSetSuccess()
    Public Event e_eSSPKeySetSuccess()
    Public Event e_ccTBNVKeySetSuccess()
    Public Event e_ccTDESKeySetSuccess()
    Public Event e_InvalidKeyFormat()
    Public Event e_IncorrectDeviceReply(ByVal replyReceived As SharedEnumsComs.SSP_COMMAND_RESPONSE)
    Public Event e_ESSPReset()
    Public Event e_CC1SettingsFailed()
End Class
End Namespace
