using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using NUnit.Framework;
using RenleTro.RFID.ThingMagic;
using RenleTro.RFID.ThingMagic.C1G2;

namespace RenleTro.RFID.ThingMagic.Tests
{
    /// <summary>MercuryComm's public calls against the reader stand-in (stubs/MercuryReader) over TCP and a socat pseudo-terminal.</summary>
    [TestFixture]
    public class MercuryCommTests
    {
        private const string Epc1 = "300833B2DDD9014000001000", Epc2 = "300833B2DDD9014000002000";
        /// <summary>
        /// Each field line is an EPC followed by that tag's TID; the tests expect the tags back in
        /// this order.
        /// </summary>
        private const string Field = Epc1 + " E20034120000000000000001\n" + Epc2 + " E20034120000000000000002\n";

        /// <summary>One stand-in process with its own field file, ended on Dispose.</summary>
        private sealed class StandIn : IDisposable
        {
            public readonly Process Process;
            public readonly int Port;
            public readonly string Pty, FieldFile;

            public StandIn(string field, bool serial = false)
            {
                FieldFile = Path.GetTempFileName();
                File.WriteAllText(FieldFile, field);
                Pty = FieldFile + ".tty";
                string exe = Path.Combine(TestContext.CurrentContext.TestDirectory, "MercuryReader.exe");
                Process = Process.Start(new ProcessStartInfo("mono", string.Format("\"{0}\" \"{1}\" --port 0{2}", exe, FieldFile, serial ? " --pty " + Pty : ""))
                {
                    UseShellExecute = false, RedirectStandardOutput = true
                });
                string line = Process.StandardOutput.ReadLine();
                // The port is the text after the second colon, up to the first comma; for example,
                // "a:b:5000,c" gives 5000.
                Port = int.Parse(line.Split(':')[2].Split(',')[0]);
            }

            public MercuryComm Connect()
            {
                var mc = new MercuryComm();
                mc.ConnectEthernet("127.0.0.1", Port);
                Assert.That(mc.IsConnected, Is.True, "connect");
                return mc;
            }

            public void Dispose()
            {
                // Kill also ends a process stopped with SIGSTOP. WaitForExit makes sure the
                // process is gone before its field file is deleted.
                if (!Process.HasExited) Process.Kill();
                Process.WaitForExit();
                File.Delete(FieldFile);
            }
        }

        private static string Hex(ushort[] words)
        {
            // Each word becomes four upper-case hex digits, so { 0xE200, 0x3412 } gives
            // "E2003412".
            return string.Concat(words.Select(w => w.ToString("X4")));
        }

        private static byte[] Bytes(string hex)
        {
            // Takes two hex digits per byte, so an odd trailing digit is dropped.
            return Enumerable.Range(0, hex.Length / 2).Select(i => Convert.ToByte(hex.Substring(2 * i, 2), 16)).ToArray();
        }

        private static List<RFIDTag> Inventory(MercuryComm mc, MetaDataFlags flags)
        {
            byte count = 0;
            var tags = new List<RFIDTag>();
            Assert.That(mc.ClearTagBuffer(), Is.True);
            Assert.That(mc.ReadTagMultiple(100, ref count), Is.True);
            Assert.That(mc.GetTagsInBuffer(flags, ref tags), Is.True);
            // The count reported by the search must equal the number of tags fetched from the
            // buffer.
            Assert.That(tags.Count, Is.EqualTo(count));
            return tags;
        }

        [TestCase(false), TestCase(true)]
        public void ConnectReadsReaderVersion(bool serial)
        {
            using (var rdr = new StandIn(Field, serial))
            using (var mc = new MercuryComm())
            {
                if (serial)
                {
                    // Opening the pty directly first lets the test be ignored, rather than
                    // failing, where Mono cannot open it.
                    using (var port = new System.IO.Ports.SerialPort(rdr.Pty))
                        try { port.Open(); }
                        catch (IOException ex) { Assert.Ignore("Mono cannot open a pty here ({0}); tests/run.sh preloads tests/RenleTro.Tests/ptyshim.c", ex.Message); }
                    mc.Connect(rdr.Pty, 9600);
                }
                else mc.ConnectEthernet("127.0.0.1", rdr.Port);

                Assert.That(mc.IsConnected, Is.True);
                Assert.That(mc.BootLoaderVersion, Is.EqualTo("0A.00.00.02"));
                Assert.That(mc.HardwareVersion, Is.EqualTo("00000001"));
                Assert.That(mc.ApplicationFWDate, Is.EqualTo("2008-08-15"));
                Assert.That(mc.ApplicationFWVersion, Is.EqualTo("01.03.00.40"));
                Assert.That(mc.ReaderSerialNumber, Is.EqualTo("STANDIN-001"));
                // Region NA read at connect, so the power limits come from the reader (cdBm / 100).
                Assert.That(new[] { mc.MinTxPower_dBm, mc.MaxTxPower_dBm }, Is.EqualTo(new[] { 5.0, 30.0 }));
                Assert.That(mc.IsValidOperatingRegion(RegionCodes.EU), Is.True);
                Assert.That(mc.IsValidOperatingRegion(RegionCodes.JP), Is.False);
                mc.Disconnect();
            }
        }

