// Stand-in for an Impinj RFID reader (a device), speaking LLRP 1.0.1 as RenleTro.RFID.Impinj.LLRPControl uses it.
// It listens on 127.0.0.1:<port> (default 5084) and serves one client at a time: it sends the
// ConnectionAttemptEvent, answers every request with its response and an LLRPStatus, keeps the ROSpecs and
// AccessSpecs it is given, sends KEEPALIVEs as configured, and while an ROSpec is started reports the tags in its
// "field" (on GET_REPORT, and every 500 ms when the ROSpec asks for a report every N tags).
// The field is the text file named on the command line: one tag per line, "TID [EPC]" in hex, '#' starts a
// comment. The file is read again for every report, so editing it moves tags in and out of the field. A C1G2Read
// of the TID bank returns the TID's words; a read past its end fails (memory overrun), as on a tag.
// Usage: dotnet run --project stubs/LLRPReader -- <fieldfile> [port]
using System.Net;
using System.Net.Sockets;
using System.Text;

if (args.Length < 1) { Console.Error.WriteLine("usage: LLRPReader <fieldfile> [port]"); return 2; }
var port = args.Length > 1 ? int.Parse(args[1]) : 5084;
var listener = new TcpListener(IPAddress.Loopback, port);
listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
listener.Start();
Console.WriteLine($"LLRP reader stand-in on 127.0.0.1:{port}, field file {Path.GetFullPath(args[0])}");
while (true)
{
    using var client = listener.AcceptTcpClient();
    Console.WriteLine($"client {client.Client.RemoteEndPoint} connected");
    try { new ReaderSession(client.Client, args[0]).Run(); }
    catch (Exception e) when (e is IOException or SocketException) { }
    Console.WriteLine("client gone");
}

sealed class LlrpError(ushort code, string text) : Exception(text) { public readonly ushort Code = code; }
sealed class RoSpec { public bool Enabled, Started; public int ReportN; }
sealed class AccessSpec { public uint RoSpecId; public bool Enabled; public ushort OpSpecId; public int Bank, WordPointer, WordCount; }

sealed class ReaderSession(Socket socket, string fieldFile)
{
    const ushort M_ParameterError = 100, M_FieldError = 101, M_MissingParameter = 103, M_UnsupportedMessage = 109;
    readonly Dictionary<uint, RoSpec> roSpecs = new();
    readonly Dictionary<uint, AccessSpec> accessSpecs = new();
    uint nextId = 1;
    int keepaliveMs;
    DateTime lastKeepalive = DateTime.UtcNow, lastReport = DateTime.UtcNow;

    public void Run()
    {
        var micros = (ulong)(DateTime.UtcNow - DateTime.UnixEpoch).Ticks / 10;
        Send(63, nextId++, Tlv(246, Tlv(128, U32((uint)(micros >> 32)), U32((uint)micros)), Tlv(256, U16(0))));
        while (true)
        {
            if (socket.Poll(100_000, SelectMode.SelectRead))
            {
                var header = ReadExact(10);
                var body = ReadExact((int)BE32(header, 2) - 10);
                if (!Handle(BE16(header, 0) & 0x3FF, BE32(header, 6), body)) return;
            }
            var now = DateTime.UtcNow;
            if (keepaliveMs > 0 && (now - lastKeepalive).TotalMilliseconds >= keepaliveMs) { lastKeepalive = now; Send(62, nextId++); }
            if ((now - lastReport).TotalMilliseconds < 500) continue;
            lastReport = now;
            foreach (var (rid, spec) in roSpecs.Where(s => s.Value.Started && s.Value.ReportN > 0).ToList())
            {
                var tags = TagReports(rid);
                for (int i = 0; i < tags.Count; i += spec.ReportN) Send(61, nextId++, tags.Skip(i).Take(spec.ReportN).ToArray());
            }
        }
    }

    // Answers one message; false after CLOSE_CONNECTION.
    bool Handle(int type, uint id, byte[] body)
    {
        if (type == 72) return true;                                            // KEEPALIVE_ACK
        if (type == 60)                                                         // GET_REPORT
        {
            Send(61, id, roSpecs.Where(s => s.Value.Started).SelectMany(s => TagReports(s.Key)).ToArray());
            return true;
        }
        int responseType = type switch { 14 => 4, 1023 => 1023, 1 or 3 or (>= 20 and <= 25) or (>= 40 and <= 43) => type + 10, _ => 100 };
        byte[] prefix = type == 1023 && body.Length >= 5 ? Cat(body[..4], [(byte)(body[4] + 1)]) : [];
        byte[][] extra = [];
        ushort code = 0;
        string text = "";
        try { extra = Execute(type, body); }
        catch (LlrpError e) { code = e.Code; text = e.Message; }
        catch (Exception e) when (e is IndexOutOfRangeException or ArgumentException or InvalidOperationException)
        { code = M_ParameterError; text = "malformed request: " + e.Message; }
        if (code != 0) Console.WriteLine($"message type {type} refused: {code} {text}");
        var utf8 = Encoding.UTF8.GetBytes(text);
        Send(responseType, id, [prefix, Tlv(287, U16(code), U16(utf8.Length), utf8), .. extra]);
        return type != 14;
    }

