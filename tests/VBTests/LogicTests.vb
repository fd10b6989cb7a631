Imports System.IO
Imports System.Text
Imports SSPValManagerLogic.ZALTARO_BLL

' 009 SSPValManagerLogic (ZALTARO_BLL): update files, the firmware library and download history.
Public Class LogicFileTests
    Private Const D As Integer = 128 + 4096   ' dataset start: header, no RAM, the 4096-byte block
    Private Const QT As Integer = 256         ' QT table offset from D
    Private Const REC As Integer = 32         ' QT record size

    ''' <summary>
    ''' A small .bv1 (NV200, code 0x10): firmware "NV02001234567890" issue 1.23, EUR, 3 channels of
    ''' 5, 10 and 20 with multiplier 100, channel 2 inhibited, interfaces SSP and CC2.
    ''' </summary>
    Friend Shared Function BuildBv1() As Byte()
        ' The array ends exactly after the third QT record: 128 + 4096 + 256 + 5 + 3 × 32 = 4581
        ' bytes. VB array bounds are inclusive, hence the -1.
        Dim f(D + QT + 5 + 3 * REC - 1) As Byte
        Encoding.ASCII.GetBytes("ITL").CopyTo(f, 0)
        f(5) = &H10
        Encoding.ASCII.GetBytes("NV02001234567890").CopyTo(f, 32)
        Encoding.ASCII.GetBytes("EUR01 02").CopyTo(f, 48)
        ' The dataset offset is stored with its bytes reversed from BitConverter's order, i.e.
        ' big-endian on a little-endian machine. The QT fields below are left in BitConverter
        ' order.
        BitConverter.GetBytes(CUInt(D)).Reverse().ToArray().CopyTo(f, 58)
        f(62) = &H10
        ' E marks the block after the 128-byte header. The byte at E + 3852 is the one read back
        ' as HighPulse (50).
        Dim E As Integer = 128
        f(E + 3841) = 16
        f(E + 3852) = 50 : f(E + 3853) = 60 : f(E + 3854) = 2
        Encoding.ASCII.GetBytes("SSPCC2").CopyTo(f, E + 4049)

        ' The value at D + 1 is the length checked by the dataset-head checksum. AssertChecksummed
        ' covers D + 5 for QT - 5 bytes and expects the result at D + 3.
        BitConverter.GetBytes(CUShort(QT)).CopyTo(f, D + 1)
        BitConverter.GetBytes(CUInt(QT)).CopyTo(f, D + 11)
        f(D + 19) = 3
        Encoding.ASCII.GetBytes("EUR").CopyTo(f, D + 35)
        f(D + 40) = 100
        f(D + 41) = 3
        f(D + 42) = 5 : f(D + 43) = 10 : f(D + 44) = 20
        ' The record size goes at D + QT + 3, and records start two bytes later at D + QT + 5.
        BitConverter.GetBytes(CUShort(REC)).CopyTo(f, D + QT + 3)
        For i As Integer = 0 To 2
            Dim r As Integer = D + QT + 5 + i * REC
            ' Writing i + 1 at offsets 14 and 15 yields ChannelPulses {1, 2, 3}. The 255 at offset
            ' 18 of record index 1 yields ChannelInhibitSettings {0, 255, 0}.
            f(r + 14) = CByte(i + 1)
            f(r + 15) = CByte(i + 1)
            f(r + 18) = If(i = 1, CByte(255), CByte(0))
        Next
        Return f
    End Function

    Private Shared Function TempDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "logic_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Private Shared Function WriteBv1(dir As String, name As String) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllBytes(p, BuildBv1())
        Return p
    End Function

    Private Shared Sub AssertChecksummed(f As Byte())
        ' Each checksum is the UShort from CalculateChecksum, stored as its two BitConverter bytes
        ' just before the span it covers. Example: the whole body after the 128-byte header goes
        ' into bytes 27–28.
        Dim crc = Function(start As Integer, length As Integer) BitConverter.GetBytes(ChecksumTools.CalculateChecksum(f, CUInt(start), CUInt(length)))
        Assert.Equal(crc(128, f.Length - 128), f.Skip(27).Take(2).ToArray())
        Assert.Equal(crc(D + 5, QT - 5), f.Skip(D + 3).Take(2).ToArray())
        For i As Integer = 0 To 2
            Dim r As Integer = D + QT + 5 + i * REC
            ' Every 32-byte record carries its own checksum in its first two bytes, covering the
            ' remaining 30.
            Assert.Equal(crc(r + 2, REC - 2), f.Skip(r).Take(2).ToArray())
        Next
        Assert.Equal(crc(128 + 3845, 16 - 6), f.Skip(128 + 3843).Take(2).ToArray())
    End Sub

    <Fact>
    Public Sub ParsesBv1AndWritesBackChecksums()
        ' Pins CalculateChecksum to a fixed result on a known input before it is used to judge the
        ' file.
        Assert.Equal(&HAEE7US, ChecksumTools.CalculateChecksum(Encoding.ASCII.GetBytes("123456789"), 0, 9))
        Dim dir As String = TempDir()
        Dim uf As New UpdateFile(WriteBv1(dir, "small.bv1"))

        Assert.True(uf.FileCreated)
        Assert.Equal(&H10, uf.DeviceCode)
        Assert.Equal("NV02001234567890", uf.FirmwareVersion)
        Assert.Equal("1.23", uf.FirmwareIssue)
        Assert.Equal("EUR", uf.Country)
        Assert.Equal(New String() {"SSP", "CC2"}, uf.Interfaces.ToArray())
        Assert.Equal(100UI, uf.SSPDenominationMulti)
        ' Only three records exist, so the fourth denomination reads as 0.
        Assert.Equal(New UInteger() {5, 10, 20, 0}, uf.ChannelSSPDenominations.Take(4).ToArray())
        Assert.Equal("EUR", uf.ChannelCountryCodes(2))
        Assert.Equal(New UShort() {1, 2, 3}, uf.ChannelPulses.Take(3).ToArray())
        Assert.Equal(New Byte() {0, 255, 0}, uf.ChannelInhibitSettings.Take(3).ToArray())
        Assert.Equal(CByte(50), uf.HighPulse)
        Assert.False(uf.HasUserModifiedData())

        ' The accepted value lands at D + 43, the second byte of the denomination list written at
        ' D + 42. The refused value 300 leaves it unchanged.
        Assert.True(uf.ChangeChannelValue(1, 50))
        Assert.False(uf.ChangeChannelValue(1, 300))
        Dim download As Byte() = uf.GetAsDownloadFile()
        Assert.Equal(CByte(50), download(D + 43))
        AssertChecksummed(download)

        ' The saved file matches the download image byte for byte. Re-reading it reports
        ' user-modified data, unlike the freshly built file.
        Dim saved As String = Path.Combine(dir, uf.CreateFileName())
        Assert.True(uf.CommitToFile(saved))
        Dim reread As New UpdateFile(saved)
        Assert.Equal(download, File.ReadAllBytes(saved))
        Assert.True(reread.HasUserModifiedData())
        Assert.Equal(50UI, reread.ChannelSSPDenominations(1))
    End Sub

    <Fact>
    Public Sub WrongExtensionIsNotLoaded()
        Dim dir As String = TempDir()
        ' The extension check is case-sensitive, so ".BV1" is not loaded. A missing file also
        ' gives FileCreated False rather than throwing.
        Assert.False(New UpdateFile(WriteBv1(dir, "small.BV1")).FileCreated)
        Assert.False(New UpdateFile(Path.Combine(dir, "missing.bv1")).FileCreated)
    End Sub

    <Fact>
    Public Sub LibraryAndHistoryAddAndRemovePaths()
        Dim dir As String = TempDir()
        ' Pointing XDG_CONFIG_HOME at the temp folder moves CommonMethods.FilePathDirectory, and
        ' with it the library list file, into that folder. The helper's first assert confirms
        ' this.
        Dim configHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir)
        Try
            LibraryAndHistory(dir)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
        End Try
    End Sub

    Private Shared Sub LibraryAndHistory(dir As String)
        Dim listFile As String = Path.Combine(CommonMethods.FilePathDirectory, "FirmwareLibraryPaths.vmf")
        Assert.StartsWith(dir, listFile)

        Dim a As String = WriteBv1(dir, "a.bv1")
        Dim b As String = WriteBv1(dir, "b.bv1")
        Dim library As New FirmwareLibrary()
        Assert.True(library.AddLibraryFile(a))
        Assert.True(library.AddLibraryFile(b))
        ' A duplicate path returns False and sets FileAlreadyExists. The list file keeps each path
        ' once, in the order added.
        Assert.False(library.AddLibraryFile(a))
        Assert.True(library.FileAlreadyExists)
        Assert.Equal({a, b}, File.ReadAllLines(listFile))

        File.Delete(b)
        ' A new FirmwareLibrary reloads from the list file and leaves out b, whose file no longer
        ' exists.
        Dim reloaded As New FirmwareLibrary()
        Assert.Equal({a}, reloaded.LibraryFiles.Select(Function(u) u.FileLocation).ToArray())
        ' RemoveFiles with every entry empties both the in-memory list and the list file.
        reloaded.RemoveFiles(reloaded.LibraryFiles.ToList())
        Assert.Empty(reloaded.LibraryFiles)
        Assert.Empty(File.ReadAllLines(listFile))

        Dim history As New DownloadHistory("history.vmf")
        For Each p In {"w.bv1", "x.bv1", "y.bv1", "z.bv1", "x.bv1"}
            history.AddFilePath(p)
        Next
        ' Adding w, x, y, z, then x again yields x, z, y: newest first, the re-added x moves to
        ' the front without duplication, and only three paths are kept, so w is dropped.
        Assert.Equal({"x.bv1", "z.bv1", "y.bv1"}, New DownloadHistory("history.vmf").FilePaths)
    End Sub
