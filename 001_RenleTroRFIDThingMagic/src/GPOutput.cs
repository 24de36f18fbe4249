/*
 * General-purpose output line numbers 1 and 2.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum GPOutput : byte
    {
        GPO_1 = 1,
        GPO_2 = 2
    }
}
