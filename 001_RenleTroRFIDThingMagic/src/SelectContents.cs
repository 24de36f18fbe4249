/*
 * Content kinds 0 to 5 for a select filter, in the low bits.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum SelectContents : byte
    {
        Disabled = 0x0,
        SelectOnEPC = 0x1,
        SelectOnTID = 0x2,
        SelectOnUser = 0x3,
        SelectOnEPCMemory = 0x4,
        AccessPassword = 0x5
    }
}
