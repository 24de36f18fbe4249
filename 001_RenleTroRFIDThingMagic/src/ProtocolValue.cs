/*
 * Byte-sized tag protocol IDs with the same numbers as ApplicationProtocol.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum ProtocolValue : byte
    {
        None = 0,
        EPC0_EPC0Plus_Matrics = 1,
        EPC1 = 2,
        ISO18000_6B = 3,
        EPC0_Plus_Impinj = 4,
        Gen2 = 5,
        UCODE = 6
    }
}
