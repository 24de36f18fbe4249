// Stand-in for an SMTP server (part of stubs/SmtpServer): one client connection, from the greeting
// to QUIT. AUTH is only offered and taken once STARTTLS has made the connection secure, and MAIL is
// only taken once the client has logged in, as a submission server does.
using System.Net.Security;
using System.Security.Authentication;
using System.Net.Sockets;
using System.Text;

namespace SmtpServer;

sealed class Session
{
    readonly TcpClient client;
    readonly Settings cfg;
    Stream stream;
    readonly byte[] buffer = new byte[8192];
    int bufStart, bufEnd;
    bool secure, authenticated;
    string from;
    readonly List<string> recipients = new();
    static long messageCount;

    public Session(TcpClient client, Settings cfg)
    {
        this.client = client;
        this.cfg = cfg;
        stream = client.GetStream();
    }

    public void Run()
    {
        try
        {
            using (client)
            {
                Reply($"220 {cfg.HostName} ESMTP stand-in ready");
                string line;
                while ((line = ReadLine()) != null)
                {
                    int sp = line.IndexOf(' ');
                    string verb = (sp < 0 ? line : line.Substring(0, sp)).ToUpperInvariant();
                    string arg = sp < 0 ? "" : line.Substring(sp + 1).Trim();
                    if (!Command(verb, arg)) break;
                }
            }
        }
        catch (Exception ex)   // a dropped connection or a failed TLS handshake ends this session only
        {
            Console.Error.WriteLine($"SmtpServer: connection ended: {ex.GetBaseException().Message}");
        }
    }

    // Returns false when the connection is to close.
    bool Command(string verb, string arg)
    {
        switch (verb)
        {
            case "EHLO":
                if (arg == "") { Reply("501 5.5.4 EHLO needs a domain"); break; }
                ResetTransaction();
                var lines = new List<string> { $"{cfg.HostName} greets {arg}", "8BITMIME" };
                if (!secure) lines.Add("STARTTLS");
                else lines.Add("AUTH PLAIN LOGIN");
                for (int i = 0; i < lines.Count; i++) Reply((i < lines.Count - 1 ? "250-" : "250 ") + lines[i]);
                break;
            case "HELO":
                if (arg == "") { Reply("501 5.5.4 HELO needs a domain"); break; }
                ResetTransaction();
                Reply($"250 {cfg.HostName}");
                break;
            case "STARTTLS":
                if (secure) { Reply("503 5.5.1 TLS already active"); break; }
                Reply("220 2.0.0 Ready to start TLS");
                // TLS 1.0 too: that is all Mono's SmtpClient offers (ServicePointManager's SystemDefault)
                var ssl = new SslStream(stream, false);
                ssl.AuthenticateAsServer(cfg.Certificate, false, SslProtocols.Tls | SslProtocols.Tls11 | SslProtocols.Tls12, false);
                stream = ssl;
                bufStart = bufEnd = 0;      // nothing sent before the handshake counts
                secure = true;
                authenticated = false;
                ResetTransaction();
                break;
            case "AUTH":
                Auth(arg);
                break;
            case "MAIL":
                if (!authenticated) { Reply("530 5.7.0 Authentication required"); break; }
                if (from != null) { Reply("503 5.5.1 Sender already given"); break; }
                from = Address(arg, "FROM:");
                if (from == null) { Reply("501 5.5.4 Syntax: MAIL FROM:<address>"); break; }
                Reply("250 2.1.0 Sender OK");
                break;
            case "RCPT":
                if (from == null) { Reply("503 5.5.1 MAIL first"); break; }
                string to = Address(arg, "TO:");
                if (string.IsNullOrEmpty(to)) { Reply("501 5.5.4 Syntax: RCPT TO:<address>"); break; }
                // Every recipient is accepted unchecked and the message is only written to the
                // maildir, whereas a real relay routes it on to the recipients' mail servers and
                // may refuse addresses it does not know.
                recipients.Add(to);
                Reply("250 2.1.5 Recipient OK");
                break;
            case "DATA":
                if (recipients.Count == 0) { Reply("503 5.5.1 RCPT first"); break; }
                Reply("354 Start mail input; end with <CRLF>.<CRLF>");
                string file = Store(ReadData());
                if (file == null) return false;
                Reply($"250 2.0.0 Stored as {Path.GetFileName(file)}");
                ResetTransaction();
                break;
            case "RSET":
                ResetTransaction();
                Reply("250 2.0.0 OK");
                break;
            case "NOOP":
                Reply("250 2.0.0 OK");
                break;
            case "QUIT":
                Reply($"221 2.0.0 {cfg.HostName} closing connection");
                return false;
            default:
                Reply("502 5.5.2 Command not implemented");
                break;
        }
        return true;
    }