        // A search longer than the host's default 2500 ms wait still gets its reply.
        [TestCase((ushort)200), TestCase((ushort)3000)]
        public void ReadsTagsWithTidFromFieldOfTwo(ushort timeout)
        {
            using (var rdr = new StandIn(Field))
            using (var mc = rdr.Connect())
            {
                byte count = 0;
                var tags = new List<RFIDTag>();
                Assert.That(mc.ClearTagBuffer(), Is.True);
                // Reads 6 words of TID (96 bits), which matches TagDataLength checked below and
                // the 24 hex digits per tag.
                Assert.That(mc.ReadTagMultipleWithData(AntennaSelection.Default, MemoryBank.TID, 0, 6, timeout, ref count), Is.True);
                Assert.That(count, Is.EqualTo(2));
                Assert.That(mc.GetTagsInBuffer(MetaDataFlags.PROTOCOL | MetaDataFlags.TagData, ref tags), Is.True);

                Assert.That(tags.Select(t => t.EPCData.ToString()), Is.EqualTo(new[] { Epc1, Epc2 }));
                Assert.That(tags.Select(t => Hex(t.TagData)), Is.EqualTo(new[] { "E20034120000000000000001", "E20034120000000000000002" }));
                Assert.That(tags.Select(t => t.EPCData.ProtocolControl), Is.All.EqualTo(0x3000));
                Assert.That(tags.Select(t => t.ProtocolID), Is.All.EqualTo(5));
                Assert.That(tags[0].TagDataLength, Is.EqualTo(96));
            }
        }

        [TestCase(false), TestCase(true)]
        public void WritesTagEpcAndReadsItBack(bool invert)
        {
            using (var rdr = new StandIn(Field))
            using (var mc = rdr.Connect())
            {
                Assert.That(Inventory(mc, MetaDataFlags.NONE).Count, Is.EqualTo(2));

                // Select the second tag by its EPC, or as the one whose EPC is not the first's; write PC
                // and a new EPC from word 1 of the EPC bank.
                var filter = new SelectFilter(SelectContents.SelectOnEPC, invert, 0, 96, Bytes(invert ? Epc1 : Epc2));
                // The first word 0x3000 is written as PC; the six words after it become the new
                // EPC, read back as 111122223333444455556666.
                var data = new ushort[] { 0x3000, 0x1111, 0x2222, 0x3333, 0x4444, 0x5555, 0x6666 };
                Assert.That(mc.C1G2WriteMemoryBank(1, MemoryBank.EPC, 0, filter, data, 250), Is.True);

                Assert.That(Inventory(mc, MetaDataFlags.ReadCount).Select(t => t.EPCData.ToString()),
                    Is.EqualTo(new[] { Epc1, "111122223333444455556666" }));
            }
        }

        [Test]
        public void NoTagsIsSuccessAndSilenceMarksLinkDown()
        {
            using (var rdr = new StandIn("# no tags\n"))
            using (var mc = rdr.Connect())
            {
                // Starting at 9 shows that the calls below set the count to 0.
                byte count = 9;
                Assert.That(Inventory(mc, MetaDataFlags.NONE), Is.Empty);
                // Inside Inventory, the first search of an empty field leaves status 0. Repeating
                // the search directly then reports FAULT_NO_TAGS_FOUND, yet still returns true.
                Assert.That(mc.LastStatusCode, Is.EqualTo(0));
                Assert.That(mc.ReadTagMultiple(100, ref count), Is.True);
                Assert.That(count, Is.EqualTo(0));
                Assert.That(mc.LastStatusCode, Is.EqualTo((ushort)StatusCode.FAULT_NO_TAGS_FOUND));
                Assert.That(mc.ReadTagMultipleWithData(AntennaSelection.Default, MemoryBank.TID, 0, 6, 100, ref count), Is.True);
                Assert.That(count, Is.EqualTo(0));

                // The reader stops answering (process suspended): the command times out and the link counts as down.
                byte temperature = 0;
                Process.Start(new ProcessStartInfo("kill", "-STOP " + rdr.Process.Id) { UseShellExecute = false }).WaitForExit();
                Assert.That(mc.GetCurrentTemperature(ref temperature), Is.False);
                Assert.That(mc.IsConnected, Is.False);
                Assert.That(mc.LastStatusCode, Is.EqualTo(0xFFFF));
            }
        }
    }
}
