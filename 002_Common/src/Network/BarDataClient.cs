/*
 * A TCP client that connects to a data server, authenticates with a username and password, then
 * runs a background thread that reads type-tagged records (tick, custom, authentication, OHLCV)
 * from the socket and raises an event for each. Outgoing requests (subscribe, unsubscribe,
 * authentication, history) are only queued under a lock. They go out when ProcessSubscriptions is
 * called, packed into one buffer prefixed by its total size. Start must succeed before requests
 * are queued or sent, because ClientID and the socket both come from the Subscriber it creates.
 * Stop clears a flag that the receive thread polls, then joins it; the thread closes the socket
 * and raises LostConection whenever it exits.
 */
using System;
using System.Net.Sockets;
using System.Threading;
using System.IO;
using System.Collections.Generic;
using Common.Types;

namespace Common.Network
{
    public class BarDataClient
    {
        private Int32 m_iServerPort;

        public Int32 ServerPort
        {
            get { return m_iServerPort; }
            set { m_iServerPort = value; }
        }
        private string m_sServerAddress = string.Empty;

        public string ServerAddress
        {
            get { return m_sServerAddress; }
            set { m_sServerAddress = value; }
        }
        private readonly string m_sUsername;
        private readonly string m_sPassword;
        private Thread m_recvThread;
        private Subscriber m_subscriber;
        /// <summary>
        /// Read by the receive thread on every pass of its outer loop. Stop clears it, and Start
        /// sets it again so a stopped client can be restarted.
        /// </summary>
        private bool m_bSignalToContinue = true;
        /// <summary>
        /// Requests waiting for the next ProcessSubscriptions call. Every access locks the list
        /// itself, because callers and ProcessSubscriptions may run on different threads.
        /// </summary>
        readonly private List<ISerializable> m_requestList = new List<ISerializable>();

        /// <summary>
        /// Returns the ID the server sent back during Start; before Start has assigned m_subscriber
        /// this dereferences null, so subscribe and unsubscribe calls made earlier throw.
        /// </summary>
        public Guid ClientID { get { return m_subscriber.ClientID; } }

        public delegate void BarDataReceived(object sender, TickData tickData);
        public delegate void AuthDataReceived(object sender, AuthenticationData authData);
        public delegate void OhlcvDataReceived(object sender, OHLCV ohlcvData);
        public delegate void ErrorHandler(object sender, string Error);

        public event BarDataReceived OnBarDataReceived;
        public event AuthDataReceived OnAuthDataReceived;
        public event OhlcvDataReceived OnOhlcvDataReceived;
        public event ErrorHandler OnError;

        public event EventHandler Connecting;
        public event EventHandler Connected;
        public event EventHandler Authenticating;
        public event EventHandler Authenticated;
        public event EventHandler AuthenticationFailed;
        public event EventHandler LostConection;
        public event EventHandler ConnectionFailed;

        public event EventHandler HistoryRedirected;

        public BarDataClient(string Username, string Password)
        {
            m_sUsername = Username;
            m_sPassword = Password;
        }

        /// <summary>
        /// Handlers receive a HistoryRedirectEventArgs carrying the request and subscriber, typed
        /// as EventArgs, so they must cast it to read them.
        /// </summary>
        public void FireHistoryRedirect(HistoryDataRequest request, Subscriber subscriber)
        {
            if(HistoryRedirected != null)
                HistoryRedirected(this, new HistoryRedirectEventArgs(request, subscriber));
        }

        public void SubscribeSymbol(string Symbol)
        {
            lock (m_requestList)
            {
                // The boolean is true here and false in UnsubscribeSymbol; that flag is the only
                // difference between the two requests.
                ClientDataRequest request = new ClientDataRequest("", Symbol, true, ClientID);
                m_requestList.Add(request);
            }
        }

        public void UnsubscribeSymbol(string Symbol)
        {
            lock (m_requestList)
            {
                m_requestList.Add(new ClientDataRequest("", Symbol, false, ClientID));
            }
        }

        /// <summary>
        /// The data is only queued, not sent; it goes out with the next ProcessSubscriptions batch.
        /// </summary>
        public void AuthenticateDSClient(AuthenticationData authData)
        {
            lock (m_requestList)
            {
                m_requestList.Add(authData);
            }
        }

