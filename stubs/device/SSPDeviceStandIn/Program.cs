// Stand-in SSP device (stubs/device): not a device and not a rebuild of one. It answers, as ONE device
// chosen at start (note validator, note payout/recycler or coin hopper), the SSP commands that the
// project's own code sends, on its end of a socat pty pair, from state it keeps. Unknown commands get
// F2. Control lines on stdin or on the --control FIFO insert notes and coins: "note 3", "coin 100",
// or report a jam: "jam". With --modules N a note recycler has N recycler modules (NV4000 module
// information 0x73): a note routed to recycler k (route 16 + k) is stored in module k.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Numerics;
using System.Security.Cryptography;
using System.Text;
using System.Threading;

namespace SSPDeviceStandIn
{
    class Denom
    {
        public uint Value;      // minor units (cents)
        public string Country;
        public byte Route;      // 0 payout store, 1 cashbox
        public int Cashbox;
        public bool Inhibited;  // coin inhibit of a hopper
    }

    class Device
    {
        public string Kind = "nv200", Firmware, Dataset, Country = "EUR";
        public byte Code, Unit, Address, MaxProtocol = 7;
        public uint Serial = 12345678, RealMultiplier = 100;
        public ulong DefaultFixedKey = 0x0123456701234567;
        public int Capacity, Modules, RcLevel;
        public bool Verbose;
        public List<Denom> Denoms = new List<Denom>();
        public List<int> Store = new List<int>();   // denomination index per stored note or coin; last is the top
        public Action<byte[]> Write;                // raw bytes to the host
        public readonly object Sync = new object();

        const uint DatasetAddress = 0x10000;
        static readonly Random Rnd = new Random();
        ulong fixedKey, generator, modulus;
        byte[] aesKey, memory;
        uint count;
        byte protocol = 6, lastReject;
        bool enabled, payoutEnabled = true, coinMechEnabled = true, programArmed, resetPending;
        ushort inhibits = 0xFFFF;
        byte[] options = new byte[2], bezel = new byte[5];
        readonly Queue<byte[]> events = new Queue<byte[]>();
        readonly Dictionary<string, byte[]> pages = new Dictionary<string, byte[]>();

        bool IsHopper => Unit == 3;
        bool HasStore => Capacity > 0;

        public void Start()
        {
            fixedKey = DefaultFixedKey;
            BuildMemory();
            Reboot();
        }

        void Reboot()
        {
            aesKey = null; count = 0; generator = modulus = 0; protocol = 6;
            enabled = false; programArmed = false;
            events.Clear();
            events.Enqueue(new byte[] { 0xF1 });  // reset event on the first poll
            frame = new List<byte>(); inFrame = false; lastFrame = null; lastReply = null; mode = Mode.Ssp;
        }

        // ---- wire: framing, sequence repeat, encryption ----
        List<byte> frame = new List<byte>();
        bool inFrame, stuffed;
        byte[] lastFrame, lastReply;

        public void Feed(byte b)
        {
            if (mode != Mode.Ssp && (DateTime.UtcNow - lastByte).TotalSeconds > 5) { mode = Mode.Ssp; Log("download stopped (timeout)"); }
            lastByte = DateTime.UtcNow;
            if (mode != Mode.Ssp) { Download(b); return; }
            if (!inFrame) { if (b == 0x7F) { inFrame = true; stuffed = false; frame.Clear(); } return; }
            if (stuffed)
            {
                stuffed = false;
                if (b != 0x7F) { frame.Clear(); Add(b); return; }  // the lone 7F was a new start byte
            }
            else if (b == 0x7F) { stuffed = true; return; }
            Add(b);
        }

        void Add(byte b)
        {
            frame.Add(b);
            if (frame.Count >= 2 && frame.Count == frame[1] + 4) { inFrame = false; Packet(frame.ToArray()); }
        }

