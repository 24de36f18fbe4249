// Stand-in for SQL Server (part of stubs/TdsServer): one client connection. PRELOGIN is answered
// without encryption, LOGIN7 is checked against the stand-in's own login and password and opens the
// requested database, then SQL batches, RPC requests (sp_executesql with typed parameters, stored
// procedure calls), transaction-manager requests and attention (cancel) are served until the client
// closes the connection.
using System.Collections.Concurrent;
using System.Net.Sockets;
using System.Text;

namespace TdsServer;

sealed class Connection
{
    readonly TcpClient client;
    readonly Settings cfg;
    readonly PacketIO io;
    readonly Engine engine;
    readonly BlockingCollection<(byte Type, byte Status, byte[] Data)> requests = new();
    int attention;             // 1 while a cancel from the client waits for its acknowledgement
    static long transactionIds;

    public Connection(TcpClient tcp, Settings settings)
    {
        client = tcp;
        cfg = settings;
        io = new PacketIO(tcp.GetStream());
        engine = new Engine(settings);
    }

    public void Run()
    {
        try
        {
            if (!Login()) return;
            new Thread(ReadLoop) { IsBackground = true }.Start();
            foreach (var m in requests.GetConsumingEnumerable())
            {
                if (m.Type == Tds.Attention) { AckAttention(); continue; }
                byte[] reply = Serve(m.Type, m.Status, m.Data);
                if (Interlocked.Exchange(ref attention, 0) == 1) SendAttentionAck();
                else io.Write(Tds.Reply, reply);
            }
        }
        catch (Exception e) when (e is IOException or SocketException or ObjectDisposedException) { }
        catch (Exception e) { Console.Error.WriteLine($"TdsServer: connection ended: {e}"); }
        finally { engine.Dispose(); client.Dispose(); }
    }

    /// <summary>Reads requests while the previous one runs, so an attention can cancel it.</summary>
    void ReadLoop()
    {
        try
        {
            while (io.Read() is { } m)
            {
                if (m.Type == Tds.Attention)
                {
                    Interlocked.Exchange(ref attention, 1);
                    try { engine.Current?.Cancel(); } catch { }
                }
                requests.Add(m);
            }
        }
        catch (Exception) { }
        requests.CompleteAdding();
    }

    void AckAttention() { if (Interlocked.Exchange(ref attention, 0) == 1) SendAttentionAck(); }

    void SendAttentionAck()
    {
        var w = new TokenWriter();
        w.Done(0xFD, Tds.DoneAttn, 0, 0);
        io.Write(Tds.Reply, w.Finish());
    }

