/*
 * Statistics selection bits; 0x04 is not used.
 */
using System;

namespace RenleTro.RFID.ThingMagic
{
    [Flags]
    public enum StatisticsFlag : byte
    {
        RFOnTime = 0x01,
        NoiseFloor = 0x02,
        NoiseFloorWithTxOn = 0x08
    }
}
