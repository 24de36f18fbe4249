/*
 * Builds and parses framed messages: a 0xFF header, a data-length byte, a command code, a 16-bit
 * status (replies only), the data, and a 16-bit CRC over everything after the header. MercuryFrame
 * holds these fields and serializes them with GetFrameBytes. The static Parse walks a receive
 * buffer: it skips bytes before a header, checks the CRC, and hands back the bytes that follow the
 * frame through its ref argument. MercuryCmdFrame and MercuryRspFrame wrap a frame to expose its
 * command code and, for replies, its status. Each frame's mStatusAvailable decides whether a
 * status field exists.
 */
using System;

using RenleTro.Utility;

namespace RenleTro.RFID.ThingMagic
{
    public class MercuryFrame
    {
        private const byte HEADER_BYTE = 0xFF;   // this is used to detect the start of a new frame

        /// <summary>
        /// 1 header + 1 length + 1 command + 2 CRC = 5 bytes; a reply's two status bytes make 7.
        /// </summary>
        private const byte MIN_PACKET_LEN = 5;   // minimum byte count: min header
        private const byte MIN_REPLY_PACKET_LEN = 7;  // minimum byte count: reply header
        private const byte MAX_PACKET_LEN = 255;    // maximum byte count

        /// <summary>
        /// Decides whether the status word is written, counted in Length, and read by Parse.
        /// </summary>
        protected bool mStatusAvailable;
        protected byte mCmdCode;
        protected ushort mStatus;
        protected byte[] mData;

        /// <summary>
        /// Chains to the (byte, ushort) overload, so the frame starts as a reply with command 0,
        /// status 0 and no data; Parse then overwrites these fields.
        /// </summary>
        protected MercuryFrame()
            : this((byte)0, (ushort)0)
        {
        }

        protected MercuryFrame(byte CmdCode)
            : this(CmdCode, new byte[] { })
        {
        }

        /// <summary>
        /// Frames built this way carry no status word.
        /// </summary>
        protected MercuryFrame(byte CmdCode, byte[] Data)
        {
            Initialize(false, CmdCode, 0, Data);
        }

        protected MercuryFrame(byte CmdCode, ushort Status)
            : this(CmdCode, Status, new byte[] { })
        {
        }

        protected MercuryFrame(byte CmdCode, ushort Status, byte[] Data)
        {
            Initialize(true, CmdCode, Status, Data);
        }

        /// <summary>
        /// Copies another frame's fields; its data goes through SetData, as in every other
        /// constructor.
        /// </summary>
        protected MercuryFrame(MercuryFrame Frame)
        {
            Initialize(Frame.mStatusAvailable, Frame.mCmdCode, Frame.mStatus, Frame.mData);
        }

        protected void Initialize(bool StatusCodeAvailable, byte CmdCode, ushort Status, byte[] Data)
        {
            mStatusAvailable = StatusCodeAvailable;
            mCmdCode = CmdCode;
            mStatus = Status;
            SetData(Data);
        }

        /// <summary>
        /// The length byte counts only the data, and the checked cast throws OverflowException
        /// above 255 data bytes. The CRC is taken over the body before the header is added, so the
        /// header is never part of it. Example: command 0x22 with no data becomes FF 00 22 followed
        /// by the CRC of 00 22.
        /// </summary>
        public byte[] GetFrameBytes()
        {
            ByteWriter FrameBodyData = new ByteWriter();
            FrameBodyData.Write(checked((byte)mData.Length));
            FrameBodyData.Write(mCmdCode);
            if (mStatusAvailable) FrameBodyData.Write(mStatus);
            FrameBodyData.Write(mData);

            byte[] FrameBody = FrameBodyData.Data;
            ushort CRC = MercuryFrame.CalcCRC(FrameBody);

            ByteWriter Frame = new ByteWriter();
            Frame.Write(HEADER_BYTE);
            Frame.Write(FrameBody);
            Frame.Write(CRC);

            return Frame.Data;
        }

