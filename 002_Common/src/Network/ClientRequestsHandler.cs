/*
 * Reads length-framed requests from connected subscribers' sockets, decodes the records inside
 * each message, and hands them to listeners in batches by kind. Start launches two threads that
 * share m_EventStop. The extract thread polls once a second and starts an asynchronous receive for
 * each idle subscriber whose socket has data. CallbackClientRequestHandler then parses what
 * arrives, enqueues each decoded record into RequestsQueue and re-arms the receive. The add thread
 * wakes on the queue's EventEnqueue, drains the queue and raises one event per record kind.
 * AuthenticatedSubscribers must be assigned before the extract thread's first pass, which reads it
 * every second.
 */
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Threading;
using Common.Exceptions;
using Common.Types;

namespace Common.Network
{
    public class ClientRequestsHandler
    {
        readonly ClientDataRequestQueue m_RequestsQueue = new ClientDataRequestQueue();
        /// <summary>
        /// Size of the Int32 length prefix on each message. The prefix value counts its own 4
        /// bytes, so a valid length is at least 4 and at most the 65536-byte receive buffer.
        /// </summary>
        const int MessageLenLen = 4;

        /// <summary>
        /// Raised on the add thread, not the caller's, with all pending records of one kind in a
        /// single array.
        /// </summary>
        public event EventHandler<EventArg_ClientRequest> OnClientDataRequestSubscriptionEvent;
        public event EventHandler<EventArg_ClientRequest> OnClientDataRequestAuthenticationEvent;
        public event EventHandler<EventArg_ClientRequest> OnClientDataRequestHistoryDataEvent;

        public ClientDataRequestQueue RequestsQueue => m_RequestsQueue;

        /// <summary>
        /// Supplies the connected-subscriber list and the Disconnect call used on every receive or
        /// framing failure.
        /// </summary>
        private AuthenticatedSubscribers<Subscriber> m_AuthenticatedSubscribers;
        public AuthenticatedSubscribers<Subscriber> AuthenticatedSubscribers
        {
            get { return m_AuthenticatedSubscribers; }
            set { m_AuthenticatedSubscribers = value; }
        }

        private Thread m_ThreadExtractRequests;
        private ManualResetEvent m_EventStop;

        private Thread m_ThreadAddRequests;

        public ManualResetEvent EventStop => m_EventStop;

        /// <summary>
        /// Calling Start while running does nothing, since the extract thread reference is the
        /// guard. Each Start after a Stop creates a fresh stop event.
        /// </summary>
        public void Start()
        {
            if (m_ThreadExtractRequests == null)
            {
                // The event is created before either thread starts, so both see the same instance
                // through EventStop.
                m_EventStop = new ManualResetEvent(false);
                m_ThreadAddRequests = new Thread(ThreadClientRequestsAdd);
                m_ThreadAddRequests.Start(this);
                m_ThreadExtractRequests = new Thread(ThreadClientRequestsExtract);
                m_ThreadExtractRequests.Start(this);
            }
        }

        /// <summary>
        /// Signals both threads and waits for each to return before closing the event they wait on.
        /// Closing it first could fault a thread still inside WaitAny or WaitOne.
        /// </summary>
        public void Stop()
        {
            if (m_ThreadExtractRequests != null)
            {
                m_EventStop.Set();
                m_ThreadAddRequests.Join();
                m_ThreadAddRequests = null;
                m_ThreadExtractRequests.Join();
                m_ThreadExtractRequests = null;
                m_EventStop.Close();
                m_EventStop = null;
            }
        }

