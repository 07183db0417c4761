/*
 * Holds the prices, sizes, volume and timing of one trading session for a Quote. Connection fills
 * it from the client's current session through internal setters.
 */
using System;

namespace RTDataFeed
{
    public class Session
    {
        /// <summary>
        /// Close1, Close2, Open1 and Open2 are copied unchanged from the client fields of the same
        /// names.
        /// </summary>
        private double m_Close1;
        public double Close1
        {
            get { return m_Close1; }
            internal set { m_Close1 = value; }
        }

        private double m_Close2;
        public double Close2
        {
            get { return m_Close2; }
            internal set { m_Close2 = value;}
        }

        /// <summary>
        /// Text form of the client's day value, produced with ToString.
        /// </summary>
        private string m_Day;
        public string Day
        {
            get { return m_Day; }
            internal set { m_Day = value; }
        }

        private string m_Flags;
        public string Flags
        {
            get { return m_Flags; }
            internal set { m_Flags = value; }
        }

        private double m_High;
        public double High
        {
            get { return m_High; }
            internal set { m_High = value; }
        }

        /// <summary>
        /// Connection compares this value with the previous last price for the same symbol. With
        /// FilterTicks on, an equal value means the whole quote is never raised.
        /// </summary>
        private double m_Last;
        public double Last
        {
            get { return m_Last; }
            internal set { m_Last = value; }
        }

        private long m_LastSize;
        public long LastSize
        {
            get { return m_LastSize; }
            internal set { m_LastSize = value; }
        }

        private double m_Low;
        public double Low
        {
            get { return m_Low; }
            internal set { m_Low = value; }
        }

        private double m_Open1;
        public double Open1
        {
            get { return m_Open1; }
            internal set { m_Open1 = value; }
        }

        private double m_Open2;
        public double Open2
        {
            get { return m_Open2; }
            internal set { m_Open2 = value; }
        }

        private long m_OpenInterest;
        public long OpenInterest
        {
            get { return m_OpenInterest; }
            internal set { m_OpenInterest = value; }
        }

        /// <summary>
        /// Text produced by calling ToString on the client's session object itself, not on one of
        /// its fields.
        /// </summary>
        private string m_SessionCode;
        public string SessionCode
        {
            get { return m_SessionCode; }
            internal set { m_SessionCode = value; }
        }

        private string m_TickTrend;
        public string TickTrend
        {
            get { return m_TickTrend; }
            internal set { m_TickTrend = value; }
        }

        /// <summary>
        /// Copied from the client session; it is separate from the Quote's own Timestamp.
        /// </summary>
        private DateTime m_Timestamp;
        public DateTime Timestamp
        {
            get { return m_Timestamp; }
            internal set { m_Timestamp = value; }
        }

        private long m_Volume;
        public long Volume
        {
            get { return m_Volume; }
            internal set { m_Volume = value; }
        }
    }
}
