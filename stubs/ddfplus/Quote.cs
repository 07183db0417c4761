// Stand-in for Barchart's ddfplus client API: the quote, session and book types its events carry.
using System;
using System.Collections.Generic;

namespace ddfplus
{
    public enum Permission
    {
        Realtime,
        RealtimeSnapshot,
        Delayed,
        Unknown
    }

    public enum Sessions
    {
        Current,
        Previous
    }

    public class Session
    {
        public double Open1 { get; internal set; }
        public double Open2 { get; internal set; }
        public double High { get; internal set; }
        public double Low { get; internal set; }
        public double Last { get; internal set; }
        public long LastSize { get; internal set; }
        public double Close1 { get; internal set; }
        public double Close2 { get; internal set; }
        public long Volume { get; internal set; }
        public long OpenInterest { get; internal set; }
        /// <summary>Day of the month the session trades.</summary>
        public int Day { get; internal set; }
        /// <summary>"+" when Last rose from the symbol's previous quote, "-" when it fell, else "".</summary>
        public string TickTrend { get; internal set; } = "";
        public DateTime Timestamp { get; internal set; }

        public override string ToString()
        {
            return Timestamp.ToString("yyyyMMdd");
        }
    }

    public class Quote
    {
        public string Symbol { get; internal set; }
        public double Bid { get; internal set; }
        public long BidSize { get; internal set; }
        public double Ask { get; internal set; }
        public long AskSize { get; internal set; }
        /// <summary>Last less the previous session's close.</summary>
        public double Change { get; internal set; }
        public DateTime Timestamp { get; internal set; }
        public Permission Permission { get; internal set; } = Permission.Unknown;
        public string Element { get; internal set; } = "";
        public string Exchange { get; internal set; } = "";
        public string Modifier { get; internal set; } = "";
        public string Record { get; internal set; } = "";
        public string Source { get; internal set; } = "";
        public string Subrecord { get; internal set; } = "";
        public string Unitcode { get; internal set; } = "";
        public Dictionary<ddfplus.Sessions, Session> Sessions { get; } = new Dictionary<ddfplus.Sessions, Session>();
    }

    public class BookQuote
    {
        public string Symbol { get; internal set; }
        public DateTime Timestamp { get; internal set; }
        public float[] AskPrices { get; internal set; }
        public uint[] AskSizes { get; internal set; }
        public float[] BidPrices { get; internal set; }
        public uint[] BidSizes { get; internal set; }
        public string Source { get; internal set; } = "";
        public string Unitcode { get; internal set; } = "";
    }
}
