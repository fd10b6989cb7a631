Imports SSPValManagerLogic

Public Class OptionsTabFunctions
    ''' <summary>
    ''' Always builds 16 checkable items, one per channel. The value is a comma-separated list of
    ''' inhibited channel numbers. Example: "2,5" with HighestChannel 4 checks items 2 and 5, and
    ''' item 5 reads "Not Used" yet stays checked.
    ''' </summary>
    Public Function CreateContextMenuStrip(ByVal value As String) As ContextMenuStrip

        Dim DisabledChannelStr As String
        Dim CM_denom As Integer

        Dim cm As New ContextMenuStrip


        Dim ChannelValueStr() As String = value.Split(","c)

        For CM_denom = 1 To 16
            If CM_denom <= gDeviceSystem.AttachedDevice.SSPDevice.DeviceDataset.HighestChannel Then
                ' The channel arrays are zero-based, so channel 1 reads index 0.
                Dim channelToUse = (CM_denom - 1)
                With gDeviceSystem.AttachedDevice.SSPDevice.DeviceDataset

                    Dim currentCoverted = .ChannelCodes(channelToUse)
                    Dim currentValue As String = .ChannelValues(channelToUse)
                    Dim fvalue As String = ISOCurrency.CurrencyInfo.FormatDenomination(currentCoverted, currentValue)

                    DisabledChannelStr = currentCoverted & fvalue
                End With
            Else
                DisabledChannelStr = "Not Used"
            End If

            Dim item As New ToolStripMenuItem(String.Format("Inhibit Channel {0} ({1})", CM_denom, DisabledChannelStr))
            item.CheckOnClick = True

            Dim itemFound As Integer = 0
            For Each denom In ChannelValueStr
                ' Only numeric entries are compared, so a blank or malformed entry never checks an
                ' item and an empty value leaves all items unchecked.
                If (IsNumeric(denom) AndAlso denom = CM_denom) Then
                    ' -1 reads as True in the If test below; any nonzero value would do.
                    itemFound = -1
                    Exit For
                End If
            Next

            If (itemFound) Then
                item.Checked = True
                Dim chan As String = CStr(CM_denom)
                ' Removes every exact match, so a repeated number such as "3,3" is consumed at
                ' once and later passes search fewer entries.
                ChannelValueStr = ChannelValueStr.Where(Function(s) s <> chan).ToArray
            End If

            ' The Tag carries the 1-based channel number, not the array index.
            item.Tag = CM_denom
            cm.Items.Add(item)

        Next CM_denom

        Return cm

    End Function

    Public Sub ReloadOptionsFromDevice()

        gDeviceSystem.AttachedDevice.SSPDevice.GetDeviceInfo()
        ' Only the setup reply decides the outcome; the GetDeviceInfo result is not checked.
        If (gDeviceSystem.AttachedDevice.SSPDevice.GetDeviceSetup() = SSP_COMMAND_RESPONSE.OK) Then
            ReloadOptions()
        Else
            OnDeviceIncorrectReply(gDeviceSystem.AttachedDevice.SSPDevice.SspCommand.GenericResponse)
        End If

    End Sub

    Public Sub SetDeviceKeys(defaultBNVKey As String, userBNVKey As String, desKey As String)

        Dim keys = gDeviceSystem.AttachedDevice.SSPDevice.Keys

        keys.SetDefaultBNVKey(defaultBNVKey)
        keys.SetUserBNVKey(userBNVKey)
        keys.SetDESKey(desKey)

    End Sub

    Public Sub SendOptions(setLastInterface As Boolean, doInterfaceChange As Boolean)

        With gDeviceSystem.AttachedDevice.SSPDevice

            'perform setup request command
            If doInterfaceChange AndAlso setLastInterface AndAlso Not CommonMethods.IsCoinHopper(.DeviceCode) Then .SetLastInterface(LastInterfaceName)

            ' This runs after the optional SetLastInterface, which coin hoppers never receive.
            AttachedSSPDevice.GetInterfaces(gDeviceSystem.AttachedDevice.SSPDevice)

            If .SetOptionChanges(.InterfaceOptions) = SSP_COMMAND_RESPONSE.OK Then
                If doInterfaceChange Then
                    ' ChangeInterface reports its own failures. The reset and reconnect below run
                    ' whatever happens inside it.
                    ChangeInterface()
                    System.Threading.Thread.Sleep(1000)
                End If

                .ResetDevice()
                ' A fixed wait blocks the calling thread while the device restarts: 4 seconds, or
                ' 5 with an interface change.
                System.Threading.Thread.Sleep(4000)
                ' Cleared before TestConnection. Keys are exchanged again only once the device
                ' answers.
                .SspCommand.ESSPCommand = False
                If .TestConnection() Then
                    .DoDeviceKeyExchange()
                    OnOptionsSetSuccess()
                Else
                    ' Unlike the other failure paths, this does not raise e_ReEnableButtons.
                    OnDisconnectedDevice()
                End If
            Else
                OnDeviceIncorrectReply(.SspCommand.GenericResponse)
            End If
        End With

    End Sub

    Public Sub SendOptions2(setLastInterface As Boolean, doInterfaceChange As Boolean, bzls As Bezels)

        With gDeviceSystem.AttachedDevice.SSPDevice

            'perform setup request command
            If doInterfaceChange AndAlso setLastInterface AndAlso Not CommonMethods.IsCoinHopper(.DeviceCode) Then .SetLastInterface(LastInterfaceName)

            AttachedSSPDevice.GetInterfaces(gDeviceSystem.AttachedDevice.SSPDevice)

            If .SetOptionChanges(.InterfaceOptions) = SSP_COMMAND_RESPONSE.OK Then
                If doInterfaceChange Then
                    ChangeInterface()
                    System.Threading.Thread.Sleep(1000)
                End If

                .ResetDevice()
                System.Threading.Thread.Sleep(4000)

                .SspCommand.ESSPCommand = False

                If .TestConnection() Then
                    .DoDeviceKeyExchange()
                    OnOptionsSetSuccess()
                Else
                    OnDisconnectedDevice()
                End If

            Else
                OnDeviceIncorrectReply(.SspCommand.GenericResponse)
            End If
        End With
        ' Bezels are sent after both the success and the failure paths, whenever the device has a
        ' bezel.
        If CommonMethods.HasBezel(gDeviceSystem.AttachedDevice) Then
            Threading.Thread.Sleep(50)
            Bezels.SetBezelsOnDevice(bzls)
        End If

        ' Cleared on every path, including a rejected option change.
        threadRunning = False

    End Sub

    Private Sub ChangeInterface()
        Dim interFaceOK As SSP_COMMAND_RESPONSE
        With gDeviceSystem.AttachedDevice.SSPDevice

            interFaceOK = SSP_COMMAND_RESPONSE.OK

            ' For these three device codes no change-on-restart request is sent, and
            ' SetLastInterface success is judged against response value 1 instead of
            ' SSP_RESPONSE_OK.
            If .DeviceCode = DEVICE_CODE.SSP_ID_UNIT_TYPE_NV10USB OrElse .DeviceCode = DEVICE_CODE.SSP_ID_UNIT_TYPE_NV10USBPLUS2 OrElse .DeviceCode = DEVICE_CODE.SSP_ID_UNIT_TYPE_NV200 Then
                interFaceOK = CType(1, SSP_COMMAND_RESPONSE)
            Else
                ' The reply to &HAA is not checked; only the &H55 request can abort the change.
                .SetInterfaceChangeOnRestart(&HAA) 'use the device limits on device protocol

                If .SetInterfaceChangeOnRestart(&H55) <> SSP_COMMAND_RESPONSE.OK Then 'Set the interface change request with no requested channels
                    OnDeviceIncorrectReply(gDeviceSystem.AttachedDevice.SSPDevice.SspCommand.GenericResponse)
                    Exit Sub
                End If
            End If
            'send the interface
            If .SetLastInterface(LastInterfaceName) = interFaceOK Then
                'interface has been set so show message
                gDeviceSystem.AttachedDevice.IsInSSP = False
                ' This box is modal, so the caller's reset waits until it is dismissed.
                MessageBox.Show(String.Format("Options set successfully and validator interface changed. Device will restart in {0}.", LastInterfaceName), "Interface Changed", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                OnDeviceIncorrectReply(gDeviceSystem.AttachedDevice.SSPDevice.SspCommand.GenericResponse)
            End If

        End With

    End Sub

    Public Sub SendCardPin(ByVal cardPin As String)

        If gDeviceSystem.AttachedDevice.SSPDevice.SetCardPinKey(cardPin) = SSP_COMMAND_RESPONSE.OK Then
            OnCardPinSetSuccess()
        Else
            OnDeviceIncorrectReply(gDeviceSystem.AttachedDevice.SSPDevice.SspCommand.GenericResponse)
        End If

        ' On failure OnDeviceIncorrectReply has already raised this, so listeners receive it
        ' twice.
        RaiseEvent e_ReEnableButtons()

    End Sub

    Public Sub ReloadOptions()
        'raise event to re-load options
        RaiseEvent e_ReloadOptions()
    End Sub

    Private Sub OnOptionsSetSuccess()
        'raise event to show success sign
        RaiseEvent e_OptionSetSuccess()

        RaiseEvent e_ReEnableButtons()
    End Sub

    Private Sub OnPortError()
        RaiseEvent e_PortError()

        RaiseEvent e_ReEnableButtons()
    End Sub

    Private Sub OnDisconnectedDevice()
        RaiseEvent e_DisconnectEvent(gDeviceSystem.AttachedDevice)
    End Sub

    Private Sub OnResetNOK()
        RaiseEvent e_ResetNotOK()
    End Sub

    Private Sub OnDeviceIncorrectReply(ByVal replyReceived As SSP_COMMAND_RESPONSE)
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
    ''' Get/set the last interface name to set on restart
    ''' </summary>
    ''' <value>Interface name to set</value>
    ''' <returns>Saved interface name</returns>
    Public Property LastInterfaceName As String

    ''' <summary>
    ''' Raised when a device has disconnected
    ''' </summary>
    ''' <param name="device">The disconnected device</param>
    Public Event e_DisconnectEvent(ByVal device As AttachedSSPDevice)

    ''' <summary>
    ''' Raised when the buttons on the GUI should be reenabled
    ''' </summary>
    Public Event e_ReEnableButtons()

    ''' <summary>
    ''' Raised when the options should be reloaded
    ''' </summary>
    Public Event e_ReloadOptions()

    ''' <summary>
    ''' Raised when options reload has failed
    ''' </summary>
    Public Event e_FailedToReloadOptions()

    ''' <summary>
    ''' Raised on failure to reset eSSP key on device
    ''' </summary>
    Public Event e_FailedToReseteSSPKey()

    ''' <summary>
    ''' Raised on failure to complete command because device is not in trusted mode
    ''' </summary>
    Public Event e_TrustedModeRequired()

    ''' <summary>
    ''' Raised when device reset to find CC1 program fails
    ''' </summary>
    Public Event e_ResetNotOK()

    ''' <summary>
    ''' Raised when a port error occurs
    ''' </summary>
    Public Event e_PortError()

    ''' <summary>
    ''' Raised when options have been set successfully
    ''' </summary>
    Public Event e_OptionSetSuccess()

    ''' <summary>
    ''' Raised when device set card pin success
    ''' </summary>
    Public Event e_CardPinSetSuccess()

    ''' <summary>
    ''' Raised when the eSSP key has been set successfully
    ''' </summary>
    Public Event e_eSSPKeySetSuccess()

    ''' <summary>
    ''' Raised when the CCTalk BNV key is set on the device
    ''' </summary>
    Public Event e_ccTBNVKeySetSuccess()

    ''' <summary>
    ''' Raised when the CCTalk DES key is set on the device
    ''' </summary>
    Public Event e_ccTDESKeySetSuccess()

    ''' <summary>
    ''' Raised when a key has an invalid format
    ''' </summary>
    Public Event e_InvalidKeyFormat()

    ''' <summary>
    ''' Raised when device incorrect reply received
    ''' </summary>
    Public Event e_IncorrectDeviceReply(ByVal replyReceived As SSP_COMMAND_RESPONSE)

    ''' <summary>
    ''' Raised when eSSP key is randomly replaced on device
    ''' </summary>
    Public Event e_ESSPReset()

    ''' <summary>
    ''' Raised when CC1 settings failed reset device and set options
    ''' </summary>
    Public Event e_CC1SettingsFailed()
End Class
