using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO.Ports;
using RenleTro.Utility;
using RenleTro.RFID.EPCglobal.TDS;
using RenleTro.Logger;
using RenleTro.RFID.ThingMagic.C1G2;

namespace RenleTro.RFID.ThingMagic
{
    public class MercuryComm : IDisposable
    {
        /// <summary>
        /// Default wait for a response in milliseconds; longer operations pass their own value.
        /// </summary>
        private const int CMD_RESPONSE_TIME_OUT = 2500;
        public const uint FTDIUSB_PID = 67348009U;

        #region private members
        /// Mercury protocol object
        protected MercuryProtocol mMe;

        /// <summary> Serial Port Information </summary>
        protected string mPortName;
        protected int mBaudRate;
        protected Parity mParity;
        protected StopBits mStopBits;
        protected int mDataBits;
        protected Handshake mHandShake;

        /// <summary> Program Code of Current Firmware </summary>
        protected ProgramCodes mCurrentRunningProgram;

        /// <summary> Mercury Address </summary>
        protected byte mAddress;

        /// <summary> Interface Connected </summary>
        protected bool mConnectionStatus;

        /// <summary> Reader Information Structure </summary>
        protected ReaderInformation mReaderInformation;

        /// <summary> Serial Number if Supported </summary>
        protected string mReaderSerialNumber;

        /// <summary> Available Regions </summary>
        protected List<RegionCodes> mAvailableRegions;

        /// <summary> Current Region cached if supported</summary>
        protected RegionCodes mCurrentRegion;

        /// <summary> Max TX Power in cdBm </summary>
        protected short mMaxTxPower_cdBm;

        /// <summary> Min TX Power in cdBm </summary>
        protected short mMinTxPower_cdBm;

        /// <summary> Last Status </summary>
        protected StatusCode mLastStatus;
        protected byte mLastErrorCode;
        #endregion

        #region public properties

		/// <summary>Reader Software Serial Number String, if available</summary>
		/// <value>Application Software Serial Number string</value>
		public string ReaderSerialNumber
		{
			get
			{
				return mReaderSerialNumber;
			}
		}
		
		/// <summary>Reader Information Structure</summary>
		/// <value>Reader info structure</value>
		public ReaderInformation ReaderInfo
		{
			get
			{
				return mReaderInformation;
			}
		}
		
		/// <summary>Boot Loader Firmware Version</summary>
		public string BootLoaderVersion
		{
			get
			{
				return mReaderInformation == null ? "" : mReaderInformation.BootloaderVersion;
			}
		}
		
		/// <summary>Hardware Version of Reader</summary>
		public string HardwareVersion
		{
			get
			{
				return mReaderInformation == null ? "" : mReaderInformation.HardwareVersion.ToString("X8");
			}
		}
		
		/// <summary>Date for Application Firmware</summary>
		public string ApplicationFWDate
		{
			get
			{
				return mReaderInformation == null ? "" : mReaderInformation.ApplicationFWDate.ToString("yyyy-MM-dd");
			}
		}
		
		/// <summary>Version Number for Applicatin Firmware</summary>
		public string ApplicationFWVersion
		{
			get
			{
				return mReaderInformation == null ? "" : mReaderInformation.ApplicationFWVersionString;
			}
		}
		
		/// <summary>Starinng String of Supported Protocols</summary>
		public string SupportedProtocols
		{
			get
			{
				return mReaderInformation == null ? "" : mReaderInformation.SupportedProtocols.ToString("X8");
			}
		}

		/// <summary>The Minimum TX Power in dBm</summary>
		/// <value>Tx Power in dBm</value>
		public double MinTxPower_dBm
		{
			get
			{
                // Only the UNSPEC region falls back to the built-in table; any other region uses
                // the limit cached from the reader, divided by 100 to turn cdBm into dBm (500
                // gives 5.0).
                switch (mCurrentRegion)
                {
                    case RegionCodes.UNSPEC:
                        if (mReaderInformation == null)
                        {
                            return 5.0;
                        }
                        else
                        {
                            // Hardware versions not listed fall through to 10.0 dBm.
                            switch (mReaderInformation.HardwareVersion)
                            {
                                case 0x00000001:
                                case 0x00000002:
                                case 0x00000003:
                                case 0x03020100:
                                    return 5.0;

                                case 0x01000001:
                                case 0x01000003:
                                    return 10.0;

                                case 0x18000000:
                                case 0x20000001:
                                    return 5.0;

                                case 0x30000002:
                                    return 0.0;
                            }
                            return 10.0;
                        }
                    default:
                        // A cached value of 0 after a failed power read yields 0.0 dBm here, not
                        // the table value.
                        return mMinTxPower_cdBm / 100.0;
                }
			}
		}
		
		/// <summary>The Maximum TX Power in dBm</summary>
		/// <value>Tx Power in dBm</value>
		public double MaxTxPower_dBm
		{
			get
			{
                // Same split as the minimum: a table per hardware version for UNSPEC, otherwise
                // the cached limit, with 2700 cdBm giving 27.0 dBm.
                switch (mCurrentRegion)
                {
                    case RegionCodes.UNSPEC:
                        if (mReaderInformation == null)
                        {
                            return 30.0;
                        }
                        else
                        {
                            switch (mReaderInformation.HardwareVersion)
                            {
                                case 0x00000001:
                                case 0x00000002:
                                case 0x00000003:
                                case 0x03020100:
                                    return 30.0;

                                case 0x01000003:
                                    return 23.0;

                                case 0x18000000:
                                case 0x20000001:
                                    return 30.0;

                                case 0x30000002:
                                    return 27.0;
                            }
                            // Hardware versions not listed fall through to 23.0 dBm.
                            return 23.0;
                        }
                    default:
                        return mMaxTxPower_cdBm / 100.0;
                }
			}
		}

        public bool IsValidOperatingRegion(RegionCodes OpReg)
        {
            if (mReaderInformation == null)
            {
                return false;
            }
            else
            {
                // Returns false until the boot information has been read, even if the region list
                // is already filled.
                return mAvailableRegions.Contains(OpReg);
            }
        }

        /// <summary>
        /// On success OpReg holds either the caller's region, if the reader lists it, or the first
        /// listed region. An empty region list makes the index throw ArgumentOutOfRangeException.
        /// </summary>
        public bool GetValidRegion(ref RegionCodes OpReg)
        {
            if (mReaderInformation == null)
            {
                return false;
            }
            else
            {
                if (!IsValidOperatingRegion(OpReg))
                {
                    OpReg = mAvailableRegions[0];
                }

                return true;
            }
        }

        /// <summary>Last Command Status</summary>
        /// <value>Integer number of the response code byte cast as unsigned 16-bit</value>
        public UInt16 LastStatusCode
        {
            get
            {
                // The status enum is cast straight to its 16-bit value; before any response this
                // is UnknownError.
                return (UInt16)mLastStatus;
            }
        }
		
		/// <summary>String of Last Command</summary>
		/// <value>String corresponding with the last Command Status</value>
		public string LastStatusMessage
		{
			get
			{
				return mLastStatus.ToString();
			}
		}

        /// <summary>Serial Port Name (COMxx on Windows type systems)</summary>
        /// <value>String Name of serial port</value>
        /// <remarks>Sets the serial port to use for communications</remarks>
        public string PortName
        {
            get
            {
                return mPortName;
            }
            set
            {
                mPortName = value;
            }
        }
    
        /// <summary>Connection Baud Rate</summary>
        /// <value>Ineger Baud Rate</value>
        public int BaudRate
        {
    
            get
            {
                return mBaudRate;
            }
            set
            {
                mBaudRate = value;
            }
        }
    
        /// <summary>Serial Port Parity</summary>
        /// <value>Usual Parity Setting</value>
        public Parity Parity
        {
    
            get
            {
                return mParity;
            }
            set
            {
                mParity = value;
            }
        }
    
        /// <summary>Serial Port Data Bits</summary>
        /// <value>Normally 8</value>
        public int DataBits
        {
            get
            {
                return mDataBits;
            }
            set
            {
                mDataBits = value;
            }
        }
        /// <summary>Serial Port Stop Bits</summary>
        /// <value>Normally 1</value>
        public StopBits StopBits
        {
            get
            {
                return mStopBits;
            }
            set
            {
                mStopBits = value;
            }
        }
		
		/// <summary>Status of Communications connection</summary>
		/// <value>True if Connected, False if Not</value>
		public bool IsConnected
		{
			get
			{
				// All three must hold: a protocol object exists, its link is open, and the last
				// exchange got a frame. RxRsp and TxCmd update mConnectionStatus, so one timed-out
				// command makes this false even if the port is still open.
				return (this.mMe != null && this.mMe.IsConnected && this.mConnectionStatus);
			}
		}
        #endregion

        #region Constructor/Destructors

        /// <summary> Constructor </summary>
        public MercuryComm()
        {
            // Defaults are 9600 baud, 8 data bits, no parity, one stop bit and no handshaking,
            // with region UNSPEC so the power properties use the hardware table until a region is
            // read.
            mMe = new MercuryProtocol();
            // Assumed until GetCurrentProgram reports otherwise; CheckConnectionStatus overwrites
            // it on the first answered command.
            mCurrentRunningProgram = ProgramCodes.Bootloader_M5e;
            mConnectionStatus = false;
            mCurrentRegion = RegionCodes.UNSPEC;

            mBaudRate = (int)BaudRates.BAUD_9600;
            mParity = Parity.None;
            mDataBits = 8;
            mStopBits = StopBits.One;
            mHandShake = Handshake.None;
        }

