/*
 * Option byte values; SetAntennaPower and SetAntennaPowerSettling follow as 3 and 4.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum SetAntennaPortOptions : byte
    {
        SetTxRxAntennas = 0,
        SetMultiChannelSearch = 2,
        SetAntennaPower,
        SetAntennaPowerSettling
    }
}
