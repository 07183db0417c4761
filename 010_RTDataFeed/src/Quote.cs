/*
 * Carries one quote together with its current trading session. Connection's quote handler builds
 * it and subscribers read it through properties with internal setters. Numbers are copied from the
 * client as doubles and longs, enumerated client values become strings through ToString, and
 * permission is mapped onto PermissionType.
 */
using System;

namespace RTDataFeed
{
    public class Quote
    {
        private double m_Ask;
        public double Ask
        {
            get { return m_Ask; }
            internal set { m_Ask = value; }
        }

        private long m_AskSize;
        public long AskSize
        {
            get { return m_AskSize; }
            internal set { m_AskSize = value; }
        }

        private double m_Bid;
        public double Bid
        {
            get { return m_Bid; }
            internal set { m_Bid = value; }
        }

        private long m_BidSize;
        public long BidSize
        {
            get { return m_BidSize; }
            internal set { m_BidSize = value; }
        }

        private double m_Change;
        public double Change
        {
            get { return m_Change; }
            internal set { m_Change = value; }
        }

        /// <summary>
        /// Element, Exchange, Modifier, Record, SubRecord, Source and Unitcode all hold text made
        /// by calling ToString on the client's values.
        /// </summary>
        private string m_Element;
        public string Element
        {
            get { return m_Element; }
            internal set { m_Element = value; }
        }

        private string m_Exchange;
        public string Exchange
        {
            get { return m_Exchange; }
            internal set { m_Exchange = value; }
        }

        private string m_Modifier;
        public string Modifier
        {
            get { return m_Modifier; }
            internal set { m_Modifier = value; }
        }

        /// <summary>
        /// Set by a switch over the client's permission; a value that the switch does not list
        /// leaves this at PermissionType's default.
        /// </summary>
        private PermissionType m_Permission;
        public PermissionType Permission
        {
            get { return m_Permission; }
            internal set { m_Permission = value; }
        }

        private string m_Record;
        public string Record
        {
            get { return m_Record; }
            internal set { m_Record = value; }
        }

        private string m_SubRecord;
        public string SubRecord
        {
            get { return m_SubRecord; }
            internal set { m_SubRecord = value; }
        }

        /// <summary>
        /// Holds only the client's current session, copied field by field into a new Session
        /// object.
        /// </summary>
        private Session m_Session;
        public Session Session
        {
            get { return m_Session; }
            internal set { m_Session = value; }
        }

        private string m_Source;
        public string Source
        {
            get { return m_Source; }
            internal set { m_Source = value; }
        }

        /// <summary>
        /// Also the key Connection uses when FilterTicks drops quotes whose last price has not
        /// changed.
        /// </summary>
        private string m_Symbol;
        public string Symbol
        {
            get { return m_Symbol; }
            internal set { m_Symbol = value; }
        }

        private DateTime m_Timestamp;
        public DateTime Timestamp
        {
            get { return m_Timestamp; }
            internal set { m_Timestamp = value; }
        }

        private string m_Unitcode;
        public string Unitcode
        {
            get { return m_Unitcode; }
            internal set { m_Unitcode = value; }
        }
        

    }
}
