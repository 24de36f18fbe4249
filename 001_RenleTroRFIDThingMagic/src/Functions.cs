namespace RenleTro.RFID
{
    public static class Functions
    {
        /// <summary>
        /// Builds a Gen2 protocol control word: EPC length in words in bits 15..11, the UMI flag in
        /// bit 10 and the XPC indicator in bit 9; 6 words and no flags give 0x3000.
        /// </summary>
        public static ushort EncodeProtocolControl(int EPCWordCount, bool UMI, int XPC)
        {
            return (ushort)(((EPCWordCount & 0x1F) << 11) | (UMI ? 0x0400 : 0) | (XPC != 0 ? 0x0200 : 0));
        }
    }
}
