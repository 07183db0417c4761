using System;

namespace Common.Types
{
    public enum SerializableType { Custom, Authentication, Tick, OHLCV, ClientRequest, History }

    /// <summary>
    /// Length must equal the byte count Serialize returns, because senders size their buffers from
    /// Length before serializing.
    /// </summary>
    public interface ISerializable
    {
        SerializableType Type { get; }
        Int32 Length { get; }
        Byte[] Serialize();
        void Deserialize(Byte[] ar, int startIndex);
    }
    
    /// <summary>
    /// Represents the method that handles the delayed call
    /// </summary>
    /// <param name="o">an optional argument to pass</param>
    public delegate void CallbackProc(object o);

    public enum Periodicity { Second, Minute, Hour, Day, Week, Month, None };
}
