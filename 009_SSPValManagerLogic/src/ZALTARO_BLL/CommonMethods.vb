Imports DLLDevice
Imports SharedUtils.[Shared]
Imports SharedEnums
Imports System.IO
Imports System.Text
Imports VMShared.VMSharedEnums

Namespace ZALTARO_BLL
    ''' <summary>
    ''' Static helpers shared by the validator manager screens. Most members pass straight through
    ''' to UtilsDLL and add no rules of their own.
    ''' </summary>
    Public Class CommonMethods
        ''' <summary>
        ''' Get Device Type
        ''' </summary>
        Public Shared Function GetDeviceType(
            ByVal devCode As DEVICE_CODE
        ) As REQUEST_CODE

            Dim devType As REQUEST_CODE = 0
            Dim Name As String = Utils.GetEnumDescription(devCode, GetType(DEVICE_CODE)).ToLower()

            ' The order of these checks matters because the first match wins. A description that
            ' contains none of the tokens leaves the result at 0.
            If (Name.Contains("sh3")) Then
                devType = REQUEST_CODE.SMART_HOPPER
            ElseIf (Name.Contains("sh4")) Then
                devType = REQUEST_CODE.SMART_HOPPER
            ElseIf (Name.Contains("coin")) Then
                devType = REQUEST_CODE.SMART_COIN_SYSTEM
            ElseIf (Name.Contains("nv12")) Then
                devType = REQUEST_CODE.BANKNOTE_PRINTER
            ElseIf (Name.Contains("nv11")) Then
                devType = REQUEST_CODE.NOTE_FLOAT
            End If
            Return devType

        End Function

        ''' <summary>
        ''' The type is derived from the code only when the caller passes DEV_NONE. Passing a type
        ''' skips the description lookup.
        ''' </summary>
        Public Shared Function GetValidatorName(ByRef devCode As DEVICE_CODE, Optional devType As REQUEST_CODE = REQUEST_CODE.NO_REQUEST_CODE) As String
            If (devType = REQUEST_CODE.NO_REQUEST_CODE) Then devType = GetDeviceType(devCode)
            Return UtilsDLL.GetDeviceName(devCode, devType, False)
        End Function

        Public Shared Function GetComPortType(ByVal comPort As String) As COM_PORT_TYPE
            Return DLLDevice.SSPDevice.GetPortType(comPort)
        End Function

        Public Shared Function GetComTypeName(ByVal device As DLLDevice.SSPDevice) As String
            ' Any port type other than USB, TTL or serial is reported as "Unknown".
            Select Case device.ComPortType

                Case COM_PORT_TYPE.MELMELIN_USB
                    Return "USB"

                Case COM_PORT_TYPE.TTL
                    Return "TTL"

                Case COM_PORT_TYPE.SERIAL_COMS
                    Return "Serial"

                Case Else
                    Return "Unknown"

            End Select
        End Function

        ''' <summary>
        ''' Builds the reject or error text shown to the user. The enum type, passed by its name,
        ''' decides which branch is used. The branches are ordered, so the coin channel branch is
        ''' reached only when the code has no description.
        ''' </summary>
        Public Shared Function DecodeRejectCode(ByVal rejectCode As UInt32, ByVal [enum] As Type, Optional ByVal isCoin As Boolean = False, Optional ByVal countryCode As String = "") As String
            Dim rejectReason = ""
            rejectReason = Utils.GetEnumDescription(rejectCode, [enum])
            ' This many characters are dropped from the front of the description: 4 for note
            ' devices and 9 for coins. A description shorter than that makes Substring throw
            ' ArgumentOutOfRangeException.
            Dim beginLength As Integer = If(isCoin, 9, 4)

            ' If the Enum is SSP_EVENTS then...
            If ([enum].Name = "SSP_EVENTS") Then

                ' If a country is not selected...
                If (String.IsNullOrEmpty(countryCode)) Then
                    ' For SSP_EVENTS the code and its description are ignored. Only whether a
                    ' country is selected changes the text.
                    rejectReason = "Reject Reason: Unknown Denomination"
                Else
                    rejectReason = "Reject Reason: Unknown"
                End If

                ' Else if Enum is PAYOUT_ERROR or TEBS_CASHBOX_OUT then...
            ElseIf ([enum].Name.Equals("PAYOUT_ERROR") OrElse [enum].Name.Equals("TEBS_CASHBOX_OUT")) Then
                ' Gives "Error Reason: " followed by the full description in title case, with
                ' nothing dropped from the front. For example, a description of "SOME_ERROR" gives
                ' "Error Reason: Some Error".
                rejectReason = "Reject Reason".Replace("Reject", "Error") & ": " & Utils.ConvertStringToTitleCase(rejectReason.ToLower().Replace("_", " "))

                ' Else if the system found a reject reason then...
            ElseIf (Not String.IsNullOrEmpty(rejectReason)) Then
                ' The description is lowercased and trimmed, underscores become spaces, and the
                ' result is title-cased.
                rejectReason = "Reject Reason: " & Utils.ConvertStringToTitleCase(rejectReason.ToLower().Substring(beginLength).Replace("_", " "))

                ' Else if the device is a coin system , the reject reason is equal to or between 128 and 159, then..
            ElseIf (isCoin AndAlso CLng(rejectCode) >= 128 AndAlso CLng(rejectCode) <= 159) Then
                ' Coin codes 128 to 159 are inhibited channels 1 to 32. For example, 128 gives
                ' channel 1 and 159 gives channel 32.
                rejectReason = "Reject Reason: Inhibited Coin Mech Channel " & CStr(CLng(rejectCode) - 127)

                ' Otherwise, reject reason is Unknown, so..
            Else
                rejectReason = String.Format("Unknown Reject Reason: {0}", rejectCode.ToString())
            End If

            ' Return the reject reason
            Return rejectReason

        End Function

        ''' <summary>
        ''' Turns a download status into the message shown to the user. A status that is not listed
        ''' falls through to "Unknown status".
        ''' </summary>
        Public Shared Function GetDownloadStatusMessage(ByVal status As DOWNLOAD_STATUS_ENUM) As String
            Select Case status

                Case DOWNLOAD_STATUS_ENUM.COMPLETE
                    Return "The update process has completed successfully"


                Case DOWNLOAD_STATUS_ENUM.COMS_FAIL
                    Return "The Validator Manager has lost connection to the Validator. Make sure the Validator is connected to the PC as advised in the Hardware Integration Guide. " & Environment.NewLine & _
                    "If this issue continues contact VTX Support at mailto:support@vtx.example?subject=Validator Manager Error, COMS_FAIL"

                Case DOWNLOAD_STATUS_ENUM.FILE_IO_ERROR
                    Return "A Problem reading the file has occurred. " & _
                    "Re-Download the file from http://www.vtx.example/index.php/support/secure-download/currency-download-secure select the new file and program the Validator." & Environment.NewLine & _
                    "If this issue continues contact VTX Support at mailto:support@vtx.example?subject=Validator Manager Error, FILE_IO_ERROR"


                Case DOWNLOAD_STATUS_ENUM.HEADER_FAIL
                    Return "Selected Firmware/Dataset File isn’t compatible with this Validator. " & _
                    "Confirm the correct file is selected. Note that BV100s and BV20s Require different dataset/firmware files depending on Bezel Size. " & Environment.NewLine & " If this issue " & _
                    "continues contact VTX Support at mailto:support@vtx.example?subject=Validator Manager Error, HEADER_FAIL"


                Case DOWNLOAD_STATUS_ENUM.IDLE_STATUS
                    Return "Idle"


                Case DOWNLOAD_STATUS_ENUM.NOT_MELMELIN_FILE
                    ' This text describes the 128-byte header check. Keep it in line with the
                    ' loader's checks if those change.
                    Return "Failed checks to verify that the file likely comes from VTX" & Environment.NewLine & _
                    "Possible Reasons:" & Environment.NewLine & _
                    "- The file does not contain VTX in the first 3 bytes" & Environment.NewLine & _
                    "- The header is not 128 bytes long"


                Case DOWNLOAD_STATUS_ENUM.PROGRAM_COMMAND_FAIL
                    Return "The Validator failed to enter Programing mode. Check the bezel to see if an error code is being reported, " & _
                    "check the relevant product manual for information on Error Codes."


                Case DOWNLOAD_STATUS_ENUM.RAM_CHECKSUM_FAIL
                    Return "Possible corruption in the File has been detected. " & _
                    "This can be caused by Firewalls or Anti-Virus Programs. " & Environment.NewLine & _
                    "Re-Download the Dataset/Firmware File from http://www.vtx.example/index.php/support/secure-download/currency-download-secure" & Environment.NewLine & _
                    "If this issue continues contact VTX Support at mailto:support@vtx.example?subject=Validator Manager Error, RAM_CHECKSUM_FAIL"

                Case DOWNLOAD_STATUS_ENUM.RAM_CHECKSUM_TIMEOUT
                    Return "Please reset the device and attempt to re-load into programming mode. Should this error persist please contact VTX for support."


                Case DOWNLOAD_STATUS_ENUM.RAM_FILE_UPDATE
                    Return "Download In Progress, Do Not Disconnect"


                Case DOWNLOAD_STATUS_ENUM.READY_FOR_DOWNLOAD
                    Return "File has been prepared for programming"


                Case DOWNLOAD_STATUS_ENUM.UPDATE_CODE_RETURN_FAIL
                    Return "Device did not send an acknowledge byte after receiving the start programming code. " & _
                           "Please reset the device and attempt to re-load into programming mode. Should this error persist please contact VTX for support."


                Case DOWNLOAD_STATUS_ENUM.UPDATE_CODE_TIMEOUT

                    Return "Device took too long to respond to the start programming code. " & _
                    "Please reset the device and attempt to re-load into programming mode. Should this error persist please contact VTX for support."


                Case DOWNLOAD_STATUS_ENUM.UPDATE_HEADER_FAIL
                    Return "Update Header Fail"


                Case DOWNLOAD_STATUS_ENUM.UPDATE_HEADER_TIMEOUT

                    Return "Device took too long to respond to the header data (software gives 1 second - unless something is wrong, " & _
                    "this should be almost instant). " & Environment.NewLine & _
                    "Please reset the device and attempt to re-load into programming mode. Should this error persist please contact VTX for support."


                Case DOWNLOAD_STATUS_ENUM.UPDATE_SECTION_CHECKSUM_FAIL
                    Return "A Problem Occurred while Programing the Validator.Try Re-Programing the Validator, " & _
                    "if this error continues Re-Download the file from http://www.vtx.example/index.php/support/secure-download/currency-download-secure" & _
                    "Select the new file and program the Validator. " & _
                    Environment.NewLine & "If this issue continues contact VTX Support at mailto:support@vtx.example?subject=Validator Manager Error, UPDATE_SECTION_CHECKSUM_FAIL"

                Case DOWNLOAD_STATUS_ENUM.UPDATE_SECTION_TIMEOUT
                    Return "A Problem has occurred while programing. " & _
                    "Check the Validator connection and if an Error Flash Code is being displayed, check the relevant Product Manual for more information on Flash Codes." & Environment.NewLine & _
                    "If no Flash Code is Present and the Validator connects to Validator Manager Re-Program the Validator. " & _
                    "If a Dataset Checksum Error is shown and the Validator connects to Validator Manager Re-Program the Validator." & Environment.NewLine & _
                    "If no Flash Code is shown or a EEPROM Checksum Error is shown contact VTX Support at mailto:support@vtx.example?subject=Validator%20Manager%20Error,%20UPDATE_SECTION_TIMEOUT"

                Case DOWNLOAD_STATUS_ENUM.UPDATING
                    Return "Device is currently updating.."


                Case DOWNLOAD_STATUS_ENUM.WAIT_FOR_RAM_START
                    Return "Software is waiting for the device to switch to RAM mode.."

                Case Else
                    Return "Unknown status"

            End Select
        End Function

        ''' <summary>
        ''' Gets a list of the file types that are supported
        ''' by the application
        ''' </summary>
        ''' <returns>list of supported file types</returns>
        Public Shared Function GetSupportedFileTypes() As List(Of String)
            ' A new list is built on every call, so callers may change it freely. Entries are
            ' lowercase with a leading dot, matching the form Path.GetExtension returns.
            ' List.Contains is case-sensitive, so ".BV1" does not match.
            Dim supportedFiles As New List(Of String)
            supportedFiles.AddRange(New String() {".bv1", ".fg4", ".cf1", ".vmfw"})
            Return supportedFiles
        End Function

        ''' <summary>
        ''' Gets the location of the user directory to store local files in
        ''' </summary>
        Public Shared ReadOnly Property FilePathDirectory() As String

            Get
                ' This is the current user's roaming application data folder plus a fixed
                ' subfolder. It is rebuilt on every read and is not created here.
                ' SaveFilePathsToFile creates it when it first writes.
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VTX Validator Manager", "user")
            End Get

        End Property

        ''' <summary>
        ''' Gets a string containing the supported file extensions string which
        ''' can be used in OpenFileDialog classes
        ''' </summary>
        Public Shared Function GetUploadFileExtensionsFilter() As String
            Dim sb As New StringBuilder()
            ' The filter is made of "description|patterns" pairs joined by "|", with no trailing
            ' "|" after the last pair. A malformed filter makes OpenFileDialog throw
            ' ArgumentException. The "*.fg*" pattern matches any extension that starts with "fg".
            sb.Append("All Validator Update Files|*.bv1; *.cf1; *.fg*|")
            sb.Append("Validator Update Files (.bv1)|*.bv1|")
            sb.Append("Mutli-dataset FG4 File (*.fg4)|*.fg4|")
            sb.Append("Smart Coin System Update Files (.cf1)|*.cf1")
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Determines if the device in question matches the device being question about
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsDevice(ByVal deviceCode As DEVICE_CODE, ByVal dev2Look As ISDEVICE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, dev2Look)
        End Function

        ''' <summary>
        ''' Determines if the device in question is a Coin Validator
        ''' </summary>
        ''' <returns>True of False</returns>
        Public Shared Function IsCoinValidator(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device_CoinValidator(deviceCode)
        End Function

        ''' <summary>
        ''' Determines if the device in question is a Coin System
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsCoinSystem(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device_CoinSystem(deviceCode)
        End Function

        ''' <summary>
        ''' Determines if the device is a Note Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNoteValidator(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device_NoteValidator(deviceCode)
        End Function

        ''' <summary>
        ''' Determines if the device in question is a Bill Validator
        ''' </summary>
        ''' <returns>True of False</returns>
        Public Shared Function IsBILLValidator(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device_BV(deviceCode)
        End Function

        ''' <summary>
        ''' Determines if the device is a BV20 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsBV20(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.BV20)
        End Function

        ''' <summary>
        ''' Determines if the device is a BV50 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsBV50(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.BV50)
        End Function

        ''' <summary>
        ''' Determines if the device is a BV100 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsBV100(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.BV100)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV9F Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNV9FTree(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device_NV9FTree(deviceCode)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV9 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNV9(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.NV9)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV10 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNV10(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.NV10)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV11 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNV11(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.NV11)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV12 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNV12(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.NV12)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV22 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNV22(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.NV22)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV200 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNV200(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.NV200)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV200 SMART FICS Validator
        ''' </summary>
        ''' <returns>True of False</returns>
        Public Shared Function IsNV200FTree(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device_NV200FTree(deviceCode)
        End Function

        ''' <summary>
        ''' Determines if the device is a SPECTRAL Validator
        ''' </summary>
        ''' <returns>True of False</returns>
        Public Shared Function IsSPECTRAL(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Model(deviceCode, ISMODEL.HS)
        End Function

        ''' <summary>
        ''' Figured Enables more to be used in regards to
        ''' Spectral Type Note Validators.
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsSpectral_Or_IsSpectral_With_Payout(deviceCode As DEVICE_CODE, Optional DeviceName As String = "-") As Boolean

            ' Returns True if any one check passes. Any exception returns False, including the
            ' NullReferenceException when DeviceName is Nothing.
            Try

                Dim spectralModel = UtilsDLL.Is_Model(deviceCode, ISMODEL.HS)
                Dim nv11Device = IsNV11(deviceCode)
                Dim nv22Device = IsNV22(deviceCode)
                Dim nv4kDevice = IsNV4000(deviceCode)
                ' The name check ignores case. The default "-" never matches, so without a name
                ' only the device code decides.
                Dim DeviceNameCheck As Boolean = DeviceName.ToLower.Contains("spectral") Or DeviceName.ToLower.Contains("tebs")

                If (spectralModel Or (spectralModel And nv11Device) Or nv22Device Or nv4kDevice Or DeviceNameCheck) Then
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Determines if the device is the specified model
        ''' </summary>
        ''' <returns>True of False</returns>
        Public Shared Function IsDeviceModel(ByVal deviceCode As DEVICE_CODE, ByVal model2Look As ISMODEL) As Boolean
            Return UtilsDLL.Is_Model(deviceCode, model2Look)
        End Function

        ''' <summary>
        ''' Determines if the device is a device of Model 'TEBS'
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsTEBS(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.TEBS)
        End Function

        ''' <summary>
        ''' Determines if the device is a NV4000 Validator
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsNV4000(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.NV4000)
        End Function

        ''' <summary>
        ''' Determines the 'Yes/No' response if a device
        ''' supports payout technology
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsPayout(ByVal device As AttachedSSPDevice)
            ' There is no As clause, so VB types this overload's result as Object.
            Return device.Device.NotePayoutSupport
        End Function

        ''' <summary>
        ''' Determines if the device has payout support
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsPayout(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Is_Device(deviceCode, SharedEnums.ISDEVICE.PAYOUT)
        End Function

        ''' <summary>
        ''' Determines if the device has payout support
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function SupportsPayout(ByVal deviceType As REQUEST_CODE) As Boolean

            ' Payout counts as supported when either Payout or NoteFloatLevel is supported.
            If (Not UtilsDLL.IsSupported(deviceType, ISSUPPORTED.NOTE_PAY_OUT) AndAlso
                Not UtilsDLL.IsSupported(deviceType, ISSUPPORTED.SEPARATED_PAYOUT)) Then
                Return False
            End If
            Return True

        End Function

        ''' <summary>
        ''' Determines if the device is a printer
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function IsPrinter(ByVal deviceCode As DEVICE_CODE, Optional ByVal printer2Look As ISPRINTER? = Nothing) As Boolean
            Return UtilsDLL.Is_Printer(deviceCode, printer2Look)
        End Function

        ''' <summary>
        ''' Determines if the device is one that uses bezels with error display lights on it
        ''' </summary>
        ''' <returns>True or False</returns>
        Public Shared Function HasBezel(ByVal deviceCode As DEVICE_CODE) As Boolean
            Return UtilsDLL.Has_Bezel(deviceCode)
        End Function

    End Class

End Namespace
