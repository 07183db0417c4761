using System;
using Common.Types;

namespace Common.Network
{
    //******************************************************************************
    //******************************************************************************
    //                  Event arguments class
    //  Class containing the data passed as argument when an event is triggered
    //  When a subscriber disconnects
    public class EventArg_DisconnectSubscribers : EventArgs
    {
        #region variables

        private readonly Subscriber[] m_Subscribers;

        #endregion

        #region properties

        public Subscriber[] Subscribers
        {
            get { return m_Subscribers; }
        }

        #endregion

        public EventArg_DisconnectSubscribers(Subscriber[] aSubscribers)
        {
            m_Subscribers = aSubscribers;
        }
    }
}
