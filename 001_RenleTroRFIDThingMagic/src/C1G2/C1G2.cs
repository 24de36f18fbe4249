namespace RenleTro.RFID.ThingMagic.C1G2
{
    public enum Target : byte { A, B };
    /// <summary>
    /// AllTags is 0 and the others are 2 and 3, so 1 has no named member; a cast from a raw byte
    /// can still produce it.
    /// </summary>
    public enum SL : byte {  AllTags = 0, SLNOTSET=2, SLSET=3 };
    public enum Session : byte { S0, S1, S2, S3 };
    public enum TagEncoding : byte { FM0, M2, M4, M8 };
    public enum Tari : byte { TARI_25US, TARI_12_5US, TARI_6_25US };
    public enum Parameter : byte
    {
		Gen2Session = 0x00,
		Gen2Target = 0x01,
		Gen2MValue = 0x02,
		Gen2LinkFrequency = 0x10,
		Gen2Tari = 0x11,
		Gen2QValue = 0x12,
    }
    /// <summary>
    /// - NONE - clears all options (write to tag normally)
    /// - USE_BLOCKWRITE - uses block write instead of write 
    ///   word or words
    /// - BLOCKERASE_FIRST - erases tag memory before trying to
    ///   write if set
    /// </summary>
    [System.Flags]
    public enum WriteOptions : byte
    {
        /// <summary>
        /// Flags combine with bitwise OR; NONE is zero, so test each flag with HasFlag or a mask.
        /// </summary>
        NONE            = (0 << 0),
        USE_BLOCK_WRITE = (1 << 0),
        BLOCK_ERASE_FIRST  = (1 << 1)
    }
    public enum WriteResult : byte
    {
        /// <summary>
        /// Underlying byte values are fixed explicitly, so reordering members keeps the stored
        /// codes.
        /// </summary>
        OK = 0,
        NotVerified = 1,
        EraseError =  2,
        LockError =   3,
    }
}
