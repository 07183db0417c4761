/*
 * Describes a request for historical bars: symbol, time range, periodicity, bar size, and three
 * GUIDs for the request, client and server. It converts to and from a fixed 105-byte record that
 * begins with the type letter 'H'. Serialize and Deserialize use the same field order and widths,
 * with numbers in BitConverter's machine byte order. The receive callback in ClientRequestsHandler
 * decodes these records and queues them as History items.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Common.Exceptions;

namespace Common.Types
{
    public class HistoryDataRequest : ISerializable
    {
        public string Symbol = string.Empty;
        public DateTime StartTime = DateTime.MinValue;
        public DateTime EndTime = DateTime.MinValue;
        /// <summary>
        /// Defaults are an empty symbol, both times at DateTime.MinValue, and minute periodicity.
        /// The GUIDs stay empty until assigned, since neither constructor sets them.
        /// </summary>
        public Periodicity Periodicity = Periodicity.Minute;

        public int BarSize;

        public Guid RequestID = Guid.Empty;
        public Guid ClientID  = Guid.Empty;
        public Guid DSServerID = Guid.Empty;

        public const char RecordTypeChar = 'H';
        const int SymbolLen    = 32;
        const int TimeLen      = 8;
        const int BarSizeLen   = 4;
        const int PeriodicityLen = 4;
        const int GuidLen = 16;

        public HistoryDataRequest()
        {
            
        }

        public HistoryDataRequest(string Symbol, DateTime StartTime, DateTime EndTime, Periodicity Periodicity, int BarSize)
        {
            this.Symbol = Symbol;
            this.StartTime = StartTime;
            this.EndTime = EndTime;
            this.Periodicity = Periodicity;
            this.BarSize = BarSize;
        }

        public SerializableType Type => SerializableType.History;

        /// <summary>
        /// 1 + 3*16 + 32 + 2*8 + 4 + 4 = 105 bytes.
        /// </summary>
        public int Length => 1 + GuidLen*3 + SymbolLen + 2*TimeLen + PeriodicityLen + BarSizeLen;

        public byte[] Serialize()
        {
            byte[] ar = new byte[Length];
            int index = 0;

            BitConverter.GetBytes(RecordTypeChar).CopyTo(ar, index);
            ++index;

            GuidSerializer.Serialize(RequestID).CopyTo(ar, index);
            index += GuidLen;
            GuidSerializer.Serialize(ClientID).CopyTo(ar, index);
            index += GuidLen;
            GuidSerializer.Serialize(DSServerID).CopyTo(ar, index);
            index += GuidLen;

            // The symbol is cut to 32 bytes, and shorter symbols leave zero padding from the new
            // array.
            Array.ConstrainedCopy(System.Text.Encoding.ASCII.GetBytes(Symbol), 0, ar, index,(SymbolLen < Symbol.Length) ? SymbolLen : Symbol.Length);
            index += SymbolLen;
            
            // ToBinary packs the ticks and DateTimeKind into 8 bytes, and FromBinary in
            // Deserialize reads both back.
            BitConverter.GetBytes(this.StartTime.ToBinary()).CopyTo(ar, index);
            index += TimeLen;
            
            BitConverter.GetBytes(EndTime.ToBinary()).CopyTo(ar, index);
            index += TimeLen;

            // Periodicity is stored here as a full 4-byte int.
            BitConverter.GetBytes((int) Periodicity).CopyTo(ar, index);
            index += PeriodicityLen;
            
            BitConverter.GetBytes(BarSize).CopyTo(ar, index);

            return ar;
        }

        public void Deserialize(byte[] ar, int startIndex)
        {
            int ind = startIndex;
            // A type letter other than 'H' throws before any field is read.
            char recordType = (char) ar[ind];
            if (recordType != RecordTypeChar)
                throw new ExceptionWrongRecordType("HistoryDataRequest", RecordTypeChar, recordType);
            ++ind;

            RequestID = GuidSerializer.Deserialize(ar, ind);
            ind += GuidLen;
            ClientID = GuidSerializer.Deserialize(ar, ind);
            ind += GuidLen;
            DSServerID = GuidSerializer.Deserialize(ar, ind);
            ind += GuidLen;
            // Trimming removes the zero padding and any CR, LF or tab at either end.
            Symbol = System.Text.Encoding.ASCII.GetString(ar, ind, SymbolLen).Trim(new []{'\0','\r','\n','\t'});
            ind += SymbolLen;
            StartTime = DateTime.FromBinary(BitConverter.ToInt64(ar, ind));
            ind += TimeLen;
            EndTime = DateTime.FromBinary(BitConverter.ToInt64(ar, ind));
            ind += TimeLen;
            Periodicity = (Periodicity) BitConverter.ToInt32(ar, ind);
            ind += PeriodicityLen;
            BarSize = BitConverter.ToInt32(ar, ind);
        }

    }
}
