/*
 * Pairs a transmit port with a receive port; the one-argument constructor uses the same port for
 * both. ToString gives text such as "Tx:1,Rx:2".
 */
using System;

using RenleTro.Utility;

namespace RenleTro.RFID.ThingMagic
{
    public class LogicalAntenna
    {
        public byte TxAntenna, RxAntenna;

        public LogicalAntenna(byte MonostaticAntenna)
        {
            this.TxAntenna = MonostaticAntenna;
            this.RxAntenna = MonostaticAntenna;
        }

        public LogicalAntenna(byte TxAnt, byte RxAnt)
        {
            this.TxAntenna = TxAnt;
            this.RxAntenna = RxAnt;
        }

        public override string ToString()
        {
            return String.Format("Tx:{0},Rx:{1}", TxAntenna, RxAntenna);
        }
    }
}
