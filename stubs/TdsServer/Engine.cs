// Stand-in for SQL Server (part of stubs/TdsServer): one client session's database side. It holds a
// PostgreSQL connection (Npgsql) for the session's database, runs each translated statement there and
// writes what PostgreSQL computed as TDS tokens, with SQL Server column types and the column names in
// the case the CREATE TABLE declared them. PostgreSQL errors become SQL Server errors (numbers of the
// nearest SQL Server error) so SqlException behaves.
using System.Collections.Concurrent;
using Npgsql;
using NpgsqlTypes;

namespace TdsServer;

sealed class Settings
{
    public int Port = 14330;
    public string Listen = "127.0.0.1";
    public string Login = "dormetro", Password = "dormetro";
    public string Pg = "Host=127.0.0.1;Port=5432;Username=dormetro;Password=dormetro";
    public string DefaultDatabase = "master";
    public string InitDatabase, SchemaFile;
}

sealed class Engine : IDisposable
{
    /// <summary>Declared columns per database ("table.column" in lower case → declaration), shared by all sessions.</summary>
    static readonly ConcurrentDictionary<string, ConcurrentDictionary<string, DeclaredColumn>> Declared = new();

    readonly Settings cfg;
    NpgsqlConnection pg;
    ConcurrentDictionary<string, DeclaredColumn> declared = new();
    public string Database { get; private set; } = "";
    public bool NoCount;
    public volatile NpgsqlCommand Current;

    public Engine(Settings settings) { cfg = settings; }

    /// <summary>master is PostgreSQL's maintenance database; other names fold to lower case.</summary>
    static string PgName(string db) => db.Equals("master", StringComparison.OrdinalIgnoreCase) ? "postgres" : db.ToLowerInvariant();

    public void Open(string database)
    {
        if (string.IsNullOrEmpty(database)) database = cfg.DefaultDatabase;
        var csb = new NpgsqlConnectionStringBuilder(cfg.Pg)
        {
            Database = PgName(database), Pooling = false, CommandTimeout = 0,
            Options = "-c DateStyle=ISO,MDY -c search_path=dbo,public",
        };
        var conn = new NpgsqlConnection(csb.ConnectionString);
        try { conn.Open(); }
        catch (PostgresException e) when (e.SqlState == "3D000")
        {
            conn.Dispose();
            throw new SqlError(4060, $"Cannot open database \"{database}\" requested by the login. The login failed.");
        }
        pg?.Dispose();
        pg = conn;
        Database = database;
        if (PgName(database) != "postgres") Setup();
        declared = Declared.GetOrAdd(PgName(database), _ => Load());
    }

    /// <summary>
    /// What a database needs once: schema dbo, case-insensitive text (citext), @@IDENTITY, string "+",
    /// text = int compared as numbers, datetime with SQL Server's range, the declared-columns table.
    /// </summary>
    void Setup()
    {
        if (Scalar("SELECT EXISTS (SELECT 1 FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace WHERE n.nspname = 'tds' AND p.proname = 'ci_int_eq')") is true) return;
        using var tx = pg.BeginTransaction();
        foreach (var sql in new[]
        {
            "SELECT pg_advisory_xact_lock(14330)",
            "CREATE SCHEMA IF NOT EXISTS dbo",
            "CREATE SCHEMA IF NOT EXISTS tds",
            "CREATE EXTENSION IF NOT EXISTS citext SCHEMA public",
            "CREATE TABLE IF NOT EXISTS tds.columns (table_name text, name text, type text NOT NULL, identity boolean NOT NULL, not_null boolean NOT NULL, PRIMARY KEY (table_name, name))",
            "CREATE OR REPLACE FUNCTION tds.identity() RETURNS numeric LANGUAGE plpgsql AS $$ BEGIN RETURN lastval(); EXCEPTION WHEN object_not_in_prerequisite_state THEN RETURN NULL; END $$",
            "DO $$ BEGIN IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) " +
                "THEN CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat); END IF; END $$",
            "DO $$ BEGIN IF to_regtype('tds.datetime') IS NULL " +
                "THEN CREATE DOMAIN tds.datetime AS timestamp(3) CHECK (VALUE >= '1753-01-01' AND VALUE < '10000-01-01'); END IF; END $$",
            "CREATE OR REPLACE FUNCTION tds.ci_int_eq(citext, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::text::integer = $2'",
            "DO $$ BEGIN IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '=' AND oprleft = 'citext'::regtype AND oprright = 'integer'::regtype) " +
                "THEN CREATE OPERATOR public.= (LEFTARG = citext, RIGHTARG = integer, FUNCTION = tds.ci_int_eq); END IF; END $$",
        })
            new NpgsqlCommand(sql, pg, tx).ExecuteNonQuery();
        tx.Commit();
        pg.ReloadTypes();         // citext may be new to this database
    }

