/*
 * Tests the device code at two levels. DeviceTests works with no port: it feeds hand-built byte
 * arrays and option tables straight into the parsers and option classes. DeviceStandInTests starts
 * a scripted SSP device on a temporary pty link, opens the port on it and runs real exchanges. The
 * Bytes helper packs numbers, ASCII strings and byte arrays into one reply buffer. In the second
 * class each test first calls Start, which runs the start script, opens the port and returns the
 * control FIFO path. Dispose then closes the port and runs the stop script on the same link.
 */
namespace CSharpTests;

// Inside the namespace, so that SharedEnumsComs wins over 006's global-namespace enums.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using SharedEnums;
using SharedEnumsComs;
using Xunit;

/// <summary>
/// 007's device without a port: the product option tables, the setup reply and the poll reply.
/// </summary>
public class DeviceTests
{
    /// <summary>
    /// Concatenates the parts in order. A string adds its ASCII bytes and a byte array is copied in
    /// as it is. Any other value goes through Convert.ToByte, so a number above 255 or below 0
    /// throws OverflowException instead of being truncated.
    /// </summary>
    private static byte[] Bytes(params object[] parts)
    {
        return parts.SelectMany(p => p is string s ? System.Text.Encoding.ASCII.GetBytes(s) : p is byte[] b ? b : new[] { Convert.ToByte(p) }).ToArray();
    }

    [Fact]
    public void ProductOptionsOfAValidatorAndOfACoinSystemSitInTheirOwnTables()
    {
        // Builds the validator's option table for the SSP interface. GetProductOptionForInterface
        // then searches a set of tables by interface name and option code.
        DLLDevice.ProductOptions validator = new DLLDevice.ProductOptions("SSP", DEVICE_CODE.NV200, REQUEST_CODE.BANKNOTE_VALIDATOR);
        DLLDevice.ProductOption address = DLLDevice.ProductOptions.GetProductOptionForInterface(new[] { validator }, "SSP", PRODUCT_OPTION_CODE.SSP_ADDRESS);
        Assert.Equal("Secure Serial Protocol", validator.InterfaceDescription);
        Assert.NotNull(address);
        Assert.Equal("0", address.Value);
        Assert.Equal(6u, address.OptionOffset);
        Assert.Equal(address.Name, address.ProdOption_Name);
        Assert.DoesNotContain(validator.Options, o => o.OptionCode == PRODUCT_OPTION_CODE.SH4_SSP_ADDRESS);
        // Picks the first boolean option that is currently on, so that SetOptionOFF really changes
        // it. The default read afterwards must still be "On", independent of the current value.
        DLLDevice.ProductOption onOff = validator.Options.First(o => o.Type == PRODUCT_OPTION_TYPE.BOOLEAN && o.Value == o.OnValue);
        onOff.SetOptionOFF();
        Assert.Equal("On", onOff.GetDefaultValue());

        // The same interface name on a coin system must yield the coin-system address option and
        // not the validator's one.
        DLLDevice.ProductOptions coins = new DLLDevice.ProductOptions("SSP", DEVICE_CODE.SH4, REQUEST_CODE.SMART_COIN_SYSTEM);
        Assert.Contains(coins.Options, o => o.OptionCode == PRODUCT_OPTION_CODE.SH4_SSP_ADDRESS);
        Assert.DoesNotContain(coins.Options, o => o.OptionCode == PRODUCT_OPTION_CODE.SSP_ADDRESS);
        // Checks that no option code appears twice: the distinct count must equal the table
        // length.
        Assert.Equal(coins.Options.Length, coins.Options.Select(o => o.OptionCode).Distinct().Count());
    }

