/*
 * Collects subscribers for bar data. Add only queues the new subscriber under a lock on the
 * connecting queue and signals m_EventToConnect, leaving any connecting work to whatever waits on
 * that event.
 */
using System.Collections.Generic;
using System.Threading;
using Common.Types;

namespace Common.Network
{
    public class BarDataSubscribers
    {
        readonly SubscribersList m_subscribers = new SubscribersList();
        ManualResetEvent m_EventToStop = new ManualResetEvent(false);
        ManualResetEvent m_EventToConnect = new ManualResetEvent(false);
        ManualResetEvent m_EventToDisconnect = new ManualResetEvent(false);
        readonly Queue<Subscriber> m_ConnectingSubscribers = new Queue<Subscriber>();
        readonly Queue<Subscriber> m_DisconnectingSubscribers = new Queue<Subscriber>();

        /// <summary>
        /// Counts only subscribers already in m_subscribers, not ones still waiting in the
        /// connecting queue.
        /// </summary>
        public int Count => m_subscribers.Count;

        public void Add(Subscriber s)
        {
            lock(m_ConnectingSubscribers)
                m_ConnectingSubscribers.Enqueue(s);
            m_EventToConnect.Set();
        }
    }
}