        void Packet(byte[] f)
        {
            ushort crc = Crc(f, 0, f.Length - 2);
            if (f[f.Length - 2] != (byte)crc || f[f.Length - 1] != (byte)(crc >> 8)) { Log("crc error, ignored"); return; }
            if ((f[0] & 0x7F) != Address) return;
            if (lastFrame != null && f.SequenceEqual(lastFrame)) { Log("repeat (same sequence bit)"); Write(lastReply); return; }
            byte[] data = f.Skip(2).Take(f[1]).ToArray(), reply;
            bool encrypted = data.Length > 0 && data[0] == 0x7E;
            if (encrypted && aesKey == null) reply = new byte[] { 0xFA };
            else
            {
                byte[] cmd = encrypted ? Decrypt(data) : data;
                if (cmd == null) { Log("encrypted packet rejected (key, crc or count)"); return; }
                if (cmd.Length == 0) return;
                reply = Handle(cmd);
                if (Verbose || cmd[0] != 0x07 || reply.Length > 1)
                    Log((encrypted ? "enc " : "") + Hex(cmd) + " -> " + Hex(reply));
                if (encrypted) reply = Encrypt(reply);
            }
            var o = new List<byte> { f[0], (byte)reply.Length };
            o.AddRange(reply);
            crc = Crc(o.ToArray(), 0, o.Count);
            o.Add((byte)crc); o.Add((byte)(crc >> 8));
            var raw = new List<byte> { 0x7F };
            foreach (byte b in o) { raw.Add(b); if (b == 0x7F) raw.Add(0x7F); }
            lastFrame = f; lastReply = raw.ToArray();
            Write(lastReply);
            if (resetPending) { resetPending = false; Reboot(); }  // RESET is answered first
            if (mode == Mode.Ram && ramLength == 0) { Write(new byte[] { 0 }); mode = Mode.Code; }  // no RAM stage: its checksum at once
        }

        public static ushort Crc(byte[] d, int at, int len)
        {
            ushort crc = 0xFFFF;
            for (int i = at; i < at + len; i++)
            {
                crc ^= (ushort)(d[i] << 8);
                for (int j = 0; j < 8; j++) crc = (crc & 0x8000) != 0 ? (ushort)((crc << 1) ^ 0x8005) : (ushort)(crc << 1);
            }
            return crc;
        }

        ICryptoTransform Aes(bool encrypt)
        {
            var aes = System.Security.Cryptography.Aes.Create();
            aes.Mode = CipherMode.ECB; aes.Padding = PaddingMode.None; aes.Key = aesKey;
            return encrypt ? aes.CreateEncryptor() : aes.CreateDecryptor();
        }

        // 7E + AES([n][count u32 LE][n bytes][pad][crc LE]); the count must match and then steps on.
        byte[] Decrypt(byte[] data)
        {
            int n = data.Length - 1;
            if (n < 16 || n % 16 != 0) return null;
            byte[] p = Aes(false).TransformFinalBlock(data, 1, n);
            ushort crc = Crc(p, 0, n - 2);
            if (p[n - 2] != (byte)crc || p[n - 1] != (byte)(crc >> 8)) return null;
            if (BitConverter.ToUInt32(p, 1) != count || p[0] + 7 > n) return null;
            count++;
            return p.Skip(5).Take(p[0]).ToArray();
        }

        byte[] Encrypt(byte[] reply)
        {
            int total = reply.Length + 7;
            if (total % 16 != 0) total += 16 - total % 16;
            var p = new byte[total];
            Rnd.NextBytes(p);
            p[0] = (byte)reply.Length;
            BitConverter.GetBytes(count).CopyTo(p, 1);
            reply.CopyTo(p, 5);
            ushort crc = Crc(p, 0, total - 2);
            p[total - 2] = (byte)crc; p[total - 1] = (byte)(crc >> 8);
            return new byte[] { 0x7E }.Concat(Aes(true).TransformFinalBlock(p, 0, total)).ToArray();
        }

        // ---- firmware download (PROGRAM 03, header packet, then binary RAM, code byte, header, 4096-byte blocks) ----
        enum Mode { Ssp, Ram, Code, Header, Blocks }
        Mode mode;
        DateTime lastByte;
        byte[] header;
        List<byte> chunk = new List<byte>();
        uint ramLength; int blocks, block;
        byte xor;

        void Download(byte b)
        {
            switch (mode)
            {
                case Mode.Ram:
                    xor ^= b;
                    if (--ramLength == 0) { Write(new[] { xor }); mode = Mode.Code; }
                    break;
                case Mode.Code:
                    if (b != header[6]) { mode = Mode.Ssp; Log("RAM code loaded"); Feed(b); break; }
                    Write(new byte[] { 0x32 }); mode = Mode.Header; chunk.Clear();
                    break;
                case Mode.Header:
                    chunk.Add(b);
                    if (chunk.Count < 128) break;
                    uint size = BE(chunk.ToArray(), 0x11), blockSize = (uint)(chunk[0x3E] << 8 | chunk[0x3F]);
                    if (blockSize == 0) blockSize = 4096;
                    blocks = (int)((size + blockSize - 1) / blockSize); block = 0;
                    header = chunk.ToArray(); chunk.Clear();
                    Write(new byte[] { 0x32 });
                    mode = blocks > 0 ? Mode.Blocks : Mode.Ssp;
                    break;
                case Mode.Blocks:
                    chunk.Add(b);
                    if (chunk.Count < 4097) break;
                    byte x = 0;
                    for (int i = 0; i < 4096; i++) x ^= chunk[i];
                    chunk.Clear();
                    Write(new[] { x });
                    if (++block < blocks) break;
                    string fw = Encoding.ASCII.GetString(header, 32, 16).TrimEnd('\0', ' ');
                    if (fw.Length > 0 && fw.All(c => c >= 0x20 && c < 0x7F)) Firmware = fw;
                    Log("firmware update done, " + blocks + " blocks; restarting as " + Firmware);
                    Reboot();
                    break;
            }
        }

