/*
 * Carries one price bar (open, high, low, close and volume) for a symbol and time. Each bar is
 * tagged with a request GUID, periodicity, bar size and its index and count within a set of
 * records. It converts to and from a fixed 106-byte record starting with the type letter 'O'.
 * Serialize and Deserialize use the same field order and widths, with numbers in BitConverter's
 * machine byte order.
 */
using System;
using Common.Exceptions;

namespace Common.Types
{
    public class OHLCV : ISerializable
    {
        public string Symbol = String.Empty;
        public DateTime TimeStamp = DateTime.MinValue;
        public double Open;
        public double High;
        public double Low;
        public double Close;
        public int Volume;

        /// <summary>
        /// RequestID, RecordIndex and RecordCount are set by neither constructor and stay at their
        /// defaults unless assigned.
        /// </summary>
        public Guid RequestID;

        public int RecordIndex;
        public int RecordCount;

        public Periodicity Periodicity = Periodicity.Minute;

        /// <summary>
        /// Defaults to 1, alongside minute periodicity, when not assigned.
        /// </summary>
        public int BarSize = 1;

        public const char RecordTypeChar = 'O';
        const int SymbolLen = 32;
        const int TimeStampLen = 8;
        const int PriceValueLen = 8;
        const int VolumeLen = 4;
        const int GuidLen = 16;
        const int PeriodicityLen = 1;
        const int BarSizeLen = 4;


        public OHLCV()
        {
            
        }

        public OHLCV(string Symbol, DateTime TimeStamp, double Open, double High, double Low, double Close, int Volume)
        {
            this.Symbol = Symbol;
            this.TimeStamp = TimeStamp;
            this.Open = Open;
            this.High = High;
            this.Low = Low;
            this.Close = Close;
            this.Volume = Volume;
        }


        public SerializableType Type => SerializableType.OHLCV;

        /// <summary>
        /// Totals 1 + 32 + 4*8 + 8 + 4 + 16 + 1 + 4 + 4 + 4 = 106 bytes.
        /// </summary>
        public int Length => 1 + SymbolLen + PriceValueLen * 4 + TimeStampLen + VolumeLen + GuidLen + PeriodicityLen + BarSizeLen + 4 + 4; //8 - two integers (2 * sizeof(int))

        public byte[] Serialize()
        {
            byte[] ar = new byte[Length];
            int index = 0;

            BitConverter.GetBytes(RecordTypeChar).CopyTo(ar, index);
            index++;

            // The symbol is cut to 32 bytes. Unused bytes keep the array's zero fill, which
            // Deserialize trims.
            Array.ConstrainedCopy(System.Text.Encoding.ASCII.GetBytes(Symbol), 0, ar, index, (SymbolLen < Symbol.Length) ? SymbolLen : Symbol.Length);
            index += SymbolLen;

            // ToBinary keeps the DateTimeKind together with the ticks in 8 bytes.
            BitConverter.GetBytes(TimeStamp.ToBinary()).CopyTo(ar, index);
            index += TimeStampLen;

            BitConverter.GetBytes(Open).CopyTo(ar, index);
            index += PriceValueLen;

            BitConverter.GetBytes(High).CopyTo(ar, index);
            index += PriceValueLen;

            BitConverter.GetBytes(Low).CopyTo(ar, index);
            index += PriceValueLen;

            BitConverter.GetBytes(Close).CopyTo(ar, index);
            index += PriceValueLen;

            BitConverter.GetBytes(Volume).CopyTo(ar, index);
            index += VolumeLen;

            GuidSerializer.Serialize(RequestID).CopyTo(ar, index);
            index += GuidLen;

            // Periodicity is written as a single byte, unlike the 4-byte int in
            // HistoryDataRequest, so only its low 8 bits survive the round trip.
            ar[index] = (byte) Periodicity;
            index += PeriodicityLen;

            BitConverter.GetBytes(BarSize).CopyTo(ar, index);
            index += BarSizeLen;


            // RecordIndex and RecordCount follow BarSize as two 4-byte ints, making up the last 8
            // bytes of the record.
            BitConverter.GetBytes(RecordIndex).CopyTo(ar, index);
            index += 4;

            BitConverter.GetBytes(RecordCount).CopyTo(ar, index);

            return ar;
        }

        public void Deserialize(byte[] ar, int startIndex)
        {
            int ind = startIndex;
            // A type letter other than 'O' throws ExceptionWrongRecordType before any field is
            // read.
            char recordType = (char) ar[ind];
            if (recordType != RecordTypeChar)
                throw new ExceptionWrongRecordType("OHLCV", RecordTypeChar, recordType);
            ++ind;

            Symbol = System.Text.Encoding.ASCII.GetString(ar, ind, SymbolLen).Trim(new[] {'\0', '\r', '\n', '\t'});
            ind += SymbolLen;

            TimeStamp = DateTime.FromBinary(BitConverter.ToInt64(ar, ind));
            ind += TimeStampLen;

            Open = BitConverter.ToDouble(ar, ind);
            ind += PriceValueLen;

            High = BitConverter.ToDouble(ar, ind);
            ind += PriceValueLen;

            Low = BitConverter.ToDouble(ar, ind);
            ind += PriceValueLen;

            Close = BitConverter.ToDouble(ar, ind);
            ind += PriceValueLen;

            Volume = BitConverter.ToInt32(ar, ind);
            ind += VolumeLen;

            RequestID = GuidSerializer.Deserialize(ar, ind);
            ind += GuidLen;

            // Reads back the single periodicity byte written by Serialize.
            Periodicity = (Periodicity) ar[ind];
            ind += PeriodicityLen;

            BarSize = BitConverter.ToInt32(ar, ind);
            ind += BarSizeLen;


            RecordIndex = BitConverter.ToInt32(ar, ind);
            ind += 4;

            RecordCount = BitConverter.ToInt32(ar, ind);
        }
    }
}