    byte[][] Execute(int type, byte[] body)
    {
        switch (type)
        {
            case 1: return Capabilities();                                      // GET_READER_CAPABILITIES
            case 3:                                                             // SET_READER_CONFIG
                // Only the KeepaliveSpec takes effect; a real reader also applies the rest of
                // SET_READER_CONFIG, such as antenna and report settings.
                foreach (var p in Params(body, 1, body.Length).Where(p => p.Type == 220))
                    keepaliveMs = body[p.Start] == 1 ? (int)BE32(body, p.Start + 1) : 0;
                return [];
            case 14: return [];                                                 // CLOSE_CONNECTION
            case 20:                                                            // ADD_ROSPEC
            {
                var p = Single(Params(body, 0, body.Length), 177);
                var rid = BE32(body, p.Start);
                if (rid == 0 || roSpecs.ContainsKey(rid)) throw new LlrpError(M_FieldError, $"ROSpec {rid} is 0 or exists");
                var children = Params(body, p.Start + 6, p.End);
                var aiSpec = Single(children, 183);
                if (BE16(body, aiSpec.Start) == 0) throw new LlrpError(M_FieldError, "AISpec without antennas");
                // The InventoryParameterSpec must be present, but neither its contents nor the
                // ROSpec's boundary spec are read, so start and stop triggers have no effect here
                // as they would on a real reader.
                Single(Params(body, aiSpec.Start + 2 + 2 * BE16(body, aiSpec.Start), aiSpec.End), 186);
                var spec = new RoSpec();
                foreach (var r in children.Where(c => c.Type == 237)) spec.ReportN = body[r.Start] == 0 ? 0 : BE16(body, r.Start + 1);
                roSpecs[rid] = spec;
                return [];
            }
            case 21: Remove(roSpecs, BE32(body, 0)); return [];                // DELETE_ROSPEC
            case 22:                                                            // START_ROSPEC
            {
                var spec = Find(roSpecs, BE32(body, 0));
                if (!spec.Enabled) throw new LlrpError(M_FieldError, "ROSpec is not enabled");
                spec.Started = true;
                return [];
            }
            case 23: Find(roSpecs, BE32(body, 0)).Started = false; return [];  // STOP_ROSPEC
            // Enabling never starts the ROSpec; a real reader starts an enabled ROSpec whose start
            // trigger is immediate without waiting for START_ROSPEC.
            case 24: Find(roSpecs, BE32(body, 0)).Enabled = true; return [];   // ENABLE_ROSPEC
            case 25: { var s = Find(roSpecs, BE32(body, 0)); s.Enabled = s.Started = false; return []; }
            case 40:                                                            // ADD_ACCESSSPEC
            {
                var p = Single(Params(body, 0, body.Length), 207);
                var aid = BE32(body, p.Start);
                if (aid == 0 || accessSpecs.ContainsKey(aid)) throw new LlrpError(M_FieldError, $"AccessSpec {aid} is 0 or exists");
                var command = Single(Params(body, p.Start + 12, p.End), 209);
                var read = Params(body, command.Start, command.End).FirstOrDefault(c => c.Type == 341);
                // Only C1G2Read OpSpecs are accepted; a real reader also runs writes, locks and
                // kills.
                if (read.Type == 0) throw new LlrpError(M_FieldError, "only C1G2Read is supported");
                accessSpecs[aid] = new AccessSpec
                {
                    RoSpecId = BE32(body, p.Start + 8), Enabled = (body[p.Start + 7] & 0x80) != 0, OpSpecId = (ushort)BE16(body, read.Start),
                    Bank = body[read.Start + 6] >> 6, WordPointer = BE16(body, read.Start + 7), WordCount = BE16(body, read.Start + 9),
                };
                return [];
            }
            case 41: Remove(accessSpecs, BE32(body, 0)); return [];            // DELETE_ACCESSSPEC
            case 42: Find(accessSpecs, BE32(body, 0)).Enabled = true; return []; // ENABLE_ACCESSSPEC
            case 43: Find(accessSpecs, BE32(body, 0)).Enabled = false; return [];
            case 1023 when BE32(body, 0) == 25882 && body[4] == 21: return []; // Impinj: enable extensions
            default: throw new LlrpError(M_UnsupportedMessage, $"message type {type} is not supported");
        }
    }

    // GeneralDeviceCapabilities with a receive sensitivity table (0..50 dB above the best sensitivity) and
    // RegulatoryCapabilities (FCC) with a transmit power table (10.00..30.00 dBm in 0.25 dB steps).
    static byte[][] Capabilities()
    {
        var firmware = "stand-in"u8.ToArray();
        var general = new List<byte[]> { U16(4), U16(0), U32(25882), U32(0), U16(firmware.Length), firmware };
        for (int i = 1; i <= 51; i++) general.Add(Tlv(139, U16(i), U16(i - 1)));
        var powers = new List<byte[]>();
        for (int i = 1; i <= 81; i++) powers.Add(Tlv(145, U16(i), U16(1000 + (i - 1) * 25)));
        // These tables are fixed, while a real reader reports those of its own model and region.
        return [Tlv(137, general.ToArray()), Tlv(143, U16(840), U16(1), Tlv(144, powers.ToArray()))];
    }

