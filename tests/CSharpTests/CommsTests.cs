/*
 * Runs SSP serial packets through the comms classes against a simulated device on the far end of a
 * socat pty pair, and checks how a command file is loaded. Each CommsTests instance starts socat,
 * waits for its two links and opens the device end, and each test opens the host end through a
 * wrapper. A background task plays the device: it reads the host packet with ReadPacket and
 * answers with Reply, while the main thread blocks in the send call. Packet, Crc, Encrypt and
 * Decrypt are the test's own framing and crypto, so both the sent bytes and the parsed reply can
 * be asserted. Dispose closes the device end, stops socat and deletes the temporary directory.
 */
namespace CSharpTests;

// Inside the namespace, so that SharedEnumsComs wins over 006's global-namespace enums.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Numerics;
using System.Security.Cryptography;
using System.Threading;
using System.Threading.Tasks;
using SharedEnumsComs;
using Xunit;

/// <summary>
/// SSP packets through the 005 and 006 classes over a socat pty pair: the classes open one end,
/// the test plays the device on the other with its own CRC and AES. Mono's SerialPort opens a pty
/// only with stubs/device/native/libptyioctl.so preloaded (see CSharpTests.runsettings).
/// </summary>
public class CommsTests : IDisposable
{
    /// <summary>
    /// First 8 bytes of every AES key built by AesKey; tests also pass it as the first element of
    /// Command_SSPKey so both sides derive the same key.
    /// </summary>
    private const ulong FixedKey = 0x0123456701234567;
    private readonly Process socat;
    /// <summary>
    /// A fresh directory per test instance, so the pty links of tests running side by side never
    /// clash; it also holds the files MELMELIN's SSP is given.
    /// </summary>
    private readonly string dir = Path.Combine(Path.GetTempPath(), "ssp-tests-" + Guid.NewGuid().ToString("N"));
    private readonly string hostPort;
    private readonly SerialPort device;

    public CommsTests()
    {
        Directory.CreateDirectory(dir);
        hostPort = Path.Combine(dir, "host");
        string devicePort = Path.Combine(dir, "device");
        // raw and echo=0 make each pty pass bytes unchanged and send nothing back, so the device
        // sees exactly what the host wrote.
        socat = Process.Start(new ProcessStartInfo("socat", $"pty,raw,echo=0,link={hostPort} pty,raw,echo=0,link={devicePort}") { UseShellExecute = false });
        // socat creates the links asynchronously; the loop polls up to 100 times at 50 ms, about 5
        // seconds, and then goes on even if they are still absent.
        for (int i = 0; i < 100 && !(File.Exists(hostPort) && File.Exists(devicePort)); i++)
        {
            Thread.Sleep(50);
        }
        // The 3000 ms read timeout makes a missing host packet fail the device task instead of
        // hanging the test.
        device = new SerialPort(devicePort, 9600) { ReadTimeout = 3000 };
        device.Open();
    }

    public void Dispose()
    {
        // The device end is closed before socat is killed, and the directory holding the links is
        // removed only after socat has exited.
        device.Close();
        socat.Kill();
        socat.WaitForExit();
        Directory.Delete(dir, true);
    }

    /// <summary>
    /// Gives both comms classes the same three-delegate shape so a Theory can run one body against
    /// each; any name other than "DLLComs" selects SSPComs.sspComs.
    /// </summary>
    private static (Func<string, bool> Open, Func<SSPComs.SSPCommand, bool> Send, Func<bool> Close) Wrapper(string name)
    {
        if (name == "DLLComs")
        {
            DLLComs.SSPComs comms = new DLLComs.SSPComs();
            return (comms.OpenPort, comms.SendCommand, comms.ClosePort);
        }
        SSPComs.sspComs coms = new SSPComs.sspComs();
        return (coms.OpenPort, coms.SendCommand, coms.ClosePort);
    }

    /// <summary>
    /// MSB-first CRC-16 with polynomial 0x8005, seeded 0xFFFF and with no final XOR.
    /// </summary>
    private static ushort Crc(IEnumerable<byte> data)
    {
        ushort crc = 0xFFFF;
        foreach (byte b in data)
        {
            crc ^= (ushort)(b << 8);
            for (int i = 0; i < 8; i++)
            {
                crc = (ushort)((crc & 0x8000) != 0 ? (crc << 1) ^ 0x8005 : crc << 1);
            }
        }
        return crc;
    }

