using System;
using System.Linq;
using NUnit.Framework;
using RenleTro.RFID.ThingMagic;

namespace RenleTro.RFID.ThingMagic.Tests
{
    /// <summary>Frame layout and CRC: FF | LEN | CMD | [STATUS] | DATA | CRC over LEN..DATA, big-endian.</summary>
    [TestFixture]
    public class MercuryFrameTests
    {
        private static byte[] Bytes(string hex)
        {
            return hex.Split(' ').Select(h => Convert.ToByte(h, 16)).ToArray();
        }

        [TestCase((byte)0x22, "00 00 01 F4", "FF 04 22 00 00 01 F4 2D B3")]
        [TestCase((byte)0x0C, "", "FF 00 0C 1D 03")]
        [TestCase((byte)0x10, "00 40", "FF 02 10 00 40 F0 D3")]
        [TestCase((byte)0x24, "00 FA 05 00 00 00 01 01 00 00 00 00 30 00 11 11 22 22 33 33 44 44 55 55 66 66",
            "FF 1A 24 00 FA 05 00 00 00 01 01 00 00 00 00 30 00 11 11 22 22 33 33 44 44 55 55 66 66 60 4F")]
        public void CommandFrameBytesAndCrc(byte cmd, string data, string wire)
        {
            byte[] payload = data.Length == 0 ? new byte[0] : Bytes(data);
            Assert.That(new MercuryCmdFrame(cmd, payload).GetFrameBytes(), Is.EqualTo(Bytes(wire)));
            byte[] w = Bytes(wire);
            Assert.That(MercuryFrame.CalcCRC(w, 1, w.Length - 3), Is.EqualTo(w[w.Length - 2] << 8 | w[w.Length - 1]));
        }

        [Test]
        public void ReplyFramesParseAndKeepTheRest()
        {
            Assert.That(new MercuryRspFrame(0x22, 0x0400).GetFrameBytes(), Is.EqualTo(Bytes("FF 00 22 04 00 84 E0")));

            // Noise before the header is skipped; a partial second frame stays in the buffer.
            byte[] buf = Bytes("13 37 FF 01 0C 00 00 12 63 43 FF 00 09 00");
            var rsp = MercuryRspFrame.TryCreate(MercuryFrame.Parse(ref buf));
            Assert.That(new object[] { rsp.Command, rsp.Status, rsp.Data }, Is.EqualTo(new object[] { (byte)0x0C, (ushort)0, new byte[] { 0x12 } }));
            Assert.That(buf, Is.EqualTo(Bytes("FF 00 09 00")));
            Assert.That(MercuryFrame.Parse(ref buf), Is.Null);

            buf = buf.Concat(Bytes("00 15 E9")).ToArray();
            rsp = MercuryRspFrame.TryCreate(MercuryFrame.Parse(ref buf));
            Assert.That(new object[] { rsp.Command, rsp.Status, rsp.DataLength, buf.Length }, Is.EqualTo(new object[] { (byte)0x09, (ushort)0, 0, 0 }));

            // Status is big-endian and the data length counts only data.
            buf = Bytes("FF 03 71 00 00 01 02 03 39 FF");
            rsp = new MercuryRspFrame(MercuryFrame.Parse(ref buf));
            Assert.That(rsp.Data, Is.EqualTo(new byte[] { 1, 2, 3 }));

            // A frame whose CRC does not match is dropped and the next frame in the buffer is read.
            buf = Bytes("FF 01 0C 00 00 12 63 44 FF 00 09 00 00 15 E9");
            rsp = new MercuryRspFrame(MercuryFrame.Parse(ref buf));
            Assert.That(new object[] { rsp.Command, buf.Length }, Is.EqualTo(new object[] { (byte)0x09, 0 }));
        }
    }
}
