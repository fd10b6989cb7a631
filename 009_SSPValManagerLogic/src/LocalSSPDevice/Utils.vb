' Shared helpers used by the device logic. They compute the start position of denomination data
' from a channel count, count running threads in this process, and map a device code to a RAM file
' name. They also test whether a number equals any PRODUCT_OPTION_CODE value.
Imports SSPComs
Imports System.Linq
Imports SSPDevice

Namespace LocalSSPDevice

Public Class Utils
    ''' <summary>
    ''' Base positions used by CalculatedDenominationStarts.
    ''' </summary>
    Public Const DD_CURRENCY As Short = 563
    Public Const DD_VALUE As Short = 611
    Public Const DD_CCTchnls As Short = 106


    ''' <summary>
    ''' Starts at DD_VALUE (611). It switches to DD_CURRENCY + 3 per channel only when that is past
    ''' 611, and then adds a nonzero ddStartAddress. For 16 channels, 563+48=611 is not greater, so
    ''' the result is 611. For 20 channels it is 623, or 1623 with ddStartAddress 1000.
    ''' </summary>
    Public Shared Function CalculatedDenominationStarts(ByVal highesChannel As Byte, Optional ByVal ddStartAddress As Integer = 0) As Integer

        Dim addressExists As Boolean = False
        If ddStartAddress <> 0 Then addressExists = True

        Dim ddStartPos As Integer = Utils.DD_VALUE
        If highesChannel < 16 Then
            If addressExists Then ddStartPos = Utils.DD_VALUE
        End If

        If ((Utils.DD_CURRENCY + (highesChannel * 3)) > Utils.DD_VALUE) Then
            ddStartPos = Utils.DD_CURRENCY + (highesChannel * 3)
        End If
        If addressExists Then ddStartPos += ddStartAddress
        Return ddStartPos
    End Function

    Public Shared Function GetNumbThreadsRunning() As Integer
        ' Counts only threads whose state is Running at the moment of the call.
        Return Process.GetCurrentProcess.Threads.OfType(Of ProcessThread).Where(Function(t) t.ThreadState = ThreadState.Running).Count
    End Function

    ''' <summary>
    ''' Defaults to the description of DEVICE_CODE value 0. BA20 and NV201 choose the ST name when
    ''' DeviceName contains "ST", which is a case-sensitive match. ".bin" is added only when a name
    ''' was mapped; for example, NV9 with addExtenstion True gives "NV9.bin".
    ''' </summary>
    Public Shared Function GetRAM_fileName(ByVal device As SSPDevice.sspDevice, Optional ByVal addExtenstion As Boolean = False) As String

        Dim deviceCode As DEVICE_CODE = device.DeviceCode
        Dim enumDescription As String = GetEnumDescription(0, GetType(DEVICE_CODE))
        Dim deviceString As String = enumDescription
        Select Case deviceCode
            Case DEVICE_CODE.BV20, DEVICE_CODE.BV20ST
                deviceString = "BV20100"
            Case DEVICE_CODE.BV20_ST
                deviceString = "BV20_ST"
            Case DEVICE_CODE.BV50
                deviceString = "BV50"
            Case DEVICE_CODE.BV50_ST
                deviceString = "BV50_ST"
            Case DEVICE_CODE.NV10
                deviceString = "NV10"
            Case DEVICE_CODE.NV10_ST
                deviceString = "NV10_ST"
            Case DEVICE_CODE.NV9
                deviceString = "NV9"
            Case DEVICE_CODE.NV9_PLUS, DEVICE_CODE.NV9_PLUS_COIN, DEVICE_CODE.NV9_PLUS_COIN_ST, DEVICE_CODE.ND2, DEVICE_CODE.ND1
                deviceString = "NV9_plus"
            Case DEVICE_CODE.NV9_ST, DEVICE_CODE.NV9_PLUS_ST, DEVICE_CODE.FNT01
                deviceString = "NV9_ST"
            Case DEVICE_CODE.NV200, DEVICE_CODE.NV200_MOD
                deviceString = "NV200"
            Case DEVICE_CODE.NV200_ST, DEVICE_CODE.NV200_ST_MOD
                deviceString = "NV200_ST"
            Case DEVICE_CODE.BA20, DEVICE_CODE.NV201
                If device.DeviceName.Contains("ST") Then
                    deviceString = "NV200_ST"
                Else
                    deviceString = "NV200"
                End If
            Case DEVICE_CODE.NV201_NV11, DEVICE_CODE.NV201_NV200
                deviceString = "NV201"
            ' These codes keep the default description, so no extension is added for them.
            Case DEVICE_CODE.MECH, DEVICE_CODE.CoinMech, DEVICE_CODE.SMART_HOPPER, DEVICE_CODE.NV200_SPECTRAL, DEVICE_CODE.NV200_SPECTRAL_ST, DEVICE_CODE.NV11, DEVICE_CODE.SC85, DEVICE_CODE.HCM,
                    DEVICE_CODE.TRANSLATOR, DEVICE_CODE.BB8, DEVICE_CODE.BA83, DEVICE_CODE.BA83_NV11, DEVICE_CODE.BACK_END, DEVICE_CODE.WBA63,
                    DEVICE_CODE.BA63, DEVICE_CODE.NV13, DEVICE_CODE.DBV1_TITO, DEVICE_CODE.BV20_TITO, DEVICE_CODE.BV50_TITO, DEVICE_CODE.BV100,
                    DEVICE_CODE.BV100_ST, DEVICE_CODE.NV22, DEVICE_CODE.NV22_ST, DEVICE_CODE.SW1, DEVICE_CODE.NV4000, DEVICE_CODE.HID60, DEVICE_CODE.NTP6,
                    DEVICE_CODE.NTP8, DEVICE_CODE.NV20, DEVICE_CODE.BV100_MOD, DEVICE_CODE.BV100_ST_MOD, DEVICE_CODE.SW2, DEVICE_CODE.HID_STAR, DEVICE_CODE.GPT,
                    DEVICE_CODE.GPTC2, DEVICE_CODE.NV9_PLUS_PREMIUM, DEVICE_CODE.NV12, DEVICE_CODE.NV12_ST, DEVICE_CODE.NV11_TWIN, DEVICE_CODE.NV11_TWIN_ST,
                    DEVICE_CODE.SW14, DEVICE_CODE.G2X, DEVICE_CODE.NV14


        End Select

        If addExtenstion AndAlso (deviceString <> enumDescription) Then
            deviceString &= ".bin"
        End If

        Return deviceString
    End Function

    ''' <summary>
    ''' Linear scan over every PRODUCT_OPTION_CODE value, compared as UInteger. Any exception during
    ''' the scan gives False.
    ''' </summary>
    Public Shared Function IsInterfaceOptionCode(ByVal code As UInteger) As Boolean
        Try
            Dim allCodes As System.Array = [System].Enum.GetValues(GetType(PRODUCT_OPTION_CODE))
            For Each optionCode As PRODUCT_OPTION_CODE In allCodes
                If CUInt(optionCode) = code Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
End Namespace
