' Helpers for the business layer. One counts the current process's threads that are in the running
' state. The other builds a device's RAM file name from the description of its base device code,
' applies substitutions in a fixed order, and can add ".bin".
Imports SharedUtils.Shared.Utils

Namespace ZALTARO_BLL
Public Class BLLUtils
    ''' <summary>
    ''' Gets the number of threads running in the current process
    ''' </summary>
    Public Shared Function GetNumbThreadsRunning() As Integer
        Dim Threads = System.Diagnostics.Process.GetCurrentProcess().Threads
        ' ProcessThreadCollection is non-generic, so OfType gives LINQ a typed sequence; the count
        ' is a snapshot and leaves out waiting threads.
        Dim runningThreads = Threads.OfType(Of System.Diagnostics.ProcessThread)().Where(
        Function(t) t.ThreadState = Diagnostics.ThreadState.Running)
        Return runningThreads.Count()
    End Function

    Public Shared Function GetRAM_fileName(device As DLLDevice.SSPDevice, Optional addExtenstion As Boolean = False) As String
        Dim RAM_Type = device.BaseDeviceCode
        'get the base device name from the enum
        Dim fileName As String = GetEnumDescription(CUInt(RAM_Type), GetType(SharedEnums.DEVICE_CODE))

        If (CommonMethods.IsDeviceModel(RAM_Type, SharedEnums.ISMODEL.SR_SERIES)) Then
            Dim index As Integer = fileName.IndexOf("_")
            ' Keeps the text before the first underscore, so "AB_CD" becomes "AB"; with no
            ' underscore IndexOf gives -1 and Remove throws.
            fileName = fileName.Remove(index)
        End If

        If (CommonMethods.IsDeviceModel(RAM_Type, SharedEnums.ISMODEL.STACKLESS)) Then
            fileName = fileName.Replace("STACKLESS", "PLUS")
        End If

        If (CommonMethods.IsDeviceModel(RAM_Type, SharedEnums.ISMODEL.CHINA)) Then
            fileName = fileName.Replace("CHINA", "ST")
        End If

        If CommonMethods.IsDevice(RAM_Type, SharedEnums.ISDEVICE.BNV) Then
            fileName = fileName.Replace("150", "201")
        End If

        If RAM_Type = SharedEnums.DEVICE_CODE.BRS_SR_100 Then
            ' This runs before the BRS replacement, so if this code also counts as BRS, the
            ' appended "100" becomes "20100".
            fileName = fileName & "100"
        End If

        If CommonMethods.IsDevice(RAM_Type, SharedEnums.ISDEVICE.BRS) Then
            fileName = fileName.Replace("100", "20100")
        End If

        If addExtenstion Then
            fileName = fileName & ".bin"
        End If

        Return fileName
    End Function
End Class
End Namespace
