/*
 * Parameter IDs: Session, Target and TagEncoding take 0 to 2; the rest take 16 to 19.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum Gen2ProtocolParameter : byte
    {
        Session = 0,
        Target,
        TagEncoding,

        LinkFrequency = 16,
        Tari,
        QAlgorithm,
        BAP
    }
}