        // ---- commands ----
        static readonly byte[] Ok = { 0xF0 };
        static byte[] R(byte status, params byte[] data) => new[] { status }.Concat(data).ToArray();
        static byte[] OkWith(IEnumerable<byte> data) => Ok.Concat(data).ToArray();

        byte[] Handle(byte[] c)
        {
            byte[] p = c.Skip(1).ToArray();
            if (programArmed && c.Length == 128)
            {
                programArmed = false; header = c; ramLength = BE(c, 7); xor = 0; chunk.Clear();
                mode = Mode.Ram; lastByte = DateTime.UtcNow;
                Log("download header accepted, RAM " + ramLength + " bytes");
                return Ok;
            }
            programArmed = false;
            switch (c[0])
            {
                case 0x11: return Ok;                                                  // SYNC
                case 0x01: resetPending = true; return Ok;                             // RESET (reboots after the reply)
                case 0x02: if (p.Length < 1) return R(0xF3); inhibits = (ushort)(p[0] | (p.Length > 1 ? p[1] << 8 : 0)); return Ok;
                case 0x05: return OkWith(Setup());
                case 0x06: if (p.Length < 1 || p[0] > MaxProtocol) return R(0xF8); protocol = p[0]; return Ok;
                case 0x07: return Poll();
                case 0x08: return Ok;                                                  // REJECT: no note held
                case 0x18: return Ok;                                                  // HOLD
                case 0x09: enabled = false; return Ok;
                case 0x0A: enabled = true; return Ok;
                case 0x0B: if (p.Length != 1 || p[0] != 3) return R(0xF4); programArmed = true; return Ok;
                case 0x0C: return p.Length > 0 ? R(0xF4) : R(0xF0, (byte)(Serial >> 24), (byte)(Serial >> 16), (byte)(Serial >> 8), (byte)Serial);
                case 0x17: return R(0xF0, lastReject);
                case 0x20: return OkWith(Encoding.ASCII.GetBytes(Firmware));
                case 0x21: return OkWith(Encoding.ASCII.GetBytes(Dataset));
                case 0x30: return Expansion(p);
                case 0x4A: if (p.Length != 8) return R(0xF3); generator = BitConverter.ToUInt64(p, 0); return Ok;
                case 0x4B: if (p.Length != 8) return R(0xF3); modulus = BitConverter.ToUInt64(p, 0); return Ok;
                case 0x4C: return KeyExchange(p);
                case 0x50: if (p.Length < 2) return R(0xF3); options = p.Take(2).ToArray(); return Ok;
                case 0x51: return OkWith(options);
                case 0x54:                                                             // CONFIGURE BEZEL r g b store type
                    if (IsHopper) break;
                    if (p.Length < 5) return R(0xF3);
                    bezel = p.Take(5).ToArray();
                    if (p[3] == 1)
                    {
                        byte[] page = Page("06:1F");
                        if (p[4] == 2) Array.Copy(p, 0, page, 0x38, 3);
                        else { page[0x20] = (byte)(p[4] == 1 ? 128 : 0); Array.Copy(p, 0, page, 0x21, 3); }
                    }
                    Log("bezel colour " + Hex(p.Take(3).ToArray()) + " type " + p[4]);
                    return Ok;
                case 0x61: fixedKey = DefaultFixedKey; return Ok;
            }
            if (IsHopper)
                switch (c[0])
                {
                    case 0x40:                                                         // coin inhibit: state, value u16, country
                        if (p.Length < 3) return R(0xF3);
                        int ci = Find(BitConverter.ToUInt16(p, 1), p.Length >= 6 ? Encoding.ASCII.GetString(p, 3, 3) : Country);
                        if (ci < 0) return R(0xF4);
                        Denoms[ci].Inhibited = p[0] == 0; return Ok;
                    case 0x49: if (p.Length < 1) return R(0xF3); coinMechEnabled = p[0] != 0; return Ok;
                }
            if (HasStore)
                switch (c[0])
                {
                    case 0x22: return OkWith(new[] { (byte)Denoms.Count }.Concat(Denoms.SelectMany((d, i) => U16(Level(i)).Concat(ValueCountry(d)))));
                    case 0x33: return PayAmount(p);
                    case 0x46: return PayDenominations(p);
                    case 0x34:                                                         // level u16, value, country: adds (0 clears)
                    {
                        if (p.Length == 3 && Modules > 0) { RcLevel = BitConverter.ToUInt16(p, 0); return Ok; }  // level u16, 0: the replenishment cassette's
                        if (p.Length < 6) return R(0xF3);
                        int i = Find(p, 2); if (i < 0) return R(0xF4);
                        int add = BitConverter.ToUInt16(p, 0);
                        if (add == 0) Store.RemoveAll(s => s == i);
                        if (Store.Count + add > Capacity) return R(0xF5);
                        for (int k = 0; k < add; k++) Store.Add(i);
                        return Ok;
                    }
                    case 0x35: { if (p.Length < 4) return R(0xF3); int i = Find(p, 0); return i < 0 ? R(0xF4) : OkWith(U16(Level(i))); }
                    case 0x3B: { if (p.Length < 5) return R(0xF3); int i = Find(p, 1); if (i < 0) return R(0xF4); Denoms[i].Route = p[0]; return Ok; }
                    case 0x3C: { if (p.Length < 4) return R(0xF3); int i = Find(p, 0); return i < 0 ? R(0xF4) : R(0xF0, Denoms[i].Route); }
                    case 0x38: return Ok;                                              // HALT: payouts finish at once here
                    case 0x3F: EmptyStore(false); return Ok;
                    case 0x52: EmptyStore(true); return Ok;
                    case 0x53:
                        return OkWith(new[] { (byte)Denoms.Count }.Concat(Denoms.SelectMany(d => U16(d.Cashbox).Concat(ValueCountry(d)))).Concat(new byte[4]));
                    case 0x5B: payoutEnabled = false; return Ok;
                    case 0x5C: payoutEnabled = true; return Ok;
                }
            if (HasStore && !IsHopper)
                switch (c[0])
                {
                    case 0x73 when Modules > 0:                                        // module information: n, per module type, count u16, 6 bytes
                        return OkWith(new[] { (byte)Modules }.Concat(Enumerable.Range(17, Modules).SelectMany(r => new byte[] { 0 }.Concat(U16(Store.Count(s => Denoms[s].Route == r))).Concat(new byte[6]))));
                    case 0x41: return OkWith(new[] { (byte)Store.Count }.Concat(Enumerable.Reverse(Store).SelectMany(i => BitConverter.GetBytes(Denoms[i].Value))));
                    case 0x42:
                    case 0x43:
                    {
                        if (Store.Count == 0) return R(0xF5);
                        int i = Store[Store.Count - 1]; Store.RemoveAt(Store.Count - 1);
                        if (c[0] == 0x42) { Event(0xDA, ValueData(Denoms[i].Value)); Event(0xD2, ValueData(Denoms[i].Value)); }
                        else { Denoms[i].Cashbox++; Event(0xC9, ValueData(Denoms[i].Value)); Event(0xEB); }
                        return Ok;
                    }
                    case 0x80:                                                         // replenish u16: notes back from the cashbox
                    {
                        if (p.Length < 2) return R(0xF3);
                        int want = BitConverter.ToUInt16(p, 0), moved = 0;
                        for (int i = 0; i < Denoms.Count && moved < want; i++)
                            while (Denoms[i].Route == 0 && Denoms[i].Cashbox > 0 && moved < want && Store.Count < Capacity)
                            { Denoms[i].Cashbox--; Store.Add(i); moved++; }
                        if (moved == 0) return R(0xF5);
                        Event(0x70); Event(0x71);
                        return Ok;
                    }
                }
            return R(0xF2);
        }