        /// <summary>
        /// Add-thread body. The handler arrives as the thread start argument because the method is
        /// static.
        /// </summary>
        public static void ThreadClientRequestsAdd(Object o)
        {
            ClientRequestsHandler handler = (ClientRequestsHandler) o;
            // WaitAny returns the lowest signalled index, so a stop request wins over a pending
            // enqueue.
            WaitHandle[] waitHandles = new WaitHandle[]
            {
                handler.EventStop,
                handler.RequestsQueue.EventEnqueue
            };
            // The lists live across iterations, so records that have not been delivered yet stay
            // pending.
            List<ISerializable> listRequestData = new List<ISerializable>();
            List<ISerializable> listAuthData = new List<ISerializable>();
            List<ISerializable> listHistoryData = new List<ISerializable>();
            while (true)
            {
                int wait = WaitHandle.WaitAny(waitHandles);
                switch (wait)
                {
                    case 0:
                        return;
                    case 1:
                    {
                        int count;
                        // Locks the queue object itself, the same lock the receive callback takes
                        // when enqueueing, so the count and the dequeues see a stable queue.
                        lock(handler.RequestsQueue)
                        {
                            count = handler.RequestsQueue.Count;
                            if (count > 0)
                            {
                                for (int i = 0; i < count; ++i)
                                {
                                    ISerializable item = handler.RequestsQueue.Dequeue();
                                    // Records of any other SerializableType are dequeued and
                                    // dropped.
                                    if (item.Type == SerializableType.ClientRequest)
                                        listRequestData.Add(item);
                                    else if (item.Type == SerializableType.Authentication)
                                        listAuthData.Add(item);
                                    else if (item.Type == SerializableType.History)
                                        listHistoryData.Add(item);
                                }
                            }
                        }
                    }
                        break;
                }
                // Dispatch runs after every wake-up. A list is cleared only after a handler was
                // invoked, so with no handler attached its records accumulate and are delivered
                // together once one is.
                if (listRequestData.Count > 0)
                {
                    if (handler.OnClientDataRequestSubscriptionEvent != null)
                    {
                        // ToArray gives the handler its own array, so clearing the list afterward
                        // does not touch the event data.
                        handler.OnClientDataRequestSubscriptionEvent(handler, new EventArg_ClientRequest(listRequestData.ToArray()));
                        listRequestData.Clear();
                    }
                }
                if (listAuthData.Count > 0)
                {
                    if (handler.OnClientDataRequestAuthenticationEvent != null)
                    {
                        handler.OnClientDataRequestAuthenticationEvent(handler, new EventArg_ClientRequest(listAuthData.ToArray()));
                        listAuthData.Clear();
                    }
                }

                if (listHistoryData.Count > 0)
                {
                    if (handler.OnClientDataRequestHistoryDataEvent != null)
                    {
                        handler.OnClientDataRequestHistoryDataEvent(handler, new EventArg_ClientRequest(listHistoryData.ToArray()));
                        listHistoryData.Clear();
                    }

                }
            }
        }

