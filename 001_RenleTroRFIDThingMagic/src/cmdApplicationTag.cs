/*
 * Command codes for tag operations, 0x21 to 0x2E. There are gaps at 0x27, 0x2B and 0x2C, and the
 * byte value goes into a frame's command field.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum cmdApplicationTag : byte
    {
        ReadTagSingle = 0x21,
        ReadTagMultiple = 0x22,
        WriteTagEPC = 0x23,
        WriteTagData = 0x24,
        LockTag = 0x25,
        KillTag = 0x26,
        ReadTagData = 0x28,
        GetTagBuffer = 0x29,
        ClearTagBuffer = 0x2A,
        Gen2TagSpecific = 0x2D,
        EraseBlockTagSpecific = 0x2E
    }
}
