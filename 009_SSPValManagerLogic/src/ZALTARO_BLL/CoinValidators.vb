Imports SharedEnumsComs

Namespace ZALTARO_BLL
''' <summary>
''' The hopper options of a coin device. The device keeps them in two registers; option n of
''' COIN_OPTIONS is bit n of the first register for n below 8, else bit n - 8 of the second.
''' Callers hold them as one byte per option, indexed by the COIN_OPTIONS value.
''' </summary>
Public Class CoinValidators

    ''' <summary>
    ''' Sends the options (one byte per option, non-zero is on) with SET_OPTIONS.
    ''' </summary>
    Public Shared Function SetOptions(ByVal device As DLLDevice.SSPDevice, ByVal options As Byte()) As Boolean
        If options Is Nothing Then Return False
        Dim registers As Byte() = {GetBinaryNumber(options, True), GetBinaryNumber(options, False)}
        Dim response As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = device.SendSSPCommand_ENCRYPT(SharedEnumsComs.SSP_COMMAND.SET_OPTIONS, registers)
        Return response.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK
    End Function

    ''' <summary>
    ''' Reads the options with GET_OPTIONS, one byte (0 or 1) per COIN_OPTIONS value, or the two
    ''' registers as read when asRegisters is set. Nothing when the device does not answer OK.
    ''' </summary>
    Public Shared Function GetOptions(ByVal device As DLLDevice.SSPDevice, ByVal useEncryption As Boolean, ByVal asRegisters As Boolean) As Byte()
        Dim response As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) =
            If(useEncryption, device.SendSSPCommand_ENCRYPT(SharedEnumsComs.SSP_COMMAND.GET_OPTIONS), device.SendSSPCommand(SharedEnumsComs.SSP_COMMAND.GET_OPTIONS))
        If response.Key <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK OrElse response.Value Is Nothing OrElse response.Value.Length < 2 Then Return Nothing
        If asRegisters Then Return response.Value.Take(2).ToArray()

        Dim options([Enum].GetValues(GetType(COIN_OPTIONS)).Length - 1) As Byte
        For i As Integer = 0 To options.Length - 1
            options(i) = CByte((response.Value(i \ 8) >> (i Mod 8)) And 1)
        Next
        Return options
    End Function

    ''' <summary>
    ''' Packs the options into the first register (options 0 to 7) or the second (from 8).
    ''' </summary>
    Public Shared Function GetBinaryNumber(ByVal options As Byte(), ByVal firstRegister As Boolean) As Byte
        Dim register As Integer = 0
        If options Is Nothing Then Return 0
        Dim first As Integer = If(firstRegister, 0, 8)
        For bit As Integer = 0 To 7
            If first + bit < options.Length AndAlso options(first + bit) <> 0 Then register = register Or (1 << bit)
        Next
        Return CByte(register)
    End Function

End Class
End Namespace