        byte[] KeyExchange(byte[] p)
        {
            if (p.Length != 8) return R(0xF3);
            if (generator == 0 || modulus == 0) return R(0xF4);
            ulong slaveRandom = (ulong)Rnd.Next(1, int.MaxValue);
            ulong slaveInter = (ulong)BigInteger.ModPow(generator, slaveRandom, modulus);
            ulong key = (ulong)BigInteger.ModPow(BitConverter.ToUInt64(p, 0), slaveRandom, modulus);
            aesKey = BitConverter.GetBytes(fixedKey).Concat(BitConverter.GetBytes(key)).ToArray();
            count = 0;
            Log("key exchange done");
            return OkWith(BitConverter.GetBytes(slaveInter));
        }

        byte[] Setup()
        {
            var o = new List<byte> { Unit };
            string issue = Firmware.Length >= 10 ? Firmware.Substring(6, 4) : "0100";
            o.AddRange(Encoding.ASCII.GetBytes(issue));
            o.AddRange(Encoding.ASCII.GetBytes(Country));
            if (IsHopper)
            {
                o.Add(protocol); o.Add((byte)Denoms.Count);
                foreach (var d in Denoms) o.AddRange(U16((int)d.Value));
                foreach (var d in Denoms) o.AddRange(Encoding.ASCII.GetBytes(d.Country));
                return o.ToArray();
            }
            o.AddRange(new byte[] { 0, 0, 1 });                                        // value multiplier
            o.Add((byte)Denoms.Count);
            foreach (var d in Denoms) o.Add((byte)Math.Min(255, d.Value / RealMultiplier));
            foreach (var d in Denoms) o.Add(2);                                        // channel security
            o.AddRange(new[] { (byte)(RealMultiplier >> 16), (byte)(RealMultiplier >> 8), (byte)RealMultiplier });
            o.Add(protocol);
            if (protocol >= 6)
            {
                foreach (var d in Denoms) o.AddRange(Encoding.ASCII.GetBytes(d.Country));
                foreach (var d in Denoms) o.AddRange(BitConverter.GetBytes(d.Value / RealMultiplier));
            }
            return o.ToArray();
        }

