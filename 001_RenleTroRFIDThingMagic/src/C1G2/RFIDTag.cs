using RenleTro.RFID.EPCglobal.TDS;

namespace RenleTro.RFID.ThingMagic.C1G2
{
    /// <summary>
    /// One Gen2 tag as read from the module: the metadata fields asked for with the read, the
    /// optional tag data read along with it, and the EPC with its CRC.
    /// </summary>
    public class RFIDTag
    {
        public byte ReadCount;
        public sbyte RSSI;
        public uint Frequency;      // kHz, 24 bits on the wire
        public uint TimeStamp;
        public ushort Phase;
        public byte ProtocolID;
        /// <summary>Length of TagData in bits, so 96 gives 6 words.</summary>
        public ushort TagDataLength;
        public ushort[] TagData;
        public EPCEncoding EPCData;
        public ushort EPCCRC;

        /// <summary>Antenna pair the tag was read on.</summary>
        public LogicalAntenna Antenna { get; private set; }

        /// <summary>
        /// Takes the module's antenna byte: transmit port in the high nibble, receive port in the
        /// low nibble, so 0x12 is Tx 1, Rx 2.
        /// </summary>
        public void SetLogicalAntenna(byte AntennaByte)
        {
            Antenna = new LogicalAntenna((byte)(AntennaByte >> 4), (byte)(AntennaByte & 0x0F));
        }
    }
}