        /// <summary>
        /// Full serialized size. Example: a command with 3 data bytes is 5 + 3 = 8 bytes, and a
        /// reply with the same data is 10. The checked cast throws once the total passes 255.
        /// </summary>
        public byte Length
        {
            get
            {
                if (mStatusAvailable)
                {
                    return checked((byte)(MIN_REPLY_PACKET_LEN + mData.Length));
                }
                else
                {
                    return checked((byte)(MIN_PACKET_LEN + mData.Length));
                }
            }
        }

        public int DataLength
        {
            get
            {
                return mData.Length;
            }
        }

        public byte[] Data
        {
            get
            {
                return mData;
            }
        }

        public void SetData(byte[] Data)
        {
            SetData(Data, Data.Length);
        }

        public void SetData(byte[] Data, int Length)
        {
            SetData(Data, 0, Length);
        }

        /// <summary>
        /// Every SetData overload and constructor ends here. Only the Length bytes starting at
        /// Index are stored.
        /// </summary>
        public void SetData(byte[] Data, int Index, int Length)
        {
            mData = ArrayEx.GetSubset(Data, Index, Length);
        }

        public static ushort CalcCRC(byte[] Bytes)
        {
            return MercuryFrame.CalcCRC(Bytes, 0, Bytes.Length);
        }

        public static ushort CalcCRC(byte[] Bytes, int Count)
        {
            return MercuryFrame.CalcCRC(Bytes, 0, Count);
        }

        /// <summary>
        /// Bitwise CRC-16 with polynomial 0x1021, starting from 0xFFFF. Each byte is taken most
        /// significant bit first: the register shifts left, the bit enters at bit 0, and 0x1021 is
        /// XORed in when a 1 left bit 15. It covers Bytes[Offset] to Bytes[Offset + Count - 1];
        /// with Count 0 it returns 0xFFFF.
        /// </summary>
        public static ushort CalcCRC(byte[] Bytes, int Offset, int Count)
        {
            ushort CRCValue = 0xFFFF;

            for (int BytesIndex = Offset; BytesIndex <= Offset + Count - 1; BytesIndex++)
            {
                ushort TestBit = 0x80;
                for (int Counter = 0; Counter <= 7; Counter++)
                {
                    bool MSBSet = Convert.ToBoolean((ushort)(CRCValue & 0x8000));
                    CRCValue <<= 1;

                    if ((Bytes[BytesIndex] & TestBit) == TestBit)
                    {
                        CRCValue |= 1;
                    }

                    if (MSBSet)
                    {
                        CRCValue ^= 0x1021;
                    }

                    TestBit >>= 1;
                }
            }

            return CRCValue;
        }

        public static MercuryFrame TryParse(ref byte[] Data)
        {
            return TryParse(ref Data, true);
        }

        /// <summary>
        /// Any exception from Parse becomes null. Because Data is passed by ref, Parse may already
        /// have shortened it.
        /// </summary>
        public static MercuryFrame TryParse(ref byte[] Data, bool IsReply)
        {
            try
            {
                return Parse(ref Data, IsReply);
            }
            catch (Exception)
            {
                return null;
            }
        }

        public static MercuryFrame Parse(ref byte[] Data)
        {
            return Parse(ref Data, true);
        }