        /// <summary>
        /// Extract-thread body. It wakes every 1000 ms unless stopped and starts a receive for each
        /// subscriber that is idle, connected and has bytes available.
        /// </summary>
        public static void ThreadClientRequestsExtract(Object o)
        {
            ClientRequestsHandler handler = (ClientRequestsHandler) o;
            while (true)
            {
                if (handler.EventStop.WaitOne(1000, false))
                    return;
                SubscribersList connectedSubscribers = handler.AuthenticatedSubscribers.GetConnectedSubscribers();
                if (connectedSubscribers.Count != 0)
                {
                    ReceiveParams receiveParams = null;
                    foreach (Subscriber subscriber in connectedSubscribers)
                    {
                        // Locking the subscriber pairs with the callback's lock when it clears
                        // IsInRecv, so a subscriber is not given a second receive while one is
                        // outstanding.
                        lock(subscriber)
                        {
                            if (!subscriber.IsInRecv && !subscriber.Disconnected)
                            {
                                // Checking Available first avoids parking a receive on a socket
                                // with nothing to read.
                                if (subscriber.Socket.Available > 0)
                                {
                                    // ReceiveParams is built once per subscriber and reused. Its
                                    // 64 KiB buffer also caps the message length the callback
                                    // accepts.
                                    receiveParams = subscriber.ReceiveParams;
                                    if (receiveParams == null)
                                    {
                                        receiveParams = new ReceiveParams();
                                        receiveParams.m_Buffer = new byte[65536];
                                        receiveParams.m_InDataSize = receiveParams.m_Buffer.Length;
                                        receiveParams.m_CallbackProc = CallbackClientRequestHandler;
                                        // The static callback reaches this handler through
                                        // m_Object.
                                        receiveParams.m_Object = handler;
                                        receiveParams.m_Subscriber = subscriber;
                                        subscriber.ReceiveParams = receiveParams;
                                    }  
                                    try
                                    {
                                        // IsInRecv is raised before the call, so the flag is
                                        // already set if the callback runs before AsyncReceiveData
                                        // returns.
                                        subscriber.IsInRecv = true;
                                        NetworkLibrary.AsyncReceiveData(receiveParams);
                                    }
                                    catch (Exception)
                                    {
                                        // If the receive cannot be started, the subscriber is
                                        // dropped.
                                        handler.AuthenticatedSubscribers.Disconnect(receiveParams.m_Subscriber);
                                    }

                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Completion callback for each receive. It accumulates bytes until a full length prefix
        /// and message are buffered, then decodes every complete message. Any trailing partial
        /// message is moved to the buffer start and another receive is issued. When nothing is left
        /// over, the callback resets the offsets and clears IsInRecv so the extract thread may
        /// start the next receive.
        /// </summary>
        public static void CallbackClientRequestHandler(Object o)
        {
            ReceiveParams receiveParams = (ReceiveParams) o;
            ClientRequestsHandler req = (ClientRequestsHandler)receiveParams.m_Object;
            // A receive error disconnects the subscriber without any parsing.
            if (receiveParams.m_Exception != null)
            {
                req.AuthenticatedSubscribers.Disconnect(receiveParams.m_Subscriber);
                return;
            }
            // Received bytes are tallied before the disconnected check, so data for a subscriber
            // already marked disconnected is still counted.
            GlobalData.ChangeReceivedBytes(receiveParams.m_ReceivedDataSize);
            if (receiveParams.m_Subscriber.Disconnected)
                return;
            // Fewer than four bytes are buffered, so the length prefix is incomplete. The offset
            // advances past what arrived and another receive continues filling the buffer.
            if (receiveParams.m_ReceivedDataSize + receiveParams.m_InOffset < MessageLenLen)
            {
                receiveParams.m_InOffset += receiveParams.m_ReceivedDataSize;
                receiveParams.m_ReceivedDataSize = 0;
                try
                {
                    NetworkLibrary.AsyncReceiveData(receiveParams);
                }
                catch (Exception)
                {
                    req.AuthenticatedSubscribers.Disconnect(receiveParams.m_Subscriber);
                }
            }
            else
            {
                // Reads the prefix from the buffer start in the machine's byte order through
                // BitConverter.
                int nMsgLen = BitConverter.ToInt32(receiveParams.m_Buffer, 0);
                // Rejects lengths that cannot fit in the buffer or are shorter than the prefix
                // itself, such as 3 or 70000.
                if (nMsgLen > receiveParams.m_Buffer.Length || nMsgLen < MessageLenLen)
                {
                    req.AuthenticatedSubscribers.Disconnect(receiveParams.m_Subscriber);
                    return;
                }
                // The message is not complete yet. The bytes are kept, the next receive is limited
                // to the buffer's free space (65536 minus the offset), and more data is read.
                if (nMsgLen > receiveParams.m_ReceivedDataSize + receiveParams.m_InOffset)
                {
                    receiveParams.m_InOffset += receiveParams.m_ReceivedDataSize;
                    receiveParams.m_ReceivedDataSize = 0;
                    receiveParams.m_InDataSize = receiveParams.m_Buffer.Length - receiveParams.m_InOffset;
                    try
                    {
                        NetworkLibrary.AsyncReceiveData(receiveParams);
                    }
                    catch (SocketException)
                    {
                        req.AuthenticatedSubscribers.Disconnect(receiveParams.m_Subscriber);
                    }
                }
                else
                {
                    // nVI is the parse position, starting just past the first prefix.
                    int nVI = MessageLenLen;
                    while (nVI < receiveParams.m_ReceivedDataSize)
                    {
                        // Turns the message length into an absolute end offset. The message starts
                        // at nVI - 4, so end = start + length. For the first message nVI = 4 and
                        // the end equals the length. A 102-byte message whose prefix sits at 106
                        // (nVI = 110) ends at 208.
                        nMsgLen += nVI - MessageLenLen;
                        // Decodes records back to back until the message end. Each record is
                        // checked against that end before Deserialize reads from the buffer.
                        while (nVI < nMsgLen)
                        {
                            // The first byte of each record is its type letter.
                            char type = (char) receiveParams.m_Buffer[nVI];
                            if (type == 'R')
                            {
                                ClientDataRequest requestData = new ClientDataRequest();
                                if (!FitsInMessage(requestData, nVI, nMsgLen))
                                {
                                    DisconnectOnMalformed(req, receiveParams);
                                    return;
                                }
                                requestData.Deserialize(receiveParams.m_Buffer, nVI);
                                nVI += requestData.Length;
                                lock(req.RequestsQueue)
                                    req.RequestsQueue.Enqueue(requestData);
                            }
                            else
                            {
                                if (type == AuthenticationData.RecordTypeChar)
                                {
                                    AuthenticationData authData = new AuthenticationData();
                                    if (!FitsInMessage(authData, nVI, nMsgLen))
                                    {
                                        DisconnectOnMalformed(req, receiveParams);
                                        return;
                                    }
                                    authData.Deserialize(receiveParams.m_Buffer, nVI);

                                    nVI += authData.Length;
                                    lock(req.RequestsQueue)
                                        req.RequestsQueue.Enqueue(authData);
                                }
                                else if (type == HistoryDataRequest.RecordTypeChar)
                                {
                                    HistoryDataRequest historyRequest = new HistoryDataRequest();
                                    if (!FitsInMessage(historyRequest, nVI, nMsgLen))
                                    {
                                        DisconnectOnMalformed(req, receiveParams);
                                        return;
                                    }
                                    historyRequest.Deserialize(receiveParams.m_Buffer, nVI);

                                    nVI += historyRequest.Length;
                                    lock (req.RequestsQueue)
                                        req.RequestsQueue.Enqueue(historyRequest);
                                }
                                else
                                {
                                    // An unknown type letter skips to the end of this message, so
                                    // the next prefix is still read at the right place.
                                    nVI = nMsgLen;
                                }
                            }
                            
                        }
                        // Fewer than four bytes follow this message, so the next prefix is
                        // partial; stop and carry it over.
                        if (receiveParams.m_ReceivedDataSize - nVI < MessageLenLen)
                            break;
                        // Reads the next message's prefix at the current position and validates it
                        // the same way as the first.
                        nMsgLen = BitConverter.ToInt32(receiveParams.m_Buffer, nVI);
                        if (nMsgLen > receiveParams.m_Buffer.Length || nMsgLen < MessageLenLen)
                        {
                            lock(receiveParams.m_Subscriber)
                                receiveParams.m_Subscriber.IsInRecv = false;
                            req.AuthenticatedSubscribers.Disconnect(receiveParams.m_Subscriber);
                            return;
                        }
                        // The next message is not fully buffered, so stop and carry it over.
                        // Example: 8 bytes remain and the prefix says 20.
                        if (nMsgLen > receiveParams.m_ReceivedDataSize - nVI)
                            break;
                        // Steps past the prefix so the next iteration starts at the first record.
                        nVI += MessageLenLen;
                    }
                    // The leftover bytes belong to an unfinished message. They are moved to offset
                    // 0 so its prefix is again at the buffer start, where the length check reads
                    // it. Example: 110 bytes received and nVI at 102 means 8 bytes are copied and
                    // the offset becomes 8.
                    if (nVI < receiveParams.m_ReceivedDataSize)
                    {
                        int len = (receiveParams.m_ReceivedDataSize - nVI);
                        Array.Copy(receiveParams.m_Buffer, nVI, receiveParams.m_Buffer, 0, len);
                        receiveParams.m_InOffset = len;
                        receiveParams.m_ReceivedDataSize = len;
                        try
                        {
                            NetworkLibrary.AsyncReceiveData(receiveParams);
                        }
                        catch (SocketException)
                        {
                            req.AuthenticatedSubscribers.Disconnect(receiveParams.m_Subscriber);
                        }
                    }
                    else
                    {
                        // Everything was consumed. The offsets are reset and the subscriber is
                        // released, so the extract thread can issue a fresh receive when new data
                        // arrives.
                        receiveParams.m_InOffset = 0;
                        receiveParams.m_ReceivedDataSize = 0;
                        lock(receiveParams.m_Subscriber)
                            receiveParams.m_Subscriber.IsInRecv = false;
                    }
                }
            
            }
        }

        /// <summary>
        /// Checks that a record of record.Length bytes starting at offset ends no later than
        /// messageEnd. The long cast keeps offset + Length from wrapping. Example: a 98-byte
        /// authentication record at offset 10 needs messageEnd of at least 108.
        /// </summary>
        private static bool FitsInMessage(ISerializable record, int offset, int messageEnd)
        {
            return offset >= 0 && messageEnd >= 0 && (long)offset + record.Length <= messageEnd;
        }

        /// <summary>
        /// Used for records that would overrun their message. It clears IsInRecv under the
        /// subscriber lock, then disconnects the subscriber.
        /// </summary>
        private static void DisconnectOnMalformed(ClientRequestsHandler req, ReceiveParams receiveParams)
        {
            lock(receiveParams.m_Subscriber)
                receiveParams.m_Subscriber.IsInRecv = false;
            req.AuthenticatedSubscribers.Disconnect(receiveParams.m_Subscriber);
        }
    }
}
