// Stands in for NDde's DdeConversation (Windows DDE, NDde.Server): one client's conversation with a
// service on a topic. Inside one process it is also the client's end: Connect, StartAdvise, Request,
// and the Advised event that receives what the server's Advise pushes.
using System;
using System.Collections.Generic;
using System.Threading;

namespace NDde.Server
{
    public sealed class DdeConversation
    {
        private static int s_LastHandle;

        private readonly DdeServer m_Server;
        private readonly string m_Topic;
        private readonly IntPtr m_Handle;
        private readonly Dictionary<string, int> m_AdviseLoops = new Dictionary<string, int>();

        /// <summary>Raised with the item and its data each time the server advises an item of an advise loop.</summary>
        public event Action<string, byte[]> Advised;

        private DdeConversation(DdeServer server, string topic)
        {
            m_Server = server;
            m_Topic = topic;
            m_Handle = new IntPtr(Interlocked.Increment(ref s_LastHandle));
        }

        public string Service
        {
            get { return m_Server.Service; }
        }

        public string Topic
        {
            get { return m_Topic; }
        }

        public IntPtr Handle
        {
            get { return m_Handle; }
        }

        /// <summary>
        /// Connects to a registered service on a topic. Returns null when no such service is
        /// registered or the server refuses the topic.
        /// </summary>
        public static DdeConversation Connect(string service, string topic)
        {
            DdeServer server = DdeServer.Find(service);
            if (server == null)
            {
                return null;
            }
            var conversation = new DdeConversation(server, topic);
            return server.Connect(conversation) ? conversation : null;
        }

        public void Disconnect()
        {
            m_Server.Disconnect(this);
        }

        /// <summary>Starts an advise loop on the item; false when the server refuses it.</summary>
        public bool StartAdvise(string item, int format)
        {
            if (!m_Server.StartAdvise(this, item, format))
            {
                return false;
            }
            lock (m_AdviseLoops)
            {
                m_AdviseLoops[item] = format;
            }
            return true;
        }

        /// <summary>The item's current data, or null when the server did not process the request.</summary>
        public byte[] Request(string item, int format)
        {
            return m_Server.Request(this, item, format).Data;
        }

        internal bool IsAdvising(string item, out int format)
        {
            lock (m_AdviseLoops)
            {
                return m_AdviseLoops.TryGetValue(item, out format);
            }
        }

        internal void Deliver(string item, byte[] data)
        {
            Action<string, byte[]> advised = Advised;
            if (advised != null)
            {
                advised(item, data);
            }
        }
    }
}
