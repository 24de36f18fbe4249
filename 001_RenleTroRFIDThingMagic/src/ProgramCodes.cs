/*
 * The high nibble selects the module (0x1 M5e, 0x3 M6e, 0x4 Micro, 0x5 Nano); the low nibble is 1
 * for bootloader and 2 for application, e.g. 49 = 0x31.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum ProgramCodes : byte
    {
        Bootloader_M5e = 17,
        Application_M5e = 18,
        Bootloader_M6e = 49,
        Application_M6e = 50,
        Bootloader_M6eMicro = 0x41,
        Application_M6eMicro = 0x42,
        Bootloader_M6eNano = 0x51,
        Application_M6eNano = 0x52
    }
}