    [Fact]
    public void EachOnOffOptionReadsBackAsItsToggleReturnsAndTheKeyAddsNoRow()
    {
        // Runs every DEVICE_CODE against seven interface names, so each combination of table and
        // interface is built at least once.
        foreach (DEVICE_CODE code in Enum.GetValues(typeof(DEVICE_CODE)))
            foreach (string iface in new[] { "SSP", "CCT", "SIO", "PAR", "PL1", "MDB", "SP4" })
            {
                // Five zeroed 256-byte buffers act as the option bytes that OptionInterface reads
                // its values from and ChangeParameter writes into.
                byte[][] op = Enumerable.Range(0, 5).Select(_ => new byte[256]).ToArray();
                SSPDevice.OptionInterface shown = new SSPDevice.OptionInterface(iface, code, op[0], op[1], op[2], op[3], op[4]);
                // Distinct matters because one option name may appear in more than one row, and
                // each name only needs testing once.
                foreach (string name in shown.Parameter.Where(p => p.Type == SSPDevice.OPTION_TYPE.BOOLEAN).Select(p => p.Name).Distinct())
                {
                    // Toggled twice, so that each option is turned both ways.
                    byte[][] copy = op.Select(t => (byte[])t.Clone()).ToArray();
                    // Writes go only to copy, and op stays all zero. Each option therefore starts
                    // from the same state and is not affected by the toggles of earlier options.
                    SSPDevice.OptionInterface reread = shown;
                    for (int turn = 0; turn < 2; turn++)
                    {
                        // Passes the option's current value, and then rebuilds the table from the
                        // changed buffers. This checks that the returned value is what a fresh
                        // read of the bytes reports.
                        string result = reread.ChangeParameter(name, reread.Parameter.First(p => p.Name == name).Value, copy[0], copy[1], copy[2], copy[3], copy[4]);
                        reread = new SSPDevice.OptionInterface(iface, code, copy[0], copy[1], copy[2], copy[3], copy[4]);
                        // "" is the answer for an option that ChangeParameter has no case for.
                        Assert.True(result == "" || result == reread.Parameter.First(p => p.Name == name).Value, code + " " + iface + " " + name);
                    }
                }
                // Changing the key must write bytes only and must not grow the displayed parameter
                // list.
                int rows = shown.Parameter.Length;
                shown.ChangeParameter("BNV key", "0102030405060708", op[0], op[1], op[2], op[3], op[4]);
                Assert.Equal(rows, shown.Parameter.Length);
            }
    }

    [Fact]
    public void DeviceNamesAndFamiliesFollowTheCodeAndTheUnitType()
    {
        DEVICE_CODE code = DEVICE_CODE.NV9_USB;
        // GetDeviceName takes the code by reference and may rewrite it. NV9_USB as a validator
        // keeps its code. The same code under NOTE_FLOAT is named "NV11 USB" and comes back as
        // NV11.
        Assert.Equal("NV9 USB", DLLDevice.UtilsDLL.GetDeviceName(ref code, REQUEST_CODE.BANKNOTE_VALIDATOR, true));
        Assert.Equal(DEVICE_CODE.NV9_USB, code);
        Assert.Equal("NV11 USB", DLLDevice.UtilsDLL.GetDeviceName(ref code, REQUEST_CODE.NOTE_FLOAT, true));
        Assert.Equal(DEVICE_CODE.NV11, code);
        code = DEVICE_CODE.SH4;
        Assert.Equal("SMART Coin System", DLLDevice.UtilsDLL.GetDeviceName(ref code, REQUEST_CODE.SMART_COIN_SYSTEM, false));

        Assert.True(DLLDevice.UtilsDLL.Is_Device_CoinValidator(DEVICE_CODE.SH4));
        Assert.True(DLLDevice.UtilsDLL.Is_Device_NoteValidator(DEVICE_CODE.NV200_ST));
        Assert.False(DLLDevice.UtilsDLL.Is_Device_NoteValidator(DEVICE_CODE.COUPON_PRINTER));
        Assert.True(DLLDevice.UtilsDLL.Is_Model(DEVICE_CODE.NV200_ST, ISMODEL.ST));
    }

