Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports SSPValManager
Imports SSPValManagerLogic.ZALTARO_BLL

' 008's Library tab (LibraryParent and its pages) as the main window hosts it: firmware and dataset
' files opened, changed and saved, a firmware picked from an .fg4 file, the dataset read from the
' stand-in device (stubs/device) and the device programmed.
Public Class FirmwareFileTests
    Implements IDisposable

    Private Const R As Integer = 128              ' RAM stage, which a device's update always has
    Private Const D As Integer = 128 + R + 4096   ' dataset start
    Private Const GoodKey As String = "6745230167452301"
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "fwfiles_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly configHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly main As New MainFrm
    Private ReadOnly library As LibraryParent
    Private device As StandInDevice

    Public Sub New()
        Directory.CreateDirectory(dir)
        ' The library and the download history keep their paths under here.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir)
        main.Show()
        Application.DoEvents()
        library = main.Controls.OfType(Of TabControl).Single().TabPages(0).Controls.OfType(Of LibraryParent).Single()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Close()
        main.Dispose()
        device?.Dispose()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
    End Sub

    ''' <summary>
    ''' LogicFileTests' .bv1 (NV200, channels 5, 10, 20 x 100, channel 2 inhibited) with a zeroed RAM
    ''' stage, ccTalk data (EU x 100, 2 decimals; channel 1 "EU0005A"), MDB multiplier 5 and the
    ''' update length in header bytes 17 to 20, as the device takes it.
    ''' </summary>
    Private Shared Function Bv1(Optional deviceCode As Byte = &H10) As Byte()
        Dim built As Byte() = LogicFileTests.BuildBv1()
        Dim f As Byte() = built.Take(128).Concat(New Byte(R - 1) {}).Concat(built.Skip(128)).ToArray()
        f(5) = deviceCode
        BitConverter.GetBytes(R).Reverse().ToArray().CopyTo(f, 7)
        BitConverter.GetBytes(f.Length - 128 - R).Reverse().ToArray().CopyTo(f, 17)
        BitConverter.GetBytes(D).Reverse().ToArray().CopyTo(f, 58)
        f(D + 90) = 1
        Encoding.ASCII.GetBytes("EU").CopyTo(f, D + 91)
        f(D + 97) = 100 : f(D + 103) = 2
        Encoding.ASCII.GetBytes("EU0005A").CopyTo(f, D + 106)
        f(D + 230) = 5
        Return f
    End Function

    Private Function Write(name As String, data As Byte()) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllBytes(p, data)
        Return p
    End Function

    Private Function Page(Of T As Control)() As T
        Return library.TabsFileData.TabPages.Cast(Of TabPage).SelectMany(Function(p) p.Controls.OfType(Of T)()).Single()
    End Function

    Private Function Titles() As String()
        Return library.TabsFileData.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray()
    End Function

    Private Sub Connect(kind As String)
        If device Is Nothing Then device = New StandInDevice(kind)
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, ZALTARO_Interface.VMGlobals.gDeviceSystem.ConnectToDevice(AppContext.BaseDirectory, device.Link, 0, 9600, GoodKey))
    End Sub

    <Fact>
    Public Sub OpensAFileAndShowsItsPages()
        Dim p As String = Write("small.bv1", Bv1())
        Assert.True(library.OpenFile(p))

        Assert.Equal({"File Information", "SSP/Pulse", "ccTalk", "MDB"}, Titles())
        Dim details = Page(Of FileDataUI)()
        Assert.Equal("NV02001234567890", details.lblFirmwareVersionValue.Text)
        Assert.Equal("SSP, CC2", details.lblInterfacesList.Text)
        Dim ssp = Page(Of frmSSPData)()
        Assert.Equal({"500", "1000", "2000"}, ssp.dgvSSPChans.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)).ToArray())
        Assert.Equal("Disable Channel", ssp.dgvSSPChans.Rows(1).Cells(5).Value)
        Assert.Equal("50", ssp.txtPulseHigh.Text)
        Assert.Equal("5.00", Page(Of ccTalkData)().dgvccTalkPreview.Rows(0).Cells(2).Value)
        Assert.Equal("5", Page(Of MDBData)().txtMDBValueMulti.Text)
        Assert.Contains(p, New FirmwareLibrary().LibraryFiles.Select(Function(u) u.FileLocation))
    End Sub

    <Fact>
    Public Sub ChangesChannelsInThePageAndSavesTheFile()
        Assert.True(library.OpenFile(Write("small.bv1", Bv1())))
        library.TabsFileData.SelectedTab = library.tabSSPData
        Application.DoEvents()
        Dim grid As DataGridView = Page(Of frmSSPData)().dgvSSPChans
        ' The channel combo offers no number past the file's 24 slots.
        Assert.DoesNotContain("25", CType(grid.Rows(0).Cells(0), DataGridViewComboBoxCell).Items.Cast(Of String)())
        ' Entering a cell starts its edit (CellEnter); leaving it hands the value to the file.
        grid.CurrentCell = grid.Rows(0).Cells(3)
        grid.EditingControl.Text = "50"
        grid.CurrentCell = grid.Rows(1).Cells(5)
        CType(grid.EditingControl, ComboBox).SelectedItem = "Enable Channel"
        grid.EndEdit()

        Dim saved As String = Path.Combine(dir, "saved.bv1")
        Assert.True(library.SaveFile(saved))
        Dim f As Byte() = File.ReadAllBytes(saved)
        Assert.Equal(CByte(50), f(D + 42))
        Assert.Equal(CByte(0), f(D + 256 + 5 + 32 + 18))
        Assert.Equal(BitConverter.GetBytes(ChecksumTools.CalculateChecksum(f, 128, CUInt(f.Length - 128))), f.Skip(27).Take(2).ToArray())
        Assert.Equal("Yes", Page(Of FileDataUI)().lblUserModifiedText.Text)
        Assert.Equal("5000", Page(Of frmSSPData)().dgvSSPChans.Rows(0).Cells(2).Value.ToString())
    End Sub

    <Fact>
    Public Sub RefusesABadExtensionAndATruncatedFile()
        For Each p In {Write("small.bin", Bv1()), Write("short.bv1", Bv1().Take(D + 100).ToArray())}
            Assert.False(library.OpenFile(p))
            Assert.Equal({"File Information"}, Titles())
            Assert.Equal(Path.GetFileName(p) & " is not a firmware or dataset file that can be read.", Page(Of FileDataUI)().lblSpecialInform.Text)
            Assert.False(library.btnProgramDevice.Enabled)
        Next
    End Sub

    <Fact>
    Public Sub PicksAFirmwareFromAnFg4File()
        Dim second As Byte() = Bv1()
        Encoding.ASCII.GetBytes("NV02009999999000").CopyTo(second, 32)
        Dim files As Byte()() = {Bv1(), second}
        Dim fg4(3 * 128 - 1) As Byte
        Encoding.ASCII.GetBytes("FG4 ").CopyTo(fg4, 0)
        fg4(5) = 2
        Dim start As Integer = fg4.Length
        For i As Integer = 0 To 1
            BitConverter.GetBytes(start).CopyTo(fg4, (i + 1) * 128 + 25)
            BitConverter.GetBytes(files(i).Length).CopyTo(fg4, (i + 1) * 128 + 29)
            start += files(i).Length
        Next
        Dim p As String = Write("pack.fg4", fg4.Concat(files(0)).Concat(files(1)).ToArray())

        ' The picker is modal: a timer picks the second firmware once it is listed.
        StandInDevice.WithDialog(Of ExtractFG4)(Sub() Assert.True(library.OpenFile(p)),
                                                Sub(extract)
                                                    extract.dgvIFSelector.Rows(1).Selected = True
                                                    extract.btnSelect.PerformClick()
                                                End Sub,
                                                Function(extract) extract.dgvIFSelector.Rows.Count >= 2)
        Dim details = Page(Of FileDataUI)()
        Assert.Equal("NV02009999999000", details.lblFirmwareVersionValue.Text)
        Assert.Equal("pack.fg4", details.lblFilenameText.Text)
    End Sub

    <Fact>
    Public Sub ReadsTheDeviceDatasetAndProgramsItBack()
        Connect("nv200")
        library.ReadDeviceDataset()
        StandInDevice.WaitFor(Function() library.toolLibrary.Enabled, 30)
        Assert.Equal({"File Information", "SSP/Pulse", "ccTalk", "MDB"}, Titles())
        Assert.Equal({"500", "1000", "2000", "5000", "10000", "20000", "50000"},
                     Page(Of frmSSPData)().dgvSSPChans.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)).ToArray())
        Assert.Equal("10.00", Page(Of ccTalkData)().dgvccTalkPreview.Rows(1).Cells(2).Value)
        ' The MDB country code is shown and typed as hex.
        Dim mdb = Page(Of MDBData)()
        mdb.txtMDBCountryCode.Text = "1826"
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(mdb.txtMDBCountryCode, {EventArgs.Empty})
        Assert.Equal(&H1826US, mdb.DeviceDataset.DatasetData.MDBCountry)

        Assert.True(library.ProgramDevice())
        ' The device restarts with its new dataset, so the main window has removed it.
        Assert.Null(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice)
    End Sub

    ''' <summary>
    ''' Scans as the main window does, so the Run tab's run loop goes on until programming starts.
    ''' </summary>
    Private Sub Scan()
        If device Is Nothing Then device = New StandInDevice("nv200")
        SSPValManager.My.MySettings.Default.lastConnectedPort = device.Link
        main.btnScanDevices.PerformClick()
        Assert.True(StandInDevice.WaitFor(AddressOf LoopRuns), "the run loop did not start")
    End Sub

    Private Shared Function LoopRuns() As Boolean
        Return ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.SystemMode = SharedEnums.SSP_SYSTEM_MODE.RUN
    End Function

    <Fact>
    Public Sub ProgramsAFileAndTheStandInRefusesOneForAnotherDevice()
        Dim p As String = Write("small.bv1", Bv1())
        Scan()
        Assert.True(library.OpenFile(p))
        Assert.True(library.ProgramDevice())
        Assert.Equal({p}, New DownloadHistory("DownloadHistory.vmf").FilePaths)

        Scan()
        Assert.True(library.OpenFile(Write("nv11.bv1", Bv1(&H25))))
        Assert.False(library.ProgramDevice())
        Assert.StartsWith("Selected Firmware/Dataset File isn’t compatible", Page(Of FileDataUI)().lblSpecialInform.Text)
        ' After a failed programming the Run tab starts the run loop again.
        Assert.True(StandInDevice.WaitFor(AddressOf LoopRuns), "the run loop did not start again")
    End Sub

End Class
