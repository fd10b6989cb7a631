Imports SSPValManagerLogic
Imports System.IO

Namespace ZALTARO_Interface

Module VMGlobals

    Public WithEvents gDeviceSystem As New ZALTARO_BLL.SSPDeviceSystem
    ''' <summary>
    ''' The program's folder; the device system reads res\sspCommandNew.vmc and the shared XML files
    ''' below it.
    ''' </summary>
    Public ReadOnly APP_LOCATION As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' The result of the last scan in ScanDevicesFrm, read by whoever opened that dialog.
    ''' </summary>
    Public configScanResult As SharedEnums.DEVICECONNECT_FAILREASON
    Public FPMyDocs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    Public FPVM4Logs As String = "Contoso Validator Manager 4 Logs"
    Public FPVM4SSPComs As String = "SSP Communications"
    Public FPVM4CCTComs As String = "CCT Communications"
    Public FPVM4Debug As String = "DEBUG_MODE"

    Public threadRunning As Boolean = False
    Public Const LATESTYEAR As String = "latestYear"
    Public Const LOG_FILELOCATION As String = "logfilelocation"
    Public Const IS_ENDUSER_RELEASE As String = "IsEndUserRelease"

    ''' <summary>
    ''' Full path under My Documents; FPVM4Debug on its own is only the last folder name.
    ''' </summary>
    Public ReadOnly DebugModeFolderLoc As String = Path.Combine(VMGlobals.FPMyDocs, VMGlobals.FPVM4Logs, VMGlobals.FPVM4Debug)

End Module

End Namespace