    void Auth(string arg)
    {
        if (!secure) { Reply("530 5.7.0 Must issue a STARTTLS command first"); return; }
        if (authenticated) { Reply("503 5.5.1 Already authenticated"); return; }
        string[] parts = arg.Split(new[] { ' ' }, 2, StringSplitOptions.RemoveEmptyEntries);
        string mech = parts.Length > 0 ? parts[0].ToUpperInvariant() : "";
        string initial = parts.Length > 1 ? parts[1] : null;
        string user, password;
        if (mech == "PLAIN")
        {
            // authzid NUL authcid NUL passwd
            string[] fields = Decode(initial ?? Challenge(""))?.Split('\0');
            if (fields == null || fields.Length != 3) { Reply("501 5.5.2 Malformed PLAIN response"); return; }
            user = fields[1];
            password = fields[2];
        }
        else if (mech == "LOGIN")
        {
            user = Decode(initial ?? Challenge("Username:"));
            password = user == null ? null : Decode(Challenge("Password:"));
            if (password == null) { Reply("501 5.5.2 Malformed LOGIN response"); return; }
        }
        else { Reply("504 5.5.4 Unrecognized authentication type"); return; }

        // The login is compared with the one --user and --password pair given at start-up, not
        // with an account store as on a real mail server.
        if (user == cfg.User && password == cfg.Password)
        {
            authenticated = true;
            Reply("235 2.7.0 Authentication successful");
        }
        else Reply("535 5.7.8 Authentication credentials invalid");
    }

    string Challenge(string prompt)
    {
        Reply("334 " + Convert.ToBase64String(Encoding.UTF8.GetBytes(prompt)));
        return ReadLine();
    }

    static string Decode(string base64)
    {
        if (base64 == null || base64 == "*") return null;
        try { return Encoding.UTF8.GetString(Convert.FromBase64String(base64)); }
        catch (FormatException) { return null; }
    }

    // "FROM:<a@b> SIZE=…" → "a@b"; null when the keyword or the brackets are missing.
    static string Address(string arg, string keyword)
    {
        if (!arg.StartsWith(keyword, StringComparison.OrdinalIgnoreCase)) return null;
        string rest = arg.Substring(keyword.Length).TrimStart();
        int open = rest.IndexOf('<'), close = rest.IndexOf('>');
        return open == 0 && close > 0 ? rest.Substring(1, close - 1) : null;
    }

    // The message lines up to the lone ".", with the leading dot of "..…" lines taken off.
    List<string> ReadData()
    {
        // The whole message is collected in memory with no size limit, and EHLO advertises no SIZE
        // extension, unlike real submission servers, which usually announce and enforce a maximum
        // message size.
        var lines = new List<string>();
        string line;
        while ((line = ReadLine()) != null)
        {
            if (line == ".") return lines;
            lines.Add(line.StartsWith(".") ? line.Substring(1) : line);
        }
        return null;
    }

    string Store(List<string> lines)
    {
        if (lines == null) return null;
        var text = new StringBuilder();
        text.Append("Return-Path: <").Append(from).Append(">\r\n");
        text.Append("X-Envelope-To: ").Append(string.Join(", ", recipients.Select(r => "<" + r + ">"))).Append("\r\n");
        foreach (string l in lines) text.Append(l).Append("\r\n");
        long n = Interlocked.Increment(ref messageCount);
        string name = $"{DateTime.Now:yyyyMMdd-HHmmss-fff}-{System.Diagnostics.Process.GetCurrentProcess().Id}-{n}.eml";
        string path = Path.Combine(cfg.MailDir, name);
        File.WriteAllText(path + ".tmp", text.ToString(), new UTF8Encoding(false));
        File.Move(path + ".tmp", path);  // whole files only, for whoever reads the folder
        Console.Error.WriteLine($"SmtpServer: stored {name} from <{from}> to {recipients.Count} recipient(s)");
        return path;
    }

    void ResetTransaction()
    {
        from = null;
        recipients.Clear();
    }

    void Reply(string line)
    {
        byte[] b = Encoding.UTF8.GetBytes(line + "\r\n");
        stream.Write(b, 0, b.Length);
        stream.Flush();
    }

    // One line without its CRLF (a bare LF ends a line too); null at end of stream.
    string ReadLine()
    {
        var line = new MemoryStream();
        while (true)
        {
            if (bufStart == bufEnd)
            {
                bufStart = 0;
                bufEnd = stream.Read(buffer, 0, buffer.Length);
                if (bufEnd <= 0) { bufEnd = 0; return null; }
            }
            byte c = buffer[bufStart++];
            if (c == '\n')
            {
                byte[] bytes = line.ToArray();
                int len = bytes.Length > 0 && bytes[bytes.Length - 1] == '\r' ? bytes.Length - 1 : bytes.Length;
                return Encoding.UTF8.GetString(bytes, 0, len);
            }
            line.WriteByte(c);
        }
    }
}
