/*
 * Tag protocol identifiers 0 to 6, as a 16-bit value.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum ApplicationProtocol : ushort
    {
        None = 0,
        EPC0_EPC0Plus_Matrics = 1,
        EPC1 = 2,
        ISO18000_6B = 3,
        EPC0_Plus_Impinj = 4,
        GEN2 = 5,
        UCODE = 6
    }
}
