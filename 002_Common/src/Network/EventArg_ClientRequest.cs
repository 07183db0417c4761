using System;
using Common.Types;

namespace Common.Network
{
    //******************************************************************************
    //******************************************************************************
    //                  Event arguments class
    //  Class containing the data passed as argument when an event is triggered
    //  When a client subscribes or stops to subscribe
    //
    public class EventArg_ClientRequest : EventArgs
    {
        #region variables

        private readonly ISerializable[] m_Requests;

        #endregion

        #region properties

        public ISerializable[] Requests
        {
            get { return m_Requests; }
        }

        #endregion

        public EventArg_ClientRequest()
        {
        }

        public EventArg_ClientRequest(ISerializable[] aRequests)
        {
            m_Requests = aRequests;
        }

    }
}
