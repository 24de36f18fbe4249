// Stand-in for the SMTP server that DormeTro's e-mail notices go to (smtp.office365.com by default):
// a small SMTP server on loopback speaking EHLO/HELO, STARTTLS (with the certificate setup.sh made),
// AUTH PLAIN and LOGIN (checked against --user/--password, only over TLS), MAIL/RCPT/DATA, RSET, NOOP
// and QUIT. Each message received is stored as it came, behind a Return-Path and X-Envelope-To line,
// as one .eml file in --maildir. Nothing is answered from canned data. See setup.sh and README.
//
//   mono SmtpServer.exe [--port 2525] [--listen 127.0.0.1] --user NAME --password PW
//                        --maildir DIR --cert FILE.pfx [--cert-password PW] [--hostname localhost]
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using SmtpServer;

var cfg = new Settings();
for (int i = 0; i + 1 < args.Length; i += 2)
{
    string v = args[i + 1];
    switch (args[i])
    {
        case "--port": cfg.Port = int.Parse(v); break;
        case "--listen": cfg.Listen = v; break;
        case "--user": cfg.User = v; break;
        case "--password": cfg.Password = v; break;
        case "--maildir": cfg.MailDir = v; break;
        case "--cert": cfg.CertFile = v; break;
        case "--cert-password": cfg.CertPassword = v; break;
        case "--hostname": cfg.HostName = v; break;
        default: Console.Error.WriteLine($"SmtpServer: unknown option {args[i]}"); return 2;
    }
}
if (cfg.User == null || cfg.Password == null || cfg.MailDir == null || cfg.CertFile == null)
{
    Console.Error.WriteLine("SmtpServer: --user, --password, --maildir and --cert are required");
    return 2;
}
Directory.CreateDirectory(cfg.MailDir);
cfg.Certificate = new X509Certificate2(cfg.CertFile, cfg.CertPassword ?? "");

var listener = new TcpListener(IPAddress.Parse(cfg.Listen), cfg.Port);
listener.Start();
Console.Error.WriteLine($"SmtpServer: listening on {cfg.Listen}:{cfg.Port}, storing messages in {cfg.MailDir}");
while (true)
{
    var tcp = listener.AcceptTcpClient();
    new Thread(new Session(tcp, cfg).Run) { IsBackground = true }.Start();
}

namespace SmtpServer
{
    sealed class Settings
    {
        public int Port = 2525;
        public string Listen = "127.0.0.1";
        public string HostName = "localhost";
        public string User, Password, MailDir, CertFile, CertPassword;
        public X509Certificate2 Certificate;
    }
}
