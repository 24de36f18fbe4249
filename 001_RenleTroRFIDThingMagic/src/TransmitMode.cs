/*
 * Transmit mode byte: 0 for performance, 1 for low power.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum TransmitMode : byte
    {
        HighPerformanceMode = 0,
        LowPowerMode = 1
    }
}
