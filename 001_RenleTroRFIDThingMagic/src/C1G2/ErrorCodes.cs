/*
 * Tag error codes; values not listed here have no name.
 */
namespace RenleTro.RFID.ThingMagic.C1G2
{
    public enum ErrorCodes : byte
    {
        Other,
        MemOverrun = 3,
        MemLocked,
        InsufficientPower = 11,
        NonSpecific = 15
    }
}
