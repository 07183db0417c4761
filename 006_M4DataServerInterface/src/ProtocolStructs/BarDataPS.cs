/*
 * Carries one bar of a history answer over Client. WriteBytes puts RequestId, BarIndex and the bar
 * fields into the frame in a fixed order. ReadBytes must read them back in exactly that order,
 * since the stream has no field tags.
 */
using System;
using JalvaDor.Sockets;

namespace M4.DataServer.Interface.ProtocolStructs
{
    /// <summary>
    /// One bar of the answer to a HistoryRequestPS. The bars come with BarIndex 0, 1, ... and
    /// a last record with BarIndex -1 ends the answer; its Data carries only the Symbol.
    /// </summary>
    public class BarDataPS : IParserStruct
    {
        public string RequestId { get; set; }
        public int BarIndex { get; set; }
        public BarData Data { get; set; }

        public override int Id
        {
            get
            {
                return StructsIds.BarData_Id;
            }
        }

        public override void WriteBytes(byte[] buffer, int offset)
        {
            // With Data null, a default BarData is written so the layout never changes: an empty
            // symbol, DateTime.MinValue and zero prices and volume.
            BarData data = Data ?? new BarData();
            base.StartW(buffer, offset);
            _bw.WriteEx(RequestId);
            _bw.Write(BarIndex);
            _bw.WriteEx(data.Symbol);
            // ToBinary keeps the DateTimeKind together with the ticks, so FromBinary can restore
            // it.
            _bw.Write(data.TradeDate.ToBinary());
            _bw.Write(data.OpenPrice);
            _bw.Write(data.HighPrice);
            _bw.Write(data.LowPrice);
            _bw.Write(data.ClosePrice);
            _bw.Write(data.Volume);
            base.StopW();
        }

        public override void ReadBytes(byte[] buffer, int offset)
        {
            base.StartR(buffer, offset);
            RequestId = _br.ReadString();
            BarIndex = _br.ReadInt32();
            // Each read builds a fresh BarData, so received structs never share one.
            Data = new BarData();
            Data.Symbol = _br.ReadString();
            Data.TradeDate = DateTime.FromBinary(_br.ReadInt64());
            Data.OpenPrice = _br.ReadDouble();
            Data.HighPrice = _br.ReadDouble();
            Data.LowPrice = _br.ReadDouble();
            Data.ClosePrice = _br.ReadDouble();
            Data.Volume = _br.ReadDouble();
            base.StopR();
        }
    }
}
