/*
 * Serializes a history request as ClientId, RequestId, then the request's symbol, periodicity, bar
 * size and bar count. ReadBytes reads these back in the same order into a new HistoryRequest.
 */
using JalvaDor.Sockets;

namespace M4.DataServer.Interface.ProtocolStructs
{
    /// <summary>
    /// Asks for Request.BarCount bars; the answer is BarDataPS records with the same RequestId.
    /// </summary>
    public class HistoryRequestPS : IParserStruct
    {
        public string ClientId { get; set; }
        public string RequestId { get; set; }
        public HistoryRequest Request { get; set; }

        public override int Id
        {
            get
            {
                return StructsIds.HistoricalRequest_Id;
            }
        }

        public override void WriteBytes(byte[] buffer, int offset)
        {
            base.StartW(buffer, offset);
            _bw.WriteEx(ClientId);
            _bw.WriteEx(RequestId);
            // Request must be set before WriteBytes, since its fields are read directly.
            _bw.WriteEx(Request.Symbol);
            // Periodicity travels as a single byte, so only enum values from 0 to 255 come back
            // unchanged after the cast in ReadBytes.
            _bw.Write((byte)Request.Periodicity);
            _bw.Write(Request.BarSize);
            _bw.Write(Request.BarCount);
            base.StopW();
        }

        public override void ReadBytes(byte[] buffer, int offset)
        {
            base.StartR(buffer, offset);
            ClientId = _br.ReadString();
            RequestId = _br.ReadString();
            Request = new HistoryRequest();
            Request.Symbol = _br.ReadString();
            Request.Periodicity = (Periodicity)_br.ReadByte();
            Request.BarSize = _br.ReadInt32();
            Request.BarCount = _br.ReadInt32();
            base.StopR();
        }
    }
}
