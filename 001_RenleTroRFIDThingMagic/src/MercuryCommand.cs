/*
 * Names the module's command bytes, each a compile-time constant cast from a member of one of four
 * enums: cmdBootLoader, cmdGetApplication, cmdApplicationTag and cmdSetApplication. The values are
 * const, so they are copied into the code that uses them, and code in another assembly keeps an
 * old value until it is rebuilt after an enum changes. A cast in a constant expression is checked
 * at compile time, so an enum member above 255 stops the build rather than wrapping around.
 */
namespace RenleTro.RFID.ThingMagic
{
    /// <summary>
    /// Command codes for the first byte after the length in a command frame. Constants rather than
    /// an enum, so they go straight into new MercuryCmdFrame(byte); the values are those of the
    /// cmd* enums. Set is the read-tag-multiple command.
    /// </summary>
    public static class MercuryCommand
    {
        // Boot loader
        public const byte ReadFlashSector = (byte)cmdBootLoader.ReadFlash;
        public const byte BootloaderVersion = (byte)cmdBootLoader.GetBootLoaderVersion;
        public const byte BootFirmware = (byte)cmdBootLoader.BootFirmware;
        /// <summary>
        /// SetUart is the boot loader's SetBaudRate command under another name.
        /// </summary>
        public const byte SetUart = (byte)cmdBootLoader.SetBaudRate;
        public const byte EraseFlashSector = (byte)cmdBootLoader.EraseFlashSector;
        public const byte VerifyImageCRC = (byte)cmdBootLoader.VerifyImageCRC;
        public const byte StartBootloader = (byte)cmdBootLoader.StartBootLoader;
        public const byte GetCurrentProgram = (byte)cmdBootLoader.GetCurrentProgram;
        public const byte WriteFlashSector = (byte)cmdBootLoader.WriteFlashSector;
        public const byte GetSectorSize = (byte)cmdBootLoader.GetSectorSize;
        public const byte ModifyFlashSector = (byte)cmdBootLoader.ModifyFlashSector;
        /// <summary>
        /// FWReportVersion is grouped with the boot loader commands, but its value comes from
        /// cmdGetApplication.GetHardwareVersion.
        /// </summary>
        public const byte FWReportVersion = (byte)cmdGetApplication.GetHardwareVersion;

        // Tag operations
        public const byte Read = (byte)cmdApplicationTag.ReadTagSingle;
        public const byte Set = (byte)cmdApplicationTag.ReadTagMultiple;
        public const byte WriteTagEPC = (byte)cmdApplicationTag.WriteTagEPC;
        public const byte WriteTagData = (byte)cmdApplicationTag.WriteTagData;
        public const byte LockTag = (byte)cmdApplicationTag.LockTag;
        public const byte KillTag = (byte)cmdApplicationTag.KillTag;
        public const byte ReadTagData = (byte)cmdApplicationTag.ReadTagData;
        public const byte GetTagBuffer = (byte)cmdApplicationTag.GetTagBuffer;
        public const byte ClearTagBuffer = (byte)cmdApplicationTag.ClearTagBuffer;

        // Getters
        public const byte GetAntennaPort = (byte)cmdGetApplication.GetAntennaConfiguration;
        /// <summary>
        /// The transmit power commands come in read and write pairs: GetTransmitPower and
        /// SetTransmitPower handle the read power, and the Write variants handle the write power.
        /// </summary>
        public const byte GetTransmitPower = (byte)cmdGetApplication.GetReadTxPower;
        public const byte GetTagProtocol = (byte)cmdGetApplication.GetCurrentTagProtocol;
        public const byte GetWriteTransmitPower = (byte)cmdGetApplication.GetWriteTxPower;
        /// <summary>
        /// GetFreqConfig and SetFreqConfig carry the frequency hop table commands.
        /// </summary>
        public const byte GetFreqConfig = (byte)cmdGetApplication.GetFrequencyHopTable;
        /// <summary>
        /// The GPIO pair is not symmetric: GetUserGPIO reads the user inputs, while SetUserGPIO
        /// writes the user outputs.
        /// </summary>
        public const byte GetUserGPIO = (byte)cmdGetApplication.GetUserGPIOInputs;
        public const byte GetRegion = (byte)cmdGetApplication.GetCurrentRegion;
        public const byte GetPowerMode = (byte)cmdGetApplication.GetPowerMode;
        public const byte GetUserMode = (byte)cmdGetApplication.GetUserMode;
        public const byte GetReaderConfiguration = (byte)cmdGetApplication.GetReaderConfiguration;
        public const byte GetProtocolConfiguration = (byte)cmdGetApplication.GetProtocolConfiguration;
        public const byte GetStatistics = (byte)cmdGetApplication.GetReaderStatistics;
        public const byte GetAvailableTagProtocols = (byte)cmdGetApplication.GetAvailableProtocols;
        public const byte GetAvailableRegions = (byte)cmdGetApplication.GetAvailableRegions;
        public const byte GetTemperature = (byte)cmdGetApplication.GetCurrentTemperature;

        // Setters
        public const byte SetAntennaPort = (byte)cmdSetApplication.SetAntennaPort;
        public const byte SetTransmitPower = (byte)cmdSetApplication.SetReadTxPower;
        /// <summary>
        /// SetTagProtocol and GetTagProtocol refer to the current tag protocol, unlike
        /// GetAvailableTagProtocols, which lists the protocols available.
        /// </summary>
        public const byte SetTagProtocol = (byte)cmdSetApplication.SetCurrentTagProtocol;
        public const byte SetWriteTransmitPower = (byte)cmdSetApplication.SetWriteTxPower;
        public const byte SetFreqConfig = (byte)cmdSetApplication.SetFrequencyHopTable;
        public const byte SetUserGPIO = (byte)cmdSetApplication.SetUserGPIOOutPuts;
        public const byte SetRegion = (byte)cmdSetApplication.SetCurrentRegion;
        public const byte SetPowerMode = (byte)cmdSetApplication.SetPowerMode;
        public const byte SetUserMode = (byte)cmdSetApplication.SetUserMode;
        public const byte SetReaderConfiguration = (byte)cmdSetApplication.SetReaderConfiguration;
        public const byte SetProtocolConfiguration = (byte)cmdSetApplication.SetProtocolConfiguration;
    }
}
