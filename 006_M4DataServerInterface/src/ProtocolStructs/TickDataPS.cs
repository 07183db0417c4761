/*
 * Serializes one tick in a fixed order: symbol, trade time, price, volume, then bid and ask with
 * their sizes. ReadBytes repeats that order to rebuild a new TickData.
 */
using System;
using JalvaDor.Sockets;

namespace M4.DataServer.Interface.ProtocolStructs
{
    public class TickDataPS : IParserStruct
    {
        public TickData TickData { get; set; }

        public override int Id
        {
            get
            {
                return StructsIds.TickData_Id;
            }
        }

        public override void WriteBytes(byte[] buffer, int offset)
        {
            base.StartW(buffer, offset);
            // TickData must be set before WriteBytes; WriteEx turns a null Symbol into an empty
            // string.
            _bw.WriteEx(TickData.Symbol);
            // ToBinary keeps the DateTimeKind, which FromBinary restores on the reading side.
            _bw.Write(TickData.TradeDate.ToBinary());
            _bw.Write(TickData.Price);
            _bw.Write(TickData.Volume);
            _bw.Write(TickData.Bid);
            _bw.Write(TickData.BidSize);
            _bw.Write(TickData.Ask);
            _bw.Write(TickData.AskSize);
            base.StopW();
        }

        public override void ReadBytes(byte[] buffer, int offset)
        {
            base.StartR(buffer, offset);
            TickData = new TickData();
            TickData.Symbol = _br.ReadString();
            TickData.TradeDate = DateTime.FromBinary(_br.ReadInt64());
            TickData.Price = _br.ReadDouble();
            TickData.Volume = _br.ReadDouble();
            TickData.Bid = _br.ReadDouble();
            TickData.BidSize = _br.ReadInt64();
            TickData.Ask = _br.ReadDouble();
            TickData.AskSize = _br.ReadInt64();
            base.StopR();
        }
    }
}