        /// <summary>Configure Communications</summary>
        /// <param name="BaudRate">[in] Communications Baud Rate</param>
        /// <param name="Parity">[in] Serial Port Parity </param>
        /// <param name="DataBits">[in] Serial Port Data Bits</param>
        /// <param name="StopBits">[in] Serial Port Stop Bits</param>
        /// <param name="HandShaking">[in] Handshaking setting</param>
        public void Config(int BaudRate,
                            Parity Parity,
                            int DataBits,
                            StopBits StopBits,
                            Handshake HandShaking)
        {
            this.mBaudRate = BaudRate;
            this.mParity = Parity;
            this.mDataBits = DataBits;
            this.mStopBits = StopBits;
            this.mHandShake = HandShaking;
        }
        #endregion

        #region Object Control
        /// <summary> Check and configure connection staus</summary>
        private bool CheckConnectionStatus()
        {
            if (this.mMe.IsConnected)
            {
                // A short pause lets the freshly opened link settle before the first command.
                // GetCurrentProgram doubles as the liveness probe: no valid answer means the port
                // is closed again.
                System.Threading.Thread.Sleep(100);

                // Now, see if the Reader is actually responding
                this.mConnectionStatus = GetCurrentProgram(ref this.mCurrentRunningProgram);
                if (this.mConnectionStatus)
                {
                    // Get Boot up information, needed to determine hardware type
                    bool bChangedBaud = false;
                    // Boot information is only answered by the boot loader, so a module running
                    // the application is switched there first. The order matters: baud limit,
                    // enter boot loader, read version, boot the application, restore baud, then
                    // read the cached settings that need the application running.
                    if (this.mCurrentRunningProgram == ProgramCodes.Application_M5e)
                    {
                        // Limit the baud rate to 230400 while in the boot loader
                        if (this.mBaudRate > (int)BaudRates.BAUD_230400)
                        {
                            bChangedBaud = true;
                            SetBaudRate((int)BaudRates.BAUD_230400);
                        }
                        this.StartBootloader();
                    }
                    this.GetBootLoaderVersion();

                    // Return to the Application
                    this.BootFirmware();

                    // Restore back the selected baud rate if needed
                    if (bChangedBaud)
                    {
                        // SetBaudRate changes the module first and the host port only if the
                        // module acknowledges, so both sides stay on the same rate or the old one.
                        SetBaudRate(this.mBaudRate);
                    }

                    // Get Cached Settings
                    this.GetAvailableRegions(ref this.mAvailableRegions);
                    this.GetCurrentRegion(ref this.mCurrentRegion);
                    short txl = 0;
                    // Only the maximum and minimum are cached; the current power goes into a
                    // discarded local.
                    this.GetReadTxPower(ref txl, ref this.mMaxTxPower_cdBm, ref this.mMinTxPower_cdBm);
                    this.GetSerialNumber(ref this.mReaderSerialNumber);
                }
                else
                {
                    // Disconnect the Port
                    this.mMe.Disconnect();
                }
            }
            else
            {
                this.mConnectionStatus = false;
            }
            return this.mConnectionStatus;
        }
		
		/// <summary>Establish a connection to the Reader</summary>
		/// <param name="ByteStreamObject">ByteStreamIO Object</param>
		/// <remarks>
		/// A Socket may be passed into the function, and it will be streamed to the Reader
		/// </remarks>
		public void Connect(Communications.ByteStreamIO ByteStreamObject)
		{
			// The baud rate is taken from the stream object so later baud limiting and restoring
			// in CheckConnectionStatus work from the stream's rate.
			this.mBaudRate = ByteStreamObject.BaudRate;
			this.mMe.Connect(ByteStreamObject);
			this.CheckConnectionStatus();
		}
		
		/// <summary>Establish a TCP connection to the Reader via Ethernet</summary>
		/// <param name="IPAddress">[in] String version of the IPAddress (eg "203.0.113.10")</param>
		/// <param name="Port">[in] Inteeger port number to use, must be > 0 and &lt; 65536</param>
		public void ConnectEthernet(string IPAddress, int Port)
		{
			this.mMe.ConnectEthernet(IPAddress, Port);
			this.CheckConnectionStatus();
		}

        /// <summary>Establish Communications with Reader using previously set up communications</summary>
        public void Connect()
        {
            if (this.IsConnected)
            {
                // Connecting twice is rejected so an open link is not replaced while commands may
                // be using it.
                throw new InvalidOperationException("The Reader is already Connected");
            }
            // Parity, data bits and stop bits are always sent as None, 8 and One here, whatever
            // Config stored; only the port name and baud rate come from the fields.
            this.mMe.ConnectSerial(this.mPortName, this.mBaudRate, Parity.None, 8, StopBits.One);
            CheckConnectionStatus();
        }
    
        /// <summary>Establish Communications to reader on specified port</summary>
        /// <param name="PortName">Name of the serial port on the PC</param>
        public void Connect(string PortName)
        {
            this.mPortName = PortName;
            Connect();
        }
    
        /// <summary>Establish Communications to reader on specified port at given baud rate</summary>
        /// <param name="PortName">Serial Port Name</param>
        /// <param name="BaudRate">[in] Communications Baud Rate</param>
        public void Connect(string PortName, int BaudRate)
        {
            this.mPortName = PortName;
            this.mBaudRate = BaudRate;
            Connect();
        }

        /// <summary>Full API to open connection to reader</summary>
        /// <param name="PortName">Serial Port Name</param>
        /// <param name="BaudRate">[in] Communications Baud Rate</param>
        /// <param name="Parity">[in] Serial Port Parity </param>
        /// <param name="DataBits">[in] Serial Port Data Bits</param>
        /// <param name="StopBits">[in] Serial Port Stop Bits</param>
        /// <param name="HandShaking">[in] Handshaking setting</param>
        public void Connect(string PortName,
                            int BaudRate,
                            Parity Parity,
                            int DataBits,
                            StopBits StopBits,
                            Handshake HandShaking)
        {
            this.Config(BaudRate, Parity, DataBits, StopBits, HandShaking);
            this.Connect(PortName);
        }
    
        /// <summary>Disconnect from Reader</summary>
        public void Disconnect()
        {
            // Exceptions from closing or disposing are swallowed so Disconnect can be called on a
            // link that is already down.
            try
            {
                mMe.Disconnect();
                mMe.Dispose();
            }
            catch(Exception)
            {
            }
        }
   #endregion
    
        #region Operations

        /// <summary>Read Flash Sector</summary>
        /// <param name="Sector">[in] Sector to read, see <see cref="FlashMemorySector" /></param>
        /// <param name="StartAddress">[in] Starting Address</param>
        /// <param name="NumWords">[in] Number of 16-bit WORDs to read</param>
        /// <param name="Data">[out] Data read if successful</param>
        public bool ReadFlash(FlashMemorySector Sector, UInt32 StartAddress, byte NumWords, ref UInt16[] Data)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.ReadFlashSector);
            MercuryRspFrame Rsp = null;
    
