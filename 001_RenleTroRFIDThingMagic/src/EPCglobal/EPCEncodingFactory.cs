using System;

namespace RenleTro.RFID.EPCglobal.TDS
{
    /// <summary>
    /// An EPC as it sits in the tag's EPC bank: the Gen2 protocol control word and the EPC words
    /// that follow it.
    /// </summary>
    public class EPCEncoding
    {
        public readonly ushort ProtocolControl;
        public readonly ushort[] Words;

        public EPCEncoding(ushort ProtocolControl, ushort[] Words)
        {
            this.ProtocolControl = ProtocolControl;
            this.Words = Words;
        }

        /// <summary>The EPC words as hex, most significant first, e.g. "300833B2DDD9014000001000".</summary>
        public override string ToString()
        {
            return String.Concat(Array.ConvertAll(Words, w => w.ToString("X4")));
        }
    }

    public static class EPCEncodingFactory
    {
        public static EPCEncoding Create(ushort ProtocolControl, ushort[] EPCWords)
        {
            return new EPCEncoding(ProtocolControl, (ushort[])EPCWords.Clone());
        }
    }
}
