' Keeps an enabled and a disabled bezel setting and moves them between the program and the
' attached device over SSP. Reading sends SYNC, then an EXPANSION request, and takes each bezel's
' colour and mode bytes from the one reply at offsets the Bezel supplies. Writing sends, for each
' bezel, SYNC and then CONFIGURE_BEZEL with red, green, blue, an id byte and a mode byte. Every
' exchange reuses the attached device's single SspCommand object, overwriting it step by step,
' with the alive timer stopped first and restarted afterwards.
Imports SSPComs

Namespace ZALTARO_Interface

Public Class Bezels
    ''' <summary>
    ''' Index 0 holds the enabled bezel and index 1 the disabled one, in the order CreateBezels adds
    ''' them; GetBezelsFromDevice reads them by those indexes.
    ''' </summary>
    Public bezels As List(Of Bezel)

    Public Sub New()
        CreateBezels()
    End Sub

    Public Sub CreateBezels()
        ' A fresh list is built on every call, so any earlier Bezel objects are dropped and the
        ' Clear that follows has nothing to remove.
        bezels = New List(Of Bezel)
        bezels.Clear()
        bezels.Add(New Bezel(BezelType.Enabled))
        bezels.Add(New Bezel(BezelType.Disabled))
    End Sub

    ''' <summary>
    ''' Linear search that returns the first bezel of the requested type, or Nothing when none
    ''' matches.
    ''' </summary>
    Public Function GetBezel(type As BezelType) As Bezel
        Dim bz As Bezel = Nothing
        For Each b In bezels
            If b.Type = type Then
                bz = b
                Exit For
            End If
        Next
        Return bz
    End Function

    ''' <summary>
    ''' When bzs is Nothing a new Bezels is created and returned through ByRef. If the send fails or
    ''' the reply is not CMD_OK, both bezels keep their colours and modes and False is returned. An
    ''' exception also gives False, and that path skips restarting the alive timer.
    ''' </summary>
    Public Function GetBezelsFromDevice(ByRef bzs As Bezels) As Boolean
        Try
            If bzs Is Nothing Then
                bzs = New Bezels
            End If
            ' The timer is stopped before the shared SspCommand is filled and is restarted on both
            ' the success return and the failed-reply return.
            gDeviceSystem.StopDeviceAliveTimer()
            ' Depends on the fixed 0/1 order; a list with fewer than two entries throws here and
            ' the catch returns False.
            Dim tempEnabledBezel As Bezel = bzs.bezels(0)
            Dim tempDisabledBezel As Bezel = bzs.bezels(1)

            '--- [RECEIVED BEZELS]
            Dim rcvEnabledBezelColour As New BezelColour
            Dim rcvDisabledBezelColour As New BezelColour
            Dim rcvEnabledBezelMode As Byte
            Dim rcvDisabledBezelMode As Byte

            Dim device As DLLDevice.SSPDevice = gDeviceSystem.AttachedDevice.Device
            ' The result of this SYNC is not checked; only the EXPANSION reply decides success.
            device.SspCommand.CommandHeader = SharedEnumsComs.SSP_COMMAND.SYNC
            device.SspCommand.ParameterLength = 0
            device.SspCommand.eSSPCommand = True
            gDeviceSystem.AttachedDevice.SendCommand(device.SspCommand)

            ' Get Bezel Colour
            device.SspCommand.CommandHeader = SharedEnumsComs.SSP_COMMAND.EXPANSION
            device.SspCommand.eSSPCommand = True
            device.SspCommand.ParameterLength = 4
            ' The four parameter bytes are sent as written, and the reply is decoded only through
            ' the offsets each Bezel supplies.
            device.SspCommand.ParameterData(0) = &H0
            device.SspCommand.ParameterData(1) = &H6
            device.SspCommand.ParameterData(2) = &H1
            device.SspCommand.ParameterData(3) = &H1F

            ' AndAlso means GenericResponse is read only after a successful send, and both
            ' conditions must hold before any ResponseData is read.
            If gDeviceSystem.AttachedDevice.SendCommand(device.SspCommand) AndAlso device.SspCommand.GenericResponse = SSP_COMMAND_RESPONSE.OK Then
                ''=== [ENABLED COLOUR]
                rcvEnabledBezelColour = New BezelColour(device.SspCommand.ResponseData(tempEnabledBezel.RedOffset), device.SspCommand.ResponseData(tempEnabledBezel.GreenOffset), device.SspCommand.ResponseData(tempEnabledBezel.BlueOffset))
                ''=== [ENABLED COLOUR]

                ''=== [DISABLED COLOUR]
                rcvDisabledBezelColour = New BezelColour(device.SspCommand.ResponseData(tempDisabledBezel.RedOffset), device.SspCommand.ResponseData(tempDisabledBezel.GreenOffset), device.SspCommand.ResponseData(tempDisabledBezel.BlueOffset))
                ''=== [DISABLED COLOUR]

                ''=== [BEZEL MODE]
                rcvEnabledBezelMode = device.SspCommand.ResponseData(tempEnabledBezel.ModeOffset)
                rcvDisabledBezelMode = device.SspCommand.ResponseData(tempDisabledBezel.ModeOffset)
                ''=== [BEZEL MODE]
            Else
                gDeviceSystem.StartDeviceAliveTimer()
                Return False
            End If
            device = Nothing

            tempEnabledBezel.Colour = rcvEnabledBezelColour
            tempDisabledBezel.Colour = rcvDisabledBezelColour

            ' Each raw mode byte is turned into the bezel's Mode by Bezel.AssignBezelMode.
            Bezel.AssignBezelMode(rcvEnabledBezelMode, tempEnabledBezel)
            Bezel.AssignBezelMode(rcvDisabledBezelMode, tempDisabledBezel)
            gDeviceSystem.StartDeviceAliveTimer()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends CONFIGURE_BEZEL with the colour, id byte 0 and mode byte 2, without a SYNC first, and
    ''' ignores the result.
    ''' </summary>
    Public Shared Sub TestColourOnDevice(bzColour As BezelColour)
        gDeviceSystem.StopDeviceAliveTimer()
        Dim device As DLLDevice.SSPDevice = gDeviceSystem.AttachedDevice.Device
        device.SspCommand.CommandHeader = SharedEnumsComs.SSP_COMMAND.CONFIGURE_BEZEL
        device.SspCommand.eSSPCommand = True
        device.SspCommand.ParameterLength = 5
        ' The white check runs before the bytes are copied, so any adjusted value is the one that
        ' is sent.
        Check4ColourExceptions(bzColour)
        Dim bzRed As Byte = bzColour.Red
        Dim bzGreen As Byte = bzColour.Green
        Dim bzBlue As Byte = bzColour.Blue
        device.SspCommand.ParameterData(0) = bzRed
        device.SspCommand.ParameterData(1) = bzGreen
        device.SspCommand.ParameterData(2) = bzBlue
        device.SspCommand.ParameterData(3) = &H0
        device.SspCommand.ParameterData(4) = &H2
        gDeviceSystem.AttachedDevice.SendCommand(device.SspCommand)

        device = Nothing
        gDeviceSystem.StartDeviceAliveTimer()
    End Sub

    ''' <summary>
    ''' Only pure white (255, 255, 255) is changed, to (254, 255, 255); every other colour passes
    ''' through untouched. ByRef lets the caller's value see the change.
    ''' </summary>
    Public Shared Sub Check4ColourExceptions(ByRef bzColour As BezelColour)
        ' -> This is a bug in HTI conversion receiving and displaying the colour WHITE on the bezel
        If bzColour.Red = 255 AndAlso bzColour.Green = 255 AndAlso bzColour.Blue = 255 Then
            bzColour.Red = 254
        End If
    End Sub

    Public Shared Sub SetBezelOnDevice(ByRef bezel As Bezel)
        gDeviceSystem.StopDeviceAliveTimer()
        Dim device As DLLDevice.SSPDevice = gDeviceSystem.AttachedDevice.Device

        device.SspCommand.CommandHeader = SharedEnumsComs.SSP_COMMAND.SYNC
        device.SspCommand.ParameterLength = 0
        device.SspCommand.eSSPCommand = True
        gDeviceSystem.AttachedDevice.SendCommand(device.SspCommand)

        ' COMMAND : CONFIGURE_BEZEL (84) ; DATA : Red (A) | Green (D) | Blue (C) | ID (00-01) | [MODE] (00-01) ;  RESPONSE : OK 
        device.SspCommand.CommandHeader = SharedEnumsComs.SSP_COMMAND.CONFIGURE_BEZEL
        device.SspCommand.eSSPCommand = True
        device.SspCommand.ParameterLength = 5
        ' Because Colour is passed ByRef, the white adjustment is stored back on the bezel itself,
        ' not only in what is sent.
        Check4ColourExceptions(bezel.Colour)
        Dim bzRed As Byte = bezel.Colour.Red
        Dim bzGreen As Byte = bezel.Colour.Green
        Dim bzBlue As Byte = bezel.Colour.Blue

        Dim bzMode As Byte
        ' The disabled bezel always gets mode 2 whatever its Mode says. An enabled bezel gets 1
        ' when Flashing and 0 otherwise, so an enabled solid bezel sends 0.
        If bezel.Type = BezelType.Disabled Then
            bzMode = &H2
        Else
            If bezel.Mode = BezelMode.Flashing Then
                bzMode = &H1
            Else
                bzMode = &H0
            End If
        End If

        device.SspCommand.ParameterData(0) = bzRed
        device.SspCommand.ParameterData(1) = bzGreen
        device.SspCommand.ParameterData(2) = bzBlue
        ' Byte 3 is fixed at 1 for both bezel types, while TestColourOnDevice sends 0 here.
        device.SspCommand.ParameterData(3) = &H1
        device.SspCommand.ParameterData(4) = bzMode

        gDeviceSystem.AttachedDevice.SendCommand(device.SspCommand)

        device = Nothing
        gDeviceSystem.StartDeviceAliveTimer()
    End Sub

    ''' <summary>
    ''' Each bezel gets its own full SYNC and CONFIGURE_BEZEL exchange in list order, with the timer
    ''' stopped and restarted around each one.
    ''' </summary>
    Public Shared Sub SetBezelsOnDevice(ByRef bezels As Bezels)
        For Each b In bezels.bezels
            SetBezelOnDevice(b)
        Next
    End Sub

End Class

End Namespace