        public void RequestHistoricalData(HistoryDataRequest histDataRequest)
        {
            lock (m_requestList)
            {
                m_requestList.Add(histDataRequest);
            }
        }

        public void ResetRequests()
        {
            lock (m_requestList)
            {
                m_requestList.Clear();
            }
        }

        /// <summary>
        /// Sends every queued request in one Send call. The 4-byte prefix holds the whole array
        /// length, including the prefix itself. Example: queued requests of 20 and 30 bytes give a
        /// 54-byte array, prefix value 54, first request at index 4 and second at 24. If Send
        /// throws, Clear is skipped and the requests stay queued for the next call.
        /// </summary>
        public void ProcessSubscriptions()
        {
            lock (m_requestList)
            {
                // An empty queue sends nothing, not even a bare prefix.
                if (m_requestList.Count == 0) return;

                Int32 Length = 0;

                foreach (ISerializable request in m_requestList)
                {
                    Length += request.Length;
                }
                Byte[] arBytes = new Byte[Length + 4];
                Int32 Index = 0;
                // write total bytes
                BitConverter.GetBytes(arBytes.Length).CopyTo(arBytes, Index);
                Index += 4;
                foreach (ISerializable request in m_requestList)
                {
                    request.Serialize().CopyTo(arBytes, Index);
                    Index += request.Length;
                }
                // Requires the socket created by Start.
                m_subscriber.Socket.Send(arBytes);

                m_requestList.Clear();
            }
        }

        public Boolean Start()
        {
            Socket mainSock =
               new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            // This 30-second limit governs the wait for the authentication reply; the receive
            // thread later lowers it to 50 ms.
            mainSock.ReceiveTimeout = 30000;
            try
            {
                if (Connecting != null)
                    Connecting(this, EventArgs.Empty);
                mainSock.Connect(ServerAddress, ServerPort);
                if (Connected != null)
                    Connected(this, EventArgs.Empty);
                m_subscriber = new Subscriber(mainSock);
                if (Authenticating != null)
                    Authenticating(this, EventArgs.Empty);
                // A fresh Guid goes out with the credentials, but ClientID is taken from the
                // server's reply, not from this value.
                AuthenticationData msg = new AuthenticationData(m_sUsername, m_sPassword, Guid.NewGuid());
                mainSock.Send(msg.Serialize());
                Byte[] ar = new Byte[256];
                // A single Receive of up to 256 bytes. A reply of 2 bytes or fewer counts as a
                // failure code; otherwise the leading bytes are parsed as the client's Guid.
                Int32 nCnt = mainSock.Receive(ar);
                if (nCnt <= 2) //if we recived only a small bit of data it would be the authentication errors code
                {
                    if (AuthenticationFailed != null)
                        AuthenticationFailed(this, EventArgs.Empty);
                    return false;
                }
                m_subscriber.ClientID = GuidSerializer.Deserialize(ar, 0);
                if (Authenticated != null)
                    Authenticated(this, EventArgs.Empty);

                m_bSignalToContinue = true;
                // Create the thread object, passing in the ThreadReceiveDataProc method.
                // This does not start the thread.
                m_recvThread = new Thread(ThreadReceiveDataProc);

                // Start the thread
                m_recvThread.Start(this);

                // It's been started, so return true.
                return true;
            }
            catch (SocketException x)
            {
                // Socket errors from connect, send or receive raise ConnectionFailed and then
                // OnError; any other exception raises only OnError. Both paths fall through to
                // return false.
                if (ConnectionFailed != null)
                    ConnectionFailed(this, EventArgs.Empty);

                if (OnError != null)
                    OnError(this, x.Message);
            }
            catch (Exception x)
            {
                if (OnError != null)
                    OnError(this, x.Message);
            }

            return false;
        }

        /// <summary>
        /// Acts only while a thread exists and the flag is still set. Because the thread's reads
        /// time out after 50 ms, Join returns soon after the current batch is parsed. If the thread
        /// has already ended on its own, Join returns at once.
        /// </summary>
        public void Stop()
        {
            if (m_recvThread != null)
            {
                if (m_bSignalToContinue)
                {
                    m_bSignalToContinue = false;
                    m_recvThread.Join();
                    m_recvThread = null;
                }
            }
        }

