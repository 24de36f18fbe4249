/*
 * Runs request/response traffic with a reader over a ByteStreamIO link. Connect hooks the link's
 * DataRx event. Each callback appends the new bytes to a hold buffer, parses as many complete
 * reply frames as it can, queues them, and keeps any partial frame for the next callback.
 * TxCommand serializes and sends a command frame, and RxResponse waits on the queue for the next
 * parsed reply, so callers pair each send with a receive. Connect, ConnectEthernet or
 * ConnectSerial must run before TxCommand or SetBaudRate.
 */
using System;

using RenleTro.Communications;
using RenleTro.Utility;

namespace RenleTro.RFID.ThingMagic
{
    public class MercuryProtocol : IDisposable
    {
        private ByteStreamIO mRdrCom;
        /// <summary>
        /// Received bytes not yet part of a complete frame; the next DataRx callback prepends them
        /// to its new data.
        /// </summary>
        private byte[] mRxDataHoldBuffer;
        private BlockingQueue<MercuryFrame> mRxRspQueue;
        private RxPayloadEvent mRxEvent;

        public class RxPayloadEvent
        {
            public System.Threading.ManualResetEvent Event = new System.Threading.ManualResetEvent(false);
            public MercuryFrame RxFrame;

            public RxPayloadEvent()
            {
                RxFrame = null;
            }

            /// <summary>
            /// Stores the frame before signalling, so a thread woken by Event finds RxFrame already
            /// assigned.
            /// </summary>
            public void Set(MercuryFrame RxFrame)
            {
                this.RxFrame = RxFrame;
                Event.Set();
            }
        }

        public MercuryProtocol()
        {
            mRxDataHoldBuffer = new byte[] { };
            mRxRspQueue = new BlockingQueue<MercuryFrame>(5);
            mRxEvent = new RxPayloadEvent();
        }

        public bool IsConnected
        {
            get
            {
                if (mRdrCom == null)
                {
                    return false;
                }
                else
                {
                    return mRdrCom.IsConnected;
                }
            }
        }

        public void Connect(ByteStreamIO Connector)
        {
            // Clearing the buffer stops leftover bytes from an earlier link being prepended to
            // this link's data. The handler is attached before Connect runs.
            mRxDataHoldBuffer = new byte[] { };    // initialize the rx frame buffer
            mRdrCom = Connector;
            mRdrCom.DataRx += mRdrCom_DataRx;
            if (!Connector.IsConnected) Connector.Connect();
        }

        /// <summary>
        /// Detaches and closes any previous link first; 4000 is the default port.
        /// </summary>
        public void ConnectEthernet(string IPAddress, int Port = 4000)
        {
            Disconnect();

            RenleTro.Communications.EthernetConnection Connection = new RenleTro.Communications.EthernetConnection(IPAddress, Port);
            Connect(Connection);
        }

        public void ConnectSerial(
            string ComPort,
            int BaudRate,
            System.IO.Ports.Parity Parity = System.IO.Ports.Parity.None,
            int DataBits = 8,
            System.IO.Ports.StopBits StopBits = System.IO.Ports.StopBits.One)
        {
            Disconnect();

            RenleTro.Communications.SerialConnection Connection = new RenleTro.Communications.SerialConnection(
                ComPort, BaudRate, Parity, DataBits, StopBits);
            Connect(Connection);
        }

        public void Disconnect()
        {
            if (mRdrCom != null)
            {
                // Detaching before closing stops further callbacks. mRdrCom stays assigned, so
                // IsConnected keeps asking the closed link.
                mRdrCom.DataRx -= mRdrCom_DataRx;
                mRdrCom.Disconnect();
            }
        }

        public void SetBaudRate(int BaudRate)
        {
            mRdrCom.SetBaudRate(BaudRate);
        }

        /// <summary>
        /// Returns false instead of throwing on any exception, for instance when no link exists yet
        /// or when the data is over 255 bytes. Otherwise the result is whatever the link's Send
        /// returns.
        /// </summary>
        public bool TxCommand(MercuryCmdFrame Frame)
        {
            try
            {
                mRxEvent.Event.Reset();

                MercuryCmdFrame Cmd = new MercuryCmdFrame(Frame);
                DebugPrintFrame("Tx", Cmd);
                byte[] Buffer = Cmd.GetFrameBytes();
                return mRdrCom.Send(Buffer, Buffer.Length);
            }
            catch (Exception)
            {
            }

            return false;
        }

        /// <summary>
        /// Waits up to Timeout for the next queued reply (forever by default) and returns null on
        /// timeout. Replies come back in arrival order, so a reply nobody consumed goes to the next
        /// caller.
        /// </summary>
        public MercuryFrame RxResponse(int Timeout = System.Threading.Timeout.Infinite)
        {
            MercuryFrame Result = null;
            if (mRxRspQueue.TryDequeue(ref Result, Timeout))
            {
                return Result;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Only the first Count bytes of Data are used. TryParse drops bytes before a header and
        /// frames with a bad CRC. It returns null when the rest is an incomplete frame or contains
        /// no header; those bytes stay buffered until more data arrives.
        /// </summary>
        private void mRdrCom_DataRx(ByteStreamIO RdrCom, byte[] Data, int Count)
        {
            byte[] AppendedData = ArrayEx.Concat(mRxDataHoldBuffer, mRxDataHoldBuffer.Length, Data, Count);

            while (AppendedData.Length > 0)
            {
                MercuryFrame RspFrame = MercuryFrame.TryParse(ref AppendedData, true);

                if (RspFrame == null) break;

                DebugPrintFrame("Rx", RspFrame);

                // Place response frame into receive response queue
                mRxRspQueue.Enqueue(RspFrame);
            }

            mRxDataHoldBuffer = AppendedData;
        }

        private static void DebugPrintFrame(string Label, MercuryFrame Frame)
        {
        }

        #region IDisposable Support

        private bool disposedValue; // To detect redundant calls

        /// <summary>
        /// The link is disposed only by an explicit Dispose call, and later calls do nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposedValue)
            {
                if (disposing)
                {
                    if (mRdrCom != null)
                    {
                        mRdrCom.Dispose();
                    }
                }
            }
            this.disposedValue = true;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion
    }
}
