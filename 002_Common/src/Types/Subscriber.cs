/*
 * Represents one client connection: its socket, client ID, user name, disconnected flag, and the
 * receive state used by ClientRequestsHandler. The extract thread and the receive callback read
 * and change IsInRecv and ReceiveParams while holding a lock on the Subscriber itself. Subscribers
 * are ordered by ClientID.
 */
using System;
using System.IO;
using System.Net.Sockets;
using Common.Network;

namespace Common.Types
{
    public class Subscriber : IComparable
    {
        public const int SizeID = 16;
        string m_sUserName = String.Empty;
        bool m_bDisconnected = true;
        Guid m_ClientID = Guid.Empty;
        private Socket m_ConnectionSocket;

        /// <summary>
        /// Wraps a fixed 4504-byte array, so the stream cannot grow past that size.
        /// </summary>
        private readonly MemoryStream m_MemoryStream = new MemoryStream(new byte[4504]);

        private ReceiveParams m_receiveParams;
        private bool m_isInRecv;
        public ReceiveParams ReceiveParams
        {
            get { return m_receiveParams; }
            set { m_receiveParams = value; }
        }
        
        public bool IsInRecv
        {
            get { return m_isInRecv; }
            set { m_isInRecv = value; }
        }
        public string Username
        {
            get { return m_sUserName; }
            set { m_sUserName = value; }
        }
        public bool Disconnected
        {
            get { return m_bDisconnected; }
            set { m_bDisconnected = value; }
        }
        public Guid ClientID
        {
            get { return m_ClientID; }
            set { m_ClientID = value; }
        }
        public Socket Socket => m_ConnectionSocket;
        public MemoryStream Stream => m_MemoryStream;

        /// <summary>
        /// A new subscriber starts connected, with an empty client ID and no receive state.
        /// </summary>
        public Subscriber(Socket aSocket)
        {
            m_ConnectionSocket = aSocket;
            m_ClientID = Guid.Empty;
            m_bDisconnected = false;
        }

        /// <summary>
        /// Drops the socket reference only; the socket object is not closed here.
        /// </summary>
        public void ResetSocket()
        {
            m_ConnectionSocket = null;
        }

        /// <summary>
        /// Compares by client ID. Anything that is not a Subscriber, including null, throws.
        /// </summary>
        public int CompareTo(object obj)
        {
            Subscriber a = obj as Subscriber;
            if (a == null)
                throw new Exception("Subscriber.CompareTo: can't compare with non Subscriber object.");
            return m_ClientID.CompareTo(a.ClientID);
        }
    }
}