            // The writer is built with false here and with no argument in the tag write, kill and
            // lock commands; the fields are written in the order the command frame expects,
            // address first, then sector and word count.
            var TxBuf = new ByteWriter(false);
            TxBuf.Write(StartAddress);
            TxBuf.Write((byte)Sector);
            TxBuf.Write(NumWords);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp, CMD_RESPONSE_TIME_OUT))
            {
                // The reply must hold exactly two bytes per requested word; otherwise Data is
                // untouched and false is returned even when the status was zero.
                if(Rsp.Data != null && Rsp.Data.Length == (NumWords * 2))
                {
                    var rxBuf = new ByteReader(Rsp.Data);
                    Data = rxBuf.ReadUInt16Array(NumWords);
                    bRes = true;
                }
            }
    
            return bRes;
        }
    
        /// <summary> Get Boot Loader Version information</summary>
        public bool GetBootLoaderVersion()
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.BootloaderVersion);
            MercuryRspFrame Rsp = null;
    
            // The version and program queries use 500 ms instead of the 2500 ms default so a
            // silent port is detected quickly during connection.
            if(TxCmdRxRsp(Cmd, ref Rsp, 500))
            {
                // Exactly 20 bytes means five 32-bit words in fixed order: bootloader version,
                // hardware version, firmware date, firmware version and protocol bitmap. Any other
                // length leaves mReaderInformation as it was.
                if(Rsp.Data != null && Rsp.Data.Length == 20)
                {
                    var buf = new ByteReader(Rsp.Data);
                    // A new ReaderInformation replaces the old one only after the length check, so
                    // the hardware-dependent power limits never see a half-filled object.
                    this.mReaderInformation = new ReaderInformation();
                    this.mReaderInformation.BootloaderVersion = buf.ReadUInt32().ToString("X8").Insert(6, ".").Insert(4, ".").Insert(2, ".");
                    this.mReaderInformation.HardwareVersion = buf.ReadUInt32();
                    // The date word is formatted as eight hex digits and read as yyyyMMdd, so the
                    // firmware must store the date as decimal digits in each nibble; inserting at
                    // 6 then 4 gives yyyy-MM-dd before parsing, and DateTime.Parse throws on any
                    // other digit pattern.
                    this.mReaderInformation.ApplicationFWDate = DateTime.Parse(buf.ReadUInt32().ToString("X8").Insert(6, "-").Insert(4, "-"));
                    this.mReaderInformation.ApplicationFWVersion = buf.ReadUInt32();
                    this.mReaderInformation.SupportedProtocols = buf.ReadUInt32();
    
                    bRes = true;
                }
            }
    
            return bRes;
        }
    
        /// <summary>Reboot the Module, execute new application if availble</summary>
        public bool BootFirmware()
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.BootFirmware);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }
    
        /// <summary>Set Baud Rate</summary>
        /// <param name="BaudRate">[in] New Baud Rate, see <see cref="BaudRates" /> for valid values</param>
        public bool SetBaudRate(int BaudRate)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetUart);
            MercuryRspFrame Rsp = null;
    
            // Only values defined in BaudRates are accepted, so a rate the module cannot take
            // throws before anything is sent.
            if(!Enum.IsDefined(typeof(BaudRates), BaudRate))
            {
                throw new ArgumentException("Invalid Baud Rate", "BaudRate");
            }
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write(BaudRate);
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp, CMD_RESPONSE_TIME_OUT))
            {
                bRes = Rsp.Status == 0;
                if(bRes)
                {
                    // The host port switches only after the module acknowledges at the old rate.
                    this.mMe.SetBaudRate(BaudRate);
                }
            }
    
            return bRes;
        }
    
        /// <summary>Verify Checksum of Application firmware image</summary>
        /// <remarks>Must be in boot loader mode to execute properly</remarks>
        public bool VerifyImageCRC()
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.VerifyImageCRC);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }
    
        /// <summary>Force module into boot loader mode</summary>
        public bool StartBootloader()
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.StartBootloader);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }
    
        /// <summary>Get Current Running Program</summary>
        /// <param name="ProgCode">[in, out] Program code</param> 
        public bool GetCurrentProgram(ref ProgramCodes ProgCode)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetCurrentProgram);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp, 500))
            {
                // A one-byte reply is the program code; success still depends only on the status,
                // so ProgCode may stay unchanged on a true return.
                if(Rsp != null && Rsp.Data.Length == 1)
                {
                    ProgCode = (ProgramCodes)Rsp.Data[0];
                }
    
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }
    
        /// <summary>Erase Flash Sector</summary>
        /// <param name="Password">[in] Password for Region Sector</param> 
        /// <param name="Sector">[in] Region to erase, this sector cannot be read-only</param>
        public bool EraseFlashSector(UInt32 Password, FlashMemorySector Sector)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.EraseFlashSector);
            MercuryRspFrame Rsp = null;
    
            // Only the application and user memory sectors may be erased or written; every other
            // sector throws before any traffic.
            if(Sector != FlashMemorySector.Application && Sector != FlashMemorySector.UserMemory)
            {
                throw new ArgumentException("Sector is Read Only", "Sector");
            }
    
            var bw = new ByteWriter(false);
            bw.Write(Password);
            bw.Write((byte)Sector);
            Cmd.SetData(bw.Data);
    
            // Takes very long to erase the flash of the Module, use a high value
            if(TxCmdRxRsp(Cmd, ref Rsp, 30000))
            {
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }
    
        /// <summary>Write to Flash Sector</summary>
        /// <param name="Password">[in] Password for writable sector</param>
        /// <param name="StartAddress">[in] Starting Address to write</param> 
        /// <param name="Sector">[in] Writable sector on module</param>
        /// <param name="Data">[in] Buffer of data to write</param>
        public bool WriteFlashSector(UInt32 Password,
                                        UInt32 StartAddress,
                                        FlashMemorySector Sector,
                                        byte[] Data)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.WriteFlashSector);
            MercuryRspFrame Rsp = null;
    
            if(Sector != FlashMemorySector.Application && Sector != FlashMemorySector.UserMemory)
            {
                throw new ArgumentException("Sector is Read Only", "Sector");
            }
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write(Password);
            TxBuf.Write(StartAddress);
            TxBuf.Write((byte)Sector);
            TxBuf.Write(Data);
    
            Cmd.SetData(TxBuf.Data);
    
            // Writing waits 3000 ms, a little more than the default.
            if(TxCmdRxRsp(Cmd, ref Rsp, 3000))
            {
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }

        /// <summary>Returns Size of Flash Sector</summary>
        /// <param name="Sector">[in] Sector on module to read size of</param>
        /// <param name="SectorSize">[out] If successful, size of given module sector</param>
        /// <remarks>
        /// This is useful to size a data buffer to read from a sector, or write to a sector that
        /// has sizing requirements.  The key user memory can only be written 0x10 bytes at a time,
        /// so it may be useful to size a buffer to 16 (0x10) byte boundaries.
        /// </remarks>
        public bool GetSectorSize(FlashMemorySector Sector, ref uint? SectorSize)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetSectorSize);
            MercuryRspFrame Rsp = null;
    
            // Null marks "size unknown"; it stays null when the reply is not exactly four bytes,
            // even if the status was zero.
            SectorSize = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)Sector);
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp, CMD_RESPONSE_TIME_OUT))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 4)
                    {
                        // Get the size and return it
                        var bw = new ByteReader(Rsp.Data);
                        SectorSize = bw.ReadUInt32();
                    }
                }
    
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }

        /// <summary>Rewrite data in flash region without erasing it first</summary>
        /// <param name="Password">[in] Password for writable sector</param>
        /// <param name="StartAddress">[in] Address to modify in writable flash</param>
        /// <param name="Sector">[in] Sector to target on reader module</param>
        /// <param name="Data">[in] byte buffer of data to modify</param>
        public bool ModifyFlashSector(UInt32 Password,
                                        UInt32 StartAddress,
                                        FlashMemorySector Sector,
                                         byte[] Data)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.ModifyFlashSector);
            MercuryRspFrame Rsp = null;
    
            if(Sector != FlashMemorySector.Application && Sector != FlashMemorySector.UserMemory)
            {
                throw new ArgumentException("Sector is Read Only", "Sector");
            }
    
            // Same layout as WriteFlashSector
            var TxBuf = new ByteWriter(false);
            TxBuf.Write(Password);
            TxBuf.Write(StartAddress);
            TxBuf.Write((byte)Sector);
            TxBuf.Write(Data);
            Cmd.SetData(TxBuf.Data);

            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }
    
        /// <summary>Clear the Tag Buffer on the module</summary>
        /// <remarks>NOT VALID ON M6e PRO</remarks>
        public bool ClearTagBuffer()
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.ClearTagBuffer);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }

        /// <summary>Read Single Tag Data</summary>
        /// <param name="EPCTagData">[in, out] EPC Tag read</param>
        /// <param name="Flags">[in] Meta Data Configuration, see <see cref="MetaDataFlags" /></param>
        /// <param name="Timeout_ms">[in] milliSeconds to wait for reply, 0 = forever</param>
        /// <remarks>
        /// Note: this does NOT return a list of tags, only the one located by
        /// the module.  Do NOT use this for multiple read commands as the result
        /// will have tags missed and lost, do NOT use in continuous read or scan modes.
        /// 
        /// Use ReadTagMultiple and GetTagsInBuffer functions to get all Tag data.
        /// </remarks>
        public bool ReadTagSingle(ref RFIDTag EPCTagData,
                                        MetaDataFlags Flags,
                                        UInt16 Timeout_ms)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.Read);
            MercuryRspFrame Rsp = null;
            // Bit 4 of the option byte asks the module to echo the metadata flags in the reply.
            byte Option = (0x10); // == Reserved for Single, this is a legacy byte
    
            var Tx = new ByteWriter(false);
            Tx.Write(Timeout_ms);
            Tx.Write(Option);
            Tx.Write((UInt16)Flags);
            Cmd.SetData(Tx.Data);
    
            // The host waits one second longer than the module's own search timeout so the
            // module's reply arrives before the host gives up. The checked cast throws
            // OverflowException for timeouts above 64535 ms, before any command is sent; a timeout
            // of 0 gives a 1000 ms host wait.
            if(TxCmdRxRsp(Cmd, ref Rsp, checked((UInt16)(Timeout_ms + 1000))))
            {
                if(Rsp != null)
                {
                    if(Rsp.Status == 0)
                    {
                        var Tag = new ByteReader(Rsp.Data);
                        Option = Tag.ReadByte();
    
                        // When bit 4 of the returned option is set, the flags actually used by the
                        // module replace the requested ones, so the metadata below is parsed in
                        // the layout the module sent.
                        if(((Option >> 4) & 1) == 1)
                        {
                            Flags = (MetaDataFlags)Tag.ReadUInt16();
                        }
    
                        EPCTagData = new RFIDTag();
    
                        // Metadata fields are read in a fixed order, each only if its flag is set;
                        // skipping a read or changing the order shifts every later field.
                        if((Flags & MetaDataFlags.ReadCount) == MetaDataFlags.ReadCount)
                        {
                            EPCTagData.ReadCount = Tag.ReadByte();
                        }
    
                        if((Flags & MetaDataFlags.RSSI) == MetaDataFlags.RSSI)
                        {
                            EPCTagData.RSSI = Tag.ReadSByte();
                        }
    
                        if((Flags & MetaDataFlags.AntennaID) == MetaDataFlags.AntennaID)
                        {
                            EPCTagData.SetLogicalAntenna(Tag.ReadByte());
                        }
    
                        if((Flags & MetaDataFlags.Frequency) == MetaDataFlags.Frequency)
                        {
                            // Frequency is three bytes and is skipped here to keep the reader
                            // aligned.
                            Tag.ReadBytes(3);
                        }
    
                        if((Flags & MetaDataFlags.TimeStamp) == MetaDataFlags.TimeStamp)
                        {
                            EPCTagData.TimeStamp = Tag.ReadUInt32();
                        }
    
                        // Not used
                        if((Flags & MetaDataFlags.PHASE) == MetaDataFlags.PHASE)
                        {
                            // Phase is read only to advance past its two bytes.
                            Tag.ReadUInt16();
                        }
    
                        if((Flags & MetaDataFlags.PROTOCOL) == MetaDataFlags.PROTOCOL)
                        {
                            EPCTagData.ProtocolID = Tag.ReadByte();
                        }
    
                        if((Flags & MetaDataFlags.TagData) == MetaDataFlags.TagData)
                        {
                            EPCTagData.TagDataLength = Tag.ReadUInt16();
                            // TagDataLength is in bits, so 64 bits gives 4 words.
                            int Count = EPCTagData.TagDataLength / 16;
                            EPCTagData.TagData = Tag.ReadUInt16Array(Count);
                        }
    
                        if((Flags & MetaDataFlags.GPIO) == MetaDataFlags.GPIO)
                        {
                            Tag.ReadByte();
                        }
    
                        // Get the PC/EPC/CRC
                        int EPCLen = (int)(((Tag.BytesRemaining-2) / 2));
                        ushort[] tb = Tag.ReadUInt16Array(EPCLen);
                        // The reply holds no protocol control word here, so one is built from the
                        // word count before decoding the EPC.
                        ushort pco = Functions.EncodeProtocolControl(EPCLen, false, 0);
                        EPCTagData.EPCData = EPCglobal.TDS.EPCEncodingFactory.Create(pco, tb);
    
                        EPCTagData.EPCCRC = Tag.ReadUInt16();
                    }
                }
    
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }

        /// <summary>Read Multiple Tags</summary>
        /// <param name="Timeout_ms">[in] milliSeconds to wait for reply, 0 = forever</param>
        /// <param name="NumTagsRead">[out] Number of tags this command read</param>
        /// <remarks>Does not return list of tags, tags are stored in tag buffer
        /// Use GetTagsInBuffer to get contents of buffer
        /// Use ClearTagBuffer to clear contents if buffer</remarks>
        public bool ReadTagMultiple(UInt16 Timeout_ms, ref byte NumTagsRead)
        {
            return ReadTagMultiple(AntennaSelection.Default, Timeout_ms, ref NumTagsRead);
        }

        /// <summary>Read Multiple Tags</summary>
        /// <param name="SearchFlags">[in] Search behavior flags to use</param>
        /// <param name="Timeout_ms">[in] milliSeconds to wait for reply, 0 = forever</param>
        /// <param name="NumTagsRead">[out] Number of tags this command read</param>
        /// <remarks>Does not return list of tags, tags are stored in tag buffer
        /// Use GetTagsInBuffer to get contents of buffer
        /// Use ClearTagBuffer to clear contents if buffer</remarks>
        public bool ReadTagMultiple(AntennaSelection SearchFlags,
                                        UInt16 Timeout_ms,
                                        ref byte NumTagsRead)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.Set);
            MercuryRspFrame Rsp = null;
    
            // Reset first so a failed or empty search reports zero tags.
            NumTagsRead = 0;

            var TxMsg = new ByteWriter(false);
            TxMsg.Write((UInt16)SearchFlags);
            TxMsg.Write(Timeout_ms);

            Cmd.SetData(TxMsg.Data);
    
            // Here the timeout sum is an int, so a large timeout cannot overflow.
            if(TxCmdRxRsp(Cmd, ref Rsp, checked(Timeout_ms + 1000)) && Rsp != null)
            {
                if(Rsp.Data.Length == 1)
                {
                    NumTagsRead = Rsp.Data[0];
                }
    
                // "No tags found" counts as success so an empty field is not treated as a reader
                // fault.
                bRes = Rsp.Status == 0 || Rsp.Status == (ushort)StatusCode.SuccessNoTagsFound;
            }
    
            return bRes;
        }
    
        /// <summary>Read Multiple Tags with Data</summary>
        /// <param name="SearchFlags">[in] Search behavior flags to use</param>
        /// <param name="Membank">[in] Tag Memory bank selection</param>
        /// <param name="WordPtr">[in] Starting Word location in specified membank</param>
        /// <param name="WordCount">[in] Number of 16-bit words to read with search</param>
        /// <param name="Timeout_ms">[in] milliSeconds to wait for reply, 0 = forever</param>
        /// <param name="NumTagsRead">[out] Number of tags this command read</param>
        /// <remarks>Does not return list of tags, tags are stored in tag buffer
        /// Use GetTagsInBuffer to get contents of buffer
        /// Use ClearTagBuffer to clear contents if buffer</remarks>
        public bool ReadTagMultipleWithData(AntennaSelection SearchFlags,
                                        C1G2.MemoryBank Membank,
                                        UInt32 WordPtr,
                                        byte WordCount,
                                        UInt16 Timeout_ms,
                                        ref byte NumTagsRead)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.Set);
            MercuryRspFrame Rsp = null;

            NumTagsRead = 0;
    
            var TxMsg = new ByteWriter(false);
            // The frame layout is: select option, search flags, timeout, then one embedded read
            // command of 9 bytes (command byte, 2-byte timeout, option, bank, 4-byte word pointer,
            // word count). The length byte must match the bytes that follow.
            TxMsg.Write((byte)0x00); // No Filter
            // TagReadWithData is always added so the module runs the embedded read on each tag
            // found.
            TxMsg.Write((UInt16)(SearchFlags | AntennaSelection.TagReadWithData));
            TxMsg.Write(Timeout_ms);
    
            TxMsg.Write((byte)1); // Embedded command count
            TxMsg.Write((byte)9); // Embedded command length
            TxMsg.Write((byte)0x28); // Embedded Read Tag Data command
            TxMsg.Write((UInt16)0x00); // Embedded command timeout
            TxMsg.Write((byte)0x00); // Embedded command option
            TxMsg.Write((byte)Membank); // Membank
            TxMsg.Write(WordPtr); // Word Pointer
            TxMsg.Write(WordCount); // Word Count
    
            Cmd.SetData(TxMsg.Data);
    
            // As in the simpler search above, the host waits one second longer than Timeout_ms.
            if(TxCmdRxRsp(Cmd, ref Rsp, checked(Timeout_ms + 1000)))
            {
                if(Rsp != null)
                {
                    // The tag count is taken from the fourth byte of the reply when at least ten
                    // bytes came back.
                    if(Rsp.Data.Length >= 10)
                    {
                        NumTagsRead = (byte)Rsp.Data[3];
                    }
    
                    bRes = (Rsp.Status == 0) || Rsp.Status == (ushort)StatusCode.SuccessNoTagsFound;
                }
            }
    
            return bRes;
        }
    
        /// <summary> Read multiple tags with Tag Filter and embedded data, optionally
        /// with profile number.</summary>
        /// <param name="SearchFlags">[in] Search behavior flags to use</param>
        /// <param name="TagFilter">[in] Filtering criteria for a specific tag</param>
        /// <param name="AccessPassword">[in] Tag access password (only used by M6e Pro)</param>
        /// <param name="Membank">[in] Tag Memory bank selection</param>
        /// <param name="WordPtr">[in] Starting Word location in specified membank</param>
        /// <param name="WordCount">[in] Number of 16-bit words to read with search</param>
        /// <param name="Timeout_ms">[in] milliSeconds to wait for reply, 0 = forever</param>
        /// <param name="NumTagsRead">[out] Number of tags this command read</param>
        /// <remarks>Does not return list of tags, tags are stored in tag buffer
        /// Use GetTagsInBuffer to get contents of buffer
        /// Use ClearTagBuffer to clear contents if buffer</remarks>
        public bool ReadTagMultipleWithTagFilterWithData(AntennaSelection SearchFlags,
                                        SelectFilter TagFilter,
                                        UInt32 AccessPassword,
                                        C1G2.MemoryBank Membank,
                                        UInt32 WordPtr,
                                        byte WordCount,
                                        UInt16 Timeout_ms,
                                        ref byte NumTagsRead)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.Set);
            MercuryRspFrame Rsp = null;
    
            // NumTagsRead is not reset here, so on failure it keeps the caller's value.
            var TxMsg = new ByteWriter(false);
            TxMsg.Write((byte)TagFilter.SelectOptions);
            TxMsg.Write((UInt16)(SearchFlags | AntennaSelection.TagReadWithData));
            TxMsg.Write(Timeout_ms);
            // The access password goes right after the timeout, and the filter's own frame data,
            // if any, sits between it and the embedded command.
            TxMsg.Write(AccessPassword);

            if(TagFilter.HasFrameData)
            {
                TxMsg.Write(TagFilter.GetDataForFrame());
            }
    
            TxMsg.Write((byte)1); // Embedded command count
            TxMsg.Write((byte)9); // Embedded command length
            TxMsg.Write((byte)0x28); // Embedded Read Tag Data command
            TxMsg.Write((UInt16)0x00); // Embedded command timeout
            TxMsg.Write((byte)0x00); // Embedded command option
            TxMsg.Write((byte)Membank); // Membank
            TxMsg.Write(WordPtr); // Word Pointer
            TxMsg.Write(WordCount); // Word Count
    
            Cmd.SetData(TxMsg.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp, checked(Timeout_ms + 1000)))
            {
                if(Rsp != null)
                {
                    // With fewer than four bytes there is no tag count, and only "no tags found"
                    // is treated as success.
                    if(Rsp.Data.Length >= 4)
                    {
                        NumTagsRead = (byte)Rsp.Data[3];
                        bRes = (Rsp.Status == 0) || Rsp.Status == (ushort)StatusCode.SuccessNoTagsFound;
                    }
                    else
                    {
                        if(Rsp.Status == (ushort)StatusCode.SuccessNoTagsFound)
                        {
                            bRes = true;
                        }
                        else
                        {
                            bRes = false;
                        }
    
                    }
                }
            }
            return bRes;
        }

        /// <summary>Read Specified Tag Memory</summary>
        /// <param name="MemBank">Tag Memory Bank to read from</param>
        /// <param name="WordPointer">Address to start reading from</param>
        /// <param name="WordCount">Number of 16-bit words to read</param>
        /// <param name="Data">Bytes read if successful</param>
        /// <param name="Timeout_ms">Milliseconds to wait for response from reader, 0 == forever</param>
        /// <remarks>
        /// As defined by EPCglobal, the lenght of the EPC data memory bank contents
        /// may vary, all other memory banks are fixed length
        /// </remarks>
        public bool ReadTagData(C1G2.MemoryBank MemBank,
                                    UInt32 WordPointer,
                                    byte WordCount,
                                     ref UInt16[] Data,
                                    UInt16 Timeout_ms)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.ReadTagData);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write(Timeout_ms);
            TxBuf.Write((byte)0);
            TxBuf.Write((byte)MemBank);
            TxBuf.Write(WordPointer);
            TxBuf.Write(WordCount);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp, checked(Timeout_ms + 1000)))
            {
                if(Rsp != null)
                {
                    // The reply is one option byte followed by the words; the option byte is
                    // skipped and the length must match exactly, otherwise Data is not changed.
                    if(Rsp.Data.Length == 1 + (WordCount * 2))
                    {
                        var RxBuffer = new ByteReader(Rsp.Data);
                        RxBuffer.ReadByte();
                        Data = RxBuffer.ReadUInt16Array(WordCount);
                    }
    
                    bRes = (Rsp.Status == 0);
                }
            }
    
            return bRes;
        }

        /// <summary>
        /// Returns Number of tags in tag buffer
        /// </summary>
        /// <param name="TagsInBuffer">[out]Number of tags in buffer, if successful</param>
        public bool GetNumberTagsInBuffer(ref int TagsInBuffer)
        {
            UInt16 RidxTag = 0; // Index of last tag read from buffer
            UInt16 WidxTag = 0; // Index where last tag was written to buffer
            bool bRes = false;
            TagsInBuffer = 0; // Assume an error
    
            if(GetNumberTagsInBuffer(ref RidxTag, ref WidxTag))
            {
                // The count is write index minus read index. The checked cast throws
                // OverflowException when the write index is below the read index, for example read
                // 10 and write 4.
                TagsInBuffer = checked((UInt16)(WidxTag - RidxTag));
                bRes = true;
            }
    
            return bRes;
        }

        /// <summary>
        /// Returns Number of tags in tag buffer
        /// </summary>
        /// <param name="ReadIndex">[out] Read Index of tag buffer</param>
        /// <param name="WriteIndex">[out] Write Index of tag buffer</param>
        public bool GetNumberTagsInBuffer(ref UInt16 ReadIndex, ref UInt16 WriteIndex)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetTagBuffer);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                // The indices are set only for a four-byte reply; success depends on the status
                // alone.
                if(Rsp != null && Rsp.Data.Length == 4)
                {
                    var rxBuf = new ByteReader(Rsp.Data);
                    ReadIndex = rxBuf.ReadUInt16();
                    WriteIndex = rxBuf.ReadUInt16();
                }
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }
    
        /// <summary>
        /// Returns tags in tag buffer
        /// </summary>
        /// <param name="Flags">Metadata configuration for returned tags in list</param>
        /// <param name="TagList">[out]Tags taken from buffer</param>
        /// <remarks>
        /// This will grab all tags in the buffer and return them in the list,
        /// this command also clears the tags taken from the tag buffer.
        /// </remarks>
        public bool GetTagsInBuffer(MetaDataFlags Flags,
                                     ref List<RFIDTag> TagList)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetTagBuffer);
            MercuryRspFrame Rsp = null;
    
            TagList = new List<RFIDTag>();
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((UInt16)Flags);
            // The flags decide which metadata each tag record carries, and the parser below must
            // use the same flags to stay aligned.
            TxBuf.Write((byte)0x00);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null && Rsp.Data.Length >= 4)
                {
                    var Tag = new ByteReader(Rsp.Data);
    
                    // lastTagSent:2, option:1, tagcount:1{, len:2, metadata, data...}
                    UInt16 lastTagSent = Tag.ReadUInt16();
                    byte option = Tag.ReadByte();
                    byte TagCount = Tag.ReadByte();
    
                    if(TagCount > 0)
                    {
                        // The loop stops at the end of data or once TagCount tags are parsed,
                        // whichever comes first.
                        while(!Tag.EndOfData)
                        {
                            var OneTag = new RFIDTag();
                            if((Flags & MetaDataFlags.ReadCount) == MetaDataFlags.ReadCount)
                            {
                                OneTag.ReadCount = Tag.ReadByte();
                            }
    
                            if((Flags & MetaDataFlags.RSSI) == MetaDataFlags.RSSI)
                            {
                                OneTag.RSSI = Tag.ReadSByte();
                            }
    
                            if((Flags & MetaDataFlags.AntennaID) == MetaDataFlags.AntennaID)
                            {
                                OneTag.SetLogicalAntenna(Tag.ReadByte());
                            }
    
                            if((Flags & MetaDataFlags.Frequency) == MetaDataFlags.Frequency)
                            {
                                // Three bytes, high byte first: 0x0D, 0xBB, 0xA0 give 0x0DBBA0,
                                // which is 900000.
                                OneTag.Frequency = (UInt32)(Tag.ReadByte() << 16) + (UInt32)(Tag.ReadByte() << 8) + (UInt32)Tag.ReadByte();
                            }
    
                            if((Flags & MetaDataFlags.TimeStamp) == MetaDataFlags.TimeStamp)
                            {
                                OneTag.TimeStamp = Tag.ReadUInt32();
                            }
    
                            if((Flags & MetaDataFlags.PHASE) == MetaDataFlags.PHASE)
                            {
                                OneTag.Phase = Tag.ReadUInt16();
                            }
    
                            if((Flags & MetaDataFlags.PROTOCOL) == MetaDataFlags.PROTOCOL)
                            {
                                OneTag.ProtocolID = Tag.ReadByte();
                            }
    
                            if((Flags & MetaDataFlags.TagData) == MetaDataFlags.TagData)
                            {
                                OneTag.TagDataLength = Tag.ReadUInt16();
                                // TagDataLength is in bits: 48 bits gives 3 words.
                                int Count = OneTag.TagDataLength / 16;
                                OneTag.TagData = Tag.ReadUInt16Array(Count);
                            }
    
                            // Get the TAG PC/EPC/CRC
                            UInt16 EpcLength = Tag.ReadUInt16();
                            UInt16 PC = Tag.ReadUInt16();
                            // EpcLength is in bits and counts the PC and CRC words too, so 32 bits
                            // are removed: 128 bits gives (128 - 32) / 16 = 6 EPC words.
                            int WordsInTag = (EpcLength - 32) / 16;
                            var tb = Tag.ReadUInt16Array(WordsInTag);
                            OneTag.EPCData = EPCglobal.TDS.EPCEncodingFactory.Create(PC, tb);
                            OneTag.EPCCRC = Tag.ReadUInt16();
    
                            TagList.Add(OneTag);
                            if(TagList.Count >= TagCount)
                            {
                                break;
                            }
                        }
                    }
                }
                bRes = Rsp.Status == 0;
            }
    
            return bRes;
        }

        #region C1G2 Support
        /// <summary> Write Gen 2 Memory Bank</summary>
        /// <param name="WordPointer">[in] Address to write to</param>    
        /// <param name="Bank">[in] Gen 2 Memory Bank to write to</param>
        /// <param name="AccessPassword">[in] Gen 2 Access Password for Tag</param>   
        /// <param name="TagFilter">[in] Tag Search Filter</param>    
        /// <param name="Data">[in] 16-bit word data to write to tag</param>  
        /// <param name="Timeout_ms">[in] Milliseconds to wait for response from reader, 0 == forever</param> 
        public bool C1G2WriteMemoryBank(UInt32 WordPointer,
                                            C1G2.MemoryBank Bank,
                                            UInt32 AccessPassword,
                                            SelectFilter TagFilter,
                                             UInt16[] Data,
                                            UInt16 Timeout_ms)
        {
            // An undefined bank value throws before any frame is built.
            if(!Enum.IsDefined(typeof(C1G2.MemoryBank), Bank))
            {
                throw new ArgumentOutOfRangeException("Bank", "Invalid Gen 2 Memory Bank");
            }
    
            bool bRes = false;
    
            var Cmd = new MercuryCmdFrame(MercuryCommand.WriteTagData);
            MercuryRspFrame Rsp = null;
            var TxBuf = new ByteWriter();
    
            TxBuf.Write(Timeout_ms);
            TxBuf.Write((byte)TagFilter.SelectOptions);
            TxBuf.Write(WordPointer);
            TxBuf.Write((byte)Bank);
            TxBuf.Write(AccessPassword);
            // Filter data follows the password only when the filter carries it; otherwise the tag
            // data follows directly.
            if(TagFilter.HasFrameData)
            {
                TxBuf.Write(TagFilter.GetDataForFrame());
            }
            TxBuf.Write(Data);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp, checked(Timeout_ms + 1000)))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }
    
        /// <summary> Write Gen 2 Memory Bank</summary>
        /// <param name="WordPointer">[in] Address to write to</param>
        /// <param name="Bank">[in] Gen 2 Memory Bank to write to</param>
        /// <param name="AccessPassword">[in] Gen 2 Access Password for Tag</param>
        /// <param name="Data">[in] 16-bit word data to write to tag</param>
        /// <remarks>
        /// Note!    THIS WILL ONLY WRITE TO THE FIRST TAG IN THE TAG BUFFER!
        /// use GetDataInBuffer to get all tags in buffer
        /// </remarks>
        public bool C1G2WriteMemoryBank(UInt32 WordPointer,
                                        C1G2.MemoryBank Bank,
                                        UInt32 AccessPassword,
                                         UInt16[] Data)
        {
            if(!Enum.IsDefined(typeof(C1G2.MemoryBank), Bank))
            {
                throw new ArgumentOutOfRangeException("Bank", "Invalid Gen 2 Memory Bank");
            }
            bool bRes = false;
    
            var Cmd = new MercuryCmdFrame(MercuryCommand.WriteTagData);
            MercuryRspFrame Rsp = null;
            var TxBuf = new ByteWriter();
    
            // This form always uses a 250 ms module timeout and select option 0x05 and sends no
            // filter data, so the module picks the tag itself.
            TxBuf.Write((UInt16)250); // 250 ms timeout
            TxBuf.Write((byte)0x05); // Select option: Access Password
            TxBuf.Write(WordPointer);
            TxBuf.Write((byte)Bank);
            TxBuf.Write(AccessPassword);
            TxBuf.Write(Data);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }

        /// <summary>Write Gen 2 EPC Code</summary>
        /// <param name="EPCData">[in] EPC Data to write to Reserved Memory</param>
        /// <param name="Timeout_ms">[in] Milliseconds to wait for response from reader, 0 == forever</param>
        public bool C1G2WriteTagEPC(UInt16[] EPCData, UInt16 Timeout_ms)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.WriteTagEPC);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter();
            TxBuf.Write(Timeout_ms);
            // A zero word sits between the timeout and the EPC words in this frame.
            TxBuf.Write((UInt16)0x0000);
            TxBuf.Write(EPCData);
    
            Cmd.SetData(TxBuf.Data);
    
            // Same rule as the single read: one second of host margin, and timeouts above 64535 ms
            // throw OverflowException before sending.
            if(TxCmdRxRsp(Cmd, ref Rsp, checked((UInt16)(Timeout_ms + 1000))))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }

        /// <summary>Gen 2 Kill A Tag</summary>
        /// <param name="KillPassword">[in] Kill Password for Tag</param>
        /// <param name="TagFilter">[in] Tag Search Filter</param>
        public bool C1G2KillTag(UInt32 KillPassword, SelectFilter TagFilter)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.KillTag);
            MercuryRspFrame Rsp = null;
            var TxBuf = new ByteWriter();
    
            // The kill command always uses a 500 ms module timeout, and a zero byte follows the
            // kill password before any filter data.
            TxBuf.Write((UInt16)500);
            TxBuf.Write((byte)TagFilter.SelectOptions);
            TxBuf.Write(KillPassword);
            TxBuf.Write((byte)0x00);
            if(TagFilter.HasFrameData)
            {
                TxBuf.Write(TagFilter.GetDataForFrame());
            }
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }

        /// <summary>Lock Memory areas of the Gen 2 Tag</summary>
        /// <param name="AccessPassword">[in] Tag Access Password</param>
        /// <param name="MaskBits">[in] Gen 2 protocol memory map specifier (which to actually lock)</param>
        /// <param name="ActionBits">[in] Gen 2 protocol action parameter (what to lock the specified areas to)</param>
        /// <param name="TagFilter">[in] Tag Search Filter</param>
        /// <param name="Timeout_ms">[in] Timeout in milliseconds</param>
        /// <remarks>
        /// MaskBits and ActionBits are Gen 2 protocol bit maps that mirror the
        /// 10-bit payload for the lock command.
        /// </remarks>
        public bool C1G2LockTag(UInt32 AccessPassword,
        UInt16 MaskBits,
        UInt16 ActionBits,
        SelectFilter TagFilter,
        UInt16 Timeout_ms)
        {
            bool funcRetVal;
    
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.LockTag);
            MercuryRspFrame Rsp = null;
    
            // Select option 0x05 is refused for locking, so a filter of that kind throws before
            // any traffic.
            if(TagFilter.SelectOptions == SelectContents.AccessPassword)
            {
                throw new Exception("TagFilter SelectOptions Cannot be 0x05 - AccessPassword for Lock Command");
            }
    
            var TxBuf = new ByteWriter();
            TxBuf.Write(Timeout_ms);
            TxBuf.Write((byte)TagFilter.SelectOptions);
            TxBuf.Write(AccessPassword);
            // Mask selects which lock fields change and action gives their new state; both are
            // sent as written, with no range check.
            TxBuf.Write(MaskBits);
            TxBuf.Write(ActionBits);
            if(TagFilter.HasFrameData)
            {
                TxBuf.Write(TagFilter.GetDataForFrame());
            }
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp, checked(Timeout_ms + 1000)))
            {
                bRes = (Rsp.Status == 0);
            }
            funcRetVal = bRes;
    
            return funcRetVal;
        }
        #endregion
    
        #region Command 0x91
    
        /// <summary>Set Single Tag TX and RX antenna ports</summary>
        /// <param name="TxPort">[in] Transmit Antenna Port</param>
        /// <param name="RxPort">[in] Receive Antenna Port</param>
        /// <remarks>
        /// Sets the Antenna ports for use with the next Single tag command
        /// Example Single tag commands are:  Read, Write, Lock and Kill tag
        /// </remarks>
        public bool SetSingleTagAntennaPort(Antennas TxPort, Antennas RxPort)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetAntennaPort);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            // Mode byte 0x00 sets the ports for single-tag commands; 0x02 below sets them for
            // multi-tag searches.
            TxBuf.Write((byte)0x00); // Single Tag mode
            TxBuf.Write((byte)TxPort);
            TxBuf.Write((byte)RxPort);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }

        /// <summary>Set TX and RX ports used with next multi-tag search</summary>
        /// <param name="TxPort">[in] Transmit Antenna Port</param>
        /// <param name="RxPort">[in] Receive Antenna Port</param>
        /// <remarks>
        /// Sets the Antenna ports for use with the next multi-tag command
        /// Multi-Tag commands are: Read, scan, select, unselect, gpio filtering functions.
        /// </remarks>
        public bool SetMultiTagAntennaPort(Antennas TxPort, Antennas RxPort)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetAntennaPort);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)0x02); // Multi-Tag mode
            TxBuf.Write((byte)TxPort);
            TxBuf.Write((byte)RxPort);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0); 
            }
    
            return bRes;
        }
    
        /// <summary>Set Multi Tag antenna configuration</summary>
        /// <param name="LogicalAnts">[in] Collection of antenna filters</param>
        public bool SetMultiAntennaSearchConfigurations(List<LogicalAntenna> LogicalAnts)
        {
            bool RetVal = false;
    
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetAntennaPort);
            MercuryRspFrame Rsp = null;
    
            // A null or empty list returns false without sending anything.
            if(LogicalAnts == null || LogicalAnts.Count < 1)
            {
                // There need to be at least 1 antenna defined for this to operate
                return false;
            }
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)0x02); // Multi-Tag mode
            // Each logical antenna adds a transmit and receive pair after the mode byte, in list
            // order, so the list order is the search order.
            foreach(LogicalAntenna anteny in LogicalAnts)
            {
                TxBuf.Write(anteny.TxAntenna);
                TxBuf.Write(anteny.RxAntenna);
            }
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                RetVal = (Rsp.Status == 0);
            }
    
            return RetVal;
        }
        #endregion
    
        #region Command 0x92 - Set Read Tx Power
        /// <summary> Set Gen2 Tag Protocol Read Power in cDBm (1 hundredth dBm)</summary> 
        /// <param name="TxPower_cdBm">[in] TxPower in cdBm</param>
        /// <remarks>
        /// TxPower must be between 5.0 dBm (500 cdBm) and 27 dBm (2,700 cdBm)
        /// </remarks>
        public bool SetReadTxPower(UInt16 TxPower_cdBm)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetTransmitPower);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            // The value goes to the module unchecked; the range in the remarks is left to the
            // module to enforce.
            TxBuf.Write(TxPower_cdBm);
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }
        #endregion
    
        #region Command 0x94 - Set Write
        /// <summary> Set Gen2 Tag Protocol Write Power in cDBm (1 hundredth dBm)</summary> 
        /// <param name="TxPower_cdBm">[in] TxPower in cdBm</param>
        /// <remarks>
        /// TxPower must be between 5.00 dBm (500 cdBm) and 27 dBm (2,700 cdBm)
        /// </remarks>
        public bool SetWriteTxPower(UInt16 TxPower_cdBm)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetWriteTransmitPower);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write(TxPower_cdBm);
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }
        #endregion
    
        #region Command 0x93 - Set Tag Protocol
        /// <summary>Set Current Gen 2 Tag Protocol</summary>
        /// <param name="CurrentProtocol">[in] Communications Gen 2 Protocol to use</param>
        public bool SetCurrentTagProtocol(UInt16 CurrentProtocol)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetTagProtocol);
            MercuryRspFrame Rsp = null;
            var TxBuf = new ByteWriter(false);
            TxBuf.Write(CurrentProtocol);
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x95 - Set Frequency Config
        /// <summary>Set Gen2 Tag Protocol Frequency Hop Table</summary>
        /// <param name="HopTable">[in] Specifies the frequencies to use in hopping</param>
        /// <remarks>
        /// The Frequency Hop Table must have frequencies in the table that
        /// are legal for the current region.  Use 1000 kHz (1 MHz) spacing
        /// per frequency in the table. A maximum of 62 frequencies may be
        /// specified in the HopTable, changing regions to a higher number
        /// of legal frequencies in the new region, will reset the table.
        /// </remarks>
        public bool SetFrequencyHopTable(UInt32[] HopTable)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetFreqConfig);
            MercuryRspFrame Rsp = null;
    
            // Max of 62 frequencies in hop table
            if(HopTable.Length > 62)
            {
                throw new ArgumentOutOfRangeException("HopTable", "Too Many Frequencies in Hop Table; Max = 62");
            }
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write(HopTable);
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
    
        /// <summary>Set regulatory frequency hop time</summary>
        /// <param name="RegulatoryHopTime_ms">[in] Hop time in Milliseconds</param>
        /// <remarks>
        /// The dwell time is the amount of time the reader spends at each
        /// transmit frequency.  Hop time must be at least 50 ms for proper
        /// operation.  Increasing this value linearly will increase the
        /// energy available to tags, which will increase read/write
        /// performance of the reader.
        /// </remarks>
        public bool SetRegulatoryHopTime(UInt32 RegulatoryHopTime_ms)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetFreqConfig);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            // Option byte 1 selects the hop time setting; without it the same command carries the
            // hop table.
            TxBuf.Write((byte)1);
            TxBuf.Write(RegulatoryHopTime_ms);
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
    
        #endregion
    
        #region Command 0x96 - Set User GPO
        public bool SetUserGPOutputs(GPOutput Output, bool Value)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetUserGPIO);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)Output);
            // Value is sent as one byte after the output number.
            TxBuf.Write(Value);
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x96 - Get User GPO
        public bool GetUserGPOutputs(ref bool[] Outputs)
        {
            bool bRes = false;
            // The same command code as SetUserGPIO with no payload reads the outputs back; Outputs
            // is replaced only on a two-byte reply.
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetUserGPIO);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 2)
                    {
                        var buf = new ByteReader(Rsp.Data);
                        Outputs = new bool[2];
                        Outputs[0] = buf.ReadBoolean();
                        Outputs[1] = buf.ReadBoolean();
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
    
        #endregion
    
        #region Command 0x97 - Set Region
        public bool SetCurrentRegion(RegionCodes Region)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetRegion);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)Region);
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
    
            // A region change alters the legal power range, so the cached limits are read again;
            // the result becomes the method result, so a good region change can still return
            // false.
            if(bRes)
            {
                this.mCurrentRegion = Region;
                short TempdBm = 0;
                // Update Regional TX Power cache
                bRes = GetReadTxPower(ref TempdBm, ref this.mMaxTxPower_cdBm, ref this.mMinTxPower_cdBm);
            }
    
            return bRes;
        }
        #endregion
    
        #region Command 0x98 - Set Power mode
        public bool SetPowerMode(PowerMode PMode)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetPowerMode);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)PMode);
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 99 - Set User Mode
        public bool SetUserMode(UserMode Mode)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetUserMode);
            MercuryRspFrame Rsp = null;
    
            // Unsupported is refused locally rather than sent.
            if(Mode == UserMode.Unsupported)
            {
                throw new ArgumentException("Mode is Unsupported", "Mode");
            }
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)Mode);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x9A - Set Reader configuration
        public bool SetReaderConfiguration(ReaderConfigCode ConfigCode, byte Value)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetReaderConfiguration);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            // Option 0x01 is the same flag the matching get command sends.
            TxBuf.Write((byte)0x01); // Option flag
            TxBuf.Write((byte)ConfigCode);
            TxBuf.Write(Value);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x9B - Set Protocol Configuration
        public bool SetProtocolConfiguration(ProtocolValue Protocol, byte Parameter, byte? ParamOption, byte? Value)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.SetProtocolConfiguration);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)Protocol);
            TxBuf.Write(Parameter);
    
            // Option and value bytes are added only when given, so the frame is 2, 3 or 4 bytes
            // long.
            if(ParamOption.HasValue)
            {
                TxBuf.Write(ParamOption.Value);
            }
    
            if(Value.HasValue)
            {
                TxBuf.Write(Value.Value);
            }
    
            Cmd.SetData(TxBuf.Data);
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Get Hardware Version Command (ID = 0x10)
        /// <summary>Get Hardware Version information from module</summary>
        /// <param name="Flags">[in] Descriptior flags for the information to get from the reader</param>
        /// <param name="Data">[out] Raw string data representing Hardware and Software Versions</param>
        /// <remarks>
        /// Version String Format
        /// Module ID, Version Type, String Size, Option Byte, String Data
        /// B0, B1, B2, B3-(Bn)
        /// </remarks>
        public bool GetHardwareVersion(byte Flags, ref byte[] Data)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.FWReportVersion);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            // A zero byte comes before the flags; the reply is returned raw, and Data is set
            // whenever any frame arrives, even with a failing status.
            TxBuf.Write((byte)0);
            TxBuf.Write(Flags);
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                Data = Rsp.Data;
                bRes = Rsp.Status == 0;
            }
            return bRes;
        }

        /// <summary>Get Application Software Serial Number string, if available</summary>
        public bool GetSerialNumber(ref string SerialNumber)
        {
            bool bRes = false;
            byte[] vData = null;
            byte Option = 0;
            SerialNumber = null;
    
            // Flag 0x40 asks for the serial string. Byte 3 is the string length and the string
            // starts at byte 4, so a 10-byte string needs a 14-byte reply; any other length leaves
            // SerialNumber null and returns false.
            if(GetHardwareVersion(0x40, ref vData))
            {
                Option = vData[3];
                if(vData.Length == Option + 4)
                {
                    SerialNumber = System.Text.Encoding.UTF8.GetString(ArrayEx.GetSubset(vData, 4, Option));
                    bRes = true;
                }
            }
            else
            {
                bRes = false;
            }
    
            return bRes;
        }
        #endregion
    
        #region Command 0x61 - Get Antenna configuration
        public bool GetAntennaConfiguration(Antennas TxPort, Antennas RxPort)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetAntennaPort);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)0x0); // Individual antenna port success
            TxBuf.Write((byte)TxPort);
            TxBuf.Write((byte)RxPort);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }
        #endregion
    
        #region Command 0x62 - Get Read Tx Power
        public bool GetReadTxPower(ref short TxPower_cdBm, ref short MaxTxPower_cdBm, ref short MinTxPower_cdBm)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetTransmitPower);
            MercuryRspFrame Rsp = null;
            // All three outputs are zeroed first, so a failed read leaves zeros, which is also
            // what the power cache holds after a failed update.
            TxPower_cdBm = 0;
            MaxTxPower_cdBm = 0;
            MinTxPower_cdBm = 0;
            var TxBuf = new ByteWriter(false);
            // Option 0x01 asks for the limits too; the reply is then seven bytes: option, current,
            // maximum and minimum, each a signed 16-bit cdBm value.
            TxBuf.Write((byte)0x01); // 1 = return valid data
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 7)
                    {
                        var buf = new ByteReader(Rsp.Data);
                        byte Options = buf.ReadByte();
                        TxPower_cdBm = buf.ReadInt16();
                        // Limits are read only when the module echoes option 0x01; otherwise they
                        // stay zero.
                        if(Options == 0x01)
                        {
                            MaxTxPower_cdBm = buf.ReadInt16();
                            MinTxPower_cdBm = buf.ReadInt16();
                        }
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
    
        #endregion
    
        #region Command 0x64 - Get Write Tx Power
        public bool GetWriteTxPower(ref UInt16 TxPower_cdBm)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetWriteTransmitPower);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)0x01); // 1 = return valid data
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    // At least three bytes are needed for option plus power; the limits that
                    // follow are read only to step past them.
                    if(Rsp.Data.Length >= 3)
                    {
                        var buf = new ByteReader(Rsp.Data);
                        byte Options = buf.ReadByte();
                        TxPower_cdBm = buf.ReadUInt16();
                        if(Options == 0x01)
                        {
                            buf.ReadUInt16();
                            buf.ReadUInt16();
                        }
                    }
                }
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }
    
        #endregion
    
        #region Command 0x63 - Get Current Tag Protocol
        public bool GetCurrentTagProtocol(ref ApplicationProtocol CurrentProtocol)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetTagProtocol);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 2)
                    {
                        var buf = new ByteReader(Rsp.Data);
                        CurrentProtocol = (ApplicationProtocol)buf.ReadUInt16();
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x65 - Get Frequency Configuration
        public bool GetFrequencyHopTable(ref UInt32[] HopTable)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetFreqConfig);
            MercuryRspFrame Rsp = null;
            // Null stays if nothing arrives. Every four reply bytes become one entry and a
            // trailing partial entry is dropped: 10 bytes gives 2 entries.
            HopTable = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    var buf = new ByteReader(Rsp.Data);
                    HopTable = buf.ReadUInt32Array(Rsp.Data.Length / 4);
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
    
        public bool GetRegulatoryHopTime(ref UInt32 RegulatoryHopTime_ms)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetFreqConfig);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            // Option 0x01 asks for the hop time; the reply is the option byte followed by a 32-bit
            // time, five bytes in all.
            TxBuf.Write((byte)0x01);
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 5)
                    {
                        var buf = new ByteReader(Rsp.Data);
                        buf.ReadByte();
                        RegulatoryHopTime_ms = buf.ReadUInt32();
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x66 - Get User GPI
        public bool GetUserGPInputs(ref bool Input1, ref bool Input2)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetUserGPIO);
            MercuryRspFrame Rsp = null;
            // Both inputs read false unless a two-byte reply arrives.
            Input1 = false;
            Input2 = false;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 2)
                    {
                        var buf = new ByteReader(Rsp.Data);
                        Input1 = buf.ReadBoolean();
                        Input2 = buf.ReadBoolean();
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x67 - Get Current Region
        public bool GetCurrentRegion(ref RegionCodes Region)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetRegion);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 1)
                    {
                        // Region is set only for a one-byte reply; the cast accepts any byte
                        // value.
                        Region = (RegionCodes)Rsp.Data[0];
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x68 - Get Power Mode
        public bool GetPowerMode(ref PowerMode PMode)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetPowerMode);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 1)
                    {
                        PMode = (PowerMode)Rsp.Data[0];
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
    
        #endregion
    
        #region Command 0x69 - Get User Mode
        public bool GetUserMode(ref UserMode Mode)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetUserMode);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 1)
                    {
                        Mode = (UserMode)Rsp.Data[0];
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x6A - Get Reader Configuration
        public bool GetReaderConfiguration(ReaderConfigCode ConfigCode, ref byte Value)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetReaderConfiguration);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)0x01); // Option flag
            TxBuf.Write((byte)ConfigCode);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 1)
                    {
                        Value = Rsp.Data[0];
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x6B - Get Protocol Configuration
        public bool GetProtocolConfiguration(ProtocolValue Protocol, byte Parameter, ref byte Value)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetProtocolConfiguration);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            TxBuf.Write((byte)Protocol);
            TxBuf.Write(Parameter);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 1)
                    {
                        Value = Rsp.Data[0];
                    }
                }
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x6C - Get Reader Statistics
        public bool GetReaderStatistics(StatisticsFlag RequestedStatFlag, ref byte Value)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetStatistics);
            MercuryRspFrame Rsp = null;
    
            var TxBuf = new ByteWriter(false);
            // The requested statistic is sent but the reply data is not read; only the status is
            // returned, and Value is left unchanged.
            TxBuf.Write((byte)0x00);
            TxBuf.Write((byte)RequestedStatFlag);
    
            Cmd.SetData(TxBuf.Data);
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                bRes = Rsp.Status == 0;
            }
            return bRes;
        }
        #endregion
    
        #region Command 0x70 - Get Available Protocols
        public bool GetAvailableProtocols(ref ApplicationProtocol[] AvailableProtocols)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetAvailableTagProtocols);
            MercuryRspFrame Rsp = null;
            AvailableProtocols = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                // Every two reply bytes become one protocol value.
                if(Rsp != null && Rsp.Data.Length >= 2)
                {
                    var buf = new ByteReader(Rsp.Data);
                    AvailableProtocols = (ApplicationProtocol[])(object)(buf.ReadUInt16Array(Rsp.Data.Length / 2));
                }
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }
        #endregion
    
        #region Command 0x71 - Get Available Regions
        public bool GetAvailableRegions(ref List<RegionCodes> AvailableRegions)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetAvailableRegions);
            MercuryRspFrame Rsp = null;
            AvailableRegions = new List<RegionCodes>();
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    // One region per reply byte; the list is replaced even when the command fails,
                    // so it can end up empty.
                    foreach(byte region in Rsp.Data)
                    {
                        RegionCodes reg = (RegionCodes)region;
                        AvailableRegions.Add(reg);
                    }
                }
                bRes = (Rsp.Status == 0);
            }
    
            return bRes;
        }
    
        #endregion
    
        #region Command 0x72 - Get Current Temperature
        public bool GetCurrentTemperature(ref byte TempDegreesC)
        {
            bool bRes = false;
            var Cmd = new MercuryCmdFrame(MercuryCommand.GetTemperature);
            MercuryRspFrame Rsp = null;
    
            if(TxCmdRxRsp(Cmd, ref Rsp))
            {
                if(Rsp != null)
                {
                    if(Rsp.Data.Length == 1)
                    {
                        TempDegreesC = Rsp.Data[0];
                    }
                }
    
                bRes = (Rsp.Status == 0);
            }
            return bRes;
        }
        #endregion
    #endregion
    
        #region Protocol Interface
    
        /// <summary> Execute Command - Response protocol transaction</summary>
        /// <param name="Cmd">[in] Command Frame</param>
        /// <param name="Rsp">[out] Response returned</param>
        /// <param name="RspTimeOut_ms">[in] Milliseconds to wait for response,
        /// use 0 to wait Forever</param>
        /// <remarks>
        /// Normally the command will timeout in 2.5 seconds.</remarks>
        protected bool TxCmdRxRsp(MercuryCmdFrame Cmd, ref MercuryRspFrame Rsp, int RspTimeOut_ms = CMD_RESPONSE_TIME_OUT)
        {
            // Not being connected throws rather than returning false, so callers see the
            // difference between no link and a failed command.
            if(!this.mMe.IsConnected)
            {
                throw new InvalidOperationException("Reader is Not Connected");
            }
    
            bool bRes = false;
            try
            {
                if(TxCmd(Cmd))
                {
                    bRes = RxRsp(ref Rsp, RspTimeOut_ms);
                }
            }
            catch(Exception ex)
            {
                AppLogger.LogMsg(LogLevel.Debug, "MercuryComm: Exception in TxCmdRxRsp: {0}", ex.Message);
            }

            return bRes;
        }
    
        protected bool TxCmd(MercuryCmdFrame Cmd)
        {
            if(!mMe.IsConnected)
            {
                throw new InvalidOperationException("Reader is Not Connected");
            }

            bool bRes = false;
    
            try
            {
                DebugPrintMePayload("Tx", Cmd);
                if(mMe.TxCommand(Cmd))
                {
                    bRes = true;
                }
                else
                {
                	// A failed send marks the link down, which makes IsConnected false until a
                	// response arrives again.
                	this.mConnectionStatus = false;
                    AppLogger.LogMsg(LogLevel.Info, "... Command {0} Failed Tx", Cmd.ToString());
                }
            }
            catch(Exception ex)
            {
                AppLogger.LogMsg(LogLevel.Debug, "MercuryComm: Exception in TxCmd: {0}", ex.Message);
            }

            return bRes;
        }
    
        protected bool RxRsp(ref MercuryRspFrame Rsp, int TimeOut_ms)
        {
            if(!mMe.IsConnected)
            {
                throw new InvalidOperationException("Reader is Not Connected");
            }

            bool bRes = false;
            // Status is reset first so a timeout or exception reports UnknownError, not the status
            // of an earlier command.
            mLastStatus = StatusCode.UnknownError;
            Rsp = null;
            
            try
            {
                // A null frame means nothing valid arrived within the timeout; 0 waits forever.
                Rsp = MercuryRspFrame.TryCreate(mMe.RxResponse(TimeOut_ms));
    
                if(Rsp != null)
                {
                    // Any valid frame marks the link up, whatever its status, so a command can
                    // fail while the reader counts as connected.
                    this.mConnectionStatus = true;
                    DebugPrintMePayload("Rx", Rsp);
                    bRes = true;
                    this.mLastStatus = (StatusCode)Rsp.Status;
                }
                else
                {
                    this.mConnectionStatus = false;
                    this.mLastStatus = StatusCode.UnknownError;
                    AppLogger.LogMsg(LogLevel.Info, "Response Timed Out");
                }
            }
            catch(Exception ex)
            {
                AppLogger.LogMsg(LogLevel.Debug, "MercuryComm: Exception in TxCmdRxRsp: {0}", ex.Message);
            }

            return bRes;
        }

        #endregion
    
        #region Debug Functions
    
        /// <summary> Print the MercuryFrame Payload if compiled for it</summary>
        /// <param name="Label">[in] Label to print</param>
        /// <param name="Frame">[in] MercuryFrame to obtain payload from</param>
        protected static void DebugPrintMePayload(string Label, MercuryFrame Frame)
        {
        }
        #endregion
    
    
    
	#region IDisposable Support
        private bool disposedValue = false; // To detect redundant calls
	
	    protected virtual void Dispose(bool disposing)
	    {
	        // Later calls do nothing; the protocol object is disposed only when called from
	        // Dispose, not from a finalizer.
	        if(!this.disposedValue)
	        {
	            if(disposing)
	            {
	                if(this.mMe != null)
	                {
	                    this.mMe.Dispose();
	                }
	            }
	        }
	        disposedValue = true;
	    }

        #endregion

        #region  IDisposable Support 

        public void Dispose()
        {
            this.Dispose(true);
            // There is no finalizer here, but SuppressFinalize keeps a derived class with one from
            // running it again.
            System.GC.SuppressFinalize(this);
        }
    
        #endregion
    }
}
