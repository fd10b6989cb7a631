' Shared helper logic for the validator manager: it turns device, port, download-status and
' reject-code enums into display text, and it classifies an attached device by its device code. It
' also reads the Windows registry to work out how a COM port is connected. It supplies the
' settings folder and the update-file extensions that the path-persistence classes build on, where
' GetFilePathsFromFile keeps only stored lines whose extension is in GetSupportedFileTypes. The
' members shown are all Shared and hold no state, so they need no set-up and no call order.
' Several device checks delegate to other members of this partial class.
Imports SSPDevice

''' <summary>
''' Contains common methods i.e. methods containing logic that might be used in more than one place
''' </summary>
''' <remarks></remarks>
Partial Public Class CommonMethods


#Region "Logic"

    ''' <summary>
    ''' Returns a list containing the supported Validator Manager file extensions.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSupportedFileTypes() As List(Of String)
        ' A new list is built on each call, so a caller that edits the result cannot change what
        ' later callers receive.
        Dim returnList As New List(Of String)
        ' Each entry keeps its leading dot to match what IO.Path.GetExtension returns.
        ' List.Contains compares strings by default equality, which is case-sensitive, so a stored
        ' path ending ".BV1" would not match ".bv1".
        returnList.AddRange({".bv1", ".fg4", ".cf1", ".vmfw"})
        Return returnList
    End Function

    ''' <summary>
    ''' Returns a String containing the default file path for the Validator Manager
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property FilePathDirectory As String
        Get
            ' Roaming application-data folder plus a fixed app folder and a "user" subfolder.
            ' Nothing is created here; SaveFilePathsToFile in FilePathManager creates the
            ' directory before writing. DownloadHistory, FirmwareLibrary and FilePathManager's
            ' backup copy all build their paths on this value.
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "MELMELIN Validator Manager", "user")
        End Get
    End Property


#Region "GetValidatorName Overloads - Usage:  SSPVManagerLogic.CommonMethods.GetValidatorName(DEVICE_CODE)"
    ''' <summary>
    ''' Returns the validator model name for the specific sspDevice
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetValidatorName(device As SSPDevice.sspDevice) As String
        ' Uses BaseDeviceCode rather than the device's own code, so variants reported by the
        ' device fall through to the same model name as their base code.
        Return GetValidatorName(device.BaseDeviceCode)
    End Function

    ''' <summary>
    ''' Returns the validator model name for the specific deviceCode
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetValidatorName(deviceCode As SSPDevice.DEVICE_CODE) As String
        ' Variants that differ only in channel or currency support collapse to one model name. For
        ' example, BV20_2CURRENCY gives "BV20" and NV11_8_CHANNEL gives "NV11".
        Select Case deviceCode
            Case SSPDevice.DEVICE_CODE.BV100
                Return "BV100"
            Case SSPDevice.DEVICE_CODE.BV20
                Return "BV20"
            Case SSPDevice.DEVICE_CODE.BV20_2CURRENCY
                Return "BV20"
            Case SSPDevice.DEVICE_CODE.BV50
                Return "BV50"
            Case SSPDevice.DEVICE_CODE.BV50_2CURRENCY
                Return "BV50"
            Case SSPDevice.DEVICE_CODE.NV10
                Return "NV10"
            Case SSPDevice.DEVICE_CODE.NV10_PLUS_VARIABLE_CHANNELS
                Return "NV10"
            Case SSPDevice.DEVICE_CODE.NV11
                Return "NV11"
            Case SSPDevice.DEVICE_CODE.NV11_8_CHANNEL
                Return "NV11"
            Case SSPDevice.DEVICE_CODE.NV150
                Return "NV150"
            Case SSPDevice.DEVICE_CODE.NV200
                Return "NV200"
            ' Only the first spectral code gets the "Spectral" suffix. NV200_SPECTRAL2, on the
            ' next case, is shown as plain "NV200".
            Case SSPDevice.DEVICE_CODE.NV200_SPECTRAL
                Return "NV200 Spectral"
            Case SSPDevice.DEVICE_CODE.NV200_SPECTRAL2
                Return "NV200"
            Case SSPDevice.DEVICE_CODE.NV201
                Return "NV201"
            Case SSPDevice.DEVICE_CODE.NV9
                Return "NV9"
            ' A Case with several codes matches if the value equals any of them, so all three
            ' hopper/recycler codes share one display name.
            Case SSPDevice.DEVICE_CODE.SMARTHOPPER, SSPDevice.DEVICE_CODE.SMART_RECYCLER, SSPDevice.DEVICE_CODE.SMART_RECYCLER_BANK_SELECT
                Return "SMART Hopper"
            Case SSPDevice.DEVICE_CODE.TEBS, SSPDevice.DEVICE_CODE.RC_TEBS
                Return "TEBS"
            Case SSPDevice.DEVICE_CODE.NV9USB
                Return "NV9USB+"
            Case SSPDevice.DEVICE_CODE.NV9USB_NO_POLL
                Return "NV9USB+"
            Case SSPDevice.DEVICE_CODE.SMARTTICKET
                Return "SMART Ticket"
            Case SSPDevice.DEVICE_CODE.SMARTPAYOUT, SSPDevice.DEVICE_CODE.SMARTPAYOUT_RECYCLER_SC
                Return "SMART Payout"
            Case SSPDevice.DEVICE_CODE.BULK_COIN_VALIDATOR
                Return "Bulk Coin Validator"
            Case SSPDevice.DEVICE_CODE.CBA9
                Return "CBA9"
            Case SSPDevice.DEVICE_CODE.NV12
                Return "NV12"
            Case SSPDevice.DEVICE_CODE.FBC0
                Return "Flatbed Printer"
            Case SSPDevice.DEVICE_CODE.CPC0
                Return "Coupon Printer"
            ' Any code not listed, including values cast from numbers outside the enum, is
            ' reported as "Unknown Device" instead of raising an error.
            Case Else
                Return "Unknown Device"
        End Select
    End Function
