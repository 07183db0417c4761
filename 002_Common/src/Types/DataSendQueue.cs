/*
 * A FIFO of byte arrays. Add and Dequeue lock the inner queue, Count reads it without locking, and
 * Dequeue on an empty queue throws as Queue does.
 */
using System.Collections.Generic;

namespace Common.Types
{
    public class DataSendQueue
    {
        readonly Queue<byte[]> m_queue = new Queue<byte[]>();

        public void Add(byte[] data)
        {
            lock(m_queue)
                m_queue.Enqueue(data);
        }

        public int Count => m_queue.Count;

        public byte[] Dequeue()
        {
            byte[] bar;
            lock(m_queue)
                bar = m_queue.Dequeue();
            return bar;
        }
    }
}