    /// <summary>
    /// Builds an unstuffed frame: 0x7F, address, length, data, then the CRC over everything after
    /// the 0x7F, low byte first. badCrc flips the lowest CRC bit so the frame is well formed but
    /// fails its check.
    /// </summary>
    private static byte[] Packet(byte address, byte[] data, bool badCrc = false)
    {
        List<byte> packet = new List<byte> { 0x7F, address, (byte)data.Length };
        packet.AddRange(data);
        ushort crc = (ushort)(Crc(packet.Skip(1)) ^ (badCrc ? 1 : 0));
        packet.Add((byte)crc);
        packet.Add((byte)(crc >> 8));
        return packet.ToArray();
    }

    private void Reply(byte[] packet)
    {
        // The leading 0x7F stays single and every later 0x7F is sent twice; packet must be
        // unstuffed on input.
        byte[] stuffed = packet.Take(1).Concat(packet.Skip(1).SelectMany(b => b == 0x7F ? new byte[] { b, b } : new[] { b })).ToArray();
        device.Write(stuffed, 0, stuffed.Length);
    }

    /// <summary>One packet from the host; every 7F after the start must come doubled.</summary>
    private byte[] ReadPacket()
    {
        // Returns the frame unstuffed, so it can be compared with Packet output directly.
        List<byte> packet = new List<byte> { (byte)device.ReadByte() };
        Assert.Equal(0x7F, packet[0]);
        // A frame is length + 5 bytes (start, address, length, 2 CRC bytes); the Count < 3 test
        // comes first so packet[2] is only read once it exists. With length 1 the loop stops at 6
        // bytes.
        while (packet.Count < 3 || packet.Count < packet[2] + 5)
        {
            packet.Add((byte)device.ReadByte());
            if (packet.Last() == 0x7F)
            {
                // The second byte of a doubled 0x7F is read and checked but not kept.
                Assert.Equal(0x7F, device.ReadByte());
            }
        }
        return packet.ToArray();
    }

    /// <summary>
    /// A single ECB transform with no padding, so block must already be a multiple of 16 bytes.
    /// </summary>
    private static byte[] Aes128(byte[] key, byte[] block, bool encrypt)
    {
        using (Aes aes = Aes.Create())
        {
            aes.Mode = CipherMode.ECB;
            aes.Padding = PaddingMode.None;
            aes.Key = key;
            ICryptoTransform transform = encrypt ? aes.CreateEncryptor() : aes.CreateDecryptor();
            return transform.TransformFinalBlock(block, 0, block.Length);
        }
    }

    private static byte[] AesKey(ulong variableKey)
    {
        // 16 bytes: FixedKey's bytes followed by variableKey's, both in BitConverter's platform
        // byte order.
        return BitConverter.GetBytes(FixedKey).Concat(BitConverter.GetBytes(variableKey)).ToArray();
    }

    /// <summary>The device side of an encrypted packet: plain data in, count checked.</summary>
    private static byte[] Decrypt(byte[] key, byte[] packet, uint count)
    {
        // packet[3] is the 0x7E marker, and packet[2] counts it, so the ciphertext is the
        // packet[2] - 1 bytes starting at index 4.
        Assert.Equal(0x7E, packet[3]);
        byte[] block = Aes128(key, packet.Skip(4).Take(packet[2] - 1).ToArray(), false);
        // Decrypted layout, matching Encrypt: [0] data length, [1..4] count, [5..] data, then
        // padding and a 2-byte CRC over all preceding bytes.
        Assert.Equal(Crc(block.Take(block.Length - 2)), BitConverter.ToUInt16(block, block.Length - 2));
        Assert.Equal(count, BitConverter.ToUInt32(block, 1));
        return block.Skip(5).Take(block[0]).ToArray();
    }

    private static byte[] Encrypt(byte[] key, byte[] data, uint count)
    {
        // 7 = 1 length byte + 4 count bytes + 2 CRC bytes, rounded up to whole AES blocks. For
        // data {F0, AA}: (2 + 7 + 15) / 16 * 16 = 16.
        byte[] block = new byte[(data.Length + 7 + 15) / 16 * 16];
        block[0] = (byte)data.Length;
        BitConverter.GetBytes(count).CopyTo(block, 1);
        data.CopyTo(block, 5);
        BitConverter.GetBytes(Crc(block.Take(block.Length - 2))).CopyTo(block, block.Length - 2);
        return new byte[] { 0x7E }.Concat(Aes128(key, block, true)).ToArray();
    }