        byte[] Poll()
        {
            var o = new List<byte> { 0xF0 };
            if (events.Count > 0) o.AddRange(events.Dequeue());
            if (!enabled) o.Add(0xE8);
            return o.ToArray();
        }

        void Event(byte code, params byte[] data) => events.Enqueue(new[] { code }.Concat(data).ToArray());

        // Protocol 6 and up: count 1, value u32 LE, country; below: value u32 LE.
        byte[] ValueData(uint value) => protocol >= 6
            ? new byte[] { 1 }.Concat(BitConverter.GetBytes(value)).Concat(Encoding.ASCII.GetBytes(Country)).ToArray()
            : BitConverter.GetBytes(value);

        static IEnumerable<byte> ValueCountry(Denom d) => BitConverter.GetBytes(d.Value).Concat(Encoding.ASCII.GetBytes(d.Country));
        static byte[] U16(int v) => new[] { (byte)v, (byte)(v >> 8) };
        static uint BE(byte[] d, int at) => (uint)(d[at] << 24 | d[at + 1] << 16 | d[at + 2] << 8 | d[at + 3]);
        int Level(int i) => Store.Count(s => s == i);
        int Find(uint value, string country) => Denoms.FindIndex(d => d.Value == value && d.Country == country);
        int Find(byte[] p, int at) => Find(BitConverter.ToUInt32(p, at), p.Length >= at + 7 ? Encoding.ASCII.GetString(p, at + 4, 3) : Country);

        // PAYOUT BY AMOUNT: value u32, country, option (0x19 test, 0x58 pay). Refusal: F5 + 1 not
        // enough value, 2 cannot pay exact amount, 4 payout disabled.
        byte[] PayAmount(byte[] p)
        {
            if (p.Length < 4) return R(0xF3);
            uint amount = BitConverter.ToUInt32(p, 0), left = amount;
            string country = p.Length >= 7 ? Encoding.ASCII.GetString(p, 4, 3) : Country;
            bool test = p.Length >= 8 && p[7] == 0x19;
            if (!payoutEnabled) return R(0xF5, 4);
            var pick = new List<int>();
            var avail = Enumerable.Range(0, Denoms.Count).ToDictionary(i => i, Level);
            if (Enumerable.Range(0, Denoms.Count).Where(i => Denoms[i].Country == country).Sum(i => (long)Denoms[i].Value * avail[i]) < amount) return R(0xF5, 1);
            foreach (int i in Enumerable.Range(0, Denoms.Count).Where(i => Denoms[i].Country == country).OrderByDescending(i => Denoms[i].Value))
                while (avail[i] > 0 && Denoms[i].Value <= left) { avail[i]--; left -= Denoms[i].Value; pick.Add(i); }
            if (left != 0) return R(0xF5, 2);
            if (!test) Pay(pick, amount);
            return Ok;
        }

