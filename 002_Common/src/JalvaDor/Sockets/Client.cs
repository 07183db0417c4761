using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace JalvaDor.Sockets
{
    /// <summary>
    /// One end of a TCP connection that exchanges IParserStruct messages. Each frame is
    ///  - int32: length of the rest of the frame
    ///  - int32: struct Id
    ///  - the bytes the struct writes in WriteBytes
    /// A received frame is rebuilt as the type registered for its Id and raised through
    /// DataReceived; frames with an Id that is not registered are skipped. Socket errors are
    /// reported through OnException rather than thrown.
    /// </summary>
    public class Client : IDisposable
    {
        private const int HeaderSize = sizeof(int) + sizeof(int);

        public delegate void DataReceivedHandler(Client sender, IParserStruct structure);
        public delegate void ClientHandler(Client obj);
        /// <summary>
        /// okToContinue is true when the client keeps receiving after the exception (a frame
        /// could not be read or a DataReceived handler threw), false when the connection is lost.
        /// </summary>
        public delegate void ExceptionHandler(Client sender, Exception exception, bool? okToContinue);

        public event DataReceivedHandler DataReceived;
        public event ClientHandler OnConnecting;
        public event ClientHandler OnConnected;
        /// <summary>
        /// Raised once when the receiving ends because the connection closed or failed, not
        /// after Dispose.
        /// </summary>
        public event ClientHandler OnDisconnected;
        public event ExceptionHandler OnException;

        private readonly Dictionary<int, Type> m_Structures = new Dictionary<int, Type>();
        private readonly Object m_SendLock = new Object();
        private Socket m_Socket;
        private volatile bool m_Disposed;

        public Client()
        {
        }

        /// <summary>
        /// A client over a socket a Listener accepted.
        /// </summary>
        internal Client(Socket socket)
        {
            m_Socket = socket;
        }

        /// <summary>
        /// True for a client that its caller connects and drives alone; a Listener hands out
        /// clients with false.
        /// </summary>
        public bool StandaloneUsage { get; set; }

        /// <summary>
        /// The id the server gave this client; the client itself does not use it.
        /// </summary>
        public string Id { get; set; }

        public bool Connected
        {
            get
            {
                Socket socket = m_Socket;
                return socket != null && socket.Connected;
            }
        }

        /// <summary>
        /// Received frames with this Id are rebuilt as structType, which needs a public
        /// parameterless constructor.
        /// </summary>
        public void RegisterStructure(int id, Type structType)
        {
            lock (m_Structures)
                m_Structures[id] = structType;
        }

        /// <summary>
        /// Connects synchronously. On failure OnException is raised and Connected stays false.
        /// </summary>
        public void Connect(IPAddress address, int port)
        {
            if (OnConnecting != null) OnConnecting(this);
            Socket socket = new Socket(address.AddressFamily, SocketType.Stream, ProtocolType.Tcp);
            try
            {
                socket.Connect(address, port);
            }
            catch (SocketException ex)
            {
                socket.Close();
                RaiseException(ex, false);
                return;
            }
            m_Socket = socket;
            if (OnConnected != null) OnConnected(this);
        }

        /// <summary>
        /// Sends one frame; callback (may be null) is called once it is sent. Frames from
        /// several threads do not interleave.
        /// </summary>
        public void SendStruct(IParserStruct structure, Action callback)
        {
            byte[] frame = ToFrame(structure);
            Socket socket = m_Socket;
            try
            {
                if (socket == null) throw new SocketException((int)SocketError.NotConnected);
                lock (m_SendLock)
                    socket.Send(frame);
            }
            catch (Exception ex)
            {
                if (!(ex is SocketException || ex is ObjectDisposedException)) throw;
                RaiseException(ex, false);
                return;
            }
            if (callback != null) callback();
        }

        /// <summary>
        /// Starts a background thread that reads frames and raises DataReceived for each.
        /// </summary>
        public void StartReceiving()
        {
            Thread thread = new Thread(ReceiveLoop);
            thread.IsBackground = true;
            thread.Name = "JalvaDor.Sockets.Client";
            thread.Start(m_Socket);
        }

        public void Dispose()
        {
            m_Disposed = true;
            if (m_Socket != null) m_Socket.Close();
        }

        private static byte[] ToFrame(IParserStruct structure)
        {
            byte[] buffer = new byte[256];
            while (true)
            {
                try
                {
                    structure.WriteBytes(buffer, HeaderSize);
                    break;
                }
                catch (NotSupportedException)
                {
                    // The struct did not fit: the stream over the buffer cannot grow.
                    buffer = new byte[buffer.Length * 2];
                }
            }
            int length = HeaderSize + structure.m_WrittenLength;
            Array.Copy(BitConverter.GetBytes(length - sizeof(int)), 0, buffer, 0, sizeof(int));
            Array.Copy(BitConverter.GetBytes(structure.Id), 0, buffer, sizeof(int), sizeof(int));
            Array.Resize(ref buffer, length);
            return buffer;
        }

        private void ReceiveLoop(object state)
        {
            Socket socket = (Socket)state;
            byte[] header = new byte[sizeof(int)];
            try
            {
                while (ReadExactly(socket, header))
                {
                    byte[] body = new byte[BitConverter.ToInt32(header, 0)];
                    if (!ReadExactly(socket, body)) break;
                    Type structType;
                    lock (m_Structures)
                        m_Structures.TryGetValue(BitConverter.ToInt32(body, 0), out structType);
                    if (structType == null) continue;
                    try
                    {
                        IParserStruct structure = (IParserStruct)Activator.CreateInstance(structType);
                        structure.ReadBytes(body, sizeof(int));
                        if (DataReceived != null) DataReceived(this, structure);
                    }
                    catch (Exception ex)
                    {
                        RaiseException(ex, true);
                    }
                }
            }
            catch (Exception ex)
            {
                if (!(ex is SocketException || ex is ObjectDisposedException)) throw;
                if (!m_Disposed) RaiseException(ex, false);
            }
            socket.Close();
            if (!m_Disposed && OnDisconnected != null) OnDisconnected(this);
        }

        /// <summary>
        /// Fills buffer; false when the connection closed before it was full.
        /// </summary>
        private static bool ReadExactly(Socket socket, byte[] buffer)
        {
            int read = 0;
            while (read < buffer.Length)
            {
                int count = socket.Receive(buffer, read, buffer.Length - read, SocketFlags.None);
                if (count == 0) return false;
                read += count;
            }
            return true;
        }

        private void RaiseException(Exception ex, bool okToContinue)
        {
            if (OnException != null) OnException(this, ex, okToContinue);
        }
    }
}
