/*
 * Holds one price snapshot for a symbol: last, ask, bid, high and low prices with a timestamp. It
 * converts to and from a fixed 65-byte record starting with the type letter 'B'. Serialize and
 * Deserialize use the same field order and widths, with numbers in BitConverter's machine byte
 * order. BarDataList keeps these in a list.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Common.Exceptions;

namespace Common.Types
{
    public class TickData : ISerializable
    {
        public static char RecordTypeChar = 'B';
        /// <summary>
        /// The symbol slot is 16 bytes, half the width used by OHLCV and HistoryDataRequest.
        /// </summary>
        const int SymbolLen = 16;
        const int LastPriceLen = 8;
        const int AskPriceLen = 8;
        const int BidPriceLen = 8;
        const int HighPriceLen = 8;
        const int LowPriceLen = 8;
        const int TimeStampLen = 8;

        public string Symbol;
        public double LastPrice;
        public double AskPrice;
        public double BidPrice;
        public double HighPrice;
        public double LowPrice;
        public DateTime TimeStamp;

        /// <summary>
        /// The high and low prices and the timestamp are left at their defaults: 0, 0 and
        /// default(DateTime).
        /// </summary>
        public TickData()
        {
            Symbol = string.Empty;
            LastPrice = 0;
            AskPrice = 0;
            BidPrice = 0;
        }

        public TickData(string symbol, double lastPrice, double askPrice, double bidPrice, double highPrice, double lowPrice, DateTime timeStamp)
        {
            Symbol      = symbol;
            LastPrice   = lastPrice;
            AskPrice    = askPrice;
            BidPrice    = bidPrice;
            HighPrice   = highPrice;
            LowPrice    = lowPrice;
            TimeStamp   = timeStamp;
        }

        /// <summary>
        /// Copies every field. The symbol string is shared, which is harmless because strings are
        /// immutable.
        /// </summary>
        public TickData(TickData other)
        {
            Symbol      = other.Symbol;
            LastPrice   = other.LastPrice;
            AskPrice    = other.AskPrice;
            BidPrice    = other.BidPrice;
            HighPrice   = other.HighPrice;
            LowPrice    = other.LowPrice;
            TimeStamp   = other.TimeStamp;
        }

        public SerializableType Type => SerializableType.Tick;

        /// <summary>
        /// 1 + 16 + 5*8 + 8 = 65 bytes.
        /// </summary>
        public int Length => 1 + SymbolLen + LastPriceLen + AskPriceLen + BidPriceLen + HighPriceLen + LowPriceLen + TimeStampLen;

        public byte[] Serialize()
        {
            byte[] ar = new byte[Length];
            int index = 0;

            BitConverter.GetBytes(RecordTypeChar).CopyTo(ar, index);
            index += 1;

            // The symbol's ASCII bytes are copied whole into the 16-byte slot, and shorter symbols
            // leave zero padding.
            Encoding.ASCII.GetBytes(Symbol).CopyTo(ar, index);
            index += SymbolLen;

            BitConverter.GetBytes(LastPrice).CopyTo(ar, index);
            index += LastPriceLen;

            BitConverter.GetBytes(AskPrice).CopyTo(ar, index);
            index += AskPriceLen;

            BitConverter.GetBytes(BidPrice).CopyTo(ar, index);
            index += BidPriceLen;

            BitConverter.GetBytes(HighPrice).CopyTo(ar, index);
            index += HighPriceLen;

            BitConverter.GetBytes(LowPrice).CopyTo(ar, index);
            index += LowPriceLen;

            // ToBinary stores the ticks and DateTimeKind in the record's last 8 bytes.
            BitConverter.GetBytes(TimeStamp.ToBinary()).CopyTo(ar, index);
            
            return ar;
        }

        public void Deserialize(byte[] ar, int startIndex)
        {
            int ind = startIndex;
            char recordType = (char) ar[ind];
            // A wrong type letter throws ExceptionWrongRecordType before any field is read.
            if (recordType != RecordTypeChar)
                throw new ExceptionWrongRecordType("TickData", RecordTypeChar, recordType);
            ++ind;

            // Trimming removes the zero padding and any CR, LF or tab at either end of the symbol.
            Symbol = Encoding.ASCII.GetString(ar, ind, SymbolLen).Trim(new []{'\0','\r','\n','\t'});
            ind += SymbolLen;
            LastPrice = BitConverter.ToDouble(ar, ind);
            ind += LastPriceLen;
            AskPrice = BitConverter.ToDouble(ar, ind);
            ind += AskPriceLen;
            BidPrice = BitConverter.ToDouble(ar, ind);
            ind += BidPriceLen;
            HighPrice = BitConverter.ToDouble(ar, ind);
            ind += HighPriceLen;
            LowPrice = BitConverter.ToDouble(ar, ind);
            ind += LowPriceLen;
            TimeStamp = DateTime.FromBinary(BitConverter.ToInt64(ar, ind));
        }
    }
}
