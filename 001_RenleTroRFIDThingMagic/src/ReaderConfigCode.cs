/*
 * Reader configuration keys, listed out of numeric order with gaps such as 7 and 15 to 17. The
 * declaration order carries no meaning; each member's explicit value is what identifies the key.
 */
namespace RenleTro.RFID.ThingMagic
{
    public enum ReaderConfigCode : byte
    {
        Unique_By_Antenna = 0,
        Transmit_Power_Save = 1,
        Extended_EPC = 2,
        Antenna_Control_GPIO = 3,
        Safety_Antenna_Check = 4,
        Safety_Temperature_Check = 5,
        Record_Highest_RSSI = 6,
        Unique_By_Data = 8,
        RSSI_In_dBm = 9,
        Self_Jammer_Cancellation = 10,
        Product_Group_Id = 18,
        PRODUCT_ID = 19,
        Enable_Filtering = 12,
        Tag_Buffer_Entry_Timeout = 13,
        Unique_By_Protocol = 11,
        CURRENT_MESSAGE_TRANSPORT = 14,
        SEND_CRC = 27,
        CONFIGURATION_TRIGGER_READ_GPIO = 30
    }
}
