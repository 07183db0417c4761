/*
 * Writes a client id, a symbol and a subscribe flag into a byte buffer at an offset and reads them
 * back, with id 3.
 */
using JalvaDor.Sockets;

namespace M4.DataServer.Interface.ProtocolStructs
{
    public class SubscribeSymbolPS : IParserStruct
    {
        public string ClientId { get; set; }
        public string Symbol { get; set; }
        public bool Subscribe { get; set; }

        public override int Id
        {
            get
            {
                return 3;
            }
        }

        public override void WriteBytes(byte[] buffer, int offset)
        {
            base.StartW(buffer, offset);
            _bw.WriteEx(ClientId);
            _bw.WriteEx(Symbol);
            _bw.Write(Subscribe);
            base.StopW();
        }

        /// <summary>
        /// Reads the fields in the order WriteBytes writes them: two strings, then a boolean;
        /// reordering one side alone misaligns the fields.
        /// </summary>
        public override void ReadBytes(byte[] buffer, int offset)
        {
            base.StartR(buffer, offset);
            ClientId = _br.ReadString();
            Symbol = _br.ReadString();
            Subscribe = _br.ReadBoolean();
            base.StopR();
        }
    }
}