    [Theory]
    [InlineData("DLLComs")]
    [InlineData("SSPComs")]
    public void CommandIsFramedSentAndItsReplyParsed(string wrapper)
    {
        var comms = Wrapper(wrapper);
        Assert.True(comms.Open(hostPort));
        SSPComs.SSPCommand cmd = new SSPComs.SSPCommand { CommandHeader = 0x11, CommandName = "SYNC" };
        // Send blocks until a reply arrives or retries run out, so the device side must run
        // concurrently; .Result later waits for it and rethrows its assertion failures.
        Task<byte[]> sent = Task.Run(() =>
        {
            byte[] packet = ReadPacket();
            Reply(new byte[] { 0x7F, 0x80, 0x01, 0xF0, 0x23, 0x80 });
            return packet;
        });
        Assert.True(comms.Send(cmd));
        // The first packet after opening carries address 0x80, the sequence bit set.
        Assert.Equal(new byte[] { 0x7F, 0x80, 0x01, 0x11, 0x65, 0x82 }, sent.Result);
        Assert.Equal(SSP_COMMAND_RESPONSE.OK, cmd.GenericResponse);

        // After SYNC the sequence bit is clear; a 7F in the data is doubled both ways.
        cmd.CommandHeader = 0x4A;
        // The 0x7F in the parameters checks stuffing on the way out; the 0x7F in the reply checks
        // unstuffing on the way in.
        cmd.ParameterLength = 2;
        cmd.ParameterData = new byte[] { 0x7F, 0x01 };
        sent = Task.Run(() =>
        {
            byte[] packet = ReadPacket();
            Reply(Packet(0x00, new byte[] { 0xF0, 0x7F, 0x12 }));
            return packet;
        });
        Assert.True(comms.Send(cmd));
        Assert.Equal(Packet(0x00, new byte[] { 0x4A, 0x7F, 0x01 }), sent.Result);
        Assert.Equal(2, cmd.ResponseDataLength);
        // ResponseData holds the reply without its leading 0xF0 status byte, and
        // ResponseDataLength counts only those bytes.
        Assert.Equal(new byte[] { 0x7F, 0x12 }, cmd.ResponseData.Take(2));

        // A reply with a bad CRC is dropped, and the same packet goes again.
        cmd.CommandHeader = 0x07;
        cmd.ParameterLength = 0;
        // A short timeout and two tries let the bad-CRC reply be discarded and the command be
        // resent within the test's time.
        cmd.TimeOut = 300;
        cmd.Retry = 2;
        Task<byte[][]> tries = Task.Run(() =>
        {
            byte[] first = ReadPacket();
            // Replies echo the received address byte, so the sequence bit matches whatever the
            // host sent.
            Reply(Packet(first[1], new byte[] { 0xF0, 0x01 }, true));
            byte[] second = ReadPacket();
            Reply(Packet(second[1], new byte[] { 0xF0, 0x02 }));
            return new[] { first, second };
        });
        Assert.True(comms.Send(cmd));
        Assert.Equal(Packet(0x80, new byte[] { 0x07 }), tries.Result[0]);
        // The resend is byte-for-byte the same packet, sequence bit included.
        Assert.Equal(tries.Result[0], tries.Result[1]);
        Assert.Equal(0x02, cmd.ResponseData[0]);

        // No good reply within the retries: false, reported as PORT_CLOSED.
        cmd.Retry = 1;
        Task<byte[]> lost = Task.Run(() =>
        {
            byte[] packet = ReadPacket();
            Reply(Packet(packet[1], new byte[] { 0xF0 }, true));
            return packet;
        });
        Assert.False(comms.Send(cmd));
        Assert.Equal(SSP_COMMAND_RESPONSE.PORT_CLOSED, cmd.GenericResponse);
        // The address is 0x00 here because the previous command succeeded and the sequence bit
        // toggled.
        Assert.Equal(0x00, lost.Result[1]);
        Assert.True(comms.Close());
    }

