/*
 * Command codes for frequency and CW signal tests.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum cmdFCCTest : byte
    {
        SetOperatingFrequency = 0xC1,
        TransmitCWSignal = 0xC3
    }
}
