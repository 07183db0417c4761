using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace JalvaDor.Sockets
{
    /// <summary>
    /// The server side: accepts TCP connections and hands each out as a Client through
    /// ClientAccepted. The handler registers the structures, attaches its events and calls
    /// StartReceiving.
    /// </summary>
    public class Listener : IDisposable
    {
        public delegate void ClientAcceptedHandler(Listener sender, Client client);
        public event ClientAcceptedHandler ClientAccepted;

        private TcpListener m_Listener;
        private volatile bool m_Stopped;

        /// <summary>
        /// The port listened on; after Start with port 0 it is the one the system chose.
        /// </summary>
        public int Port
        {
            get { return ((IPEndPoint)m_Listener.LocalEndpoint).Port; }
        }

        public void Start(IPAddress address, int port)
        {
            m_Listener = new TcpListener(address, port);
            m_Listener.Start();
            Thread thread = new Thread(AcceptLoop);
            thread.IsBackground = true;
            thread.Name = "JalvaDor.Sockets.Listener";
            thread.Start();
        }

        public void Dispose()
        {
            m_Stopped = true;
            if (m_Listener != null) m_Listener.Stop();
        }

        private void AcceptLoop()
        {
            try
            {
                while (true)
                {
                    Client client = new Client(m_Listener.AcceptSocket());
                    if (ClientAccepted != null) ClientAccepted(this, client);
                }
            }
            catch (Exception ex)
            {
                if (!m_Stopped || !(ex is SocketException || ex is ObjectDisposedException)) throw;
            }
        }
    }
}
