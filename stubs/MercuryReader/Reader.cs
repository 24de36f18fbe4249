// Stand-in for a ThingMagic Mercury (M5e) RFID reader module: its state and the commands it
// answers. Layouts follow the host (001 MercuryComm): every multi-byte field big-endian, a reply
// carries the request's command byte and a 16-bit status (0 = success). Commands it does not
// know get status 0x0101 (invalid opcode); data of the wrong size gets 0x0100.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;

namespace MercuryReader
{
    /// <summary>A Gen2 tag: reserved (kill and access passwords), EPC (CRC, PC, EPC), TID and user banks.</summary>
    internal class Tag
    {
        public ushort[][] Banks = new ushort[4][];

        public Tag(ushort[] epc, ushort[] tid, ushort[] user)
        {
            Banks[0] = new ushort[4];
            Banks[1] = new ushort[2 + epc.Length];
            Array.Copy(epc, 0, Banks[1], 2, epc.Length);
            Banks[1][1] = (ushort)(epc.Length << 11);
            Banks[2] = tid;
            Banks[3] = user;
            UpdateCrc();
        }

        public ushort PC { get { return Banks[1][1]; } }
        public ushort Crc { get { return Banks[1][0]; } }

        /// <summary>The EPC words, as many as the PC's length field (bits 15..11) announces.</summary>
        public ushort[] Epc
        {
            get { return Banks[1].Skip(2).Take(PC >> 11).ToArray(); }
        }

        /// <summary>The tag's stored CRC: CRC-16 of PC and EPC, preset 0xFFFF, complemented.</summary>
        public void UpdateCrc()
        {
            var bytes = new List<byte>();
            foreach (ushort w in Banks[1].Skip(1).Take(1 + (PC >> 11))) { bytes.Add((byte)(w >> 8)); bytes.Add((byte)w); }
            Banks[1][0] = (ushort)~Reader.Crc(bytes.ToArray(), 0, bytes.Count);
        }

        /// <summary>True when Bits bits of the bank, from bit Address on, equal the mask (MSB first).</summary>
        public bool Matches(int bank, uint address, int bits, byte[] mask)
        {
            ushort[] words = Banks[bank];
            for (int i = 0; i < bits; i++)
            {
                long bit = address + i;
                if (bit / 16 >= words.Length) return false;
                int have = (words[bit / 16] >> (15 - (int)(bit % 16))) & 1;
                int want = (mask[i / 8] >> (7 - i % 8)) & 1;
                if (have != want) return false;
            }
            return true;
        }

        /// <summary>Field file: one tag per line, "EPC [TID [USER]]" as hex words, "-" for none, "#" comments.</summary>
        public static List<Tag> LoadField(string path)
        {
            var tags = new List<Tag>();
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Split('#')[0].Trim();
                if (line.Length == 0) continue;
                string[] f = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                tags.Add(new Tag(Words(f[0]), f.Length > 1 ? Words(f[1]) : new ushort[0], f.Length > 2 ? Words(f[2]) : new ushort[0]));
            }
            return tags;
        }

