// Stand-in for SQL Server (part of stubs/TdsServer): turns the T-SQL the project sends into
// PostgreSQL statements. It splits a batch into statements and rewrites only the T-SQL idioms the
// project and its libraries use: bracketed/quoted names (PostgreSQL folds plain names, so names stay
// case-insensitive), N'…' strings, @@IDENTITY / SCOPE_IDENTITY(), GETDATE(), ISNULL, SELECT TOP n,
// COUNT as int, INSERT without INTO, DELETE without FROM, BEGIN/COMMIT TRAN, "no date" datetime
// literals ('' and time-only text mean 1900-01-01 in SQL Server), @name parameters, and the column
// types of CREATE TABLE. String "+" is served by an operator the database setup creates (Engine.cs).
using System.Text;
using System.Text.RegularExpressions;

namespace TdsServer;

enum TK { Space, Word, Ident, Str, Num, Var, Op }

readonly record struct Tok(TK Kind, string Text)
{
    public bool IsWord(string w) => Kind == TK.Word && string.Equals(Text, w, StringComparison.OrdinalIgnoreCase);
    public bool IsWord(params string[] ws)
    {
        if (Kind != TK.Word) return false;
        foreach (var w in ws) if (string.Equals(Text, w, StringComparison.OrdinalIgnoreCase)) return true;
        return false;
    }
    public bool Is(string op) => Kind == TK.Op && Text == op;
    public bool IsName => Kind == TK.Word || Kind == TK.Ident;
    /// <summary>Contents of a string literal ('' unescaped).</summary>
    public string StrValue => Text.Substring(1, Text.Length - 2).Replace("''", "'");
}

/// <summary>A column a CREATE TABLE declared: its name as written and its SQL Server type.</summary>
sealed record DeclaredColumn(string Table, string Name, string Type, bool Identity, bool NotNull);

sealed class Translation
{
    public string Sql = "";
    public string Verb = "";                      // first keyword, upper case
    public List<string> ParamOrder = new();       // parameter names in $1, $2 … order
    public List<DeclaredColumn> Created;          // set for CREATE TABLE
    public List<string> Tables = new();           // tables the statement names (FROM, JOIN, INTO, UPDATE, TABLE)
    public HashSet<string> Functions = new(StringComparer.OrdinalIgnoreCase);   // functions called in the select list
    public Dictionary<string, string> Names = new(StringComparer.OrdinalIgnoreCase); // result names as written
    public List<Tok> Tokens;
}

sealed class SqlError : Exception
{
    public readonly int Number;
    public SqlError(int number, string message) : base(message) { Number = number; }
}

static class TSql
{
    static bool IdentChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '$' || c == '#' || c == '@';

