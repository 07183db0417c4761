/*
 * Sends a Ping as its RequestTimeStamp alone; on the echoed copy, Duration gives the round trip
 * from that stamp.
 */
using JalvaDor.Sockets;

namespace M4.DataServer.Interface.ProtocolStructs
{
    public class PingPS : IParserStruct
    {
        public Ping Ping { get; set; }

        public override int Id
        {
            get
            {
                return StructsIds.Ping_Id;
            }
        }

        public override void WriteBytes(byte[] buffer, int offset)
        {
            base.StartW(buffer, offset);
            _bw.Write(Ping.RequestTimeStamp);
            base.StopW();
        }

        public override void ReadBytes(byte[] buffer, int offset)
        {
            base.StartR(buffer, offset);
            // A new Ping is built on each read, so the sent Ping is left unchanged.
            Ping = new Ping();
            Ping.RequestTimeStamp = _br.ReadInt64();
            base.StopR();
        }
    }
}