        private static ushort[] Words(string hex)
        {
            if (hex == "-") return new ushort[0];
            if (hex.Length % 4 != 0) throw new FormatException("not whole 16-bit words: " + hex);
            var w = new ushort[hex.Length / 4];
            for (int i = 0; i < w.Length; i++) w[i] = Convert.ToUInt16(hex.Substring(i * 4, 4), 16);
            return w;
        }
    }

    /// <summary>One entry of the module's tag buffer, filled by a search.</summary>
    internal class BufferEntry
    {
        public Tag Tag;
        public byte ReadCount;
        public sbyte Rssi;
        public uint TimeStamp;
        public ushort[] Data = new ushort[0];   // words read by the embedded read
    }

    internal class Reader
    {
        private const ushort OK = 0, WRONG_NUMBER_OF_DATA = 0x100, INVALID_OPCODE = 0x101,
            POWER_TOO_HIGH = 0x103, INVALID_PARAMETER = 0x105, POWER_TOO_LOW = 0x106, INVALID_BAUD_RATE = 0x10A,
            INVALID_REGION = 0x10B, NO_TAGS_FOUND = 0x400, INVALID_PROTOCOL = 0x402, MEMORY_OVERRUN = 0x423,
            MEMORY_LOCKED = 0x424;
        private const short MIN_POWER = 500, MAX_POWER = 3000;
        private const int MAX_EPC_WORDS = 31, MAX_USER_WORDS = 32;
        private static readonly int[] BaudRates = { 9600, 19200, 38400, 57600, 115200, 230400, 460800 };
        private static readonly byte[] Regions = { 0x01, 0x02, 0x03 };   // NA, EU, KR
        private const string SerialNumber = "STANDIN-001";

        private readonly List<Tag> Field;
        private readonly List<BufferEntry> TagBuffer = new List<BufferEntry>();
        private int ReadIndex;
        private byte Program = 0x12;            // M5e application; 0x11 = boot loader
        private byte Region = 0x01;
        private ushort Protocol = 5;            // Gen2
        private short ReadPower = 2200, WritePower = 2200;
        private byte AntennaByte = 0x11;        // Tx port in the high nibble, Rx in the low
        private readonly Dictionary<int, byte> Settings = new Dictionary<int, byte>();

        public Reader(List<Tag> field)
        {
            Field = field;
        }

        public int FieldCount { get { return Field.Count; } }

        /// <summary>CRC-16 of the frame (poly 0x1021, preset 0xFFFF, MSB first, no final XOR).</summary>
        public static ushort Crc(byte[] b, int offset, int count)
        {
            ushort crc = 0xFFFF;
            for (int i = offset; i < offset + count; i++)
                for (int mask = 0x80; mask != 0; mask >>= 1)
                {
                    bool msb = (crc & 0x8000) != 0;
                    crc = (ushort)((crc << 1) | ((b[i] & mask) != 0 ? 1 : 0));
                    if (msb) crc ^= 0x1021;
                }
            return crc;
        }

        /// <summary>Runs one command and returns the whole reply frame.</summary>
        public byte[] Execute(byte cmd, byte[] data)
        {
            var reply = new Bytes();
            ushort status;
            lock (this)
            {
                try
                {
                    status = Run(cmd, new Cursor(data), reply);
                }
                catch (IndexOutOfRangeException)
                {
                    status = WRONG_NUMBER_OF_DATA;
                }
            }
            if (status != OK) reply = new Bytes();

            var frame = new Bytes().U8((byte)reply.Count).U8(cmd).U16(status).Add(reply.ToArray());
            byte[] body = frame.ToArray();
            return new Bytes().U8(0xFF).Add(body).U16(Crc(body, 0, body.Length)).ToArray();
        }

        private ushort Run(byte cmd, Cursor d, Bytes r)
        {
            switch (cmd)
            {
                case 0x0C: d.End(); r.U8(Program); return OK;                      // current program
                case 0x09: d.End(); Program = 0x11; return OK;                     // start boot loader
                case 0x04: d.End(); Program = 0x12; return OK;                     // boot firmware
                case 0x03:                                                         // boot loader version
                    d.End();
                    r.U32(0x0A000002).U32(0x00000001).U32(0x20080815).U32(0x01030040).U32(0x00000010);
                    return OK;
                case 0x06:                                                         // set baud rate
                    uint baud = d.U32(); d.End();
                    return Array.IndexOf(BaudRates, (int)baud) >= 0 ? OK : INVALID_BAUD_RATE;
                case 0x10:                                                         // version strings
                    d.U8(); byte flags = d.U8(); d.End();
                    if (flags != 0x40) return INVALID_PARAMETER;
                    r.U8(0).U8(flags).U8(0).U8((byte)SerialNumber.Length).Add(System.Text.Encoding.ASCII.GetBytes(SerialNumber));
                    return OK;
                case 0x71: d.End(); r.Add(Regions); return OK;
                case 0x67: d.End(); r.U8(Region); return OK;
                case 0x97:
                    byte region = d.U8(); d.End();
                    if (Array.IndexOf(Regions, region) < 0) return INVALID_REGION;
                    Region = region;
                    return OK;
                case 0x62: return GetPower(d, r, ReadPower);
                case 0x64: return GetPower(d, r, WritePower);
                case 0x92: return SetPower(d, ref ReadPower);
                case 0x94: return SetPower(d, ref WritePower);
                case 0x63: d.End(); r.U16(Protocol); return OK;
                case 0x70: d.End(); r.U16(5); return OK;
                case 0x93:
                    ushort protocol = d.U16(); d.End();
                    if (protocol != 5) return INVALID_PROTOCOL;
                    Protocol = protocol;
                    return OK;
                case 0x91:                                                         // antenna ports
                    byte mode = d.U8();
                    if (mode != 0 && mode != 2) return INVALID_PARAMETER;
                    byte tx = d.U8(), rx = d.U8();
                    while (!d.AtEnd) { d.U8(); d.U8(); }
                    AntennaByte = (byte)(tx << 4 | rx & 0x0F);
                    return OK;
                case 0x9A: d.U8(); int key = d.U8(); Settings[key] = d.U8(); d.End(); return OK;
                case 0x6A: d.U8(); r.U8(Setting(d.U8())); d.End(); return OK;
                case 0x9B:                                                         // protocol parameter
                    int p = 0x10000 | d.U8() << 8 | d.U8();
                    byte last = 0;
                    while (!d.AtEnd) last = d.U8();
                    Settings[p] = last;
                    return OK;
                case 0x6B: r.U8(Setting(0x10000 | d.U8() << 8 | d.U8())); d.End(); return OK;
                case 0x72: d.End(); r.U8(31); return OK;                           // temperature, deg C
                case 0x2A: d.End(); TagBuffer.Clear(); ReadIndex = 0; return OK;
                case 0x22: return ReadMultiple(d, r);
                case 0x29: return GetTagBuffer(d, r);
                case 0x21: return ReadSingle(d, r);
                case 0x28: return ReadData(d, r);
                case 0x23: return WriteEpc(d);
                case 0x24: return WriteData(d);
                default: return INVALID_OPCODE;
            }
        }

        private byte Setting(int key)
        {
            byte v;
            return Settings.TryGetValue(key, out v) ? v : (byte)0;
        }

        private ushort GetPower(Cursor d, Bytes r, short power)
        {
            byte option = d.AtEnd ? (byte)0 : d.U8();
            d.End();
            r.U8(option).U16((ushort)power);
            if (option == 1) r.U16((ushort)MAX_POWER).U16((ushort)MIN_POWER);
            return OK;
        }

        private ushort SetPower(Cursor d, ref short power)
        {
            short value = (short)d.U16(); d.End();
            if (value > MAX_POWER) return POWER_TOO_HIGH;
            if (value < MIN_POWER) return POWER_TOO_LOW;
            power = value;
            return OK;
        }

        /// <summary>
        /// Select filter after the select option byte: none for 0 (disabled) and 5 (access
        /// password); an EPC select (1) is a bit length and mask matched from the first EPC bit;
        /// TID (2), user (3) and EPC bank (4) selects start with a 32-bit bit address. Bit 0x08
        /// inverts the match, bit 0x20 makes the length 16 bits.
        /// </summary>
        private static Func<Tag, bool> ReadFilter(byte option, Cursor d)
        {
            int kind = option & 0x07;
            if (kind == 0 || kind == 5) return t => true;
            if (kind > 5) throw new IndexOutOfRangeException();
            uint address = kind == 1 ? 32u : d.U32();
            int bits = (option & 0x20) != 0 ? d.U16() : d.U8();
            byte[] mask = d.Take((bits + 7) / 8);
            int bank = kind == 1 || kind == 4 ? 1 : kind;
            bool invert = (option & 0x08) != 0;
            return t => t.Matches(bank, address, bits, mask) != invert;
        }

        /// <summary>
        /// 0x22. Plain: search flags, timeout; the reply is the tag count. With a select option
        /// first: option, flags, timeout, [access password and filter when the option is not 0],
        /// then, with flag 0x04, an embedded read (count, length, 0x28, timeout, option, bank,
        /// word pointer, word count) done on every tag found. The module searches for the whole
        /// timeout before it answers; no tag found gives status 0x0400.
        /// </summary>
        private ushort ReadMultiple(Cursor d, Bytes r)
        {
            bool plain = d.Length == 4;
            byte option = plain ? (byte)0 : d.U8();
            ushort flags = d.U16(), timeout = d.U16();
            Func<Tag, bool> filter = t => true;
            if (option != 0) { d.U32(); filter = ReadFilter(option, d); }
            int bank = -1; uint pointer = 0; int count = 0;
            if (!plain && (flags & 0x04) != 0)
            {
                if (d.U8() != 1) return INVALID_PARAMETER;
                d.U8();
                if (d.U8() != 0x28) return INVALID_OPCODE;
                d.U16(); d.U8();
                bank = d.U8(); pointer = d.U32(); count = d.U8();
                if (bank > 3) return INVALID_PARAMETER;
            }
            d.End();

            var clock = Stopwatch.StartNew();
            Monitor.Exit(this);                 // other links may talk while the module searches
            try { Thread.Sleep(timeout); }
            finally { Monitor.Enter(this); }

            int found = 0, ok = 0, failed = 0;
            foreach (Tag tag in Field.Where(filter))
            {
                found++;
                BufferEntry e = TagBuffer.FirstOrDefault(x => x.Tag == tag);
                if (e == null)
                {
                    e = new BufferEntry { Tag = tag, Rssi = (sbyte)(-48 - 3 * Field.IndexOf(tag)), TimeStamp = (uint)clock.ElapsedMilliseconds };
                    TagBuffer.Add(e);
                }
                e.ReadCount++;
                if (bank >= 0)
                {
                    ushort[] words = tag.Banks[bank];
                    if (pointer + count <= words.Length) { e.Data = words.Skip((int)pointer).Take(count).ToArray(); ok++; }
                    else failed++;
                }
            }
            if (found == 0) return NO_TAGS_FOUND;

            if (plain) r.U8((byte)found);
            else
            {
                r.U8(option).U16(flags).U8((byte)found);
                if (bank >= 0) r.U8(1).U8(0x28).U16((ushort)ok).U16((ushort)failed);
            }
            return OK;
        }

        /// <summary>
        /// 0x29. No data: read and write index. Metadata flags and a read option: the unread
        /// entries, as many as fit in one frame, each with the fields the flags ask for and then
        /// EPC bit length (PC + EPC + CRC), PC, EPC words, CRC.
        /// </summary>
        private ushort GetTagBuffer(Cursor d, Bytes r)
        {
            if (d.AtEnd) { r.U16((ushort)ReadIndex).U16((ushort)TagBuffer.Count); return OK; }
            ushort flags = d.U16(); d.U8(); d.End();

            var records = new Bytes();
            int sent = 0;
            while (ReadIndex < TagBuffer.Count)
            {
                var one = new Bytes();
                BufferEntry e = TagBuffer[ReadIndex];
                Metadata(one, e, flags);
                ushort[] epc = e.Tag.Epc;
                one.U16((ushort)(16 * (epc.Length + 2))).U16(e.Tag.PC).Words(epc).U16(e.Tag.Crc);
                if (4 + records.Count + one.Count > 255) break;
                records.Add(one.ToArray());
                ReadIndex++;
                sent++;
            }
            r.U16(flags).U8(0).U8((byte)sent).Add(records.ToArray());
            return OK;
        }

        private void Metadata(Bytes r, BufferEntry e, ushort flags)
        {
            if ((flags & 0x01) != 0) r.U8(e.ReadCount);
            if ((flags & 0x02) != 0) r.U8((byte)e.Rssi);
            if ((flags & 0x04) != 0) r.U8(AntennaByte);
            if ((flags & 0x08) != 0) r.U8(0x0D).U16(0xF732);                  // 915250 kHz
            if ((flags & 0x10) != 0) r.U32(e.TimeStamp);
            if ((flags & 0x20) != 0) r.U16(0);
            if ((flags & 0x40) != 0) r.U8((byte)Protocol);
            if ((flags & 0x80) != 0) r.U16((ushort)(16 * e.Data.Length)).Words(e.Data);
            if ((flags & 0x100) != 0) r.U8(0);
        }

        /// <summary>0x21: timeout, option, metadata flags; the first tag, echoing the flags when option bit 4 is set, EPC words without PC, then CRC.</summary>
        private ushort ReadSingle(Cursor d, Bytes r)
        {
            d.U16(); byte option = d.U8(); ushort flags = d.U16(); d.End();
            if (Field.Count == 0) return NO_TAGS_FOUND;
            Tag tag = Field[0];
            r.U8(option);
            if ((option & 0x10) != 0) r.U16(flags);
            Metadata(r, new BufferEntry { Tag = tag, ReadCount = 1, Rssi = -48 }, flags);
            r.Words(tag.Epc).U16(tag.Crc);
            return OK;
        }

        /// <summary>0x28: timeout, option, bank, word pointer, word count [filter]; option byte, then the words of the first matching tag.</summary>
        private ushort ReadData(Cursor d, Bytes r)
        {
            d.U16(); byte option = d.U8(); byte bank = d.U8(); uint pointer = d.U32(); byte count = d.U8();
            Func<Tag, bool> filter = ReadFilter(option, d);
            d.End();
            if (bank > 3) return INVALID_PARAMETER;
            Tag tag = Field.FirstOrDefault(filter);
            if (tag == null) return NO_TAGS_FOUND;
            if (pointer + count > tag.Banks[bank].Length) return MEMORY_OVERRUN;
            r.U8(option).Words(tag.Banks[bank].Skip((int)pointer).Take(count).ToArray());
            return OK;
        }

        /// <summary>0x23: timeout, a zero word, EPC words; the first tag takes them and a PC of their length.</summary>
        private ushort WriteEpc(Cursor d)
        {
            d.U16(); d.U16();
            ushort[] epc = d.Words();
            if (Field.Count == 0) return NO_TAGS_FOUND;
            if (epc.Length == 0 || epc.Length > MAX_EPC_WORDS) return INVALID_PARAMETER;
            Tag tag = Field[0];
            var bank = new ushort[2 + epc.Length];
            bank[1] = (ushort)(epc.Length << 11 | tag.PC & 0x07FF);
            Array.Copy(epc, 0, bank, 2, epc.Length);
            tag.Banks[1] = bank;
            tag.UpdateCrc();
            return OK;
        }

        /// <summary>
        /// 0x24: timeout, select option, word pointer, bank, access password, [filter], words.
        /// Writes the first tag that matches; the TID bank is locked, and writing past the end of
        /// a bank's room is a memory overrun. An EPC bank write takes word 1 as the new PC.
        /// </summary>
        private ushort WriteData(Cursor d)
        {
            d.U16(); byte option = d.U8(); uint pointer = d.U32(); byte bank = d.U8(); d.U32();
            Func<Tag, bool> filter = ReadFilter(option, d);
            ushort[] words = d.Words();
            if (bank > 3 || words.Length == 0) return INVALID_PARAMETER;
            Tag tag = Field.FirstOrDefault(filter);
            if (tag == null) return NO_TAGS_FOUND;
            if (bank == 2) return MEMORY_LOCKED;
            int room = bank == 0 ? 4 : bank == 1 ? 2 + MAX_EPC_WORDS : MAX_USER_WORDS;
            if (pointer + words.Length > room) return MEMORY_OVERRUN;

            ushort[] old = tag.Banks[bank];
            var updated = new ushort[Math.Max(old.Length, pointer + words.Length)];
            Array.Copy(old, updated, old.Length);
            Array.Copy(words, 0, updated, pointer, words.Length);
            tag.Banks[bank] = updated;
            if (bank == 1) tag.UpdateCrc();
            return OK;
        }
    }

    /// <summary>Big-endian reader over a command's data; running past the end throws IndexOutOfRangeException.</summary>
    internal class Cursor
    {
        private readonly byte[] b;
        private int pos;

        public Cursor(byte[] data) { b = data; }

        public int Length { get { return b.Length; } }
        public bool AtEnd { get { return pos >= b.Length; } }
        public byte U8() { return b[pos++]; }
        public ushort U16() { return (ushort)(U8() << 8 | U8()); }
        public uint U32() { return (uint)U16() << 16 | U16(); }

        public byte[] Take(int n)
        {
            if (pos + n > b.Length) throw new IndexOutOfRangeException();
            var r = new byte[n];
            Array.Copy(b, pos, r, 0, n);
            pos += n;
            return r;
        }

        /// <summary>The rest of the data as 16-bit words; an odd byte left over is an error.</summary>
        public ushort[] Words()
        {
            if ((b.Length - pos) % 2 != 0) throw new IndexOutOfRangeException();
            var w = new ushort[(b.Length - pos) / 2];
            for (int i = 0; i < w.Length; i++) w[i] = U16();
            return w;
        }

        /// <summary>Extra data after the last field is an error too.</summary>
        public void End()
        {
            if (!AtEnd) throw new IndexOutOfRangeException();
        }
    }

    /// <summary>Big-endian frame builder.</summary>
    internal class Bytes : List<byte>
    {
        public Bytes U8(byte v) { Add(v); return this; }
        public Bytes U16(ushort v) { Add((byte)(v >> 8)); Add((byte)v); return this; }
        public Bytes U32(uint v) { return U16((ushort)(v >> 16)).U16((ushort)v); }
        public Bytes Add(byte[] v) { AddRange(v); return this; }
        public Bytes Words(ushort[] w) { foreach (ushort x in w) U16(x); return this; }
    }
}