    ConcurrentDictionary<string, DeclaredColumn> Load()
    {
        var map = new ConcurrentDictionary<string, DeclaredColumn>();
        if (Scalar("SELECT to_regclass('tds.columns') IS NOT NULL") is not true) return map;
        using var r = new NpgsqlCommand("SELECT table_name, name, type, identity, not_null FROM tds.columns", pg).ExecuteReader();
        while (r.Read()) Add(map, new DeclaredColumn(r.GetString(0), r.GetString(1), r.GetString(2), r.GetBoolean(3), r.GetBoolean(4)));
        return map;
    }

    static void Add(ConcurrentDictionary<string, DeclaredColumn> map, DeclaredColumn c)
    {
        string col = c.Name.ToLowerInvariant();
        map[c.Table + "." + col] = c;
        map.TryAdd(col, c);       // by column name alone: the first table that declared it
    }

    object Scalar(string sql) => new NpgsqlCommand(sql, pg).ExecuteScalar();

    public bool HasUserTables() => Convert.ToInt64(Scalar("SELECT count(*) FROM pg_tables WHERE schemaname IN ('dbo', 'public')")) > 0;

    /// <summary>A column's declaration: in the first of the statement's tables that has it, else in any table.</summary>
    DeclaredColumn Lookup(IList<string> tables, string column)
    {
        column = column.ToLowerInvariant();
        foreach (var t in tables) if (declared.TryGetValue(t + "." + column, out var d)) return d;
        return declared.TryGetValue(column, out var any) ? any : null;
    }

    public void Dispose() => pg?.Dispose();

    /// <summary>Runs a batch (text) or an RPC's statement (with parameters) and writes its tokens.</summary>
    public void Run(string text, IList<Param> ps, TokenWriter w, bool inProc, Func<bool> cancelled)
    {
        List<List<Tok>> statements;
        try { statements = TSql.Split(TSql.Tokenize(text)); }
        catch (Exception e) { Fail(w, inProc, new SqlError(102, e.Message)); return; }
        foreach (var st in statements)
        {
            if (cancelled()) return;
            // Each statement's error is reported and the batch goes on with the next statement,
            // while SQL Server ends the whole batch on some errors, such as a deadlock (1205) or a
            // syntax error found when the batch is compiled.
            try { Statement(st, ps, w, inProc); }
            catch (SqlError e) { Fail(w, inProc, e); }
            catch (PostgresException e) { Fail(w, inProc, Map(e)); }
            catch (Exception e) { Fail(w, inProc, new SqlError(50000, e.Message)); }
        }
    }

    static void Fail(TokenWriter w, bool inProc, SqlError e)
    {
        w.Error(e.Number, e.Message, (byte)(e.Number == 1205 ? 13 : e.Number == 4060 ? 11 : 16));
        w.Done(inProc ? (byte)0xFF : (byte)0xFD, Tds.DoneError, 0, 0);
    }

    /// <summary>
    /// Only the number is mapped. The message is PostgreSQL's own text plus its detail, not SQL
    /// Server's message for that number, except in the datetime out-of-range case, which uses SQL
    /// Server's wording.
    /// </summary>
    public static SqlError Map(PostgresException e) => new(e.SqlState switch
    {
        "23514" when e.DataTypeName != null => 242,
        "23505" => 2627, "23502" => 515, "23503" or "23514" => 547, "42P01" => 208, "42703" => 207,
        "42601" => 102, "42883" => 195, "22P02" => 245, "22007" or "22008" => 241, "22001" => 8152,
        "22003" => 8115, "22012" => 8134, "40P01" => 1205, "3D000" => 911, "42P04" => 1801, "42P07" => 2714,
        "55006" => 3702, _ => 50000,
    }, e.SqlState == "23514" && e.DataTypeName != null
        ? "The conversion of a varchar data type to a datetime data type resulted in an out-of-range value."
        : e.MessageText + (e.Detail != null ? " " + e.Detail : ""));

