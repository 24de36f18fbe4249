/*
 * Bootloader command codes. Implicit members follow the previous value, giving 2 to 4, 6 to 9 and
 * 0xC to 0xF.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum cmdBootLoader : byte
    {
        ReadFlash = 0x2,
        GetBootLoaderVersion,
        BootFirmware,
        SetBaudRate = 0x6,
        EraseFlashSector,
        VerifyImageCRC,
        StartBootLoader,
        GetCurrentProgram = 0xC,
        WriteFlashSector,
        GetSectorSize,
        ModifyFlashSector
    }
}
