/*
 * Values 0 to 3 choose which antennas are used and in what order. Values 0x4 to 0x20 are single
 * bits that can be ORed onto them. Default and TagReadWithData are aliases of existing values.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum AntennaSelection : ushort
    {
        CONFIGURED_ANTENNA = 0x0,
        ANTENNA_1_THEN_2 = 0x1,
        ANTENNA_2_THEN_1 = 0x2,
        CONFIGURED_LIST = 0x3,
        READ_MULTIPLE_SEARCH_FLAGS_EMBEDDED_OP = 0x4,
        READ_MULTIPLE_SEARCH_FLAGS_TAG_STREAMING = 0x8,
        LARGE_TAG_POPULATION_SUPPORT = 0x10,
        READ_MULTIPLE_SEARCH_FLAGS_STATUS_REPORT_STREAMING = 0x20,
        Default = CONFIGURED_ANTENNA, TagReadWithData = READ_MULTIPLE_SEARCH_FLAGS_EMBEDDED_OP
    }
}
