/*
 * A history bar whose values can be read anywhere but set only from inside the RTDataFeed
 * assembly, since every property pairs a public getter with an internal setter over its own
 * private field. A consumer outside the assembly receives filled bars and cannot change them.
 */
using System;

namespace RTDataFeed
{
    /// <summary>
    /// One bar of history, as Connection.GetHistory reads it from a line of the history service.
    /// </summary>
    public class BarData
    {
        private string m_Symbol;
        public string Symbol
        {
            get { return m_Symbol; }
            internal set { m_Symbol = value; }
        }

        private DateTime m_TradeDateTime;
        public DateTime TradeDateTime
        {
            get { return m_TradeDateTime; }
            internal set { m_TradeDateTime = value; }
        }

        private double m_Open;
        public double Open
        {
            get { return m_Open; }
            internal set { m_Open = value; }
        }

        private double m_High;
        public double High
        {
            get { return m_High; }
            internal set { m_High = value; }
        }

        private double m_Low;
        public double Low
        {
            get { return m_Low; }
            internal set { m_Low = value; }
        }

        private double m_Close;
        public double Close
        {
            get { return m_Close; }
            internal set { m_Close = value; }
        }

        /// <summary>
        /// Volume and OpenInterest are whole counts held as long, while the four prices are
        /// doubles.
        /// </summary>
        private long m_Volume;
        public long Volume
        {
            get { return m_Volume; }
            internal set { m_Volume = value; }
        }

        private long m_OpenInterest;
        public long OpenInterest
        {
            get { return m_OpenInterest; }
            internal set { m_OpenInterest = value; }
        }
    }
}
