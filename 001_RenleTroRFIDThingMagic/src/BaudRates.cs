/*
 * Serial speeds whose numeric value is the baud rate itself; the upper-case names are aliases.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum BaudRates : int
    {
        Baud_9600 = 9600,
        Baud_19200 = 19200,
        Baud_38400 = 38400,
        Baud_57600 = 57600,
        Baud_115200 = 115200,
        Baud_230400 = 230400,
        Baud_460800 = 460800,
        BAUD_9600 = Baud_9600, BAUD_230400 = Baud_230400
    }
}