    void Statement(List<Tok> st, IList<Param> ps, TokenWriter w, bool inProc)
    {
        byte done = inProc ? (byte)0xFF : (byte)0xFD;
        var tr = TSql.Translate(st, ps?.Select(p => p.Name).ToList(), Lookup);
        switch (tr.Verb)
        {
            case "SET":       // SET NOCOUNT ON|OFF is kept; other session options have nothing to do here
                var words = st.Where(t => t.Kind == TK.Word).Select(t => t.Text.ToUpperInvariant()).ToList();
                if (words.Count >= 3 && words[1] == "NOCOUNT") NoCount = words[2] == "ON";
                w.Done(done, 0, 0, 0);
                return;
            case "USE":
                string db = st.Where(t => t.IsName).Skip(1).Select(t => t.Text).FirstOrDefault() ?? "";
                string old = Database;
                Open(db);
                w.EnvChange(1, Database, old);
                w.Message(false, 5701, 2, 0, $"Changed database context to '{Database}'.");
                w.Done(done, 0, 0, 0);
                return;
            // PRINT writes no INFO token here, so its text never reaches the client, while SQL
            // Server sends it as an informational message that SqlConnection.InfoMessage receives.
            case "PRINT":
                w.Done(done, 0, 0, 0);
                return;
        }
        ushort cmd = tr.Verb switch { "SELECT" => Tds.CmdSelect, "INSERT" => Tds.CmdInsert, "UPDATE" => Tds.CmdUpdate, "DELETE" => Tds.CmdDelete, _ => 0 };
        try { Execute(tr, ps, w, done, cmd, typed: false); }
        catch (PostgresException e) when (e.SqlState == "42P18")      // an untyped parameter PostgreSQL can't place
        {
            Execute(tr, ps, w, done, cmd, typed: true);
        }
        if (tr.Created != null) Remember(tr.Created);
        var names = st.Where(t => t.IsName).Select(t => t.Text).ToList();
        if (tr.Verb is "CREATE" or "DROP" && names.Count > 2 && names[1].Equals("DATABASE", StringComparison.OrdinalIgnoreCase))
            Declared.TryRemove(PgName(names[^1]), out _);     // a new database starts with no declarations
    }