    [Theory]
    [InlineData("DLLComs")]
    [InlineData("SSPComs")]
    public void EncryptedCommandRoundTripChecksTheCount(string wrapper)
    {
        // The key exchange values as eSSP makes them; the device picks its own random.
        DLLComs.eSSP essp = new DLLComs.eSSP();
        // keys[0] and keys[1] are used as generator and modulus; keys[4] is set to the device's
        // intermediate value g^slaveRandom mod modulus before the host key is made.
        ulong[] keys = essp.GetKeyData();
        ulong generator = keys[0], modulus = keys[1], slaveRandom = 987654321;
        Assert.True(generator < modulus && modulus < 1UL << 31);
        Assert.True(IsPrime(generator) && IsPrime(modulus));
        keys[4] = (ulong)BigInteger.ModPow(generator, slaveRandom, modulus);
        ulong hostKey = essp.CreateSSPHostEncryptionKey();
        // The host key must equal keys[2] raised to the device's random mod modulus, so both sides
        // reach the same shared value from their own secrets.
        Assert.Equal((ulong)BigInteger.ModPow(keys[2], slaveRandom, modulus), hostKey);
        byte[] key = AesKey(hostKey);

        var comms = Wrapper(wrapper);
        Assert.True(comms.Open(hostPort));
        SSPComs.SSPCommand cmd = new SSPComs.SSPCommand { CommandHeader = 0x07, ESSPCommand = true, Retry = 1, Command_SSPKey = new[] { FixedKey, hostKey } };
        Task<byte[]> sent = Task.Run(() =>
        {
            byte[] packet = ReadPacket();
            // The host's first encrypted packet carries count 0 and the device replies with count
            // 1.
            Reply(Packet(packet[1], Encrypt(key, new byte[] { 0xF0, 0xAA }, 1)));
            return Decrypt(key, packet, 0);
        });
        Assert.True(comms.Send(cmd));
        Assert.Equal(new byte[] { 0x07 }, sent.Result);
        Assert.Equal(SSP_COMMAND_RESPONSE.OK, cmd.GenericResponse);
        Assert.Equal(1, cmd.ResponseDataLength);
        Assert.Equal(0xAA, cmd.ResponseData[0]);

        // A reply that repeats the last count is refused.
        sent = Task.Run(() =>
        {
            byte[] packet = ReadPacket();
            Reply(Packet(packet[1], Encrypt(key, new byte[] { 0xF0, 0xBB }, 1)));
            // The host's count has moved on to 1, but the device repeats count 1, so Send must
            // reject the reply even though the host packet itself was valid.
            return Decrypt(key, packet, 1);
        });
        Assert.False(comms.Send(cmd));
        Assert.Equal(new byte[] { 0x07 }, sent.Result);
        comms.Close();
    }

    [Fact]
    public void MelmelinCommsNegotiatesKeysAndSendsEncrypted()
    {
        MELMELIN.Comms.SSP ssp = new MELMELIN.Comms.SSP(dir);
        Assert.True(ssp.OpenComPort(hostPort));
        MELMELIN.Comms.SSPDevice validator = ssp.AddDevice();
        Task<byte[]> deviceSide = Task.Run(() =>
        {
            // Device state kept across the key exchange: generator and modulus arrive in separate
            // commands before the key command uses them.
            BigInteger generator = 0, modulus = 0, slaveRandom = 1234567;
            byte[] key = null;
            while (true)
            {
                byte[] packet = ReadPacket();
                // The first encrypted packet ends the exchange and its plain data is returned for
                // checking.
                if (packet[3] == 0x7E)
                {
                    byte[] data = Decrypt(key, packet, 0);
                    Reply(Packet(packet[1], Encrypt(key, new byte[] { 0xF0, 0x55 }, 1)));
                    return data;
                }
                byte[] reply = { 0xF0 };
                // Only a 9-byte payload, header plus an 8-byte value, is read as a key value;
                // other packets give 0.
                ulong value = packet[2] == 9 ? BitConverter.ToUInt64(packet, 4) : 0;
                if (packet[3] == 0x4A)
                {
                    generator = value;
                }
                else if (packet[3] == 0x4B)
                {
                    modulus = value;
                }
                else if (packet[3] == 0x4C)
                {
                    // 0x4C carries the host's intermediate value: the device derives the shared
                    // AES key from it and answers with its own g^slaveRandom mod modulus.
                    key = AesKey((ulong)BigInteger.ModPow(value, slaveRandom, modulus));
                    reply = reply.Concat(BitConverter.GetBytes((ulong)BigInteger.ModPow(generator, slaveRandom, modulus))).ToArray();
                }
                Reply(Packet(packet[1], reply));
            }
        });
        Assert.True(validator.NegotiateKeys());
        validator.EncryptionStatus = true;
        validator.CommandData[0] = 0x07;
        validator.CommandDataLength = 1;
        // With EncryptionStatus set, this command goes out as a 0x7E packet that the device task
        // decrypts with count 0.
        Assert.Equal(MELMELIN.Comms.SendCommandResult.REPLY_OK, validator.SendCommand());
        Assert.Equal(new byte[] { 0x07 }, deviceSide.Result);
        Assert.Equal(new byte[] { 0xF0, 0x55 }, validator.ResponseData.Take(validator.ResponseDataLength));
        Assert.True(ssp.CloseComPort());
        ssp.Dispose();
    }