    [Fact]
    public void SetupReplyOfAValidatorFromProtocolSixGivesEachChannelItsValueAndCountry()
    {
        SSPDevice.sspDevice device = new SSPDevice.sspDevice();
        // Layout used here: unit type 0, firmware "0400", country "EUR", multiplier 0,0,1, 3
        // channels, channel bytes 5,10,20, three 2s, real multiplier 0,0,100 and byte 7, then one
        // three-letter country and one four-byte value per channel. The expected 500, 1000 and
        // 2000 are the four-byte values 5, 10 and 20 times 100.
        byte[] reply = Bytes(0, "0400", "EUR", 0, 0, 1, 3, 5, 10, 20, 2, 2, 2, 0, 0, 100, 7,
            "EURGBPEUR", BitConverter.GetBytes(5), BitConverter.GetBytes(10), BitConverter.GetBytes(20));
        Assert.Equal(SSP_COMMAND_RESPONSE.OK, device.ParseDeviceSetup(reply, reply.Length));
        ObteDor.dataset dataset = device.DeviceDataset;
        Assert.Equal("0400", device.FirmwareIssue);
        Assert.Equal(3, dataset.HighestChannel);
        Assert.Equal("EUR", dataset.CountryCode);
        Assert.Equal(1, dataset.ValueMultiplier);
        Assert.Equal(new[] { 500, 1000, 2000 }, dataset.ChannelValues.Take(3));
        // The indexer gives a channel's country, so channel 1 takes the second code of
        // "EURGBPEUR".
        Assert.Equal("GBP", dataset[1]);
    }

    [Fact]
    public void SetupReplyBeforeProtocolSixTakesTheChannelBytesAndTheDatasetCountry()
    {
        SSPDevice.sspDevice device = new SSPDevice.sspDevice();
        // Without the per-channel block, values come from the channel bytes 5 and 10 times 100.
        // Each channel's country falls back to the dataset's "GBP".
        byte[] reply = Bytes(0, "0400", "GBP", 0, 0, 1, 2, 5, 10, 2, 2, 0, 0, 100, 5);
        Assert.Equal(SSP_COMMAND_RESPONSE.OK, device.ParseDeviceSetup(reply, reply.Length));
        Assert.Equal(new[] { 500, 1000 }, device.DeviceDataset.ChannelValues.Take(2));
        Assert.Equal("GBP", device.DeviceDataset[1]);
    }

    [Fact]
    public void SetupReplyOfAHopperHasTwoByteValuesAndNoMultiplier()
    {
        SSPDevice.sspDevice device = new SSPDevice.sspDevice();
        // Hopper layout: unit type 3, then two little-endian two-byte values. 50,0 gives 50, and
        // 0x2C,1 gives 0x012C = 300, with no multiplier applied.
        byte[] reply = Bytes(3, "0400", "EUR", 6, 2, 50, 0, 0x2C, 1, "EUREUR");
        Assert.Equal(SSP_COMMAND_RESPONSE.OK, device.ParseDeviceSetup(reply, reply.Length));
        Assert.Equal(2, device.DeviceDataset.HighestChannel);
        Assert.Equal(new[] { 50, 300 }, device.DeviceDataset.ChannelValues.Take(2));
    }

    [Fact]
    public void ShortOrOverlongSetupRepliesAreRefusedAndLeaveTheDataset()
    {
        SSPDevice.sspDevice device = new SSPDevice.sspDevice();
        byte[] shortReply = Bytes(0, "0400", "EUR", 0, 0, 1, 3, 5);
        Assert.Equal(SSP_COMMAND_RESPONSE.FAIL, device.ParseDeviceSetup(shortReply, shortReply.Length));
        // Declares 25 channels and pads with 60 zero bytes. The channel count alone must make the
        // parse fail.
        byte[] tooManyChannels = Bytes(0, "0400", "EUR", 0, 0, 1, 25, new byte[60]);
        Assert.Equal(SSP_COMMAND_RESPONSE.FAIL, device.ParseDeviceSetup(tooManyChannels, tooManyChannels.Length));
        // Neither refused reply may leave a partly filled dataset, so HighestChannel stays at its
        // initial 0.
        Assert.Equal(0, device.DeviceDataset.HighestChannel);
    }

