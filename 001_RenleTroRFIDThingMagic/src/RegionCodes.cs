namespace RenleTro.RFID.ThingMagic
{
    /// <summary>
    /// Region identifiers sent to the reader; the comments give the band for each. Open (255) has
    /// no band limit. Values 0x1 to 0x1E are contiguous.
    /// </summary>
    public enum RegionCodes : byte
    {
        UNSPEC = 0x0,
        NA = 0x1,    // 902-928 MHz
        EU = 0x2,    // 865-867 MHz
        KR = 0x3,    // 920-923 MHz
        IN = 0x4,    // 865-867 MHz
        JP = 0x5,    // 916-921 MHz
        PRC = 0x6,   // 920-925 MHz
        EU2 = 0x7,   // 918-926 MHz
        EU3 = 0x8,   // 917-920 MHz
        KR2 = 0x9,   // 917-920 MHz
        PRC2 = 0xA,  // 840-845 MHz
        AU = 0xB,    // 920-926 MHz
        NZ = 0xC,    // 921-928 MHz
        NA2 = 0xD,   // 903-927 MHz
        NA3 = 0xE,   // 902-904 MHz
        IS = 0xF,    // 865-868 MHz
        MY = 0x10,   // 919-923
        ID = 0x11,   // 923-925 MHz
        PH = 0x12,   // 918-921 MHz
        TW = 0x13,   // 922-928 MHz
        MO = 0x14,   // 922-926 MHz
        RU = 0x15,   // 867-869 MHz
        SG = 0x16,   // 920-925 MHz
        JP2 = 0x17,  // 916.9-920.8 MHz
        JP3 = 0x18,  // 920.8-924.4 MHz
        VN = 0x19,   // 918-923 MHz
        TH = 0x1A,   // 920-925 MHz
        AR = 0x1B,   // 916-928 MHz
        HK = 0x1C,   // 920-925 MHz
        BD = 0x1D,   // 920-923 MHz
        EU4 = 0x1E,  // 866-869 MHz

        Open = 255 // none
    }
}