    bool Login()
    {
        var m = io.Read();
        if (m?.Type == Tds.PreLogin)
        {
            // VERSION 15.0.2000, ENCRYPTION = not supported, INSTOPT = 0, THREADID (none), MARS = off.
            byte[] reply = { 0x00, 0, 26, 0, 6, 0x01, 0, 32, 0, 1, 0x02, 0, 33, 0, 1, 0x03, 0, 34, 0, 0, 0x04, 0, 34, 0, 1, 0xFF,
                             15, 0, 0x07, 0xD0, 0, 0, 0x02, 0x00, 0x00 };
            // Every client gets this same fixed reply whatever its PRELOGIN asked for, so a client
            // that demands encryption is not given TLS here as SQL Server would give it.
            io.Write(Tds.Reply, reply);
            m = io.Read();
        }
        if (m?.Type != Tds.Login7) return false;
        var d = m.Value.Data;
        var r = new PayloadReader(d);
        string Field(int at)
        {
            r.Pos = at;
            int off = r.U16(), len = r.U16();
            return Encoding.Unicode.GetString(d, off, len * 2);
        }
        r.Pos = 8;
        int packetSize = (int)r.U32();
        string user = Field(40), database = Field(68);
        r.Pos = 44;
        int pwOff = r.U16(), pwLen = r.U16();
        var pw = new byte[pwLen * 2];
        for (int i = 0; i < pw.Length; i++)
        {
            int b = d[pwOff + i] ^ 0xA5;
            pw[i] = (byte)(((b & 0x0F) << 4) | (b >> 4));
        }
        string password = Encoding.Unicode.GetString(pw);

        var w = new TokenWriter();
        // Only the one login given on the command line is accepted, with the user name compared
        // case-insensitively and the password exactly, whereas SQL Server checks its own set of
        // logins and also offers Windows authentication.
        if (!user.Equals(cfg.Login, StringComparison.OrdinalIgnoreCase) || password != cfg.Password)
            return Refuse(w, 18456, $"Login failed for user '{user}'.", 14);
        try { engine.Open(database); }
        catch (SqlError e) { return Refuse(w, e.Number, e.Message, 11); }

        packetSize = Math.Clamp(packetSize == 0 ? 4096 : packetSize, 512, 32767);
        w.EnvChange(1, engine.Database, "master");
        w.Message(false, 5701, 2, 0, $"Changed database context to '{engine.Database}'.");
        w.EnvChangeBytes(7, Tds.Collation, Array.Empty<byte>());
        w.EnvChange(2, "us_english", "");
        w.Sized(0xAD, () =>
        {
            w.B(1);                                      // interface: T-SQL
            w.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });  // TDS 7.4
            w.BVarChar("Microsoft SQL Server");
            w.Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
        });
        w.EnvChange(4, packetSize.ToString(), "4096");
        w.Done(0xFD, 0, 0, 0);
        io.Write(Tds.Reply, w.Finish());
        io.PacketSize = packetSize;
        return true;
    }

    bool Refuse(TokenWriter w, int number, string message, byte severity)
    {
        w.Error(number, message, severity);
        w.Done(0xFD, Tds.DoneError, 0, 0);
        io.Write(Tds.Reply, w.Finish());
        Console.Error.WriteLine($"TdsServer: {message}");
        return false;
    }

    bool Cancelled() => Volatile.Read(ref attention) == 1;

    byte[] Serve(byte type, byte status, byte[] data)
    {
        var w = new TokenWriter();
        if ((status & 0x08) != 0) engine.NoCount = false;      // a pooled connection is being reused
        try
        {
            var r = new PayloadReader(data);
            switch (type)
            {
                case Tds.SqlBatch:
                    r.SkipAllHeaders();
                    engine.Run(r.Unicode((data.Length - r.Pos) / 2), null, w, false, Cancelled);
                    break;
                case Tds.Rpc:
                    r.SkipAllHeaders();
                    Rpc(r, w);
                    break;
                case Tds.TransMgr:
                    r.SkipAllHeaders();
                    Transaction(r, w);
                    break;
                default:
                    // Request types other than SQL batch, RPC and transaction manager, such as
                    // bulk load, get error 8009 here, whereas SQL Server serves bulk load.
                    w.Error(8009, $"TDS request type 0x{type:X2} is not supported by this server.");
                    w.Done(0xFD, Tds.DoneError, 0, 0);
                    break;
            }
        }
        catch (Exception e) when (e is SqlError or Npgsql.PostgresException)
        {
            var err = e as SqlError ?? Engine.Map((Npgsql.PostgresException)e);
            w.Error(err.Number, err.Message);
            w.Done(0xFD, Tds.DoneError, 0, 0);
        }
        return w.Finish();
    }

    void Rpc(PayloadReader r, TokenWriter w)
    {
        while (r.More && !Cancelled())
        {
            int nameLen = r.U16();
            // Of the numbered system procedures only id 10 (sp_executesql) is served; any other
            // id, such as sp_prepare or sp_execute, is answered with error 2812 below, whereas SQL
            // Server runs them.
            string proc = nameLen == 0xFFFF ? (int)r.U16() switch { 10 => "sp_executesql", int id => "#" + id } : r.Unicode(nameLen);
            r.U16();                                         // option flags
            var ps = new List<Param>();
            while (r.More && r.Peek() is not (0x80 or 0xFF)) ps.Add(Param.Read(r));
            if (r.More) r.U8();                              // batch separator

            if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                string stmt = ps.Count > 0 ? ps[0].Value as string ?? "" : "";
                var args = ps.Skip(2).Select(p => { if (!p.Name.StartsWith('@')) p.Name = "@" + p.Name; return p; }).ToList();
                engine.Run(stmt, args, w, true, Cancelled);
            }
            else if (proc.StartsWith('#'))
            {
                w.Error(2812, $"System procedure {proc} is not supported by this server.");
                w.Done(0xFF, Tds.DoneError, 0, 0);
            }
            else engine.RunProcedure(proc, ps, w, Cancelled);
            w.ReturnStatus(w.HasError ? -6 : 0);
            w.Done(0xFE, w.HasError ? Tds.DoneError : (ushort)0, 0, 0);
        }
    }

    void Transaction(PayloadReader r, TokenWriter w)
    {
        int request = r.U16();
        switch (request)
        {
            case 5:                                          // TM_BEGIN_XACT
                byte iso = r.U8();
                string level = iso switch { 1 => " ISOLATION LEVEL READ UNCOMMITTED", 2 => " ISOLATION LEVEL READ COMMITTED", 3 => " ISOLATION LEVEL REPEATABLE READ", 4 or 5 => " ISOLATION LEVEL SERIALIZABLE", _ => "" };
                engine.Exec("BEGIN" + level);
                w.EnvChangeBytes(8, BitConverter.GetBytes(Interlocked.Increment(ref transactionIds)), Array.Empty<byte>());
                break;
            case 7: case 8:                                  // TM_COMMIT_XACT / TM_ROLLBACK_XACT
                string name = r.More ? r.BVarChar() : "";
                if (request == 8 && name.Length > 0) { engine.Exec($"ROLLBACK TO SAVEPOINT \"{name.Replace("\"", "")}\""); break; }
                engine.Exec(request == 7 ? "COMMIT" : "ROLLBACK");
                w.EnvChangeBytes((byte)(request == 7 ? 9 : 10), Array.Empty<byte>(), BitConverter.GetBytes(Interlocked.Read(ref transactionIds)));
                break;
            case 9:                                          // TM_SAVE_XACT
                engine.Exec($"SAVEPOINT \"{r.BVarChar().Replace("\"", "")}\"");
                break;
            // Only begin, commit, rollback and save requests are handled; other
            // transaction-manager requests that SQL Server serves, such as those for distributed
            // transactions, end in error 8009 here.
            default:
                throw new SqlError(8009, $"Transaction manager request {request} is not supported by this server.");
        }
        w.Done(0xFD, 0, 0, 0);
    }
}
