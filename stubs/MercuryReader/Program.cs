// Stand-in for a ThingMagic Mercury (M5e) RFID reader module, a device that cannot be had here.
// It answers the Mercury serial frame protocol (0xFF, length, command, [status], data, CRC-16)
// over TCP on 127.0.0.1, the path of MercuryComm.ConnectEthernet, and, with --pty, over a
// pseudo-terminal made by socat for the serial path (MercuryComm.Connect(portName)). The tags in
// its field come from a text file (see field.txt); writes change them in memory only.
//
//   mono MercuryReader.exe FIELD_FILE [--port N] [--pty PATH] [-v]
//
// --port 0 picks a free port. The first line on stdout names the port once it is listening.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace MercuryReader
{
    internal static class Program
    {
        private static Reader Module;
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

            Module = new Reader(Tag.LoadField(fieldFile));
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            port = ((IPEndPoint)listener.LocalEndpoint).Port;

            if (ptyPath != null)
            {
                var pty = new Thread(() => PtyLoop(ptyPath)) { IsBackground = true };
                pty.Start();
            }

            Console.WriteLine("MercuryReader: {0} tag(s) from {1}, listening on 127.0.0.1:{2}{3}",
                Module.FieldCount, fieldFile, port, ptyPath == null ? "" : ", serial on " + ptyPath);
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
                        Serve(s, s);
                    }
                }) { IsBackground = true };
                t.Start();
            }
        }

        /// <summary>
        /// socat makes the pseudo-terminal (a symlink at PATH) and relays its bytes over its
        /// stdin/stdout. This program keeps the terminal's slave side open itself, so the host may
        /// open and close the port any number of times on the same terminal; when this program
        /// ends, socat sees end of file on its stdin and ends too.
        /// </summary>
        private static void PtyLoop(string path)
        {
            while (true)
            {
                var psi = new ProcessStartInfo("socat",
                    "PTY,link=" + path + ",raw,echo=0,wait-slave STDIO")
                {
                    UseShellExecute = false,
                    RedirectStandardInput = true,
                    RedirectStandardOutput = true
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
                FileStream slave = null;
                for (int i = 0; i < 100 && slave == null && !socat.HasExited; i++)
                {
                    try { slave = new FileStream(path, FileMode.Open, FileAccess.ReadWrite); }
                    catch (IOException) { Thread.Sleep(20); }
                }
                Serve(socat.StandardOutput.BaseStream, socat.StandardInput.BaseStream);
                socat.WaitForExit();
                socat.Dispose();
                if (slave != null) slave.Dispose();
            }
        }

        /// <summary>
        /// Collects bytes into frames (0xFF, length, command, data, CRC over length..data) and
        /// sends one reply for each frame whose CRC is right. Bytes before a 0xFF are dropped.
        /// </summary>
        private static void Serve(Stream input, Stream output)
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

                    byte[] reply = Module.Execute(frame[2], data);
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
