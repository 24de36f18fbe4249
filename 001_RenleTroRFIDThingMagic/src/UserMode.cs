namespace RenleTro.RFID.ThingMagic
{
    /// <summary>
    /// User mode byte values, 0 to 3 in declaration order.
    /// </summary>
    public enum UserMode : byte
    {
        None = 0,
        Printer,
        Unsupported,
        Portal
    }
}