        // PAYOUT BY DENOMINATION: n, then n x (level u16, value u32, country), option.
        byte[] PayDenominations(byte[] p)
        {
            if (p.Length < 1 || p.Length < 1 + p[0] * 9) return R(0xF3);
            if (!payoutEnabled) return R(0xF5, 4);
            var pick = new List<int>();
            uint total = 0;
            for (int k = 0; k < p[0]; k++)
            {
                int i = Find(p, 1 + k * 9 + 2), n = BitConverter.ToUInt16(p, 1 + k * 9);
                if (i < 0) return R(0xF4);
                if (Level(i) - pick.Count(x => x == i) < n) return R(0xF5, 1);
                pick.AddRange(Enumerable.Repeat(i, n)); total += (uint)n * Denoms[i].Value;
            }
            bool test = p.Length > 1 + p[0] * 9 && p[1 + p[0] * 9] == 0x19;
            if (!test) Pay(pick, total);
            return Ok;
        }

        void Pay(List<int> pick, uint total)
        {
            foreach (int i in pick) Store.RemoveAt(Store.LastIndexOf(i));
            Event(0xDA, ValueData(total)); Event(0xD2, ValueData(total));
            Log("paid " + total);
        }

        void EmptyStore(bool smart)
        {
            uint total = 0;
            foreach (int i in Store) { Denoms[i].Cashbox++; total += Denoms[i].Value; }
            Store.Clear();
            if (smart) { Event(0xB3, ValueData(total)); Event(0xB4, ValueData(total)); }
            else { Event(0xC2); Event(0xC3); }
        }

        // ---- expansion 0x30: [5] [table] [sub] [address] [data] ----
        byte[] Expansion(byte[] p)
        {
            if (p.Length < 2) return R(0xF3);
            byte t = p[1], sub = p.Length > 2 ? p[2] : (byte)0;
            switch (t)
            {
                case 0x44: return OkWith(Encoding.ASCII.GetBytes(Firmware + "\0"));   // full firmware
                case 0x39: return R(0xF0, Code);                                       // sensor type = device code
                case 0x16: return OkWith(Encoding.ASCII.GetBytes(Dataset));            // full dataset
                case 0x71: return OkWith(BitConverter.GetBytes(DatasetAddress));       // config table start
                case 0x36: return R(0xF0, Address);
                case 0x15:                                                             // memory read: 01, address u32 BE -> 128 bytes
                    if (sub != 1 || p.Length < 7) return R(0xF4);
                    uint a = BE(p, 3);
                    var m = new byte[128];
                    for (int k = 0; k < 128; k++)
                        if (a + k >= DatasetAddress && a + k - DatasetAddress < memory.Length) m[k] = memory[a + k - DatasetAddress];
                    return OkWith(m);
                case 0x81 when sub == 0x02 && p.Length >= 11:                           // user fixed key, 8 bytes LE
                    fixedKey = BitConverter.ToUInt64(p, 3); Log("fixed key set"); return Ok;
                case 0x81 when sub == 0x0D && p.Length >= 6:                            // hopper interface name
                    Array.Copy(p, 3, Page("68:"), 9, 3); return Ok;
                case 0x85 when p.Length >= 3:                                           // MDB note float channel option
                    Page("85:")[0] = sub; return Ok;
            }
            // Pages: option table 1 (72), program card (68), EEPROM (06 page), SH4 EEPROM (49 hi lo), hopper options (81 08 page).
            int addr = t == 0x72 || t == 0x68 ? 0 : t == 0x06 || t == 0x81 ? 1 : t == 0x49 ? 2 : -1;
            if (addr < 0 || p.Length < 3 + addr) return R(0xF2);
            bool write = sub == 0x11 || sub == 0x12 || (t == 0x81 && sub == 0x08);
            string key = t.ToString("X2") + ":" + (write || sub == 1 ? "" : sub.ToString("X2")) + Hex(p.Skip(3).Take(addr).ToArray()).Replace(" ", "");
            if (write)
            {
                byte[] page = Page(key);
                Array.Copy(p, 3 + addr, page, 0, Math.Min(page.Length, p.Length - 3 - addr));
                Log("wrote " + key);
                return Ok;
            }
            return sub == 1 || t == 0x68 ? OkWith(Page(key)) : R(0xF2);
        }

        byte[] Page(string key)
        {
            if (pages.TryGetValue(key, out var page)) return page;
            page = new byte[key.StartsWith("68") ? 128 : 64];
            if (key == "68:") { Encoding.ASCII.GetBytes("SSPSSP").CopyTo(page, 6); }   // current and last interface
            if (key == "68:EF") { page[1] = 0x80; page[12] = 100; page[13] = 100; page[14] = 1; }
            if (key == "06:18") page[1] = 0x40;
            return pages[key] = page;
        }