        /// <summary>
        /// Null means no complete frame is in the buffer yet. On success Data is replaced by the
        /// bytes after the frame's CRC. IsReply decides whether two status bytes are read after the
        /// command code.
        /// </summary>
        public static MercuryFrame Parse(ref byte[] Data, bool IsReply)
        {
            int MinByteCount = IsReply ? MIN_REPLY_PACKET_LEN : MIN_PACKET_LEN;
            if (Data == null || Data.Length < MinByteCount) return null;
            MercuryFrame Result = new MercuryFrame();
            Result.mStatusAvailable = IsReply;

            // Only the first 0xFF is taken as the header. Bytes before it are removed from Data,
            // and that removal stays even if parsing later returns null.
            int HeaderIndex = Array.IndexOf(Data, HEADER_BYTE);
            if (HeaderIndex == -1) return null;
            if (HeaderIndex > 0)
            {
                Data = ArrayEx.GetSubset(Data, HeaderIndex, Data.Length - HeaderIndex);
                if (Data.Length < MinByteCount) return null;
            }

            ByteReader Input = new ByteReader(Data);
            Input.ReadByte();        // skip header byte

            int DataByteCount = Input.ReadByte();
            Result.mCmdCode = Input.ReadByte();
            if (IsReply) Result.mStatus = Input.ReadUInt16();
            // The declared data plus two CRC bytes must already be buffered, otherwise null is
            // returned with Data starting at the header. Example: a reply with Position at 5 in a
            // 9-byte buffer accepts a length byte of 2 but not 3.
            if (DataByteCount > (Input.Length - Input.Position - 2)) return null;

            Result.mData = Input.ReadBytes(DataByteCount);
            // The CRC covers everything between the header and the CRC itself. On a mismatch the
            // header byte is dropped and parsing resyncs on the following 0xFF.
            int BodyLength = (int)Input.Position - 1;
            ushort CRCValue = Input.ReadUInt16();
            if (CRCValue != MercuryFrame.CalcCRC(Data, 1, BodyLength))
            {
                Data = ArrayEx.GetSubset(Data, 1, Data.Length - 1);
                // Each retry is at least one byte shorter, so the recursion ends. The next 0xFF
                // found may lie inside the rejected frame's data.
                return Parse(ref Data, IsReply);
            }

            // Trailing bytes are copied out; a buffer holding exactly one frame leaves an empty
            // array. Example: a 12-byte buffer starting with a 9-byte reply returns 3 bytes.
            int DataIndex = (int)(Input.Length - Input.Position);
            byte[] RemainingData = new byte[DataIndex];
            if (DataIndex > 0)
            {
                Array.Copy(Data, (int)Input.Position, RemainingData, 0, DataIndex);
            }
            Data = RemainingData;

            return Result;
        }

        /// <summary>
        /// A reply with command 22h, status 0000 and data 01 02 prints "FFh, 02h 22h 0000: 01 02".
        /// Without a status, the colon follows the command code.
        /// </summary>
        public override string ToString()
        {
            string Result = null;

            Result = String.Format("{0:X2}h, {1:X2}h {2:X2}h: ", HEADER_BYTE, DataLength, mCmdCode);

            if (mStatusAvailable)
            {
                Result = Result.Replace(":", "") + String.Format("{0:X4}: ", mStatus);
            }

            if (mData != null)
            {
                Result += ArrayEx.AsString(mData, "X2", " ");
            }

            return Result;
        }
    }

    /// <summary>
    /// The copy constructor keeps the source frame's status flag, so only the other constructors
    /// guarantee a frame without a status word.
    /// </summary>
    public class MercuryCmdFrame : MercuryFrame
    {
        public MercuryCmdFrame(byte Cmd)
            : base(Cmd)
        {
        }

        public MercuryCmdFrame(byte Cmd, byte[] Data)
            : base(Cmd, Data)
        {
        }

        public MercuryCmdFrame(MercuryFrame Frame)
            : base(Frame)
        {
        }

        public byte Command
        {
            get
            {
                return mCmdCode;
            }
        }

        /// <summary>
        /// Returns null for null input, so it can take TryParse's result directly.
        /// </summary>
        public static MercuryCmdFrame TryCreate(MercuryFrame Frame)
        {
            if (Frame != null)
            {
                return new MercuryCmdFrame(Frame);
            }
            else
            {
                return null;
            }
        }
    }

    /// <summary>
    /// Address is stored as the command code. The first two constructors always add a status field;
    /// the copy constructor keeps the source frame's flag.
    /// </summary>
    public class MercuryRspFrame : MercuryFrame
    {
        public MercuryRspFrame(byte Address, ushort Status)
            : base(Address, Status)
        {
        }

        public MercuryRspFrame(byte Address, ushort Status, byte[] Data)
            : base(Address, Status, Data)
        {
        }

        public MercuryRspFrame(MercuryFrame Frame)
            : base(Frame)
        {
        }

        public byte Command
        {
            get
            {
                return mCmdCode;
            }
        }

        public ushort Status
        {
            get
            {
                return mStatus;
            }
        }

        /// <summary>
        /// Returns null for null input, like MercuryCmdFrame.TryCreate.
        /// </summary>
        public static MercuryRspFrame TryCreate(MercuryFrame Frame)
        {
            if (Frame != null)
            {
                return new MercuryRspFrame(Frame);
            }
            else
            {
                return null;
            }
        }
    }
}
