/*
 * Query command codes. After GetHardwareVersion, the implicit members run from 0x61 to 0x6C
 * (GetReaderStatistics); GetAvailableProtocols then restarts at 0x70, running to 0x72.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum cmdGetApplication : byte
    {
        GetHardwareVersion = 0x10,
        GetAntennaConfiguration = 0x61,
        GetReadTxPower,
        GetCurrentTagProtocol,
        GetWriteTxPower,
        GetFrequencyHopTable,
        GetUserGPIOInputs,
        GetCurrentRegion,
        GetPowerMode,
        GetUserMode,
        GetReaderConfiguration,
        GetProtocolConfiguration,
        GetReaderStatistics,
        GetAvailableProtocols = 0x70,
        GetAvailableRegions,
        GetCurrentTemperature
    }
}
