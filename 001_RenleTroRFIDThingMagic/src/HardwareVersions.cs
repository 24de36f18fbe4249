/*
 * Hardware version identifiers as 32-bit values, grouped by module family. A uint such as
 * ReaderInformation.HardwareVersion can be cast to this type. Values not listed here have no name.
 * M4e_HW_VERID_O_5W has all 32 bits set.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum HardwareVersions : uint
    {
        M4e_HW_VERID_O_5W = 0xFFFFFFFFU,
        M4e_HW_VERID_1_0W_NON_ROHS = 0x1010000U,
        M4e_HW_VERID_1_0W_ROHS_EXT = 0x3020000U,
        M4e_HW_VERID_1_0W_NON_ROHS_EXT = 0x3010000U,

        M5e_HW_VERID_1_0W = 0x1U,
        M5e_HW_VERID_1_0W_2 = 0x2U,
        M5e_HW_VERID_1_0W_3 = 0x3U,
        M5e_EU_HW_VERSION_M5E_EU_REV_1 = 0x2000001U,
        M5e_PRC_HW_VERSION = 0x2000004U,

        M5eC_HW_VERID_0_2W_COMPACT = 0x1000001U,
        M5eC_HW_VERID_3_2W_COMPACT = 0x1000003U,

        M6e = 0x18000000U,

        M6e_I_PRC = 0x19000002U,
        M6e_I_JIC = 0x19000003U,

        M6e_Micro = 0x20000001U,
        M6e_Micro_USB = 0x20000002U,
        M6e_Micro_USB_Pro = 0x20000003U,

        M6e_Nano = 0x30000002U
    }
}