    [Fact]
    public void PollReplyBecomesEventsWithTheirValuesAndTheStateOfTheLast()
    {
        // The protocol version is set before parsing because the poll layout depends on it.
        SSPDevice.sspDevice device = new SSPDevice.sspDevice { ProtocolVersion = 7 };
        var events = new System.Collections.Generic.List<SSPDeviceEvent.DeviceEvent>();
        var states = new System.Collections.Generic.List<DEVICE_STATE>();
        device.NewDeviceEvent += events.Add;
        device.NewDeviceState += s => states.Add(s.State);
        // The test's layout: 0xEF and 0xEE each carry one argument byte, 0xCC carries none, 0xDA
        // carries a count 1, a four-byte value and a three-letter code, and 0xE8 ends the reply.
        byte[] poll = Bytes(0xEF, 3, 0xEE, 3, 0xCC, 0xDA, 1, BitConverter.GetBytes(2000), "EUR", 0xE8);
        device.ReadPollEvents(poll, poll.Length);

        Assert.Equal(new[] { 0xEF, 0xEE, 0xCC, 0xDA, 0xE8 }, events.Select(e => (int)e.EventType));
        Assert.Equal(3, events[1].get_EventValue(0));
        Assert.Equal(2000, events[3].get_EventValue(0));
        Assert.Equal("EUR", events[3][0]);
        // Five events arrive, but only one state change may be raised, and it must match the final
        // device state.
        Assert.Equal(DEVICE_STATE.DISABLED, Assert.Single(states));
        Assert.Equal(DEVICE_STATE.DISABLED, device.State);
    }
}

/// <summary>
/// 007's device against the stand-in SSP device of stubs/device, started once for these tests on
/// its own pty link.
/// </summary>
public class DeviceStandInTests : IDisposable
{
    /// <summary>
    /// The repository root, four directories above the test binaries, where the stubs/device
    /// scripts live.
    /// </summary>
    private static readonly string Root = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."));
    /// <summary>
    /// A GUID-based path, and xUnit builds a new instance for each test, so every test gets its own
    /// link and concurrent tests don't share a pty.
    /// </summary>
    private readonly string link = Path.Combine(Path.GetTempPath(), "ssp-device-" + Guid.NewGuid().ToString("N"));
    private DLLDevice.SSPDevice device;