        /// <summary>
        /// Each record type reuses one instance for the life of the thread. Handlers receive that
        /// shared object, which is overwritten by the next record of the same type, so any data
        /// kept past the event must be copied.
        /// </summary>
        static void ThreadReceiveDataProc(object obj)
        {
            BarDataClient dsClient = (BarDataClient)obj;
            Subscriber subscriber = dsClient.m_subscriber;
            // Serves both as the receive chunk and as scratch space for deserializing, so its size
            // also caps a custom record's payload.
            Byte[] ar = new Byte[4086];
            TickData tickData = new TickData();
            CustomData CustomData = new CustomData();
            AuthenticationData authData = new AuthenticationData();
            OHLCV ohlcvData = new OHLCV();
            // Collects bytes across passes, so a record split between reads is kept until the rest
            // arrives.
            MemoryStream memBuffer = new MemoryStream();
            // Refreshed only by CheckAliveStatus messages; 120 seconds without one ends the
            // thread.
            DateTime AliveTime = DateTime.Now;
            // The short timeout makes the loop return regularly to check the stop flag and the
            // alive time, even when no data arrives.
            subscriber.Socket.ReceiveTimeout = 50;
            
            while (dsClient.m_bSignalToContinue)
            {
                // Set on any receive error other than a timeout, or on a successful zero-byte
                // read, which means the peer closed the connection.
                Boolean bError = false;
                Int32 nCnt;
                try
                {
                    // Keeps reading until a read returns 0 bytes or at least 10 × 1024 = 10240
                    // bytes have been collected.
                    do
                    {
                        SocketError errCode;
                        nCnt = subscriber.Socket.Receive(ar, 0, ar.Length, SocketFlags.None, out errCode);

                        memBuffer.Write(ar, 0, nCnt);
                        if (errCode != SocketError.Success)
                        {
                            // On a timeout, continue jumps to the loop condition; with nCnt at 0
                            // the inner loop ends and the collected bytes are parsed.
                            if (errCode == SocketError.TimedOut || errCode == SocketError.WouldBlock) // Mono reports a receive timeout as WouldBlock
                            {
                                subscriber.Socket.Blocking = true;
                                continue;                                
                            }
                            else
                            {
                                // The thread then leaves its loop and raises LostConection again
                                // on exit, so handlers can see it twice for one loss.
                                bError = true;
                                if (dsClient.LostConection != null)
                                    dsClient.LostConection(dsClient, EventArgs.Empty);
                            }
                        }
                        else if (nCnt == 0)
                            bError = true;
                    } while (nCnt != 0 && memBuffer.Length < 10 * 1024);
                }
                catch (SocketException x)
                {
                    if (dsClient.OnError != null)
                        dsClient.OnError(dsClient, x.Message);
                    break;
                }

                if (bError == true)
                    break;

                if (memBuffer.Length > 0)
                {
                    // Index counts consumed bytes and is kept equal to the stream position, so it
                    // marks where unparsed data starts.
                    memBuffer.Seek(0, SeekOrigin.Begin);
                    Int32 Index = 0;
                    Boolean bServerDisconnected = false;
                    while (Index < memBuffer.Length && !bServerDisconnected)
                    {
                        try
                        {
                            // Peeks at the tag byte, then steps back so each branch reads its
                            // whole record, tag included.
                            var RecordType = (Char)memBuffer.ReadByte();
                            memBuffer.Position -= 1;
                            // Each fixed-size branch needs the full record already in the buffer.
                            // Otherwise control reaches the final else and parsing stops, leaving
                            // the partial record for the next pass.
                            if (RecordType == TickData.RecordTypeChar && Index + tickData.Length <= memBuffer.Length)
                            {
                                memBuffer.Read(ar, 0, tickData.Length);
                                tickData.Deserialize(ar, 0);
                                if (dsClient.OnBarDataReceived != null)
                                    dsClient.OnBarDataReceived(dsClient, tickData);
                                Index += tickData.Length;
                            }
                            else if (RecordType == CustomData.RecordTypeChar && Index + CustomData.Length <= memBuffer.Length)
                            {
                                // A custom record has a fixed header of CustomData.Length bytes
                                // followed by StoredLength payload bytes; the header is read first
                                // to learn the payload size.
                                memBuffer.Read(ar, 0, CustomData.Length);
                                var StoredLength = CustomData.GetStoredLength(ar, 0);
                                // Header and payload together must fit in the 4086-byte scratch
                                // buffer. A negative or larger size is treated as lost framing,
                                // and the thread shuts down.
                                if (StoredLength < 0 || StoredLength > ar.Length - CustomData.Length)
                                {//a record that cannot fit the receive buffer means the stream is out of sync
                                    bServerDisconnected = true;
                                    break;
                                }
                                if (Index + CustomData.Length + StoredLength <= memBuffer.Length)
                                {//otherwise we may not have complete data in buffer
                                    // Rewinds over the header so header and payload are read and
                                    // deserialized together.
                                    memBuffer.Seek(-CustomData.Length, SeekOrigin.Current);
                                    memBuffer.Read(ar, 0, CustomData.Length + StoredLength);
                                    CustomData.Deserialize(ar, 0);
                                    if (CustomData.Message == GlobalMessages.CheckAliveStatus)
                                        AliveTime = DateTime.Now;
                                    else if (CustomData.Message == GlobalMessages.ServerClosing)
                                        bServerDisconnected = true;
                                    Index += CustomData.Length + StoredLength;
                                }
                                else
                                {
                                    // The payload has not fully arrived, so the position is
                                    // returned to the record start and kept for the next pass.
                                    memBuffer.Position = Index;
                                    break;
                                }
                            }
                            else if (RecordType == AuthenticationData.RecordTypeChar && Index + authData.Length <= memBuffer.Length)
                            {
                                memBuffer.Read(ar, 0, authData.Length);
                                authData.Deserialize(ar, 0);
                                if (dsClient.OnAuthDataReceived != null)
                                    dsClient.OnAuthDataReceived(dsClient, authData);
                                Index += authData.Length;
                            }
                            else if (RecordType == 'O' && Index + ohlcvData.Length <= memBuffer.Length)
                            {
                                memBuffer.Read(ar, 0, ohlcvData.Length);
                                ohlcvData.Deserialize(ar, 0);
                                if (dsClient.OnOhlcvDataReceived != null)
                                    dsClient.OnOhlcvDataReceived(dsClient, ohlcvData);
                                Index += ohlcvData.Length;
                            }
                            else
                                break;
                        }
                        catch (Exception x)
                        {
                            // Keep Index at the stream position so later records start at the right offset.
                            Index = (Int32)memBuffer.Position;
                            if (dsClient.OnError != null)
                                dsClient.OnError(dsClient, x.Message);
                        }
                    }

                    if (bServerDisconnected)
                        break;

                    // Moves the unconsumed tail to the front of the stream. Example: 100 bytes
                    // buffered with Index 90 leaves 10 bytes at positions 0–9 and the position at
                    // 10, so the next Write appends after them.
                    if (Index < (Int32)memBuffer.Length)
                    {
                        Int32 nBufferLength = (Int32)memBuffer.Length - Index;
                        Byte[] arRemainder = new Byte[nBufferLength];
                        memBuffer.Position = Index;
                        memBuffer.Read(arRemainder, 0, nBufferLength);
                        memBuffer.Seek(0, SeekOrigin.Begin);
                        memBuffer.SetLength(0);
                        memBuffer.Write(arRemainder, 0, nBufferLength);
                    }
                    else
                    {
                        memBuffer.Seek(0, SeekOrigin.Begin);
                        memBuffer.SetLength(0);
                    }

                }

                // Checked on every pass, including passes that received nothing.
                if ((DateTime.Now - AliveTime).TotalSeconds > 120)
                    break;
            }
            // The finally block makes ReleaseSocket run even if Shutdown throws.
            try
            {
                subscriber.Socket.Shutdown(SocketShutdown.Both);
            }
            finally
            {
                WindowsObjects.ReleaseSocket(subscriber.Socket, false);
            }
            subscriber.ResetSocket();

            // Raised on every exit from the loop, including one caused by Stop.
            if (dsClient.LostConection != null)
                dsClient.LostConection(dsClient, EventArgs.Empty);
        }
    }
}