#End Region

#Region "GetComType"

    ''' <summary>
    ''' Gets the type of ComPort which the device is connected to.
    ''' </summary>
    ''' <param name="comPort"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetComType(comPort As String) As SSPCom.COM_PORT_TYPE
        Dim i As Integer = 0
        ' Starts as NA so an unmatched port, or a matched entry whose name has none of the three
        ' markers, returns NA. GetComTypeName then shows NA as "Unknown".
        Dim ComType As SSPCom.COM_PORT_TYPE = SSPCom.COM_PORT_TYPE.NA

        Dim RegistryKey As Microsoft.Win32.RegistryKey
        Dim strPortNames As String()
        ' The SERIALCOMM key lists one value per serial port. The value name identifies the
        ' driver's device object, and the value data is the port name such as "COM3". The key is
        ' opened read-only.
        RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM", False)
        strPortNames = RegistryKey.GetValueNames()
        ' The loop does not stop at the first match. If several registry entries map to the same
        ' port name, the last one enumerated decides the result.
        For i = 0 To strPortNames.Length - 1
            ' Compares the value data with the requested port name using ordinary case-sensitive
            ' string equality, so "com3" does not match "COM3".
            If RegistryKey.GetValue(strPortNames(i)).ToString() = comPort Then
                ' The three checks run in order, and each match overwrites the previous one. A
                ' name containing both "USBSER" and "Serial" therefore ends up as Serial.
                If strPortNames(i).Contains("USBSER") Then ComType = SSPCom.COM_PORT_TYPE.USB
                If strPortNames(i).Contains("VCP") Then ComType = SSPCom.COM_PORT_TYPE.TTL
                If strPortNames(i).Contains("Serial") Then ComType = SSPCom.COM_PORT_TYPE.Serial
            End If
        Next

        ' Closes the registry handle before returning so it is not held open between calls.
        RegistryKey.Close()
        Return ComType
    End Function
#End Region