    void Execute(Translation tr, IList<Param> ps, TokenWriter w, byte done, ushort curCmd, bool typed)
    {
        using var cmd = new NpgsqlCommand(tr.Sql, pg);
        foreach (var name in tr.ParamOrder)
        {
            var p = ps.First(x => x.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
            // Parameters first go out untyped in their text form. Only when PostgreSQL cannot
            // infer a type (42P18) does Statement retry with types taken from the .NET values, so
            // the SQL Server type the client declared for a parameter plays no part, unlike on SQL
            // Server.
            cmd.Parameters.Add(typed ? Typed(p) : new NpgsqlParameter { NpgsqlDbType = NpgsqlDbType.Unknown, Value = (object)p.Text ?? DBNull.Value });
        }
        Current = cmd;
        try
        {
            using var r = cmd.ExecuteReader();
            if (r.FieldCount == 0 || (r.FieldCount == 1 && r.GetDataTypeName(0) == "void"))
            {
                int n = r.RecordsAffected;
                bool counted = curCmd is Tds.CmdInsert or Tds.CmdUpdate or Tds.CmdDelete && n >= 0 && !NoCount;
                while (r.Read()) { }
                w.Done(done, counted ? Tds.DoneCount : (ushort)0, curCmd, counted ? n : 0);
                return;
            }
            var rows = new List<object[]>();
            while (r.Read())
            {
                var row = new object[r.FieldCount];
                for (int i = 0; i < row.Length; i++)
                {
                    try { row[i] = r.GetValue(i); }
                    catch (InvalidCastException) { row[i] = r.GetFieldValue<string>(i); }
                }
                rows.Add(row);
            }
            // The column metadata depends partly on the rows returned. A string or binary column's
            // length is at least its longest value, a numeric with no declared scale takes the
            // largest scale present, and a tinyint goes out as 2 bytes when a value falls outside
            // 0 to 255. SQL Server reports the declared types whatever the rows hold, so here the
            // same query can describe its columns differently from one run to the next.
            var cols = Enumerable.Range(0, r.FieldCount).Select(i => Describe(r, i, tr, rows)).ToList();
            w.B(0x81);
            w.U16(cols.Count);
            foreach (var c in cols) c.WriteMeta(w);
            foreach (var row in rows)
            {
                w.B(0xD1);
                for (int i = 0; i < cols.Count; i++) cols[i].WriteValue(w, row[i]);
            }
            w.Done(done, NoCount ? (ushort)0 : Tds.DoneCount, Tds.CmdSelect, rows.Count);
        }
        finally { Current = null; }
    }

    static NpgsqlParameter Typed(Param p)
    {
        var t = p.Value switch
        {
            bool => NpgsqlDbType.Boolean, byte or short => NpgsqlDbType.Smallint, int => NpgsqlDbType.Integer,
            long => NpgsqlDbType.Bigint, decimal => NpgsqlDbType.Numeric, float => NpgsqlDbType.Real,
            double => NpgsqlDbType.Double, DateTime => NpgsqlDbType.Timestamp, TimeSpan => NpgsqlDbType.Time,
            DateTimeOffset => NpgsqlDbType.TimestampTz, Guid => NpgsqlDbType.Uuid, byte[] => NpgsqlDbType.Bytea,
            _ => NpgsqlDbType.Text,
        };
        object v = p.Value is byte b ? (short)b : p.Value is DateTimeOffset o ? o.UtcDateTime : p.Value;
        return new NpgsqlParameter { NpgsqlDbType = t, Value = v };
    }

    /// <summary>The SQL Server type a result column goes out as: from PostgreSQL's type, refined by the declared column.</summary>
    OutColumn Describe(NpgsqlDataReader r, int i, Translation tr, List<object[]> rows)
    {
        string pgName = r.GetName(i);
        var decl = Lookup(tr.Tables, pgName);
        var c = new OutColumn
        {
            // An expression without alias has no name in SQL Server (PostgreSQL names it ?column? or after its function).
            Name = tr.Names.TryGetValue(pgName, out var written) ? written
                 : decl?.Name ?? (pgName == "?column?" || tr.Functions.Contains(pgName) ? "" : pgName),
            Nullable = decl == null || !decl.NotNull,
            Identity = decl?.Identity ?? false,
        };
        string pgType = r.GetDataTypeName(i);
        string baseType = System.Text.RegularExpressions.Regex.Replace(pgType, @"\([\d, ]*\)", "").Replace("public.", "");
        int? Arg(string t, int k) { var a = t.Split('(', ')', ','); return a.Length > k + 1 && int.TryParse(a[k + 1], out int v) ? v : null; }
        string dType = decl?.Type.Split('(')[0];
        var values = rows.Select(row => row[i]).Where(v => v is not DBNull).ToList();

        switch (baseType)
        {
            case "smallint":
                if (dType == "bit") c.Kind = OutColumn.K.Bit;
                else { c.Kind = OutColumn.K.Int; c.Size = dType == "tinyint" && values.All(v => Convert.ToInt64(v) is >= 0 and <= 255) ? 1 : 2; }
                break;
            case "integer": c.Kind = OutColumn.K.Int; c.Size = 4; break;
            case "bigint": c.Kind = OutColumn.K.Int; c.Size = 8; break;
            case "boolean": c.Kind = OutColumn.K.Bit; break;
            case "real": c.Kind = OutColumn.K.Float; c.Size = 4; break;
            case "double precision": c.Kind = OutColumn.K.Float; c.Size = 8; break;
            case "numeric": case "money":
                c.Kind = OutColumn.K.Decimal;
                int? p = Arg(pgType, 0), s = Arg(pgType, 1);
                c.Scale = (byte)(s ?? Math.Min(38, values.Select(v => OutColumn.ScaleOf(Convert.ToDecimal(v))).DefaultIfEmpty(0).Max()));
                c.Precision = (byte)(p ?? 38);
                break;
            case "timestamp without time zone": case "timestamp with time zone": c.Kind = OutColumn.K.DateTime; break;
            case "date": c.Kind = dType?.StartsWith("datetime") == true ? OutColumn.K.DateTime : OutColumn.K.Date; break;
            case "time without time zone": c.Kind = OutColumn.K.Time; break;
            case "uuid": c.Kind = OutColumn.K.Guid; break;
            case "bytea":
                c.Kind = OutColumn.K.VarBinary;
                c.Size = values.Select(v => ((byte[])v).Length).DefaultIfEmpty(1).Max();
                c.Plp = c.Size > 8000;
                break;
            default:
                c.Kind = dType switch
                {
                    "varchar" or "text" => OutColumn.K.VarChar, "char" => OutColumn.K.Char, "nchar" => OutColumn.K.NChar,
                    _ => baseType == "character" ? OutColumn.K.NChar : OutColumn.K.NVarChar,
                };
                int longest = values.Select(v => OutColumn.Text(v).Length).DefaultIfEmpty(0).Max();
                int size = (decl != null ? Arg(decl.Type, 0) : Arg(pgType, 0)) ?? 4000;
                bool wide = c.Kind is OutColumn.K.NVarChar or OutColumn.K.NChar;
                c.Size = Math.Max(size, longest);
                c.Plp = c.Size > (wide ? 4000 : 8000) || decl?.Type.EndsWith("(max)") == true;
                if (c.Plp && c.Kind is OutColumn.K.NChar or OutColumn.K.Char) c.Kind = wide ? OutColumn.K.NVarChar : OutColumn.K.VarChar;
                break;
        }
        return c;
    }

    void Remember(List<DeclaredColumn> cols)
    {
        foreach (var c in cols)
        {
            using var cmd = new NpgsqlCommand("INSERT INTO tds.columns VALUES ($1, $2, $3, $4, $5) " +
                "ON CONFLICT (table_name, name) DO UPDATE SET type = $3, identity = $4, not_null = $5", pg);
            cmd.Parameters.Add(new NpgsqlParameter { Value = c.Table });
            cmd.Parameters.Add(new NpgsqlParameter { Value = c.Name });
            cmd.Parameters.Add(new NpgsqlParameter { Value = c.Type });
            cmd.Parameters.Add(new NpgsqlParameter { Value = c.Identity });
            cmd.Parameters.Add(new NpgsqlParameter { Value = c.NotNull });
            cmd.ExecuteNonQuery();
            Add(declared, c);
        }
    }

    /// <summary>A stored procedure call: a PostgreSQL function of that name (SELECT * FROM f(p => …)) or procedure (CALL).</summary>
    public void RunProcedure(string name, IList<Param> ps, TokenWriter w, Func<bool> cancelled)
    {
        var toks = TSql.Tokenize(name).Where(t => t.Kind != TK.Space).ToList();
        string fn = string.Concat(toks.Select(t => t.Kind == TK.Ident ? "\"" + t.Text.ToLowerInvariant() + "\"" : t.Text));
        // Output parameters are left out of the call, and this method writes no value back for
        // them, whereas SQL Server returns each output parameter's value and the procedure's
        // return status after the call.
        string args = string.Join(", ", ps.Where(p => !p.Output).Select(p => $"{p.Name.TrimStart('@')} => {p.Name}"));
        using var kind = new NpgsqlCommand("SELECT p.prokind FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace " +
            "WHERE p.proname = $1 AND n.nspname IN ('dbo', 'public') LIMIT 1", pg);
        kind.Parameters.Add(new NpgsqlParameter { Value = toks[^1].Text.ToLowerInvariant() });
        bool procedure = kind.ExecuteScalar() is char k && k == 'p';
        Run(procedure ? $"CALL {fn}({args})" : $"SELECT * FROM {fn}({args})", ps, w, true, cancelled);
    }

    /// <summary>Transaction manager requests (SqlConnection.BeginTransaction and its Commit/Rollback).</summary>
    public void Exec(string sql) => new NpgsqlCommand(sql, pg).ExecuteNonQuery();
}
