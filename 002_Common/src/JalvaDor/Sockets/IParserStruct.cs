using System;
using System.IO;

namespace JalvaDor.Sockets
{
    /// <summary>
    /// A message that Client sends and receives. Id is the struct type number that travels in
    /// each frame, so the receiving side can rebuild the registered type. A subclass writes its
    /// fields between StartW and StopW through _bw, and reads them back in the same order between
    /// StartR and StopR through _br.
    /// </summary>
    public abstract class IParserStruct
    {
        protected BinaryWriter _bw;
        protected BinaryReader _br;

        /// <summary>
        /// Bytes written by the last WriteBytes, counted from its offset.
        /// </summary>
        internal int m_WrittenLength;

        public abstract int Id { get; }

        /// <summary>
        /// Writes the fields into buffer from offset. A buffer too small throws
        /// NotSupportedException (the stream over it cannot grow).
        /// </summary>
        public abstract void WriteBytes(byte[] buffer, int offset);

        public abstract void ReadBytes(byte[] buffer, int offset);

        protected void StartW(byte[] buffer, int offset)
        {
            _bw = new BinaryWriter(new MemoryStream(buffer, offset, buffer.Length - offset, true));
        }

        protected void StopW()
        {
            _bw.Flush();
            m_WrittenLength = (int)_bw.BaseStream.Position;
            _bw.Close();
            _bw = null;
        }

        protected void StartR(byte[] buffer, int offset)
        {
            _br = new BinaryReader(new MemoryStream(buffer, offset, buffer.Length - offset, false));
        }

        protected void StopR()
        {
            _br.Close();
            _br = null;
        }
    }

    public static class BinaryWriterExtensions
    {
        /// <summary>
        /// Writes a string in the BinaryWriter format that BinaryReader.ReadString reads; null is
        /// written as an empty string.
        /// </summary>
        public static void WriteEx(this BinaryWriter writer, string value)
        {
            writer.Write(value ?? String.Empty);
        }
    }
}
