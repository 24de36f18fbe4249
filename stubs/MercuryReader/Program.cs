// Stand-in for a ThingMagic Mercury (M5e) RFID reader module, a device that cannot be had here.
// It answers the Mercury serial frame protocol (0xFF, length, command, [status], data, CRC-16)
// over TCP on 127.0.0.1, the path of MercuryComm.ConnectEthernet, and, with --pty, over a
// pseudo-terminal made by socat for the serial path (MercuryComm.Connect(portName)). The tags in
// its field come from a text file (see field.txt); writes change them in memory only.
//
//   mono MercuryReader.exe FIELD_FILE [--port N] [--pty PATH] [-v]
//
// --port 0 picks a free port. The first line on stdout names the port once it is listening.
// Mono's SerialPort opens a pty only with tests/RenleTro.Tests/ptyshim.c preloaded (LD_PRELOAD).
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace MercuryReader
{
    internal static class Program
    {
        private static bool Verbose;

        private static int Main(string[] args)
        {
            string fieldFile = null, ptyPath = null;
            int port = 4000;
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "--port") port = int.Parse(args[++i]);
                else if (args[i] == "--pty") ptyPath = args[++i];
                else if (args[i] == "-v") Verbose = true;
                else fieldFile = args[i];
            }
            if (fieldFile == null)
            {
                Console.Error.WriteLine("usage: MercuryReader.exe FIELD_FILE [--port N] [--pty PATH] [-v]");
                return 2;
            }

            var module = new Reader(Tag.LoadField(fieldFile));
            WarmUp(fieldFile);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            port = ((IPEndPoint)listener.LocalEndpoint).Port;

            if (ptyPath != null) StartPty(module, ptyPath);

            Console.WriteLine("MercuryReader: {0} tag(s) from {1}, listening on 127.0.0.1:{2}{3}",
                module.FieldCount, fieldFile, port, ptyPath == null ? "" : ", serial on " + ptyPath);
            Console.Out.Flush();

            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var t = new Thread(() =>
                {
                    using (client)
                    {
                        NetworkStream s = client.GetStream();
                        Serve(module, s, s);
                    }
                }) { IsBackground = true };
                t.Start();
            }
        }

        /// <summary>
        /// socat makes the pseudo-terminal (a symlink at PATH) and relays its bytes over its
        /// stdin/stdout. This program keeps the terminal's slave side open itself, so the host may
        /// open and close the port any number of times on the same terminal without a hangup;
        /// when this program ends, socat sees end of file on its stdin and ends too. Returns once
        /// the terminal is ready; a thread serves it from then on.
        /// </summary>
        private static void StartPty(Reader module, string path)
        {
            var psi = new ProcessStartInfo("socat", "PTY,link=" + path + ",raw,echo=0 STDIO")
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            };
            Process socat;
            try
            {
                socat = Process.Start(psi);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("MercuryReader: cannot start socat ({0}); install Debian package socat", ex.Message);
                Environment.Exit(1);
                return;
            }
            socat.ErrorDataReceived += (s, e) => { if (e.Data != null) Console.Error.WriteLine(e.Data); };
            socat.BeginErrorReadLine();

            FileStream slave = null;
            for (int i = 0; i < 250 && slave == null && !socat.HasExited; i++)
            {
                try { slave = new FileStream(path, FileMode.Open, FileAccess.ReadWrite); }
                catch (IOException) { Thread.Sleep(20); }
            }
            if (slave == null)
            {
                Console.Error.WriteLine("MercuryReader: socat made no terminal at " + path);
                Environment.Exit(1);
            }

            new Thread(() =>
            {
                Serve(module, socat.StandardOutput.BaseStream, socat.StandardInput.BaseStream);
                socat.WaitForExit();
                slave.Dispose();
                Console.Error.WriteLine("MercuryReader: socat ended, serial path closed");
            }) { IsBackground = true }.Start();
        }

        /// <summary>
        /// Collects bytes into frames (0xFF, length, command, data, CRC over length..data) and
        /// sends one reply for each frame whose CRC is right. Bytes before a 0xFF are dropped.
        /// </summary>
        private static void Serve(Reader module, Stream input, Stream output)
        {
            var hold = new List<byte>();
            var buf = new byte[4096];
            while (true)
            {
                int n;
                try
                {
                    n = input.Read(buf, 0, buf.Length);
                }
                catch (IOException)
                {
                    n = 0;
                }
                if (n <= 0) return;
                for (int i = 0; i < n; i++) hold.Add(buf[i]);

                while (true)
                {
                    int start = hold.IndexOf(0xFF);
                    if (start < 0) { hold.Clear(); break; }
                    if (start > 0) hold.RemoveRange(0, start);
                    if (hold.Count < 5 || hold.Count < 5 + hold[1]) break;

                    byte[] frame = hold.GetRange(0, 5 + hold[1]).ToArray();
                    hold.RemoveRange(0, frame.Length);
                    int len = frame[1];
                    ushort crc = (ushort)(frame[3 + len] << 8 | frame[4 + len]);
                    if (Reader.Crc(frame, 1, 2 + len) != crc)
                    {
                        Log("bad CRC, dropped: " + Hex(frame));
                        continue;
                    }
                    var data = new byte[len];
                    Array.Copy(frame, 3, data, 0, len);

                    byte[] reply = module.Execute(frame[2], data);
                    Log("rx " + Hex(frame) + "  tx " + Hex(reply));
                    try
                    {
                        output.Write(reply, 0, reply.Length);
                        output.Flush();
                    }
                    catch (IOException)
                    {
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Runs the connect, read and write commands once on a copy of the field before the first
        /// host connects, so that compiling them on first use does not hold up the first replies
        /// past the host's 500 ms waits.
        /// </summary>
        private static void WarmUp(string fieldFile)
        {
            var frames = new MemoryStream();
            foreach (string hex in new[] { "0C", "09", "03", "04", "71", "67", "6201", "100040", "2A", "2200000000",
                "22000004000001090028000000020000000006", "2901FF00", "29", "240000050000000101000000003000", "72", "55" })
            {
                byte[] body = Enumerable.Range(0, hex.Length / 2).Select(i => Convert.ToByte(hex.Substring(2 * i, 2), 16)).ToArray();
                byte[] frame = new byte[] { 0xFF, (byte)(body.Length - 1) }.Concat(body).ToArray();
                ushort crc = Reader.Crc(frame, 1, frame.Length - 1);
                frames.Write(frame, 0, frame.Length);
                frames.WriteByte((byte)(crc >> 8));
                frames.WriteByte((byte)crc);
            }
            frames.Position = 0;
            bool verbose = Verbose;
            Verbose = false;
            Serve(new Reader(Tag.LoadField(fieldFile)), frames, Stream.Null);
            Verbose = verbose;
        }

        private static void Log(string line)
        {
            if (Verbose) Console.Error.WriteLine(line);
        }

        private static string Hex(byte[] b)
        {
            return BitConverter.ToString(b).Replace("-", " ");
        }
    }
}
