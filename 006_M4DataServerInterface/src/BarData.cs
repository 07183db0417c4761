using System;

namespace M4.DataServer.Interface
{
    /// <summary>
    /// One bar of a history answer; TradeDate is the start of the bar.
    /// </summary>
    public class BarData
    {
        public string Symbol { get; set; }
        public DateTime TradeDate { get; set; }
        public double OpenPrice { get; set; }
        public double HighPrice { get; set; }
        public double LowPrice { get; set; }
        public double ClosePrice { get; set; }
        public double Volume { get; set; }
    }
}
