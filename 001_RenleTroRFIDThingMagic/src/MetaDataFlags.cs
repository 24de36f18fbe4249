/*
 * Bit flags, one per bit from 0x1 to 0x100, combined by OR into a 16-bit value.
 */
using System;

namespace RenleTro.RFID.ThingMagic
{
    [Flags]
    public enum MetaDataFlags : ushort
    {
        NONE = 0x0,
        ReadCount = 0x1,
        RSSI = 0x2,
        AntennaID = 0x4,
        Frequency = 0x8,
        TimeStamp = 0x10,
        PHASE = 0x20,
        PROTOCOL = 0x40,
        TagData = 0x80,
        GPIO = 0x100
    }
}