    /// <summary>
    /// Starts the stand-in and opens the device on it; returns the stand-in's control FIFO.
    /// </summary>
    private string Start(string kind, params string[] options)
    {
        string script = Path.Combine(Root, "stubs/device/start-device.sh");
        ProcessStartInfo start = new ProcessStartInfo("bash", $"{script} {kind} {link} {string.Join(" ", options)}") { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
        // Drops LD_PRELOAD from the child's environment, so any library preloaded into the test
        // process isn't loaded into bash and the script.
        start.EnvironmentVariables.Remove("LD_PRELOAD");
        using Process p = Process.Start(start);
        string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
        p.WaitForExit();
        // The script's combined output becomes the failure message when it exits non-zero.
        Assert.True(p.ExitCode == 0, output);
        // The port is opened only after the script has returned, so the link exists by the time
        // OpenPort runs.
        device = new DLLDevice.SSPDevice(AppContext.BaseDirectory) { BaudRate = 9600, SSPAddress = 0 };
        Assert.True(device.OpenPort(link));
        // The FIFO's path as start-device.sh makes it: under Mono the script's redirected output
        // now and then comes back empty.
        return "/tmp/ssp-standin/" + link.Replace("/", "_") + "/ctl";
    }

    public void Dispose()
    {
        // The null check covers a test that failed before Start created the device. The port is
        // closed before the stop script runs.
        device?.CloseCom();
        ProcessStartInfo stop = new ProcessStartInfo("bash", $"{Path.Combine(Root, "stubs/device/stop-device.sh")} {link}") { UseShellExecute = false };
        stop.EnvironmentVariables.Remove("LD_PRELOAD");
        Process.Start(stop).WaitForExit();
    }

    [Fact]
    public void ConnectReadsFirmwareCodeSetupDatasetAndSerialNumber()
    {
        Start("nv200");
        Assert.Equal(SSP_COMMAND_RESPONSE.OK, device.GetDeviceInfo());
        Assert.Equal("NV02004141498000", device.FirmwareVersion);
        Assert.Equal(DEVICE_CODE.NV200, device.DeviceCode);
        Assert.Equal(REQUEST_CODE.BANKNOTE_VALIDATOR, device.DeviceType);
        Assert.Equal("EUR01610", device.DeviceDataset.Name);
        Assert.Equal(7, device.DeviceDataset.HighestChannel);
        Assert.Equal(new[] { 500, 1000, 2000, 5000, 10000, 20000, 50000 }, device.DeviceDataset.ChannelValues.Take(7));
        Assert.Equal(12345678u, device.SerialNumber);
        Assert.Contains("SSP", device.Interfaces);
        Assert.Equal(device.Interfaces.Length, device.InterfaceOptions.Length);
    }

    [Fact]
    public void APayoutReadsItsLevelsAndRoutesAndAnUnknownCommandIsRefused()
    {
        // The levels 0,3 come back as StoredLevel, and routes 1,0 read as "Cashbox" and "Payout".
        Start("payout", "--levels", "0,3", "--routes", "1,0");
        Assert.Equal(SSP_COMMAND_RESPONSE.OK, device.GetDeviceInfo());
        Assert.True(device.NotePayoutSupport);
        Assert.Equal(new[] { 0, 3 }, device.StoredLevel.Take(2));
        Assert.Equal(new[] { "Cashbox", "Payout" }, device.Route.Take(2));

        // The cast unpacks the response code and payload. An unknown command must yield
        // COMMAND_NOT_KNOWN with an empty payload.
        var reply = (System.Collections.Generic.KeyValuePair<SSP_COMMAND_RESPONSE, byte[]>)device.SendSSPCommand(SSP_COMMAND.UINT_DATA);
        Assert.Equal(SSP_COMMAND_RESPONSE.COMMAND_NOT_KNOWN, reply.Key);
        Assert.Empty(reply.Value);
    }

    [Fact]
    public void TheRunningPollReportsAnInsertedNoteAndRunsAQueuedRequest()
    {
        string control = Start("nv200");
        Assert.Equal(SSP_COMMAND_RESPONSE.OK, device.GetDeviceInfo());
        int credit = -1;
        // This stays null if the request event never fires.
        global::SSP_COMMAND_RESPONSE? response = null;
        using ManualResetEventSlim credited = new ManualResetEventSlim(), answered = new ManualResetEventSlim();
        // Both handlers are attached before StartSystem, so an event raised on the poll's first
        // pass is not lost.
        device.NewDeviceEvent += e => { if ((int)e.EventType == 0xEE) { credit = e.get_EventValue(0); credited.Set(); } };
        device.NewRequestEvent += r => { response = r.RequestResponse; answered.Set(); };
        // 0xFF sets every bit of the inhibit mask before the system starts running.
        device.ChannelInhibits = 0xFF;

        Assert.Equal(SSP_COMMAND_RESPONSE.OK, device.StartSystem(SSP_SYSTEM_MODE.RUN));
        // Both within the first 2 s: the system stops at a watch tick that finds no request queued.
        File.WriteAllText(control, "note 2\n");
        device.NewRequest(new SSPDevice.NewSystemRequest { NewRequest = SSPDevice.NEW_REQUEST.GET_REJECT_CODE });
        // Each wait allows 3 s. A timeout fails with the message instead of hanging the test.
        Assert.True(credited.Wait(3000), "no credit event");
        Assert.Equal(2, credit);
        Assert.True(answered.Wait(3000), "the queued request was not sent");
        Assert.Equal(global::SSP_COMMAND_RESPONSE.OK, response);
        device.StopSystem();
    }
}
