/*
 * Describes a select filter as an option byte plus address, length and pattern, and turns it into
 * the bytes a command frame carries. The constructor packs the invert flag as 0x8 and the
 * extended-data flag as 0x20 into SelectOptions, so SelectOptions may hold values with no enum
 * name. For example, SelectOnTID inverted is 0x0A, and with extended data it is 0x2A.
 * GetDataForFrame reads the content kind back from the low three bits.
 */
using RenleTro.Utility;

namespace RenleTro.RFID.ThingMagic
{
    public class SelectFilter
    {
        public SelectContents SelectOptions;
        public bool SelectInvert;
        public bool SelectExtendedData;
        public uint SelectAddress;
        public ushort SelectDataLength;
        public byte[] SelectData;

        public SelectFilter(
            SelectContents Options,
            bool InvertFlag,
            bool ExtendedDataFlag,
            uint Address,
            ushort DataLen,
            byte[] Data)
        {
            SelectInvert = InvertFlag;
            SelectExtendedData = ExtendedDataFlag;
            SelectAddress = Address;
            SelectDataLength = DataLen;
            SelectData = ArrayEx.Clone(Data);

            byte OptionsVal = (byte)Options;
            if (SelectInvert) OptionsVal = checked((byte)(OptionsVal + 0x8));
            if (SelectExtendedData) OptionsVal = checked((byte)(OptionsVal + 0x20));
            SelectOptions = (SelectContents)OptionsVal;
        }

        public SelectFilter(
            SelectContents Options,
            bool InvertFlag,
            uint Address,
            byte DataLen,
            byte[] Data)
            : this(Options, InvertFlag, false, Address, DataLen, Data)
        {
        }

        public SelectFilter(
            SelectContents Options,
            uint Address,
            byte DataLen,
            byte[] Data)
            : this(Options, false, false, Address, DataLen, Data)
        {
        }

        public SelectFilter()
            : this(0, false, false, 0, 0, null)
        {
        }

        /// <summary>
        /// False when the option byte is 0 or exactly AccessPassword.
        /// </summary>
        public bool HasFrameData
        {
            get
            {
                return ((byte)SelectOptions != 0) && (SelectOptions != SelectContents.AccessPassword);
            }
        }

        /// <summary>
        /// For the TID, user and EPC-memory kinds it writes the address, then the length, then the
        /// pattern; SelectOnEPC skips the address. The length takes two bytes with extended data,
        /// otherwise one byte, and the checked cast throws above 255. Kinds 0 and 5, and the
        /// unnamed 6 and 7, yield an empty array.
        /// </summary>
        public byte[] GetDataForFrame()
        {
            ByteWriter Result = new ByteWriter();

            switch ((byte)SelectOptions & 0x7)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                    if (((byte)SelectOptions & 0x7) != (byte)SelectContents.SelectOnEPC) Result.Write(SelectAddress);
                    if (SelectExtendedData)
                    {
                        Result.Write(SelectDataLength);
                    }
                    else
                    {
                        Result.Write(checked((byte)SelectDataLength));
                    }
                    Result.Write(SelectData);
                    break;
                case 0:   // disabled
                    break;
                case 5:
                    break;
            }

            return Result.Data;
        }
    }
}
