' Builds a launcher tab whose buttons start support tools, trying a local install first and then
' copies on network shares. On load it finds the main form and fills NetPaths, which maps each
' button's lowercase name without "btn" to a path. Top-level buttons map to an absolute document
' path, and buttons inside group boxes map to a path relative to the share roots. One click
' handler turns the clicked button's name into the same key and gets a folder name from
' GetProgramMainFolder. It then probes several local install folders, tries the shares in order,
' and asks before running a network copy. PopulateNetPaths must run before any click, because the
' handler reads NetPaths by key.
Imports SSPValManagerLogic
Public Class InternalTabForm
    ''' <summary>
    ''' Found by form name when this form loads; the click handler reads SuspendCurrentSession from
    ''' it before every launch.
    ''' </summary>
    Dim ActiveMain As MainFrm
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        ' OpenForms is searched by the form's Name, so this only finds the main form if it is
        ' already open under the name "MainFrm".
        ActiveMain = Application.OpenForms("MainFrm")
        PopulateNetPaths()
    End Sub

    Private Sub btnDevOptions_Click(sender As Object, e As EventArgs) Handles btnDevOptions.Click
        Process.Start("http://deviceoptions.example/options/index")

    End Sub
    ''' <summary>
    ''' Keys are lowercase button names with "btn" removed, for example btnNV7Tools gives
    ''' "nv7tools". A value is an absolute path for top-level buttons, a share-relative path for
    ''' grouped buttons, or empty when a grouped button has no mapping.
    ''' </summary>
    Dim NetPaths As Dictionary(Of String, String)
    ''' <summary>
    ''' Rebuilt from scratch on each call, so calling it again replaces the whole map instead of
    ''' adding to it.
    ''' </summary>
    Public Sub PopulateNetPaths()
        NetPaths = New Dictionary(Of String, String)
        Dim newPath As String
        Dim keyString As String
        ' Only the form's direct children are scanned, plus one level inside each GroupBox. A
        ' button placed deeper, or in another kind of container, gets no key, and clicking it
        ' raises a missing-key error that the click handler logs.
        For Each itm As Control In Me.Controls
            '''''Sets all button program path strings
            If TypeOf itm Is Button Then
                ' Replace is case-sensitive and removes every "btn" in the name, and ToLower makes
                ' the key match the lowercase keys built in the click handler.
                keyString = itm.Name.Replace("btn", "").ToLower
                Dim appNoteDir As New IO.DirectoryInfo("\\fileserver.example\Shared\RalmeZo\Support\Documents\App Notes\")
                ' This directory is read again for each top-level button. If the share cannot be
                ' reached, the failure is logged and the default document path is used.
                Dim appNoteFiles As IO.FileInfo() = {}
                Try
                    appNoteFiles = appNoteDir.GetFiles("*.pdf", IO.SearchOption.TopDirectoryOnly)
                Catch ex As Exception
                    SharedUtils.Shared.ExceptionHandling.LogException(ex, Nothing)
                End Try
                ' Spaces are stripped and case is lowered before matching. For example, "Error
                ' Flash Codes all X.pdf" becomes "errorflashcodesallx.pdf", which contains
                ' "errorflashcodes". The first match in the order GetFiles returns is used.
                Dim errorDocs = appNoteFiles.Where(Function(x) x.Name.Replace(" ", "").ToLower.Contains("errorflashcodes"))
                If errorDocs.Count > 0 Then
                    newPath = errorDocs(0).FullName
                Else
                    newPath = IO.Path.Combine("\\fileserver.example\Shared\RalmeZo\Support\Documents\App Notes\", "Error Flash Codes all MELMELIN Devices.pdf")
                End If

                ' Every top-level button gets this same document path, btnDevOptions included, so
                ' its key also exists in the map.
                NetPaths.Add(keyString, newPath)
            ElseIf TypeOf itm Is GroupBox Then
                For Each grpitm As Control In itm.Controls
                    If TypeOf grpitm Is Button Then
                        keyString = grpitm.Name.Replace("btn", "").ToLower
                        newPath = String.Empty
                        ' Select Case True runs only the first Case whose test is true. Because
                        ' the compare ignores case, the mixed-case literals still match the
                        ' lowercased key, for example "cpipsscs" matches "cpipsSCS".
                        Select Case True
                            Case keyString.Equals("nv7tools", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "NV Tools\NV7Tools.3.0.exe"
                            Case keyString.Equals("pips", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "PIPS\2.3\PIPS 2.3.9\PIPS 2.3.9.msi"
                            Case keyString.Equals("cpips", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "CPIPS\CPiPs - 2.2.8\CPiPs.exe"
                            Case keyString.Equals("cpipsSCS", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "CPIPS\CPips(vs2.21) SH4 compatible\CPiPs SCS.exe"
                            Case keyString.Equals("TicketTemplateManager", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Ticket Template Manager\TicketTemplateManagerSetup_1_34.exe"
                            Case keyString.Equals("ProtocolMonitorvb", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "ProtocolMonitor\ProtocolMonitor_1438\ProtocolMonitorVB.exe"
                            Case keyString.Equals("SSPTester", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "SSP Tester\SSPTester_1.0.96\SSP Tester (Test_Development).exe"
                            Case keyString.Equals("SmartHopper", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Smart Hopper\SmartHopper_2.2\SmartHopper.exe"
                            Case keyString.Equals("SMARTSystemTools", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "SMART System Tools\SMARTSystemTools 1.4.7.0.exe"
                            Case keyString.Equals("SMARTSystemConfig", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "SMART System Config\internal\SMARTSystemConfig 1.1.2.4.exe"
                            Case keyString.Equals("MNF", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "MNF SSP Tester\MNF-SSP-Tester.application"
                            Case keyString.Equals("HyperSpectralCollect", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "HyperSpectralCollect\HyperSpectralCollect.vshost.application"
                            Case keyString.Equals("BCVTool", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "MELMELIN BCV Tool\Installer Project\BulkCoinValidatorToolTest\BCVTool.exe"
                            Case keyString.Equals("NovaGreenManager", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Nova Green Manager\Manager Software\Nova Green Manager 1.4.0.msi"
                            Case keyString.Equals("Twin_SCS_System_Tool", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Twin SCS\TwinSMARTSystemTools\TwinSCSSystemTool(vs1.4.1)\TwinSCSSystemTool.exe"
                            Case keyString.Equals("Twin_SCS_Configuration_Tool", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Twin SCS\TwinConfigurationTool\TwinSCSConfig(vs1.0.5)\TwinSCSConfig.exe"
                            Case keyString.Equals("SmartPayoutUtilities", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Smart Payout Utilities\Release\setup.exe"
                            Case keyString.Equals("SmartPayoutUtilities", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Diagnostic Tools\New Version\2.0.2 Installer\setup 2.0.2 T07.exe"
                            Case keyString.Equals("DiagnosticsTool", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Diagnostic Tools\New Version\2.0.2 Installer\setup 2.0.2 T07.exe"
                            Case keyString.Equals("NoteFUtils", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Note Float\NoteFloatUtil.exe"
                            Case keyString.Equals("SSPEDemo", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "eSSP Demo\eSSP demo 1_2_0.msi"
                            Case keyString.Equals("SPEL", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "SPEL-Spectral-Payout-Event-Logger-App\setup.exe"
                            Case keyString.Equals("tebsDemo", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "TEBS\Demo.zip\Demo\setup.exe"
                            Case keyString.Equals("SmartData", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Smart Data\MELMELIN Smart Data(vs1.0.4).exe"
                            Case keyString.Equals("NVCardUtilites", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "NV Memory Card Utilites\1.9.14\NVCardUtilites 1.9.14.msi"
                            Case keyString.Equals("interfacesetup", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Interface Set BV\InterfaceSetup 1_4_1.msi"
                            Case keyString.Equals("NRTools", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "NR Tools\nrtools_new_test.exe"
                            Case keyString.Equals("UPCUtilites", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "UPC\UPC Utility Tool\UPCUtilites 1_0_3.msi"
                            Case keyString.Equals("MDB_Note_recycler", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "MDB_Note_recycler\MDB_Note_recycler.application"
                            Case keyString.Equals("NV201_ADP", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "NV201_adp_new_commands\NV201_ADP.exe"
                            Case keyString.Equals("update_tool", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "CC2Downloader\ccTalk_update_tool.exe"
                            Case keyString.Equals("update_convert", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "CCT Download\ccTalk_update_file_converter\setup.exe"
                            Case keyString.Equals("NV9FraudReason", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "NV9USB III\NV9USB_get_fraud_reasons.exe"
                            Case keyString.Equals("NV11_CC1", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Simulators\NV11_CC1\setup.exe"
                            Case keyString.Equals("Memory_Reader", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "Flash and Hex\DA3_Memory_Reader\DA3_Memory_Reader\bin\Debug\DA3_Memory_Reader.exe"
                            Case keyString.Equals("CycleTest", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "NV9_S_CycleTest\NV Cycle test.exe"
                            Case keyString.Equals("DPS", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "DPS 1.2.3\DPS.exe"
                            Case keyString.Equals("Paylink", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "CCT Paylink\SDK\Demo.exe"
                            Case keyString.Equals("LiveCollect", StringComparison.CurrentCultureIgnoreCase)
                                newPath = "LiveCollect\ConfigurationTool\LiveConnectProductionTest.exe"
                        End Select

                        ' Names with no matching Case are stored with an empty path, which
                        ' GetProgramMainFolder later turns into "NOT_VALID". Add throws if two
                        ' buttons reduce to the same key, which ends the load-time population at
                        ' that point.
                        NetPaths.Add(keyString, newPath)
                    End If
                Next
            End If

        Next
    End Sub

    ''' <summary>
    ''' Derives the folder name used for the local install search from a button key. It returns an
    ''' absolute path unchanged, a fixed rename for a few keys, or the first segment of the relative
    ''' share path. A key missing from NetPaths throws here, and the click handler catches it.
    ''' </summary>
    Private Function GetProgramMainFolder(selProgram As String) As String
        Dim fullPath As String = NetPaths(selProgram)
        Dim progFolder As String = String.Empty

        ' Covers grouped buttons that had no Case in PopulateNetPaths; the marker is then combined
        ' into a local folder path that is searched like any other.
        If String.IsNullOrEmpty(fullPath) Then
            Return "NOT_VALID"
        End If

        Select Case True
            ' Top-level entries hold full share paths, so the error-codes document path is
            ' returned as is. Path.Combine in the click handler keeps a rooted second argument
            ' unchanged, so the local probe then targets that document directly.
            Case fullPath.Contains("\\fileserver.example\")
                Return fullPath
            ' Array Contains compares with case, which works because selProgram is already
            ' lowercase. Only "sspedemo" contains "edemo", so it becomes "ssp"; the other listed
            ' keys come back unchanged.
            Case {"nv7tools", "cpipsscs", "sspedemo", "nvcardutilites", "interfacesetup", "upcutilites"}.Contains(selProgram)
                Return selProgram.Replace("edemo", "")
            ' For example, "twin_scs_system_tool" becomes "twin scs system tool".
            Case selProgram.Contains("twin")
                Return selProgram.Replace("_", " ")
            Case Else
                ' Takes the text before the first backslash. For example, "Ticket Template
                ' Manager\TicketTemplateManagerSetup_1_34.exe" gives "Ticket Template Manager".
                ' Every mapped relative path in PopulateNetPaths contains a backslash.
                Dim appFolderIndex As Integer = fullPath.IndexOf("\")
                progFolder = Microsoft.VisualBasic.Left(fullPath, appFolderIndex)
                ' "Smart Hopper\SmartHopper_2.2\SmartHopper.exe" first gives "Smart Hopper", and
                ' this line turns it into "SmartHopper".
                progFolder = If(progFolder.Equals("Smart Hopper", StringComparison.CurrentCultureIgnoreCase), progFolder.Replace(" ", String.Empty), progFolder)
                Return progFolder
        End Select

    End Function

    ''' <summary>
    ''' A single ToolTip is shared by both hover targets; it is released when the form is disposed.
    ''' </summary>
    Private ReadOnly HoverTip As New ToolTip()

    Private Sub OnFormDisposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        HoverTip.Dispose()
    End Sub

    Private Sub AddToolTip_MouseHover(sender As Object, e As EventArgs) Handles GrpBoxValidators.MouseHover, btnDevOptions.MouseHover
        ' sender is late-bound, so its name property is read at run time. The group box's name
        ' contains "GrpBox" and the button's does not, and that one test chooses both the control
        ' and its text.
        Dim btnControl As Control = If(sender.name.Contains("GrpBox"), CType(sender, GroupBox), CType(sender, Button))
        Dim tipText As String = If(sender.name.Contains("GrpBox"), "Some tools In this section also apply To Hoppers.", "Displays all Devices flags")
        ' SetToolTip replaces any text already set for that control, so repeated hovers do not
        ' stack tips.
        HoverTip.SetToolTip(btnControl, tipText)
    End Sub

    ''' <summary>
    ''' Shared by every tool button and btnErrorCodes. Each button's name must reduce to a key that
    ''' PopulateNetPaths stored, or the NetPaths lookup throws and the error is logged.
    ''' </summary>
    Private Sub ToolButton_Click(sender As Object, e As EventArgs) Handles btnInterfaceSetup.Click, btnProtocolMonitorVB.Click, btnTicketTemplateManager.Click, _
        btnNovaGreenManager.Click, btnPIPS.Click, btnSSPTester.Click, btnNV7Tools.Click, btnCPIPS.Click, btnMNF.Click, _
        btnDiagnosticsTool.Click, btnSmartHopper.Click, btnSmartSystemTools.Click, btnSmartSystemConfig.Click, btnCPIPSSCS.Click, _
        btnTwin_SCS_System_Tool.Click, btnTwin_SCS_Configuration_Tool.Click, btnBCVTool.Click, btnSmartPayoutUtilities.Click, _
        btnNoteFUtils.Click, btnSSPEDemo.Click, btnSPEL.Click, btnTebsDemo.Click, btnSmartData.Click, btnNVCardUtilites.Click, _
        btnHyperSpectralCollect.Click, btnNRTools.Click, btnUPCUtilites.Click, btnMDB_Note_recycler.Click, btnNV201_ADP.Click, _
        btnupdate_tool.Click, btnUpdate_convert.Click, btnNV11_CC1.Click, btnMemory_Reader.Click, btnNV9FraudReason.Click, btnCycleTest.Click, _
        btnPaylink.Click, btnLiveCollect.Click, btnDPS.Click, btnErrorCodes.Click

        Try
            If ActiveMain.SuspendCurrentSession Then
                Me.Parent.Tag = "R"
            End If
            ' Built the same way as the keys in PopulateNetPaths; for example, btnErrorCodes gives
            ' "errorcodes".
            Dim selProgram As String = sender.name.Replace("btn", "").ToLower
            Dim progFolder As String
            Dim appProgramPath As Object
            Dim netProgramPath As String

            ' When the network-only box is ticked, all four local probes are skipped and the
            ' search goes straight to the shares.
            If chkNetworkOnly.Checked = False Then
                progFolder = GetProgramMainFolder(selProgram)

                ' The first probe looks in the folder named by progFolder directly under Program
                ' Files (x86). A result that is not an existing file moves the search on to the
                ' next probe.
                appProgramPath = ZALTARO_Interface.Utilities.GetLatestExecutable(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86), progFolder), Nothing, False)

                If System.IO.File.Exists(appProgramPath) Then
                    Process.Start(appProgramPath)
                    Return
                End If

                ' StartsWith is case-sensitive. For example, "SmartHopper" becomes "MELMELIN
                ' SmartHopper", while a name already starting with "MELMELIN" is not prefixed
                ' twice.
                appProgramPath = ZALTARO_Interface.Utilities.GetLatestExecutable(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86), "ralmezo ltd\", If(progFolder.StartsWith("MELMELIN"), progFolder, "MELMELIN " & progFolder)), Nothing, False)

                If System.IO.File.Exists(appProgramPath) Then
                    Process.Start(appProgramPath)
                    Return
                End If

                ' The third probe uses a second vendor subfolder, this time with progFolder
                ' unprefixed.
                appProgramPath = ZALTARO_Interface.Utilities.GetLatestExecutable(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86), "ralvalor\", progFolder), Nothing, False)

                If System.IO.File.Exists(appProgramPath) Then
                    Process.Start(appProgramPath)
                    Return
                End If

                ' The last local probe looks in the per-user Apps folder. Unlike the other probes,
                ' it passes the button key instead of Nothing as the second argument.
                appProgramPath = ZALTARO_Interface.Utilities.GetLatestExecutable(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Apps"), selProgram, False)

                If System.IO.File.Exists(appProgramPath) Then
                    Process.Start(appProgramPath)
                    Return
                End If
            End If

            ' The shares are tried in this order: software approvals, then the test share root,
            ' then its Test Software folder. An absolute mapped path, such as the error-codes
            ' document, is kept as is by Path.Combine at each step.
            netProgramPath = IO.Path.Combine("\\fileserver.example\Shared\RalmeZo\Software\Software Approvals\", NetPaths(selProgram))

            ' An empty mapped path combines to the share folder itself. File.Exists is false for a
            ' folder, so such a key reaches the "Nothing can be found" message.
            If Not IO.File.Exists(netProgramPath) Then netProgramPath = IO.Path.Combine("\\fileserver.example\Test And Reliability\", NetPaths(selProgram))
            If Not IO.File.Exists(netProgramPath) Then netProgramPath = IO.Path.Combine("\\fileserver.example\Test And Reliability\", "Test Software", NetPaths(selProgram))

            If System.IO.File.Exists(netProgramPath) Then
                Dim dResult As DialogResult = MessageBox.Show(Me, "This program is not installed on this PC, but it can be found on MELMELIN's Network." & Environment.NewLine & Environment.NewLine & "Would you like to run it?", "Pre-Install Approval", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                ' Cancel returns without starting anything and without the not-found message.
                If dResult = Windows.Forms.DialogResult.OK Then
                    Process.Start(netProgramPath)
                End If
                Return
            End If


            ' Reached only when no local probe and no share yields an existing file.
            MessageBox.Show(Me, "Nothing can be found", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


        Catch ex As Exception
            ' Any failure in the handler is logged and not shown to the user. This includes a
            ' missing key, a failed Process.Start, or a null main form.
            SharedUtils.Shared.ExceptionHandling.LogException(ex, Nothing)
        End Try


    End Sub
End Class
