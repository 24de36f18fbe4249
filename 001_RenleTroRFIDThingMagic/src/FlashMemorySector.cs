/*
 * Flash sector numbers 1 to 4, as used in bootloader commands.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum FlashMemorySector : byte
    {
        BootLoader = 1,
        Application = 2,
        UserMemory = 3,
        HardwareInfo = 4
    }
}