        // Dataset image read through 0x30 05 15: config block, face table and quick-test table.
        void BuildMemory()
        {
            int n = Denoms.Count, face = 0x280, qt = 0x300, rec = 32;
            memory = new byte[0x1000];
            uint mult = Denoms.Aggregate(0u, (g, d) => Gcd(g, d.Value));
            if (mult == 0 || Denoms.Any(d => d.Value / mult > 255)) mult = Denoms.Count > 0 ? Denoms.Max(d => d.Value) / 255 + 1 : 1;
            U16(face).CopyTo(memory, 1);
            BitConverter.GetBytes(face).CopyTo(memory, 7);
            BitConverter.GetBytes(qt).CopyTo(memory, 11);
            BitConverter.GetBytes(qt + 5 + n * rec).CopyTo(memory, 15);
            memory[19] = (byte)n;
            Encoding.ASCII.GetBytes(Country).CopyTo(memory, 35);
            memory[38] = (byte)(mult >> 16); memory[39] = (byte)(mult >> 8); memory[40] = (byte)mult;
            memory[41] = (byte)n;
            for (int i = 0; i < n && i < 16; i++) memory[42 + i] = (byte)(Denoms[i].Value / mult);
            memory[236] = 100; memory[237] = 100; memory[238] = 1;
            U16(0x80).CopyTo(memory, face + 1);
            memory[face + 19] = (byte)n;
            U16(rec).CopyTo(memory, qt + 3);
            for (int i = 0; i < n; i++) { memory[qt + 5 + i * rec + 14] = (byte)(i + 1); U16(i + 1).CopyTo(memory, qt + 5 + i * rec + 15); }
        }

        static uint Gcd(uint a, uint b) => b == 0 ? a : Gcd(b, a % b);

        // ---- control lines ----
        public string Control(string line)
        {
            string[] w = line.Trim().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            if (w.Length == 0) return null;
            switch (w[0])
            {
                case "note" when w.Length > 1 && int.TryParse(w[1], out int ch):
                    if (IsHopper) return "error: not a note device";
                    if (!enabled || ch < 1 || ch > Denoms.Count || (inhibits & (1 << (ch - 1))) == 0)
                    {
                        lastReject = (byte)(!enabled ? 12 : ch < 1 || ch > Denoms.Count ? 2 : 6);
                        Event(0xED); Event(0xEC);
                        return "rejected, code " + lastReject;
                    }
                    var d = Denoms[ch - 1];
                    Event(0xEF, 0); Event(0xEF, (byte)ch); Event(0xEE, (byte)ch, 0xCC);
                    bool store = HasStore && (d.Route == 0 || d.Route > 16 && d.Route <= 16 + Modules) && payoutEnabled && Store.Count < Capacity;
                    if (store) { Store.Add(ch - 1); Event(0xDB); } else { d.Cashbox++; Event(0xEB); }
                    return "note " + d.Value + " " + d.Country + (store ? " stored" : " stacked");
                case "coin" when w.Length > 1 && uint.TryParse(w[1], out uint v):
                    if (!IsHopper) return "error: not a coin device";
                    int i = Find(v, w.Length > 2 ? w[2] : Country);
                    if (!enabled || !coinMechEnabled || i < 0 || Denoms[i].Inhibited) { Event(0xBA); return "coin rejected"; }
                    Event(0xDF, BitConverter.GetBytes(v).Concat(Encoding.ASCII.GetBytes(Denoms[i].Country)).ToArray());
                    if (Denoms[i].Route == 0 && Store.Count < Capacity) Store.Add(i); else Denoms[i].Cashbox++;
                    return "coin " + v + " " + Denoms[i].Country;
                case "jam": Event(0xE9); return "unsafe jam";
                case "state":
                    return Kind + (enabled ? " enabled" : " disabled") + ", protocol " + protocol + ", key " + (aesKey != null ? "set" : "none") + ", levels " +
                        string.Join(" ", Denoms.Select((x, k) => x.Value + ":" + Level(k) + "/" + x.Cashbox + (x.Route == 0 ? "" : x.Route == 1 ? "c" : "r" + x.Route))) + (Modules > 0 ? ", rc level " + RcLevel : "");
                default:
                    return "unknown control line (note N | coin VALUE [CCY] | jam | state | quit)";
            }
        }

        public void Log(string s) => Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") + " " + s);
        static string Hex(byte[] d) => BitConverter.ToString(d).Replace("-", " ");
    }

    static class Program
    {
        static readonly Dictionary<string, string[]> Kinds = new Dictionary<string, string[]>
        {   // code, unit type, firmware, dataset, channel values (minor units), capacity
            ["nv200"] = new[] { "16", "0", "NV02004141498000", "EUR01610", "500,1000,2000,5000,10000,20000,50000", "0" },
            ["nv11"] = new[] { "37", "7", "NV00114141498000", "EUR01610", "500,1000,2000,5000,10000,20000,50000", "30" },
            ["payout"] = new[] { "16", "6", "SP02004141498000", "EUR01610", "500,1000,2000,5000,10000,20000,50000", "80" },
            ["hopper"] = new[] { "39", "3", "SH04004141498000", "EUR00100", "1,2,5,10,20,50,100,200", "1000" },
        };

