using JalvaDor.Sockets;

namespace M4.DataServer.Interface.ProtocolStructs
{
    /// <summary>
    /// Gives the struct Id, so that AuthenticationAnswerPS can hide it with its string Id.
    /// </summary>
    public abstract class AuthenticationAnswerPSBase : IParserStruct
    {
        public override int Id
        {
            get
            {
                return StructsIds.AuthenticationAnswer_Id;
            }
        }
    }

    /// <summary>
    /// The server's answer to AuthenticationPS. An empty Id means not authorized; otherwise
    /// ClientId is the id the client sends in its requests.
    /// </summary>
    public class AuthenticationAnswerPS : AuthenticationAnswerPSBase
    {
        public new string Id { get; set; }
        public string ClientId { get; set; }

        public override void WriteBytes(byte[] buffer, int offset)
        {
            base.StartW(buffer, offset);
            _bw.WriteEx(Id);
            _bw.WriteEx(ClientId);
            base.StopW();
        }

        public override void ReadBytes(byte[] buffer, int offset)
        {
            base.StartR(buffer, offset);
            Id = _br.ReadString();
            ClientId = _br.ReadString();
            base.StopR();
        }
    }
}
