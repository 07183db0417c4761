using System.Collections.Generic;
using System.Threading;

namespace Common.Types
{
    /// <summary>
    /// This class implements a queue for storing
    /// ClientRequestData readyfor broadcasting or unsubscribing
    /// </summary>
    public class ClientDataRequestQueue
    {
        /// <summary>
        /// The queue that hold broadcast objects
        /// </summary>
        private readonly Queue<ISerializable> m_Queue = new Queue<ISerializable>();

        /// <summary>
        /// The event that is signalized when something is enqueued
        /// </summary>
        private readonly AutoResetEvent m_EventEnqueue = new AutoResetEvent(false);

        /// <summary>
        /// Enqueues a new element
        /// </summary>
        /// <param name="aClientDataRequest"></param>
        public void Enqueue(ISerializable aClientDataRequest)
        {
            lock (m_Queue)
            {
                m_Queue.Enqueue(aClientDataRequest);
            }
            m_EventEnqueue.Set();
        }

        /// <summary>
        /// Dequeues an unused client request data
        /// </summary>
        /// <returns></returns>
        public ISerializable Dequeue()
        {
            lock (m_Queue)
            {
                return m_Queue.Dequeue();
            }
        }

        /// <summary>
        /// Get the number of elements in the queue
        /// </summary>
        /// <returns>Count of elements</returns>
        public int Count
        {
            get
            {
                return m_Queue.Count;
            }
        }

        /// <summary>
        /// The event that is signalled for each enqueue
        /// </summary>
        public EventWaitHandle EventEnqueue
        {
            get
            {
                return m_EventEnqueue;
            }
        }
    }
}