End Class

' 009 against the stand-in SSP device of stubs/device, started for each test on its own pty link.
Public Class LogicDeviceTests
    Implements IDisposable

    Private Const GoodKey As String = "6745230167452301"
    Private standIn As StandInDevice
    ''' <summary>
    ''' Each instance gets a unique log location. The first test uses it as a folder holding a
    ''' vm_nv200_*.txt file.
    ''' </summary>
    Private ReadOnly system As New SSPDeviceSystem With {.ComsLogFilePath = Path.Combine(Path.GetTempPath(), "logic-log-" & Guid.NewGuid().ToString("N"))}

    Private Function Connect(key As String) As SharedEnums.DEVICECONNECT_FAILREASON
        Return system.ConnectToDevice(AppContext.BaseDirectory, standIn.Link, 0, 9600, key)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The system is ended before the StandInDevice is disposed. standIn uses ?. because it is
        ' set inside each test.
        system.EndSystem()
        standIn?.Dispose()
    End Sub

    <Fact>
    Public Sub ConnectsWithTheKeyAndWithoutEncryptionOnAWrongKey()
        standIn = New StandInDevice("nv200")
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, Connect(GoodKey))
        Assert.Equal(SharedEnums.DEVICE_CODE.NV200, system.AttachedDevice.DeviceCode)
        Assert.True(system.AttachedDevice.HasPassedEncryption)
        Assert.Single(Directory.GetFiles(system.ComsLogFilePath, "vm_nv200_*.txt"))

        system.EndSystem()
        ' A wrong key still connects but reports SUCCESS_NOENCRYPTION, and encryption is marked as
        ' not passed.
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS_NOENCRYPTION, Connect("1111222233334444"))
        Assert.False(system.AttachedDevice.HasPassedEncryption)
    End Sub

    <Fact>
    Public Sub ReadsTheDatasetAndBuildsAnUpdateImage()
        standIn = New StandInDevice("nv200")
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, Connect(GoodKey))
        Dim dataset As New OnDeviceDataset(system.AttachedDevice)
        Assert.True(dataset.GetDeviceDataset())
        ' ParseData must follow a successful GetDeviceDataset before ChannelData and DatasetData
        ' are read.
        dataset.ParseData()
        Assert.Equal(New UInteger() {500, 1000, 2000, 5000, 10000, 20000, 50000},
                     dataset.ChannelData.Select(Function(c) c.Denomination * dataset.DatasetData.SSPMultiplier).ToArray())
        Assert.Equal("EUR", dataset.ChannelData(6).Country)

        Assert.True(dataset.ChangeChannelInhibit(2, True))
        Dim image As Byte() = dataset.GenerateUpdateFile()
        ' The RAM length sits big-endian at bytes 7–10. The config block starts after the header,
        ' the RAM and the 4096-byte block. Example: with 128 bytes of RAM it starts at 4352.
        Dim ramLength As Integer = BitConverter.ToInt32(image.Skip(7).Take(4).Reverse().ToArray(), 0)
        Assert.Equal("ITL", Encoding.ASCII.GetString(image, 0, 3))
        Assert.Equal(128, ramLength)
        Dim config As Integer = 128 + ramLength + 4096
        Assert.Equal(CByte(1), image(config + 24))
        ' The inhibit set on channel 2 appears as 255 at config + 59.
        Assert.Equal(CByte(255), image(config + 58 + 1))
        Assert.Equal("EU0010A", Encoding.ASCII.GetString(image, config + 106 + 7, 7))
        ' The config block has the same head layout as the .bv1 dataset: length at +1, and a
        ' checksum at +3 covering from +5 for length - 5 bytes.
        Dim size As Integer = BitConverter.ToUInt16(image, config + 1)
        Assert.Equal(BitConverter.GetBytes(ChecksumTools.CalculateChecksum(image, CUInt(config + 5), CUInt(size - 5))), image.Skip(config + 3).Take(2).ToArray())
    End Sub

    <Fact>
    Public Sub SetsAndReadsHopperOptions()
        standIn = New StandInDevice("hopper")
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, Connect(GoodKey))
        Dim device As DLLDevice.SSPDevice = system.AttachedDevice.Device
        ' A 13-byte array indexed by COIN_OPTIONS members. Unset options stay 0.
        Dim options(12) As Byte
        options(COIN_OPTIONS.Pay_Mode) = 1 : options(COIN_OPTIONS.Motor_Speed) = 1
        options(COIN_OPTIONS.Reject_Event_Full) = 1 : options(COIN_OPTIONS.Report_CoinAdded_Payout) = 1

        Assert.True(CoinValidators.SetOptions(device, options))
        ' With both flags True, GetOptions returns a two-byte form. With both False, it returns
        ' the same 13 bytes that were set.
        Assert.Equal(New Byte() {&H5, &H12}, CoinValidators.GetOptions(device, True, True))
        Assert.Equal(options, CoinValidators.GetOptions(device, False, False))
        ' A Nothing options array is refused with False.
        Assert.False(CoinValidators.SetOptions(device, Nothing))
    End Sub

    <Fact>
    Public Sub ProgramsAnUpdateFile()
        standIn = New StandInDevice("nv200")
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, Connect(GoodKey))

        ' Header, one 128-byte RAM block (the res image) and one 4096-byte update block.
        Dim ram As Byte() = File.ReadAllBytes(Path.Combine(AppContext.BaseDirectory, "res", BLLUtils.GetRAM_fileName(system.AttachedDevice.Device, True)))
        Dim update(128 + ram.Length + 4096 - 1) As Byte
        Encoding.ASCII.GetBytes("ITL").CopyTo(update, 0)
        update(5) = &H10 : update(6) = &H30
        ' Both the RAM length at byte 7 and the block size 4096 at byte 17 are written big-endian.
        BitConverter.GetBytes(ram.Length).Reverse().ToArray().CopyTo(update, 7)
        BitConverter.GetBytes(4096).Reverse().ToArray().CopyTo(update, 17)
        update(62) = &H10
        ' This firmware version at byte 32 is what the reconnect at the end must report.
        Encoding.ASCII.GetBytes("NV02009999999000").CopyTo(update, 32)
        ram.CopyTo(update, 128)

        Dim program As New ProgramDevice(system.AttachedDevice)
        ' StartProgram works in the background. IsBusy is polled every 100 ms for up to 60 s.
        program.StartProgram(AppContext.BaseDirectory, update)
        Dim deadline As Date = Now.AddSeconds(60)
        While program.IsBusy AndAlso Now < deadline
            Threading.Thread.Sleep(100)
        End While
        Assert.False(program.IsBusy)
        Assert.True(program.DidProgramSucceed)

        system.EndSystem()
        ' Reconnecting makes the device report its firmware again, proving the image was
        ' programmed.
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, Connect(GoodKey))
        Assert.Equal("NV02009999999000", system.AttachedDevice.Device.FirmwareVersion)
    End Sub
End Class