    public static List<Tok> Tokenize(string s)
    {
        var list = new List<Tok>();
        int i = 0, n = s.Length;
        char At(int k) => k < n ? s[k] : '\0';
        while (i < n)
        {
            char c = s[i];
            int st = i;
            if (char.IsWhiteSpace(c))
            {
                while (i < n && char.IsWhiteSpace(s[i])) i++;
                list.Add(new Tok(TK.Space, s[st..i]));
            }
            else if (c == '-' && At(i + 1) == '-')
            {
                while (i < n && s[i] != '\n') i++;
                list.Add(new Tok(TK.Space, " "));
            }
            else if (c == '/' && At(i + 1) == '*')
            {
                int depth = 1; i += 2;
                while (i < n && depth > 0)
                {
                    if (s[i] == '/' && At(i + 1) == '*') { depth++; i += 2; }
                    else if (s[i] == '*' && At(i + 1) == '/') { depth--; i += 2; }
                    else i++;
                }
                list.Add(new Tok(TK.Space, " "));
            }
            else if (c == '\'' || ((c == 'N' || c == 'n') && At(i + 1) == '\''))
            {
                if (c != '\'') i++;
                int q = i++;
                while (i < n)
                {
                    if (s[i] == '\'') { if (At(i + 1) == '\'') i += 2; else { i++; break; } }
                    else i++;
                }
                list.Add(new Tok(TK.Str, s[q..i]));
            }
            else if (c == '[' || c == '"')
            {
                char close = c == '[' ? ']' : '"';
                var sb = new StringBuilder();
                i++;
                while (i < n)
                {
                    if (s[i] == close) { if (At(i + 1) == close) { sb.Append(close); i += 2; } else { i++; break; } }
                    else sb.Append(s[i++]);
                }
                list.Add(new Tok(TK.Ident, sb.ToString()));
            }
            else if (c == '@')
            {
                i++;
                if (At(i) == '@') i++;
                while (i < n && IdentChar(s[i])) i++;
                list.Add(new Tok(TK.Var, s[st..i]));
            }
            else if (c == '0' && (At(i + 1) == 'x' || At(i + 1) == 'X'))
            {
                i += 2;
                while (i < n && Uri.IsHexDigit(s[i])) i++;
                list.Add(new Tok(TK.Num, s[st..i]));
            }
            else if (char.IsDigit(c) || (c == '.' && char.IsDigit(At(i + 1))))
            {
                while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                if ((At(i) == 'e' || At(i) == 'E') && (char.IsDigit(At(i + 1)) || ((At(i + 1) == '-' || At(i + 1) == '+') && char.IsDigit(At(i + 2)))))
                {
                    i += 2;
                    while (i < n && char.IsDigit(s[i])) i++;
                }
                list.Add(new Tok(TK.Num, s[st..i]));
            }
            else if (char.IsLetter(c) || c == '_' || c == '#')
            {
                while (i < n && IdentChar(s[i]) && s[i] != '@') i++;
                list.Add(new Tok(TK.Word, s[st..i]));
            }
            else
            {
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two is "<=" or ">=" or "<>" or "!=" or "!<" or "!>" or "::" or "||") i += 2; else i++;
                list.Add(new Tok(TK.Op, s[st..i]));
            }
        }
        return list;
    }

    static readonly string[] Starters =
        { "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "TRUNCATE", "USE", "SET", "DECLARE",
          "EXEC", "EXECUTE", "BEGIN", "COMMIT", "ROLLBACK", "PRINT" };

    /// <summary>
    /// Splits a batch into statements: at ';' and, as T-SQL allows statements one after another without
    /// a separator, at a statement keyword that cannot continue the current statement.
    /// </summary>
    public static List<List<Tok>> Split(List<Tok> toks)
    {
        var result = new List<List<Tok>>();
        var cur = new List<Tok>();
        int depth = 0;
        Tok? first = null, prev = null;
        bool sawValues = false, sawSelect = false, sawSet = false;

        void Flush()
        {
            if (cur.Any(t => t.Kind != TK.Space)) result.Add(cur);
            cur = new List<Tok>();
            first = prev = null;
            sawValues = sawSelect = sawSet = false;
        }

        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            if (t.Is("(")) depth++;
            else if (t.Is(")")) depth--;
            else if (t.Is(";") && depth <= 0) { Flush(); depth = 0; continue; }
            else if (depth == 0 && first != null && t.Kind == TK.Word && t.IsWord(Starters) && StartsNew(t, i))
                Flush();
            if (t.Kind != TK.Space)
            {
                first ??= t;
                if (t.IsWord("VALUES")) sawValues = true;
                if (t.IsWord("SELECT")) sawSelect = true;
                if (t.IsWord("SET")) sawSet = true;
                prev = t;
            }
            cur.Add(t);
        }
        Flush();
        return result;

        bool StartsNew(Tok t, int i)
        {
            string p = prev?.Kind == TK.Word ? prev.Value.Text.ToUpperInvariant() : prev?.Text ?? "";
            string f = first.Value.Text.ToUpperInvariant();
            switch (t.Text.ToUpperInvariant())
            {
                case "SELECT":
                    if (p is "UNION" or "ALL" or "EXCEPT" or "INTERSECT" or "AS" or "(") return false;
                    return !(f == "INSERT" && !sawValues && !sawSelect);
                case "INSERT": case "UPDATE": case "DELETE":
                    return p is not ("ON" or "THEN" or "FOR" or "AFTER" or "OF" or ",");
                case "SET":
                    return !(f == "UPDATE" && !sawSet) && f != "ALTER" && p is not ("DELETE" or "UPDATE");
                case "DROP": case "ALTER":
                    return f != "ALTER";
                case "BEGIN":
                    return NextWord(i) is "TRAN" or "TRANSACTION";
                default:
                    return true;
            }
        }

        string NextWord(int i)
        {
            for (int k = i + 1; k < toks.Count; k++)
                if (toks[k].Kind != TK.Space) return toks[k].Text.ToUpperInvariant();
            return "";
        }
    }

    static readonly Regex TimeOnly = new(@"^\s*\d{1,2}:\d{2}(:\d{2}(\.\d+)?)?\s*([AaPp][Mm])?\s*$");

    static bool IsDateType(string t) => t != null && (t.StartsWith("datetime") || t.StartsWith("smalldatetime") || t == "date");

    /// <summary>SQL Server reads '' and a bare time as 1900-01-01; PostgreSQL needs the date written.</summary>
    static string FixDateLiteral(Tok t)
    {
        string v = t.StrValue;
        if (v.Trim().Length == 0) return "'1900-01-01'";
        if (TimeOnly.IsMatch(v)) return "'1900-01-01 " + v.Trim().Replace("'", "''") + "'";
        return t.Text;
    }

    /// <summary>SQL Server column type → PostgreSQL column type (DDL only).</summary>
    public static string MapType(string type, string args)
    {
        switch (type.ToLowerInvariant())
        {
            case "int": case "integer": return "integer";
            case "bigint": return "bigint";
            // tinyint and bit both become smallint, so a bit column can store values other than 0
            // and 1 and a tinyint column values outside 0..255, whereas SQL Server stores any
            // nonzero bit as 1 and keeps tinyint within 0..255.
            case "smallint": case "tinyint": case "bit": return "smallint";
            case "decimal": case "numeric": case "dec": return args == null ? "numeric(18,0)" : $"numeric({args})";
            case "money": return "numeric(19,4)";
            case "smallmoney": return "numeric(10,4)";
            case "float": return args != null && int.TryParse(args, out int p) && p <= 24 ? "real" : "double precision";
            case "real": return "real";
            case "datetime": case "smalldatetime": return "tds.datetime";
            // PostgreSQL timestamp keeps microseconds, so datetime2 values lose the seventh
            // fractional digit that SQL Server's datetime2 can hold.
            case "datetime2": return "timestamp";
            case "date": return "date";
            case "time": return "time";
            case "datetimeoffset": return "timestamptz";
            // All character types become citext and their length arguments are dropped, so
            // varchar(10) accepts longer text and char(n) is not padded, whereas SQL Server
            // enforces the declared length.
            case "char": case "nchar": case "varchar": case "nvarchar": case "text": case "ntext": case "sysname": return "citext";
            // rowversion becomes plain bytea, so the server does not fill in or change it on
            // insert and update as SQL Server does.
            case "binary": case "varbinary": case "image": case "rowversion": return "bytea";
            case "uniqueidentifier": return "uuid";
            case "xml": return "xml";
            default: return args == null ? type : $"{type}({args})";
        }
    }

    /// <summary>Rewrites one statement. declared finds a column's declaration by the statement's tables and its name.</summary>
    public static Translation Translate(List<Tok> toks, ICollection<string> paramNames, Func<IList<string>, string, DeclaredColumn> declared)
    {
        var tr = new Translation { Tokens = toks };
        var outp = new string[toks.Count];
        var sig = new List<int>();
        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            outp[i] = t.Kind switch
            {
                TK.Ident => "\"" + t.Text.ToLowerInvariant().Replace("\"", "\"\"") + "\"",
                TK.Space => " ",
                TK.Num when t.Text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) => $"'\\x{t.Text[2..]}'::bytea",
                _ => t.Text,
            };
            if (t.Kind != TK.Space) sig.Add(i);
        }
        if (sig.Count == 0) return tr;
        Tok S(int k) => k >= 0 && k < sig.Count ? toks[sig[k]] : new Tok(TK.Space, "");
        int MatchParen(int k)   // k: sig index of "("; returns sig index of its ")"
        {
            int d = 0;
            for (int j = k; j < sig.Count; j++)
            {
                if (S(j).Is("(")) d++;
                else if (S(j).Is(")") && --d == 0) return j;
            }
            return sig.Count - 1;
        }

        tr.Verb = S(0).Kind == TK.Word ? S(0).Text.ToUpperInvariant() : "";
        for (int k = 0; k + 1 < sig.Count; k++)
            if (S(k).IsWord("FROM", "JOIN", "INTO", "UPDATE", "TABLE") && S(k + 1).IsName)
            {
                int n = k + 1;
                while (S(n + 1).Is(".") && S(n + 2).IsName) n += 2;
                tr.Tables.Add(S(n).Text.ToLowerInvariant());
            }
        string declaredType(string column) => declared(tr.Tables, column)?.Type;
        var pmap = new HashSet<string>(paramNames ?? Array.Empty<string>(), StringComparer.OrdinalIgnoreCase);

        // Names as the statement writes them (aliases first), for the result's column names.
        for (int k = 0; k + 1 < sig.Count; k++)
            if (S(k).IsWord("AS") && (S(k + 1).IsName || S(k + 1).Kind == TK.Str))
                tr.Names[S(k + 1).Kind == TK.Str ? S(k + 1).StrValue : S(k + 1).Text] = S(k + 1).Kind == TK.Str ? S(k + 1).StrValue : S(k + 1).Text;
        int selAt = Enumerable.Range(0, sig.Count).FirstOrDefault(k => S(k).IsWord("SELECT"), -1);
        if (selAt >= 0)
            for (int k = selAt + 1, d = 0; k < sig.Count; k++)
            {
                if (S(k).Is("(")) d++;
                else if (S(k).Is(")")) d--;
                else if (d == 0 && S(k).IsWord("FROM", "INTO", "WHERE", "UNION")) break;
                else if (S(k).IsName && S(k + 1).Is("(")) tr.Functions.Add(S(k).Text);
                else if (S(k).IsName) tr.Names.TryAdd(S(k).Text, S(k).Text);
            }

        for (int k = 0; k < sig.Count; k++)
        {
            var t = S(k);
            int i = sig[k];
            if (t.Kind == TK.Var)
            {
                // Of the @@ names only @@IDENTITY is known; any other, such as @@ROWCOUNT or
                // @@ERROR, raises error 137 on the next line, whereas SQL Server defines those as
                // system functions.
                if (t.Text.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase)) { outp[i] = "tds.identity()"; tr.Functions.Add("identity"); }
                else if (t.Text.StartsWith("@@")) throw new SqlError(137, $"Must declare the scalar variable \"{t.Text}\".");
                else if (pmap.Contains(t.Text))
                {
                    int idx = tr.ParamOrder.FindIndex(p => p.Equals(t.Text, StringComparison.OrdinalIgnoreCase));
                    if (idx < 0) { tr.ParamOrder.Add(t.Text); idx = tr.ParamOrder.Count - 1; }
                    outp[i] = "$" + (idx + 1);
                }
                else throw new SqlError(137, $"Must declare the scalar variable \"{t.Text}\".");
            }
            else if (t.Kind == TK.Str && k > 0 && S(k - 1).IsWord("AS"))
                outp[i] = "\"" + t.StrValue.ToLowerInvariant().Replace("\"", "\"\"") + "\"";
            else if (t.Kind == TK.Word)
            {
                string u = t.Text.ToUpperInvariant();
                bool call = S(k + 1).Is("(");
                if ((u == "GETDATE" || u == "SCOPE_IDENTITY") && call && S(k + 2).Is(")"))
                {
                    // LOCALTIMESTAMP in PostgreSQL is the start time of the current transaction,
                    // so GETDATE() stays the same throughout a transaction here, whereas SQL
                    // Server reads the clock for each statement.
                    outp[i] = u == "GETDATE" ? "LOCALTIMESTAMP(3)" : "tds.identity()";
                    tr.Functions.Add(u == "GETDATE" ? "localtimestamp" : "identity");
                    outp[sig[k + 1]] = outp[sig[k + 2]] = "";
                }
                else if (u == "ISNULL" && call) outp[i] = "COALESCE";
                else if (u == "COUNT" && call)
                {
                    int close = MatchParen(k + 1);
                    if (!S(close + 1).IsWord("OVER")) { outp[i] = "(COUNT"; outp[sig[close]] += ")::int"; }
                }
                else if (u == "TRAN" && k > 0 && S(k - 1).IsWord("BEGIN", "COMMIT", "ROLLBACK")) outp[i] = "TRANSACTION";
            }
        }

        // INSERT without INTO, DELETE without FROM.
        if (tr.Verb == "INSERT" && !S(1).IsWord("INTO")) outp[sig[1]] = "INTO " + outp[sig[1]];
        if (tr.Verb == "DELETE" && !S(1).IsWord("FROM")) outp[sig[1]] = "FROM " + outp[sig[1]];

        // Datetime literals: INSERT … (cols) VALUES (…), and column <op> 'text' comparisons/assignments.
        if (tr.Verb == "INSERT")
        {
            int open = Enumerable.Range(0, sig.Count).FirstOrDefault(k => S(k).Is("("), -1);
            int vals = Enumerable.Range(0, sig.Count).FirstOrDefault(k => S(k).IsWord("VALUES"), -1);
            if (open >= 0 && vals > open)
            {
                var cols = new List<string>();
                for (int k = open + 1; k < vals && !S(k).Is(")"); k++) if (S(k).IsName) cols.Add(S(k).Text);
                for (int k = vals + 1; k < sig.Count && S(k).Is("("); )
                {
                    int close = MatchParen(k), col = 0, start = k + 1;
                    for (int j = k + 1, d = 0; j <= close; j++)
                    {
                        bool atEnd = j == close;
                        if (!atEnd && S(j).Is("(")) { d++; continue; }
                        if (!atEnd && S(j).Is(")")) { d--; continue; }
                        if (d == 0 && (S(j).Is(",") || atEnd))
                        {
                            if (j - start == 1 && S(start).Kind == TK.Str && col < cols.Count && IsDateType(declaredType(cols[col])))
                                outp[sig[start]] = FixDateLiteral(S(start));
                            col++; start = j + 1;
                        }
                    }
                    k = close + 1;
                    if (S(k).Is(",")) k++;
                }
            }
        }
        string[] cmp = { "=", "<>", "!=", "<", ">", "<=", ">=" };
        for (int k = 0; k < sig.Count; k++)
        {
            if (S(k).Kind != TK.Str) continue;
            string col = k >= 2 && cmp.Contains(S(k - 1).Text) && S(k - 1).Kind == TK.Op && S(k - 2).IsName ? S(k - 2).Text
                       : cmp.Contains(S(k + 1).Text) && S(k + 1).Kind == TK.Op && S(k + 2).IsName ? S(k + 2).Text : null;
            if (col != null && IsDateType(declaredType(col))) outp[sig[k]] = FixDateLiteral(S(k));
        }

        // CREATE TABLE: SQL Server column types → PostgreSQL, remembering what was declared.
        if (tr.Verb == "CREATE" && S(1).IsWord("TABLE"))
        {
            int open = Enumerable.Range(0, sig.Count).FirstOrDefault(k => S(k).Is("("), -1);
            if (open < 0) throw new SqlError(102, "Incorrect syntax near 'TABLE'.");
            int close = MatchParen(open);
            tr.Created = new List<DeclaredColumn>();
            for (int k = open + 1; k < close; )
            {
                int end = k;
                for (int d = 0; end < close; end++)
                {
                    if (S(end).Is("(")) d++;
                    else if (S(end).Is(")")) d--;
                    else if (d == 0 && S(end).Is(",")) break;
                }
                bool constraint = S(k).IsWord("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX");
                int from = k;
                if (!constraint)
                {
                    string name = S(k).Text, type = S(k + 1).Text, args = null;
                    from = k + 2;
                    if (S(k + 2).Is("("))
                    {
                        int ac = MatchParen(k + 2);
                        args = string.Join(",", Enumerable.Range(k + 3, ac - k - 3).Select(j => S(j).Text).Where(x => x != ","));
                        for (int j = k + 2; j <= ac; j++) outp[sig[j]] = "";
                        from = ac + 1;
                    }
                    outp[sig[k + 1]] = MapType(type, args);
                    bool identity = false, notNull = false;
                    for (int j = from; j < end; j++)
                    {
                        if (S(j).IsWord("IDENTITY"))
                        {
                            identity = true;
                            outp[sig[j]] = "GENERATED BY DEFAULT AS IDENTITY";
                            if (S(j + 1).Is("("))
                            {
                                int ic = MatchParen(j + 1);
                                var nums = Enumerable.Range(j + 2, ic - j - 2).Select(x => S(x)).Where(x => x.Kind == TK.Num).ToList();
                                for (int x = j + 1; x <= ic; x++) outp[sig[x]] = "";
                                if (nums.Count == 2) outp[sig[j]] += $" (START WITH {nums[0].Text} INCREMENT BY {nums[1].Text})";
                            }
                        }
                        if ((S(j).IsWord("NOT") && S(j + 1).IsWord("NULL")) || S(j).IsWord("PRIMARY")) notNull = true;
                    }
                    string typeText = type.ToLowerInvariant() + (args == null ? "" : "(" + args.ToLowerInvariant() + ")");
                    tr.Created.Add(new DeclaredColumn(tr.Tables[0], name, typeText, identity, notNull));
                }
                for (int j = from; j < end; j++)
                {
                    if (S(j).IsWord("CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL") || (constraint && S(j).IsWord("ASC", "DESC"))) outp[sig[j]] = "";
                    if (S(j).IsWord("COLLATE")) { outp[sig[j]] = ""; outp[sig[j + 1]] = ""; }
                }
                k = end + 1;
            }
            for (int k = close + 1; k < sig.Count; k++)      // ON [PRIMARY], TEXTIMAGE_ON [PRIMARY]
                if (S(k).IsWord("ON", "TEXTIMAGE_ON")) { outp[sig[k]] = ""; outp[sig[k + 1]] = ""; k++; }
        }

        // SELECT [DISTINCT] TOP n … → SELECT [DISTINCT] … LIMIT n (at the end of that SELECT's scope).
        for (int k = 0; k < sig.Count; k++)
        {
            if (!S(k).IsWord("SELECT")) continue;
            int top = S(k + 1).IsWord("DISTINCT", "ALL") ? k + 2 : k + 1;
            if (!S(top).IsWord("TOP")) continue;
            int last = S(top + 1).Is("(") ? MatchParen(top + 1) : top + 1;
            // TOP … PERCENT is refused here, whereas SQL Server supports it.
            if (S(last + 1).IsWord("PERCENT")) throw new SqlError(102, "TOP … PERCENT is not supported here.");
            string count = string.Concat(Enumerable.Range(top + 1, last - top).Select(j => outp[sig[j]]));
            for (int j = top; j <= last; j++) outp[sig[j]] = "";
            int endAt = sig.Count - 1;
            for (int j = last + 1, d = 0; j < sig.Count; j++)
            {
                if (S(j).Is("(")) d++;
                else if (S(j).Is(")") && --d < 0) { endAt = j - 1; break; }
            }
            outp[sig[endAt]] += " LIMIT " + count;
        }

        tr.Sql = string.Concat(outp).Trim();
        return tr;
    }
}
