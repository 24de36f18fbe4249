/*
 * Physical antenna port numbers, 1 through 8, stored as a byte.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum Antennas : byte
    {
        Antenna1 = 1,
        Antenna2 = 2,
        Antenna3 = 3,
        Antenna4 = 4,
        Antenna5 = 5,
        Antenna6 = 6,
        Antenna7 = 7,
        Antenna8 = 8
    }
}
