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
    Private Shared Function BuildBv1() As Byte()
        Dim f(D + QT + 5 + 3 * REC - 1) As Byte
        Encoding.ASCII.GetBytes("ITL").CopyTo(f, 0)
        f(5) = &H10
        Encoding.ASCII.GetBytes("NV02001234567890").CopyTo(f, 32)
        Encoding.ASCII.GetBytes("EUR01 02").CopyTo(f, 48)
        BitConverter.GetBytes(CUInt(D)).Reverse().ToArray().CopyTo(f, 58)
        f(62) = &H10
        Dim E As Integer = 128
        f(E + 3841) = 16
        f(E + 3852) = 50 : f(E + 3853) = 60 : f(E + 3854) = 2
        Encoding.ASCII.GetBytes("SSPCC2").CopyTo(f, E + 4049)

        BitConverter.GetBytes(CUShort(QT)).CopyTo(f, D + 1)
        BitConverter.GetBytes(CUInt(QT)).CopyTo(f, D + 11)
        f(D + 19) = 3
        Encoding.ASCII.GetBytes("EUR").CopyTo(f, D + 35)
        f(D + 40) = 100
        f(D + 41) = 3
        f(D + 42) = 5 : f(D + 43) = 10 : f(D + 44) = 20
        BitConverter.GetBytes(CUShort(REC)).CopyTo(f, D + QT + 3)
        For i As Integer = 0 To 2
            Dim r As Integer = D + QT + 5 + i * REC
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
        Dim crc = Function(start As Integer, length As Integer) BitConverter.GetBytes(ChecksumTools.CalculateChecksum(f, CUInt(start), CUInt(length)))
        Assert.Equal(crc(128, f.Length - 128), f.Skip(27).Take(2).ToArray())
        Assert.Equal(crc(D + 5, QT - 5), f.Skip(D + 3).Take(2).ToArray())
        For i As Integer = 0 To 2
            Dim r As Integer = D + QT + 5 + i * REC
            Assert.Equal(crc(r + 2, REC - 2), f.Skip(r).Take(2).ToArray())
        Next
        Assert.Equal(crc(128 + 3845, 16 - 6), f.Skip(128 + 3843).Take(2).ToArray())
    End Sub

    <Fact>
    Public Sub ParsesBv1AndWritesBackChecksums()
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
        Assert.Equal(New UInteger() {5, 10, 20, 0}, uf.ChannelSSPDenominations.Take(4).ToArray())
        Assert.Equal("EUR", uf.ChannelCountryCodes(2))
        Assert.Equal(New UShort() {1, 2, 3}, uf.ChannelPulses.Take(3).ToArray())
        Assert.Equal(New Byte() {0, 255, 0}, uf.ChannelInhibitSettings.Take(3).ToArray())
        Assert.Equal(CByte(50), uf.HighPulse)
        Assert.False(uf.HasUserModifiedData())

        Assert.True(uf.ChangeChannelValue(1, 50))
        Assert.False(uf.ChangeChannelValue(1, 300))
        Dim download As Byte() = uf.GetAsDownloadFile()
        Assert.Equal(CByte(50), download(D + 43))
        AssertChecksummed(download)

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
        Assert.False(New UpdateFile(WriteBv1(dir, "small.BV1")).FileCreated)
        Assert.False(New UpdateFile(Path.Combine(dir, "missing.bv1")).FileCreated)
    End Sub

    <Fact>
    Public Sub LibraryAndHistoryAddAndRemovePaths()
        Dim dir As String = TempDir()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir)
        Dim listFile As String = Path.Combine(CommonMethods.FilePathDirectory, "FirmwareLibraryPaths.vmf")
        Assert.StartsWith(dir, listFile)

        Dim a As String = WriteBv1(dir, "a.bv1")
        Dim b As String = WriteBv1(dir, "b.bv1")
        Dim library As New FirmwareLibrary()
        Assert.True(library.AddLibraryFile(a))
        Assert.True(library.AddLibraryFile(b))
        Assert.False(library.AddLibraryFile(a))
        Assert.True(library.FileAlreadyExists)
        Assert.Equal({a, b}, File.ReadAllLines(listFile))

        File.Delete(b)
        Dim reloaded As New FirmwareLibrary()
        Assert.Equal({a}, reloaded.LibraryFiles.Select(Function(u) u.FileLocation).ToArray())
        reloaded.RemoveFiles(reloaded.LibraryFiles.ToList())
        Assert.Empty(reloaded.LibraryFiles)
        Assert.Empty(File.ReadAllLines(listFile))

        Dim history As New DownloadHistory("history.vmf")
        For Each p In {"w.bv1", "x.bv1", "y.bv1", "z.bv1", "x.bv1"}
            history.AddFilePath(p)
        Next
        Assert.Equal({"x.bv1", "z.bv1", "y.bv1"}, New DownloadHistory("history.vmf").FilePaths)
    End Sub
End Class
