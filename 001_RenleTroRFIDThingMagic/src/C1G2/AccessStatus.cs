/*
 * Byte enums for Gen2 tag work: the result of a tag access, the backscatter link frequency choice,
 * and the four tag memory banks.
 */
namespace RenleTro.RFID.ThingMagic.C1G2
{
    public enum AccessStatus : byte
    {
        OK,
        TagLost,
        ResponseCRCError,
        TagError
    }

    public enum LinkFrequency : byte
    {
        LINK40KHZ = 0,
        LINK250KHZ = 1,
        LINK400KHZ = 2,
        LINK640KHZ = 3
    }

    public enum MemoryBank : byte
    {
        RESERVED = 0x0,
        EPC = 0x1,
        TID = 0x2,
        USER = 0x3
    }
}