    // One TagReportData per tag in the field, with the result of the first enabled AccessSpec that applies.
    List<byte[]> TagReports(uint rid)
    {
        var reports = new List<byte[]>();
        foreach (var (tid, epc) in Field())
        {
            // Each tag is reported on antenna 1 with only its EPC, the ROSpec ID and the antenna,
            // whatever the report spec asks for; a real reader names the antenna that saw the tag
            // and adds the requested fields.
            var parts = new List<byte[]> { Tlv(241, U16(epc.Length * 8), epc), Tv(9, U32(rid)), Tv(1, U16(1)) };
            // The AccessSpec's antenna and tag filter are not checked, so it runs on every tag; a
            // real reader runs it only on tags that match its TagSpec.
            foreach (var (aid, a) in accessSpecs.Where(a => a.Value.Enabled && (a.Value.RoSpecId == 0 || a.Value.RoSpecId == rid)).Take(1))
            {
                // Only bank 2 holds data; the EPC and user banks read as empty, unlike those of a
                // real tag.
                var bank = a.Bank == 2 ? tid : [];
                int words = a.WordCount == 0 ? bank.Length / 2 - a.WordPointer : a.WordCount;
                bool ok = words >= 0 && (a.WordPointer + words) * 2 <= bank.Length;
                byte[] data = ok ? bank[(a.WordPointer * 2)..((a.WordPointer + words) * 2)] : [];
                parts.Add(Tv(16, U32(aid)));
                parts.Add(Tlv(349, [(byte)(ok ? 0 : 4)], U16(a.OpSpecId), U16(data.Length / 2), data));
            }
            reports.Add(Tlv(240, parts.ToArray()));
        }
        return reports;
    }

    List<(byte[] Tid, byte[] Epc)> Field()
    {
        var tags = new List<(byte[], byte[])>();
        string[] lines;
        try { lines = File.ReadAllLines(fieldFile); }
        catch (IOException) { return tags; }                                   // missing or being written: empty field
        foreach (var line in lines)
        {
            var words = line.Split('#')[0].Split([' ', '\t', ','], StringSplitOptions.RemoveEmptyEntries);
            if (words.Length == 0) continue;
            try { tags.Add((Convert.FromHexString(words[0]), words.Length > 1 ? Convert.FromHexString(words[1]) : [])); }
            catch (FormatException) { Console.WriteLine($"not a tag (hex TID [EPC]): {line}"); }
        }
        return tags;
    }

    static T Find<T>(Dictionary<uint, T> specs, uint id) =>
        specs.TryGetValue(id, out var spec) ? spec : throw new LlrpError(M_FieldError, $"no spec with ID {id}");

    static void Remove<T>(Dictionary<uint, T> specs, uint id)
    {
        if (id == 0) specs.Clear();                                             // 0 = all
        else if (!specs.Remove(id)) throw new LlrpError(M_FieldError, $"no spec with ID {id}");
    }

    static (int Type, int Start, int End) Single(List<(int Type, int Start, int End)> found, int type) =>
        found.FirstOrDefault(p => p.Type == type) is var p && p.Type == type ? p : throw new LlrpError(M_MissingParameter, $"parameter {type} missing");

    // The TLV parameters from start to end (requests hold no TV parameters).
    static List<(int Type, int Start, int End)> Params(byte[] b, int start, int end)
    {
        var list = new List<(int, int, int)>();
        for (int i = start; i < end;)
        {
            if ((b[i] & 0x80) != 0) throw new ArgumentException("unexpected TV parameter");
            int length = BE16(b, i + 2);
            if (length < 4 || i + length > end) throw new ArgumentException("bad parameter length");
            list.Add((BE16(b, i) & 0x3FF, i + 4, i + length));
            i += length;
        }
        return list;
    }

    void Send(int type, uint id, params byte[][] parts)
    {
        var body = Cat(parts);
        socket.Send(Cat(U16((1 << 10) | type), U32((uint)body.Length + 10), U32(id), body));
    }

    byte[] ReadExact(int count)
    {
        var buffer = new byte[count];
        for (int n = 0; n < count;)
        {
            int got = socket.Receive(buffer, n, count - n, SocketFlags.None);
            if (got == 0) throw new IOException("client closed the connection");
            n += got;
        }
        return buffer;
    }

    static int BE16(byte[] b, int i) => (b[i] << 8) | b[i + 1];
    static uint BE32(byte[] b, int i) => (uint)(BE16(b, i) << 16 | BE16(b, i + 2));
    static byte[] U16(int v) => [(byte)(v >> 8), (byte)v];
    static byte[] U32(uint v) => [(byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v];
    static byte[] Cat(params byte[][] parts) => parts.SelectMany(p => p).ToArray();
    static byte[] Tlv(int type, params byte[][] parts) { var b = Cat(parts); return Cat(U16(type), U16(b.Length + 4), b); }
    static byte[] Tv(int type, byte[] value) => Cat([(byte)(0x80 | type)], value);
}
