// Stands in for NDde's DdeServer (Windows DDE, NDde.Server), the base of 007's MtDdeServer. DDE needs
// Windows DDEML; this works inside one process: Register records the service by name, a
// DdeConversation connects to it by service and topic, and Advise pushes each advised item to the
// conversations that started an advise loop on it.
using System;
using System.Collections.Generic;

namespace NDde.Server
{
    public abstract class DdeServer
    {
        private static readonly Dictionary<string, DdeServer> Registered =
            new Dictionary<string, DdeServer>(StringComparer.OrdinalIgnoreCase);

        private readonly List<DdeConversation> m_Conversations = new List<DdeConversation>();
        private readonly string m_Service;

        protected DdeServer(string service)
        {
            m_Service = service;
        }

        public string Service
        {
            get { return m_Service; }
        }

        /// <summary>
        /// Makes the service reachable by its name. A name already registered by another server
        /// fails, as a second DDE server of one name does.
        /// </summary>
        public void Register()
        {
            lock (Registered)
            {
                DdeServer other;
                if (Registered.TryGetValue(m_Service, out other) && other != this)
                {
                    throw new InvalidOperationException("The service '" + m_Service + "' is already registered.");
                }
                Registered[m_Service] = this;
            }
        }

        /// <summary>
        /// Sends the item's current data, as OnAdvise gives it, to every conversation on the topic
        /// that has an advise loop on the item.
        /// </summary>
        public void Advise(string topic, string item)
        {
            List<DdeConversation> conversations;
            lock (m_Conversations)
            {
                conversations = m_Conversations.FindAll(c => string.Equals(c.Topic, topic, StringComparison.OrdinalIgnoreCase));
            }
            foreach (DdeConversation conversation in conversations)
            {
                int format;
                if (conversation.IsAdvising(item, out format))
                {
                    byte[] data = OnAdvise(topic, item, format);
                    if (data != null)
                    {
                        conversation.Deliver(item, data);
                    }
                }
            }
        }

        internal static DdeServer Find(string service)
        {
            lock (Registered)
            {
                DdeServer server;
                Registered.TryGetValue(service, out server);
                return server;
            }
        }

        internal bool Connect(DdeConversation conversation)
        {
            if (!OnBeforeConnect(conversation.Topic))
            {
                return false;
            }
            lock (m_Conversations)
            {
                m_Conversations.Add(conversation);
            }
            OnAfterConnect(conversation);
            return true;
        }

        internal void Disconnect(DdeConversation conversation)
        {
            lock (m_Conversations)
            {
                if (!m_Conversations.Remove(conversation))
                {
                    return;
                }
            }
            OnDisconnect(conversation);
        }

        internal bool StartAdvise(DdeConversation conversation, string item, int format)
        {
            return OnStartAdvise(conversation, item, format);
        }

        internal RequestResult Request(DdeConversation conversation, string item, int format)
        {
            return OnRequest(conversation, item, format);
        }

        protected abstract bool OnBeforeConnect(string topic);
        protected abstract void OnAfterConnect(DdeConversation conversation);
        protected abstract void OnDisconnect(DdeConversation conversation);
        protected abstract bool OnStartAdvise(DdeConversation conversation, string item, int format);
        protected abstract void OnStopAdvise(DdeConversation conversation, string item);
        protected abstract RequestResult OnRequest(DdeConversation conversation, string item, int format);
        protected abstract byte[] OnAdvise(string topic, string item, int format);
        protected abstract ExecuteResult OnExecute(DdeConversation conversation, string command);
        protected abstract PokeResult OnPoke(DdeConversation conversation, string item, byte[] data, int format);
    }
}