        static int Main(string[] args)
        {
            var o = new Dictionary<string, string>();
            for (int i = 0; i + 1 < args.Length; i += 2) o[args[i].TrimStart('-')] = args[i + 1];
            if (o.TryGetValue("config", out string file))
                foreach (string l in File.ReadAllLines(file).Select(x => x.Trim()).Where(x => x.Length > 0 && !x.StartsWith("#") && x.Contains("=")))
                    if (!o.ContainsKey(l.Substring(0, l.IndexOf('=')).Trim())) o[l.Substring(0, l.IndexOf('=')).Trim()] = l.Substring(l.IndexOf('=') + 1).Trim();
            string Get(string k, string d) => o.TryGetValue(k, out string v) ? v : d;
            string kind = Get("kind", "nv200");
            if (!Kinds.TryGetValue(kind, out string[] def) || !o.ContainsKey("port"))
            {
                Console.Error.WriteLine("usage: SSPDeviceStandIn.exe --port PTY --kind nv200|nv11|payout|hopper [--control FIFO] [--config FILE]\n" +
                    "  [--code N] [--unit N] [--firmware S] [--dataset S] [--country CCY] [--channels v1,v2..] [--levels n1,n2..]\n" +
                    "  [--routes r1,r2..] [--serial N] [--key HEX] [--address N] [--protocol N] [--capacity N] [--modules N] [--verbose 1]");
                return 2;
            }
            var dev = new Device
            {
                Kind = kind,
                Code = (byte)Num(Get("code", def[0])),
                Unit = (byte)Num(Get("unit", def[1])),
                Firmware = Get("firmware", def[2]),
                Dataset = Get("dataset", def[3]),
                Country = Get("country", "EUR"),
                Capacity = (int)Num(Get("capacity", def[5])),
                Modules = (int)Num(Get("modules", "0")),
                Serial = (uint)Num(Get("serial", "12345678")),
                Address = (byte)Num(Get("address", "0")),
                MaxProtocol = (byte)Num(Get("protocol", "7")),
                RealMultiplier = kind == "hopper" ? 1u : 100u,
                Verbose = Get("verbose", "0") == "1",
            };
            if (o.TryGetValue("key", out string key)) dev.DefaultFixedKey = Convert.ToUInt64(key, 16);
            uint[] values = Get("channels", def[4]).Split(',').Select(x => (uint)Num(x)).ToArray();
            string[] levels = Get("levels", "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            string[] routes = Get("routes", kind == "nv11" ? "0" + string.Concat(Enumerable.Repeat(",1", values.Length - 1)) : "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < values.Length; i++)
            {
                dev.Denoms.Add(new Denom { Value = values[i], Country = dev.Country, Route = (byte)(i < routes.Length ? Num(routes[i]) : 0) });
                for (int k = 0; i < levels.Length && k < Num(levels[i]); k++) dev.Store.Add(i);
            }
            dev.Start();

            var port = new FileStream(o["port"], FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1);
            dev.Write = b => { port.Write(b, 0, b.Length); port.Flush(); };
            void ControlFrom(TextReader r) { string l; while ((l = r.ReadLine()) != null) { if (l.Trim() == "quit") Environment.Exit(0); string a; lock (dev.Sync) a = dev.Control(l); if (a != null) dev.Log(a); } }
            new Thread(() => { ControlFrom(Console.In); if (!o.ContainsKey("control")) Environment.Exit(0); }) { IsBackground = true }.Start();
            if (o.TryGetValue("control", out string fifo))
                new Thread(() => { while (true) using (var r = new StreamReader(new FileStream(fifo, FileMode.Open, FileAccess.Read))) ControlFrom(r); }) { IsBackground = true }.Start();
            dev.Log("ready: " + kind + " on " + o["port"]);

            var buf = new byte[4096];
            while (true)
            {
                int n;
                try { n = port.Read(buf, 0, buf.Length); } catch (IOException) { n = 0; }
                if (n <= 0) { dev.Log("port closed"); return 0; }
                lock (dev.Sync) for (int i = 0; i < n; i++) dev.Feed(buf[i]);
            }
        }

        static long Num(string s) => s.Trim().StartsWith("0x") ? Convert.ToInt64(s.Trim().Substring(2), 16) : long.Parse(s.Trim());
    }
}
