/*
 * Power saving levels 0 to 3, from full power upward.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum PowerMode : byte
    {
        FullPower = 0,
        MinimalSavingMode = 1,
        MediumSavingMode = 2,
        MaximumSavingMode = 3
    }
}
