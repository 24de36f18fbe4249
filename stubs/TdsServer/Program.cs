// Stand-in for SQL Server: a small TDS server for Mono's System.Data.SqlClient that hands every
// statement on to PostgreSQL through Npgsql (see TSql.cs for the T-SQL it rewrites, Engine.cs for the
// types it answers with). Nothing is answered from canned data: every result is what PostgreSQL
// computed. Started by tests/services.sh; see README.
//
//   dotnet TdsServer.dll [--port 14330] [--listen 127.0.0.1] [--login NAME] [--password PW]
//                        [--pg "Host=…;Port=…;Username=…;Password=…"] [--database DEFAULT]
//                        [--init-db NAME --schema FILE]
//
// --login/--password is the SQL Server login clients must use (SQL authentication); --pg says how to
// reach PostgreSQL (without a database: the login's database names it, master = postgres).
// --init-db/--schema apply a T-SQL schema script to that database first when it holds no tables.
using System.Net;
using System.Net.Sockets;
using TdsServer;

var cfg = new Settings();
for (int i = 0; i + 1 < args.Length; i += 2)
{
    string v = args[i + 1];
    switch (args[i])
    {
        case "--port": cfg.Port = int.Parse(v); break;
        case "--listen": cfg.Listen = v; break;
        case "--login": cfg.Login = v; break;
        case "--password": cfg.Password = v; break;
        case "--pg": cfg.Pg = v; break;
        case "--database": cfg.DefaultDatabase = v; break;
        case "--init-db": cfg.InitDatabase = v; break;
        case "--schema": cfg.SchemaFile = v; break;
        default: Console.Error.WriteLine($"TdsServer: unknown option {args[i]}"); return 2;
    }
}

if (cfg.InitDatabase != null && cfg.SchemaFile != null)
{
    using var engine = new Engine(cfg);
    engine.Open(cfg.InitDatabase);
    if (!engine.HasUserTables())
    {
        var w = new TokenWriter();
        engine.Run(File.ReadAllText(cfg.SchemaFile), null, w, false, () => false);
        if (w.HasError)
        {
            Console.Error.WriteLine($"TdsServer: applying {cfg.SchemaFile} to {cfg.InitDatabase} failed: {string.Join("; ", w.Errors)}");
            return 1;
        }
        Console.Error.WriteLine($"TdsServer: applied {cfg.SchemaFile} to {cfg.InitDatabase}");
    }
}

var listener = new TcpListener(IPAddress.Parse(cfg.Listen), cfg.Port);
listener.Start();
Console.Error.WriteLine($"TdsServer: listening on {cfg.Listen}:{cfg.Port}");
while (true)
{
    var tcp = listener.AcceptTcpClient();
    tcp.NoDelay = true;
    var conn = new Connection(tcp, cfg);
    new Thread(conn.Run) { IsBackground = true }.Start();
}