    /// <summary>
    /// Trial division up to the square root; 0 and 1 return false.
    /// </summary>
    private static bool IsPrime(ulong n)
    {
        for (ulong d = 2; d * d <= n; d++)
        {
            if (n % d == 0)
            {
                return false;
            }
        }
        return n > 1;
    }
}

public class CommandStructureTests
{
    /// <summary>
    /// Entries are separated by &lt;CmdEnd&gt;; the second uses &lt;HeaderCode&gt; instead of
    /// &lt;Header&gt; and gives no &lt;Devices&gt;, and the third's header is 300.
    /// </summary>
    private const string Commands = "<Type>NOTE\n<Name>SET_INHIBITS\n<Header>2\n<Parameters>2\n<SetParameters>1,2,255\n<Devices>NV200;BV20\n<Access>HIDDEN\n<BigEndian>\n<CmdEnd>\n<Type>KEY\n<Name>SET_GENERATOR\n<HeaderCode>74\n<CmdEnd>\n<Type>GENERIC\n<Name>CUT_OFF\n<Header>300\n";

    [Fact]
    public void CommandFileIsReadIntoCommandData()
    {
        string file = Path.GetTempFileName();
        try
        {
            File.WriteAllText(file, Commands);
            DLLComs.SSP ssp = new DLLComs.SSP();
            ssp.InitialiseCommandStructure(file);
            DLLComs.SSPCommandStucture commands = ssp.MELMELINCommands;
            // The third command's header does not fit a byte: the load stops there.
            Assert.Equal(2, commands.NumberOfCommands);
            DLLComs.SSPCommandData inhibits = commands.sspCommandData[0];
            Assert.Equal("SET_INHIBITS", inhibits.Name);
            Assert.Equal(2, inhibits.CommandHeader);
            Assert.Equal(2, inhibits.NumberOfCommandParameters);
            Assert.Equal(new byte[] { 1, 2, 255 }, inhibits.SetParameters);
            // The expected order differs from the file's "NV200;BV20", so the comparison depends
            // on the order the loader stores devices in.
            Assert.Equal(new[] { "BV20", "NV200" }, inhibits.SupportedDevices);
            Assert.Equal(SSP_COMMAND_GROUP.BNV, inhibits.CommandGroup);
            Assert.Equal(SSP_COMMAND_ACCESS.HIDDEN, inhibits.Access);
            Assert.True(inhibits.Hidden);
            Assert.Equal(ENDIANNESS.BIG, inhibits.Endian);
            Assert.Equal(SSP_COMMAND_GROUP.ESSP_KEY, commands.sspCommandData[1].CommandGroup);
            Assert.Equal(74, commands.sspCommandData[1].CommandHeader);
            // With no <Devices> line the command's device list is "ALL".
            Assert.Equal(new[] { "ALL" }, commands.sspCommandData[1].SupportedDevices);

            // The SSPComs copy reads the same file into the same command data.
            SSPComs.SSP sspComs = new SSPComs.SSP();
            sspComs.InitialiseCommandStructure(file);
            Assert.Equal(2, sspComs.MELMELINCommands.NumberOfCommands);
            Assert.Equal(SSP_COMMAND_GROUP.BNV, sspComs.MELMELINCommands.sspCommandData[0].CommandGroup);
            Assert.True(sspComs.MELMELINCommands.sspCommandData[0].Hidden);
        }
        finally
        {
            // The temporary command file is removed even when an assertion fails.
            File.Delete(file);
        }
    }
}
