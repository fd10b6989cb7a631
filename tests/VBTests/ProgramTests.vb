Imports System.Windows.Forms
Imports SSPValManager

' 008 SSPValManager: the main window, its tabs and the dialogs it opens. One collection, so the
' main windows of these tests are not open at once.
<Collection("Program")>
Public Class ProgramTests

    <Fact>
    Public Sub MainWindowHostsItsTabs()
        Using main As New MainFrm
            main.Show()
            Application.DoEvents()
            Assert.Same(main, Application.OpenForms("MainFrm"))
            Dim tabs = main.Controls.OfType(Of TabControl).Single()
            ' No device attached and no internal access: the library tab alone, hosting its form.
            Assert.Equal(1, tabs.TabPages.Count)
            Assert.Equal("Library", tabs.TabPages(0).Text)
            Dim library = tabs.TabPages(0).Controls.OfType(Of LibraryParent).Single()
            Assert.False(library.TopLevel)
            Assert.True(library.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' Add Device and each dialog of the Tools and Help menus opens (its resources load) and is closed again.
    ''' </summary>
    <Fact>
    Public Sub MenuOpensEachDialog()
        Using main As New MainFrm
            main.Show()
            Application.DoEvents()
            Dim menu = main.MainMenuStrip
            Dim expected As New Dictionary(Of String, Type) From {
                {"&Add Device...", GetType(AddDeviceFrm)}, {"&Configure...", GetType(ConfigureFrm)}, {"&Supported Devices...", GetType(frmSupportedDevices)},
                {"&Information...", GetType(InfoDialog)}, {"&Contact Support...", GetType(Contact_Form)}, {"&About...", GetType(NewAboutForm)}}
            For Each top As ToolStripMenuItem In menu.Items
                For Each item As ToolStripMenuItem In top.DropDownItems
                    If Not expected.ContainsKey(item.Text) Then Continue For
                    Dim opened As Form = Nothing
                    Using closer As New Timer With {.Interval = 300}
                        AddHandler closer.Tick, Sub()
                                                    opened = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Owner Is main AndAlso f.Modal)
                                                    If opened IsNot Nothing Then
                                                        closer.Stop()
                                                        opened.Close()
                                                    End If
                                                End Sub
                        closer.Start()
                        item.PerformClick()
                    End Using
                    Assert.IsType(expected(item.Text), opened)
                    expected.Remove(item.Text)
                Next
            Next
            Assert.Empty(expected)
        End Using
    End Sub

End Class

' 008 with the stand-in device (stubs/device): a scan at start connects and the tabs
' for the device appear; removing the device takes them away again, and a new scan brings them back.
<Collection("Program")>
Public Class ProgramDeviceTests
    Implements IDisposable

    Private standIn As StandInDevice

    Public Sub Dispose() Implements IDisposable.Dispose
        SSPValManager.ZALTARO_Interface.VMGlobals.gDeviceSystem.EndSystem()
        standIn?.Dispose()
    End Sub

    <Fact>
    Public Sub ScanSetsUpTheDeviceTabsAndRemoveResetsThem()
        standIn = New StandInDevice("nv200")
        ' The scan tries the last connected port, address and baud first.
        With SSPValManager.My.MySettings.Default
            .lastConnectedPort = standIn.Link
            .lastConnectedAddress = "0"
            .lastConnectedBaud = "9600"
            .chkAutoDetect = True
        End With
        Using main As New MainFrm
            ' "Check Device On Start Up" scans as the window is shown.
            main.Show()
            Application.DoEvents()
            SSPValManager.My.MySettings.Default.chkAutoDetect = False
            Dim tabs = main.Controls.OfType(Of TabControl).Single()
            Dim titles = Function() tabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray()

            Assert.Equal({"Run", "Options", "Commands", "Library"}, titles())
            Assert.IsType(Of RunTabFrmNew)(Application.OpenForms("RunTabFrmNew"))
            Assert.False(main.btnScanDevices.Enabled)

            main.btnRemoveDevices.PerformClick()
            Assert.Equal({"Library"}, titles())
            Assert.Null(SSPValManager.ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice)
            Assert.True(main.btnScanDevices.Enabled)

            ' A second scan in the same session finds the device again.
            main.btnScanDevices.PerformClick()
            Assert.Equal({"Run", "Options", "Commands", "Library"}, titles())
        End Using
    End Sub

    ''' <summary>
    ''' A cancel during a connect attempt (closing the dialog sets it) ends the whole scan: no
    ''' other address or port is tried.
    ''' </summary>
    <Fact>
    Public Sub CancelEndsTheWholeScan()
        Dim system = SSPValManager.ZALTARO_Interface.VMGlobals.gDeviceSystem
        Dim attempts As Integer = 0
        Dim cancel As SSPValManagerLogic.ZALTARO_BLL.SSPDeviceSystem.Inform_CouldNotOpenPortEventHandler = Sub(s, e)
                                                                                                            attempts += 1
                                                                                                            system.CancelAddDevice = True
                                                                                                        End Sub
        AddHandler system.Inform_CouldNotOpenPort, cancel
        Try
            Using scan As New ScanDevicesFrm
                Dim missing = IO.Path.Combine(IO.Path.GetTempPath(), "ssp-none-")
                scan.DoScan({missing & "1", missing & "2"}.ToList(), {"0", "1"}.ToList(), {"9600"}.ToList())
            End Using
        Finally
            RemoveHandler system.Inform_CouldNotOpenPort, cancel
        End Try
        Assert.Equal(1, attempts)
    End Sub

End Class
