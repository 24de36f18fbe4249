/*
 * Setting command codes, counting up without a gap from 0x91 to 0x9B. Explicit values 0x96 and
 * 0x9B match the implicit sequence.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum cmdSetApplication : byte
    {
        SetAntennaPort = 0x91,    // 145
        SetReadTxPower,
        SetCurrentTagProtocol,
        SetWriteTxPower,
        SetFrequencyHopTable,
        SetUserGPIOOutPuts = 0x96, // 150
        SetCurrentRegion,
        SetPowerMode,
        SetUserMode,
        SetReaderConfiguration,
        SetProtocolConfiguration = 0x9B // 155
    }
}
