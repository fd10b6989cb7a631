Imports SSPComs
Imports ISOCurrency
Imports SSPValManagerLogic
Imports SSPValManagerLogic.ZALTARO_BLL

Namespace ZALTARO_Interface

Public Class CommonUtilities

    Public Shared Function GetDenominationValue(channelIndex As Integer) As Integer
        Return gDeviceSystem.AttachedDevice.Device.DeviceDataset.ChannelValues(channelIndex)
    End Function

    ''' <summary>
    ''' Used to create a copy of the SSPCommand of the current Device
    ''' </summary>
    ''' <param name="cmd">SSPCommand Instance to be copied (Optional)</param>
    ''' <returns>Returns a copy of the SSPCommand</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSSPCommandCopy(Optional cmd As SSPCommand = Nothing) As SSPCommand
        Dim sspCmd As SSPCommand = Nothing
        If cmd IsNot Nothing Then
            sspCmd = New SSPCommand(cmd)
        Else
            sspCmd = New SSPCommand(gDeviceSystem.AttachedDevice.Device.SspCommand)
        End If
        Return sspCmd
    End Function

    Public Shared Function FormatDenominationAsDecimalString(denomination As Integer, country As String) As String
        Return CurrencyInfo.FormatDenomination(country, denomination)
    End Function

    ''' <summary>
    ''' CDbl parses with the current culture, then scales by 10^Exponent: "5.00" with exponent 2
    ''' gives 500. Assigning the Double to Integer rounds, so 0.29 * 100 = 28.999999999999996 still
    ''' becomes 29.
    ''' </summary>
    Public Shared Function FormatDenominationAsInteger(denomination As String, country As String) As Integer
        Dim currencyData As New CurrencyInfo(country)
        Dim toIntDenomination As Integer = CDbl(denomination) * (10 ^ currencyData.Exponent)
        Return toIntDenomination
    End Function

    ''' <summary>
    ''' Scans channels 0 to HighestChannel - 1 and keeps the last match; 0 is returned both for no
    ''' match and for a match at index 0.
    ''' </summary>
    Public Shared Function GetChannelIndexWithValue(attachedDevice As AttachedSSPDevice, value As Integer)
        Dim channelIndex As Integer = 0
        For i = 0 To attachedDevice.Device.DeviceDataset.HighestChannel - 1
            If attachedDevice.Device.DeviceDataset.ChannelValues(i) = value Then
                channelIndex = i
            End If
        Next
        Return channelIndex
    End Function

    ''' <summary>
    ''' Expects the bits after the first ")", e.g. "(Ch 1 - 8 : 9 - 16) 10000000   :   01000000"
    ''' gives "1, 10". Input with no ")" throws inside the Try and yields an empty string, not
    ''' "None".
    ''' </summary>
    Public Shared Function GetChannelInhibitsUserString(rawInhibits As String) As String

        Dim userInhibitString As String = ""

        Try
            ' Set split the string to get the bits of interest
            Dim stringBits() As String = rawInhibits.Split(")")
            Dim inhibitString As String = stringBits(1).TrimStart(" ")

            ' Now parse the remainder of the string to ensure that it contains only relevant characters
            Dim bitString As String = ""
            ' Dropping every other character keeps spaces and the colon from shifting bit
            ' positions.
            For Each character As Char In inhibitString
                If character = "0" Or character = "1" Then
                    bitString &= character
                End If
            Next

            ' At this point the bitString variable will only contain as many bits as the machine reports
            ' These are packed in order starting from channel 1
            Dim enabledChannels As New List(Of Integer)
            For i = 0 To bitString.Length - 1
                If bitString.Chars(i) = "1" Then
                    enabledChannels.Add(i + 1)
                End If
            Next

            ' We now have the inhibits in a user readable list
            For i = 0 To enabledChannels.Count - 1
                userInhibitString &= String.Format("{0}{1}", enabledChannels.Item(i), If((i < enabledChannels.Count - 1), ", ", ""))
            Next

            If userInhibitString.Length = 0 Then
                userInhibitString = "None"
            End If

        Catch ex As Exception
            ' no-op
        End Try
        Return userInhibitString
    End Function

    ''' <summary>
    ''' Builds the format parsed by GetChannelInhibitsUserString. The list must be ascending without
    ''' duplicates, since only its head is compared: "3, 1" sets channel 3 alone. Channels above 16
    ''' are ignored.
    ''' </summary>
    Public Shared Function GetChannelInhibitStringForDLL(customInhibits As String) As String
        Dim strInhibits As String = "(Ch 1 - 8 : 9 - 16) "
        If customInhibits = "None" Then
            strInhibits &= "00000000   :   00000000"
            Return strInhibits
        End If

        Dim enabledChannels As List(Of String) = customInhibits.Split(",").ToList
        For channelId = 1 To 16
            If channelId = 9 Then
                strInhibits &= "   :   "
            End If
            If enabledChannels.Count > 0 Then
                Dim firstChannel As String = enabledChannels.First
                If channelId = CInt(firstChannel) Then
                    strInhibits &= "1"
                    enabledChannels.Remove(firstChannel)
                Else
                    strInhibits &= "0"
                End If
            Else
                strInhibits &= "0"
            End If
        Next
        Return strInhibits
    End Function

    ''' <summary>
    ''' Two hex digits per byte into an 8-byte key: a 16-digit setting fills it, a shorter one
    ''' leaves trailing bytes zero, and more than 16 digits throws.
    ''' </summary>
    Public Shared Function GetUserESSPKey() As Byte()
        Dim tempESSPEncryptionKey(7) As Byte
        For idx As Integer = 0 To CInt(My.Settings.hostESSPKey.Length / 2) - 1
            tempESSPEncryptionKey(idx) = System.Convert.ToByte(My.Settings.hostESSPKey.Substring(idx * 2, 2), 16)
        Next
        Return tempESSPEncryptionKey
    End Function

    ''' <summary>
    ''' Saves the provided text to file/the debug/log file.
    ''' </summary>
    ''' <param name="text">The text to save to the debug log file.</param>
    ''' <remarks></remarks>
    Public Shared Sub SaveToDebugLog(text As String)
        'Only save to the debug/log file if debug is on.
        If My.Settings.vmDebugMode = True Then
            'Write data to the file.
            Dim dateStrings As New List(Of String)

            'Append all date related fields onto a list.
            dateStrings.AddRange(
            {Now.Day.ToString("00"),
             Now.Month.ToString("00"),
             Now.Year.ToString("00"),
             Now.Hour.ToString("00"),
             Now.Minute.ToString("00"),
             Now.Second.ToString("00")})

            ' Stamped to the second, so calls within one second append to the same file and each
            ' new second starts another.
            Dim dtStamp As String = String.Join("_", dateStrings.ToArray)

            Dim fileLocation As String = IO.Path.Combine(FPVM4Debug, "debug_log" + [Enum].GetName(GetType(SharedEnums.DEVICE_CODE), gDeviceSystem.AttachedDevice.DeviceCode).ToLowerInvariant() + "_" + dtStamp + ".txt")

            If IO.File.Exists(fileLocation) = False Then
                'Create log file if it deosn't exist.
                IO.File.Create(fileLocation).Dispose()
            End If

            'Final debug/log file save commands.
            Using fStream As New IO.FileStream(fileLocation, IO.FileMode.Append)
                Using sWriter As New IO.StreamWriter(fStream)
                    sWriter.WriteLine(text)
                End Using
            End Using
        End If
    End Sub

End Class

End Namespace