#Region "GetComTypeName"
    ''' <summary>
    ''' Gets the name for the comType that the device is connected to
    ''' </summary>
    ''' <param name="device">The device in question</param>
    ''' <returns>Returns a string to represent the ComPort Name for the attached device. Returns 'Unknown' when the ComPortType is not recognised.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetComTypeName(device As SSPDevice.sspDevice) As String
        ' Reads the ComPortType already stored on the device instead of querying the registry as
        ' GetComType does.
        Select Case device.ComPortType
            Case SSPCom.COM_PORT_TYPE.USB
                Return "USB"
            Case SSPCom.COM_PORT_TYPE.TTL
                Return "TTL"
            Case SSPCom.COM_PORT_TYPE.Serial
                Return "Serial"
            ' NA and any unlisted enum value both fall through to "Unknown".
            Case Else
                Return "Unknown"
        End Select
    End Function
#End Region

#Region "GetDownloadStatusMessage and Helper Functions"

    ''' <summary>
    ''' Gets the user friendly status message that represents the current status of the download.
    ''' </summary>
    ''' <param name="status">The current status of the download event.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDownloadStatusMessage(status As SSPComs.DOWNLOAD_STATUS) As String
        ' Shared suffix appended to the START_FAIL and UPDATE_HEADER_TIMEOUT messages.
        Dim resetStatusMessage As String = "Please reset the device and attempt to re-load into programming mode. Should this error persist please contact MELMELIN for support."

        Select Case status
            Case SSPComs.DOWNLOAD_STATUS.UPDATE_PROCESS_COMPLETE
                Return "The update process has completed successfully"
            Case SSPComs.DOWNLOAD_STATUS.COMS_FAIL
                Return "The Validator Manager has lost connection to the Validator. Make sure the Validator is connected to the PC as advised in the Hardware Integration Guide. \nIf this issue continues contact MELMELIN Support at mailto:support@validator-vendor.example?subject=Validator Manager Error, COMS_FAIL"
            Case SSPComs.DOWNLOAD_STATUS.FILE_IO_ERROR
                Return "A Problem reading the file has occurred. Re-Download the file from http://www.validator-vendor.example/index.php/support/secure-download/currency-download-secure select the new file and program the Validator.\nIf this issue continues contact MELMELIN Support at mailto:support@validator-vendor.example?subject=Validator Manager Error, FILE_IO_ERROR"
            Case SSPComs.DOWNLOAD_STATUS.HEADER_FAIL
                Return "Selected Firmware/Dataset File isn’t compatible with this Validator. Confirm the correct file is selected. Note that BV100s and BV20s Require different dataset/firmware files depending on Bezel Size. \n If this issue continues contact MELMELIN Support at mailto:support@validator-vendor.example?subject=Validator Manager Error, HEADER_FAIL"
            Case SSPComs.DOWNLOAD_STATUS.IDLE
                Return "Idle"
            Case SSPComs.DOWNLOAD_STATUS.INVALID_FILE
                Return "Failed checks to verify that the file likely comes from MELMELIN\nPossible Reasons:\n- The file does not contain MELMELIN in the first 3 bytes\n- The header is not 128 bytes long"
            Case SSPComs.DOWNLOAD_STATUS.RAM_ENTRY_FAIL
                Return "The Validator failed to enter Programing mode. Check the bezel to see if an error code is being reported, check the relevant product manual for information on Error Codes."
            Case SSPComs.DOWNLOAD_STATUS.RAM_CHECKSUM_FAIL
                Return "Possible corruption in the File has been detected. This can be caused by Firewalls or Anti-Virus Programs. \nRe-Download the Dataset/Firmware File from http://www.validator-vendor.example/index.php/support/secure-download/currency-download-secure\nIf this issue continues contact MELMELIN Support at mailto:support@validator-vendor.example?subject=Validator Manager Error, RAM_CHECKSUM_FAIL"
            Case SSPComs.DOWNLOAD_STATUS.RESET
                ' These words match resetStatusMessage but are typed out here and in the
                ' START_BYTE_FAILURE case, so a change to the shared text must be repeated in both
                ' places.
                Return "Please reset the device and attempt to re-load into programming mode. Should this error persist please contact MELMELIN for support."
            Case SSPComs.DOWNLOAD_STATUS.RUNNING
                Return "Download In Progress, Do Not Disconnect"
            Case SSPComs.DOWNLOAD_STATUS.PREPARED
                Return "File has been prepared for programming"
            Case SSPComs.DOWNLOAD_STATUS.START_BYTE_FAILURE
                Return "Device did not send an acknowledge byte after receiving the start programming code. Please reset the device and attempt to re-load into programming mode. Should this error persist please contact MELMELIN for support."
            Case SSPComs.DOWNLOAD_STATUS.START_FAIL
                ' Built by concatenation, so the returned text is this sentence followed directly
                ' by the reset advice.
                Return "Device took too long to respond to the start programming code. " & resetStatusMessage
            Case SSPComs.DOWNLOAD_STATUS.UPDATE_HEADER_FAIL
                Return "Update Header Fail"
            Case SSPComs.DOWNLOAD_STATUS.UPDATE_HEADER_TIMEOUT
                Return "Device took too long to respond to the header data (software gives 1 second - unless something is wrong, this should be almost instant). \n" & resetStatusMessage
            Case SSPComs.DOWNLOAD_STATUS.UPDATE_SECTION_CHECKSUM_FAIL
                Return "A Problem Occurred while Programing the Validator.Try Re-Programing the Validator, if this error continues Re-Download the file from http://www.validator-vendor.example/index.php/support/secure-download/currency-download-secureSelect the new file and program the Validator. \nIf this issue continues contact MELMELIN Support at mailto:support@validator-vendor.example?subject=Validator Manager Error, UPDATE_SECTION_CHECKSUM_FAIL"
            Case SSPComs.DOWNLOAD_STATUS.UPDATE_SECTION_TIMEOUT
                Return "A Problem has occurred while programing. Check the Validator connection and if an Error Flash Code is being displayed, check the relevant Product Manual for more information on Flash Codes.\nIf no Flash Code is Present and the Validator connects to Validator Manager Re-Program the Validator. If a Dataset Checksum Error is shown and the Validator connects to Validator Manager Re-Program the Validator.\nIf no Flash Code is shown or a EEPROM Checksum Error is shown contact MELMELIN Support at mailto:support@validator-vendor.example?subject=Validator%20Manager%20Error,%20UPDATE_SECTION_TIMEOUT"
            Case SSPComs.DOWNLOAD_STATUS.UPDATING
                Return "Device is currently updating.."
            Case SSPComs.DOWNLOAD_STATUS.WAITING_FOR_DEVICE
                Return "Software is waiting for the device to switch to RAM mode.."
            ' Any status not listed above, including future enum members, gets a generic fallback
            ' instead of an exception.
            Case Else
                Return "Unknown status"
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Returns the Upload File Extensions Filter text to be used when locating Validator Manager Files
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetUploadFileExtensionsFilter() As String
        ' Builds a file-dialog filter string made of "description|pattern" pairs, all joined by
        ' "|". Several patterns inside one pair are separated by ";".
        Dim uploadFilesFilterStringBuilder As New Text.StringBuilder
        ' The combined first entry uses "*.fg*", which matches .fg4 and any other extension
        ' starting with ".fg". The listed set also differs from GetSupportedFileTypes, because
        ' .vmfw is not offered here.
        uploadFilesFilterStringBuilder.Append("All Validator Update Files|*.bv1; *.cf1; *.fg*|")
        uploadFilesFilterStringBuilder.Append("Validator Update Files (.bv1)|*.bv1|")
        uploadFilesFilterStringBuilder.Append("Mutli-dataset FG4 File (*.fg4)|*.fg4|")
        ' The last pair has no trailing "|". A trailing separator would leave an odd number of
        ' segments in the filter.
        uploadFilesFilterStringBuilder.Append("Smart Coin System Update Files (.cf1)|*.cf1")

        Return uploadFilesFilterStringBuilder.ToString()

    End Function

#Region "Logic Tests"

#Region "Decode Reject Codes"
    ''' <summary>
    ''' Decodes the rejectcode into a string
    ''' </summary>
    ''' <param name="rejectCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DecodeRejectCode(rejectCode As SSPDevice.SSP_REJECT_CODE)
        ' No return type is declared, so the function returns Object, although every branch
        ' assigns a string.
        Dim RejectReasonText As String = ""
        Select Case rejectCode
            Case SSPDevice.SSP_REJECT_CODE.NOTE_ACCEPTED
                RejectReasonText = "Reject Reason: Note Accepted"
            Case SSPDevice.SSP_REJECT_CODE.LENGTH_FAIL
                RejectReasonText = "Reject Reason: Length Fail"
            Case SSPDevice.SSP_REJECT_CODE.AVERAGING_FAIL
                RejectReasonText = "Reject Reason: Averaging Fail"
            Case SSPDevice.SSP_REJECT_CODE.COASTLINE_FAIL
                RejectReasonText = "Reject Reason: Coastline Fail"
            Case SSPDevice.SSP_REJECT_CODE.BURIED_FAIL
                RejectReasonText = "Reject Reason: Buried Fail"
            Case SSPDevice.SSP_REJECT_CODE.GRAPH_DATA_FAIL
                RejectReasonText = "Reject Reason: Graph Data Fail"
            Case SSPDevice.SSP_REJECT_CODE.CHANNEL_INHIBITED
                RejectReasonText = "Reject Reason: Channel Inhibited"
            Case SSPDevice.SSP_REJECT_CODE.SECOND_NOTE_DETETCED
                RejectReasonText = "Reject Reason: Second Note Detected"
            Case SSPDevice.SSP_REJECT_CODE.REJECTED_BY_HOST
                RejectReasonText = "Reject Reason: Rejected By Host"
            Case SSPDevice.SSP_REJECT_CODE.CROSS_DETECTED
                RejectReasonText = "Reject Reason: Cross Detected"
            Case SSPDevice.SSP_REJECT_CODE.REAR_SENSOR_ERROR
                RejectReasonText = "Reject Reason: Rear Sensor Error"
            Case SSPDevice.SSP_REJECT_CODE.NOTE_TOO_LONG
                RejectReasonText = "Reject Reason: Note Too Long"
            Case SSPDevice.SSP_REJECT_CODE.DISABLED_BY_HOST
                RejectReasonText = "Reject Reason: Disabled By Host"
            Case SSPDevice.SSP_REJECT_CODE.SLOW_MECHANISM
                RejectReasonText = "Reject Reason: Slow Mechanism"
            Case SSPDevice.SSP_REJECT_CODE.STRIMMING_ATTEMPT
                RejectReasonText = "Reject Reason: Strimming Attempt"
            Case SSPDevice.SSP_REJECT_CODE.FRAUDED_CHANNEL
                RejectReasonText = "Reject Reason: Frauded Channel"
            Case SSPDevice.SSP_REJECT_CODE.NO_NOTE_DETECTED
                RejectReasonText = "Reject Reason: No Note Detected"
            Case SSPDevice.SSP_REJECT_CODE.PEAK_DETECTION_FAIL
                RejectReasonText = "Reject Reason: Peak Detection Fail"
            Case SSPDevice.SSP_REJECT_CODE.TWISTED_NOTE
                RejectReasonText = "Reject Reason: Twisted Note"
            Case SSPDevice.SSP_REJECT_CODE.ESCROW_TIMEOUT
                RejectReasonText = "Reject Reason: Escrow Timeout"
            Case SSPDevice.SSP_REJECT_CODE.FAILED_TO_SCAN_BARCODE
                RejectReasonText = "Reject Reason: Failed To Scan Barcode"
            Case SSPDevice.SSP_REJECT_CODE.NO_CAM_ACTIVE
                RejectReasonText = "Reject Reason: No CAM Active"
            Case SSPDevice.SSP_REJECT_CODE.SLOT_FAIL_1
                RejectReasonText = "Reject Reason: Slot Fail 1"
            Case SSPDevice.SSP_REJECT_CODE.SLOT_FAIL_2
                RejectReasonText = "Reject Reason: Slot Fail 2"
            Case SSPDevice.SSP_REJECT_CODE.LENS_OVER_SAMPLE
                RejectReasonText = "Reject Reason: Lens Over Sample"
            Case SSPDevice.SSP_REJECT_CODE.WIDTH_DETECTION
                RejectReasonText = "Reject Reason: Width Detection"
            Case SSPDevice.SSP_REJECT_CODE.SHORT_NOTE_REJECT
                RejectReasonText = "Reject Reason: Note Too Short"
            Case SSPDevice.SSP_REJECT_CODE.PAY_NOTE_REJECT
                RejectReasonText = "Reject Reason: Payout Note"
            Case Else
                ' The enum's ToString gives the member name for a defined value and the plain
                ' number for an undefined one. A code outside the enum therefore shows as "Unknown
                ' Reject Reason: " followed by its number.
                RejectReasonText = $"Unknown Reject Reason: {rejectCode.ToString()}"
        End Select
        ' Exactly one branch assigns the text, so the empty-string initial value is never
        ' returned.
        Return RejectReasonText
    End Function
#End Region

    ''' <summary>
    ''' Returns true if the attached device is a coin hopper/recycler system
    ''' </summary>
    ''' <param name="device"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsCoinHopper(device As AttachedSSPDevice)
        ' Delegates to the DEVICE_CODE overload of this partial class, using the base code so
        ' device variants classify the same as their base model.
        Return SSPValManagerLogic.CommonMethods.IsCoinHopper(device.BaseDeviceCode)
    End Function

    Public Shared Function IsCoinSystem(device As AttachedSSPDevice)
        ' Passes both the base device code and the request code from the underlying sspDevice,
        ' because the device code alone does not decide the result.
        Return SSPValManagerLogic.CommonMethods.IsCoinSystem(device.BaseDeviceCode, device.SSPDevice.RequestCode)
    End Function

    Public Shared Function IsCoinSystem(deviceCode As DEVICE_CODE, requestCode As REQUEST_CODE)
        Dim isCoin As Boolean = False
        Dim coinSystemDeviceCodes As New List(Of DEVICE_CODE)
        coinSystemDeviceCodes.AddRange({DEVICE_CODE.SMART_RECYCLER_BANK_SELECT, DEVICE_CODE.BULK_COIN_VALIDATOR})
        ' Both conditions must hold. For example, BULK_COIN_VALIDATOR with any request code other
        ' than Smart_System returns False, and Smart_System with a note validator code also
        ' returns False.
        If coinSystemDeviceCodes.Contains(deviceCode) = True AndAlso requestCode = REQUEST_CODE.Smart_System Then
            isCoin = True
        End If
        Return isCoin
    End Function

    ''' <summary>
    ''' Checks if the product is a note validator
    ''' </summary>
    ''' <param name="device"></param>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Shared Function IsNoteValidator(device As AttachedSSPDevice)
        Dim result As Boolean = False
        ' Defined purely as "not a coin hopper", so any device the hopper check rejects counts as
        ' a note validator, including printers and unknown codes.
        If Not IsCoinHopper(device) Then result = True
        Return result
    End Function

    ''' <summary>
    ''' Returns true if the attached device is a NV10
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsNV10(device As AttachedSSPDevice)
        Dim result As Boolean = False
        Dim DeviceCodesList As New List(Of DEVICE_CODE)
        DeviceCodesList.AddRange({DEVICE_CODE.NV10_PLUS_VARIABLE_CHANNELS, DEVICE_CODE.NV10})
        ' Matches on BaseDeviceCode, so both NV10 codes, with and without variable channels, are
        ' treated as NV10.
        If DeviceCodesList.Contains(device.BaseDeviceCode) Then
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Checks if the device is a TEBS Product
    ''' </summary>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Shared Function IsTEBS(device As AttachedSSPDevice)
        Dim result As Boolean = False

        Dim deviceCodeList As New List(Of DEVICE_CODE)
        deviceCodeList.AddRange({DEVICE_CODE.TEBS, DEVICE_CODE.RC_TEBS})

        ' Tests DeviceCode rather than BaseDeviceCode, unlike the other checks here, so the
        ' device's own reported code must be TEBS or RC_TEBS.
        If deviceCodeList.Contains(device.DeviceCode) Then result = True
        Return result
    End Function

    ''' <summary>
    ''' Checks if the current device can payout
    ''' </summary>
    ''' <returns>bool</returns>
    ''' <remarks></remarks>
    Public Shared Function IsPayout(device As AttachedSSPDevice)
        ' Reads the NotePayoutSupport flag of the wrapped sspDevice directly, with no device-code
        ' list involved.
        Return device.SSPDevice.NotePayoutSupport
    End Function

    ''' <summary>
    ''' Returns true if the attached device has a bezel
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function HasBezel(device As AttachedSSPDevice) As Boolean
        Dim result As Boolean = False
        ' OrElse stops at the first check that returns True. Only these four families report a
        ' bezel; every other device returns False.
        If IsNV200(device) OrElse IsNV9(device) OrElse IsNV10(device) OrElse IsNV11(device) Then
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Checks whether the validator/product has a serial number and returns the relevant boolean
    ''' </summary>
    ''' <returns>true/false</returns>
    ''' <remarks></remarks>
    Public Shared Function HasSerialNumber(device As AttachedSSPDevice)
        Dim result As Boolean = False

        Dim DevList As New List(Of DEVICE_CODE)
        ' The exclusion list holds a single code, given as a cast from an integer rather than a
        ' named member.
        DevList.AddRange({CType(8, DEVICE_CODE)})

        ' The result is the inverse of list membership, so every base device code except the
        ' excluded one reports that it has a serial number.
        If DevList.Contains(device.BaseDeviceCode) = False Then result = True
        Return result
    End Function


#End Region

#End Region

End Class
