/*
 * Keeps the set of connected subscribers and moves new connections through a credentials check
 * into it. AuthenticatedSubscribers<T> does not change its sorted list directly for callers: Add
 * and Disconnect only queue a subscriber and signal an event. Dedicated connect and disconnect
 * threads then drain those queues and insert or remove entries under the list lock, and the
 * disconnect thread also closes sockets and raises OnDisconnectSubscribersEvent. A third thread
 * pings every subscriber about every ten seconds and queues those whose send fails with a
 * SocketException. Start must run before queued work is processed, and Stop signals all three
 * threads and joins them. NonAuthenticatedSubscribers reads a credentials block from each accepted
 * socket, then either passes it to a BarDataClient or checks the password locally, replies with a
 * Guid or "NO", and invokes the supplied accept or auth-failed callback.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using Common.Types;
using System.Net.Sockets;


namespace Common.Network
{
//******************************************************************************
//******************************************************************************
//  Container class, with the avility to enumerate the subscribers, and handle
//      their subscription/disconnection, and send tick bars.
public class AuthenticatedSubscribers<T> : IEnumerable<T> where T : Subscriber
{
    #region Events

    /// <summary>
    /// The add and remove accessors are Synchronized, so concurrent subscriptions to the event
    /// serialize on this instance's monitor; the disconnect thread reads the backing delegate
    /// without that lock.
    /// </summary>
    public event EventHandler<EventArg_DisconnectSubscribers> OnDisconnectSubscribersEvent
    {
        [MethodImpl(MethodImplOptions.Synchronized)]
        add
        {
            m_OnDisconnectSubscribersEvent += value;
        } 
        [MethodImpl(MethodImplOptions.Synchronized)]
        remove
        {
            m_OnDisconnectSubscribersEvent -= value;
        }
    }

    #endregion
    #region Properties

    /// <summary>
    /// Reads the count without the list lock, so it can be stale while a worker thread is changing
    /// the list, and it includes subscribers already flagged Disconnected but not yet removed.
    /// </summary>
    public int Count   // number of connected subscribers
    {
        get { return m_Subscribers.Count; }
    }

    #endregion
    #region Public methods - enumerator

    /// <summary>
    /// Copies the list under its lock and enumerates the copy, so callers can iterate while worker
    /// threads insert or remove without invalidating the enumerator; the copy can include
    /// subscribers already flagged Disconnected.
    /// </summary>
    public IEnumerator<T> GetEnumerator()
    {
        List<T> snapshot;
        lock (m_Subscribers)
            snapshot = new List<T>(m_Subscribers);
        return snapshot.GetEnumerator();
    }
    IEnumerator IEnumerable.GetEnumerator()
    {
        return this.GetEnumerator();
    }

    #endregion
    #region Subscribing

    /// <summary>
    /// Does not insert immediately: the connect thread inserts the subscriber later, so it shows up
    /// in Count, enumeration and lookups only after that thread runs, which requires Start.
    /// </summary>
    public void Add(T aSubscriber)
    {
        lock (m_ConnectingSubscribers)
            m_ConnectingSubscribers.Enqueue(aSubscriber);
        m_EventToConnect.Set();
    }
    /// <summary>
    /// Keeps m_Subscribers sorted by the default comparer. BinarySearch returns the bitwise
    /// complement of the insertion point when no equal item exists, so ~ recovers the index; for
    /// example, if the new item belongs between the first and second of three, the result is -2 and
    /// ~(-2) is 1. An item that compares equal to one already present is skipped, so a subscriber
    /// queued twice is added once.
    /// </summary>
    private void _Add(IEnumerable<T> aSubscribers)
    {
        lock (m_Subscribers)
        {
            foreach (T subscriber in aSubscribers)
            {
                int retVal = m_Subscribers.BinarySearch(subscriber);
                if (retVal < 0)
                    m_Subscribers.Insert(~retVal, subscriber);
            }
        }
    }
    /// <summary>
    /// Clears the stop flag first so the check-alive loop does not exit at once after an earlier
    /// Stop. The connect and disconnect procedures are static and receive this container as their
    /// argument; the check-alive procedure is an instance method and gets none.
    /// </summary>
    public void Start()
    {
        Interlocked.Exchange(ref m_StopFlag, 0);

        m_ThreadConnect =
            new Thread(new ParameterizedThreadStart(ThreadConnectSubscribersProc));
        m_ThreadDisconnect =
            new Thread(new ParameterizedThreadStart(ThreadDisconnectSubscribersProc));
        m_ThreadCheckAlive =
            new Thread(new ParameterizedThreadStart(ThreadCheckAliveSubscribersStatusProc));

        m_ThreadConnect.Start(this);
        m_ThreadDisconnect.Start(this);
        m_ThreadCheckAlive.Start();
    }
    /// <summary>
    /// Does nothing if Start has not run or Stop already ran, because the disconnect thread
    /// reference is null then. Both the flag and the stop event are raised: the check-alive thread
    /// polls the flag, while the other two wait on the event. Resetting the event after the joins
    /// lets a later Start wait on it again.
    /// </summary>
    public void Stop()
    {
        if (m_ThreadDisconnect != null)
        {
            Interlocked.Exchange(ref m_StopFlag, 1);
            m_EventToStop.Set();

            m_ThreadConnect.Join();
            m_ThreadDisconnect.Join();
            m_ThreadCheckAlive.Join();

            m_EventToStop.Reset();
            m_ThreadConnect = null;
            m_ThreadDisconnect = null;
        }
    }
    /// <summary>
    /// Takes the list lock before the queue lock, the same order the disconnect thread uses, so the
    /// two cannot deadlock. Entries leave the list here at once, and the disconnect thread later
    /// closes their sockets and reports them as one batch.
    /// </summary>
    public void DisconnectAll()
    {
        lock (m_Subscribers)
        {
            lock (m_DisconnectingSubscribers)
            {
                foreach (T subscriber in m_Subscribers)
                {
                    subscriber.Disconnected = true;
                    m_DisconnectingSubscribers.Enqueue(subscriber);
                }
                m_Subscribers.Clear();
                m_EventToDisconnect.Set();
            }
        }
    }
    /// <summary>
    /// Can be called from any thread, including send callbacks. It does not check whether the
    /// subscriber is already queued, so a subscriber can be enqueued more than once. The event is
    /// set after the queue lock is released.
    /// </summary>
    public void Disconnect(Subscriber aSubscriber)
    {
        // mark the subscriber as disconnected
        lock (aSubscriber)
        {
            if (!aSubscriber.Disconnected)
                aSubscriber.Disconnected = true;
        }
        // queue the subscriber to be disconnected
        lock (m_DisconnectingSubscribers)
            m_DisconnectingSubscribers.Enqueue(aSubscriber);
        m_EventToDisconnect.Set();
    }
    /// <summary>
    /// Adds only entries not flagged Disconnected, reading each flag under that subscriber's own
    /// lock; an empty container gives an empty list, not null.
    /// </summary>
    public SubscribersList GetConnectedSubscribers()
    {
        SubscribersList subscribersList;
        lock (m_Subscribers)
        {
            int count = m_Subscribers.Count;
            if (count > 0)
            {
                subscribersList = new SubscribersList(count);
                foreach (T subscriber in m_Subscribers)
                {
                    //check if subscriber is still connected
                    lock (subscriber)
                        if (!subscriber.Disconnected)
                            subscribersList.Add(subscriber);
                }
            }
            else
                subscribersList = new SubscribersList();
        }
        return subscribersList;
    }
    /// <summary>
    /// Scans the whole list linearly under its lock and returns the first subscriber not flagged
    /// Disconnected whose ClientID matches, or null if there is none.
    /// </summary>
    public Subscriber GetSubscriberByGuid(Guid guid)
    {
        lock (m_Subscribers)
        {
            foreach (T subscriber in m_Subscribers)
            {
                lock (subscriber)
                {
                    if (!subscriber.Disconnected && subscriber.ClientID == guid)
                        return subscriber;
                }
            }
        }
        return null;
    }

    // Check clients alive or not
    private void ThreadCheckAliveSubscribersStatusProc(object o)
    {
        // custom data and serialized data
        CustomData data = new CustomData(GlobalMessages.CheckAliveStatus);
        // The ping message is serialized once and its buffer is shared by every send below; each
        // send gets its own SendParams so the callback can tell which subscriber failed.
        SendParams send = new SendParams();
        send.m_Buffer = data.Serialize();
        send.m_InDataSize = send.m_Buffer.Length;
        send.m_InOffset = 0;

        // we use a anonymous method to handle exceptions
        send.m_CallbackProc = delegate(object arg)
        {
            // Runs when an asynchronous ping completes; only a SocketException leads to
            // disconnection, and other exceptions are ignored.
            SendParams sp = (SendParams)arg;
            if (sp.m_Exception != null)
            {
                if (sp.m_Exception is SocketException)
                    Disconnect(sp.m_Subscriber);
            }
        };

        // iteration param
        Int32 idx = 50;

        // if stop event not signalled
        while (Interlocked.Read(ref m_StopFlag) == 0)
        {
            //send check message every 10 seconds
            if (--idx == 0)
            { 
                // The counter starts at 50 and each pass sleeps 200 ms, so pings go out every 50 ×
                // 200 ms = 10 s and Stop is noticed within about 200 ms. Any exception other than
                // a thread abort is swallowed so the loop keeps running.
                try
                {
                    List<T> tmp;
                    // Sends are posted from a copy, outside the list lock, so posting them does
                    // not hold up Add, Disconnect or the worker threads.
                    lock (m_Subscribers)
                    {
                        tmp = new List<T>(m_Subscribers);  
                    }

                    for (int i = 0; i < tmp.Count; i++)
                    {
                        SendParams sendItem = new SendParams();
                        sendItem.m_Buffer = send.m_Buffer;
                        sendItem.m_InDataSize = send.m_InDataSize;
                        sendItem.m_InOffset = send.m_InOffset;
                        sendItem.m_CallbackProc = send.m_CallbackProc;
                        sendItem.m_Subscriber = tmp[i];
                        try
                        {
                            NetworkLibrary.AsyncSendData(sendItem);
                        }
                        catch (SocketException)
                        {
                            //disconnect this subscriber(s)
                            Disconnect(tmp[i]);
                        }
                    }
                    
                }
                catch (ThreadAbortException)
                {
                    throw;
                }
                catch (Exception)
                {
                }
                // Reset whether or not the round threw, so the next round starts another ten
                // seconds later.
                idx = 50;
            }

            Thread.Sleep(200);
        }
    }

    // called by the disconnect thread
    public static void ThreadDisconnectSubscribersProc(Object o)
    {
        AuthenticatedSubscribers<Subscriber> container = (AuthenticatedSubscribers<Subscriber>)o;
        // The stop event comes first because WaitAny returns the lowest signaled index, so a
        // pending stop takes priority over pending disconnections.
        WaitHandle[] waitHandles = { container.m_EventToStop, container.m_EventToDisconnect };
        while (true)
        {
            Int32 waitRes = WaitHandle.WaitAny(waitHandles);
            // if stop event signalled
            if (waitRes == 0)
                return;
            if (waitRes == 1)
            {
                // decueue socket
                Subscriber[] subscribers = null;
                Int32 count;
                // Both locks are held while draining, so the list cannot change mid-batch. The
                // event is reset inside the queue lock, so any Disconnect that enqueues after the
                // drain sets it again afterwards and nothing is left waiting; a wake-up that finds
                // the queue empty just loops.
                lock (container.m_Subscribers)
                    lock (container.m_DisconnectingSubscribers)
                    {
                        count = container.m_DisconnectingSubscribers.Count;
                        // lower flag
                        container.m_EventToDisconnect.Reset();
                        if (count > 0)
                        {
                            subscribers = new Subscriber[count];
                            for (Int32 i = 0; i < count; i++)
                            {
                                Subscriber sub = container.m_DisconnectingSubscribers.Dequeue();
                                subscribers[i] = sub;
                                container.m_Subscribers.Remove(sub);
                            }
                        }
                    }

                // Sockets are shut down and released outside the container locks, holding only
                // each subscriber's lock. Shutdown errors from a closed or disposed socket are
                // ignored, and the socket is released regardless. The handlers then run on this
                // thread with the whole batch.
                if (subscribers != null)
                {
                    for (Int32 i = 0; i < count; i++)
                    {
                        Subscriber subscriber = subscribers[i];
                        lock (subscriber)
                        {
                            if (subscriber.Socket != null)
                            {
                                try
                                {
                                    // gracefully close the connection
                                    subscriber.Socket.Shutdown(SocketShutdown.Both);
                                }
                                catch (SocketException)
                                {
                                }
                                catch (ObjectDisposedException)
                                {
                                }
                                finally
                                {
                                    WindowsObjects.ReleaseSocket(subscriber.Socket, false);
                                }
                                subscriber.ResetSocket();
                            }
                        }
                    }
                    // effectively deliver the event to the subscription handler
                    if (container.m_OnDisconnectSubscribersEvent != null)
                        container.m_OnDisconnectSubscribersEvent(container, new EventArg_DisconnectSubscribers(subscribers));
                    subscribers = null;
                }
            }
        }
    }

    // called by the connect thread
    public static void ThreadConnectSubscribersProc(Object o)
    {
        AuthenticatedSubscribers<Subscriber> container = (AuthenticatedSubscribers<Subscriber>)o;
        WaitHandle[] waitHandles = { container.m_EventToStop, container.m_EventToConnect };
        Subscriber[] subscribers = null;
        while (true)
        {
            Int32 waitRes = WaitHandle.WaitAny(waitHandles);
            // if stop event signalled
            if (waitRes == 0)
                return;
            // Same wake-up pattern as the disconnect thread: the event is reset inside the queue
            // lock before the count is read, so an Add that enqueues after the drain wakes the
            // thread again.
            if (waitRes == 1)
            {
                // decueue socket
                lock (container.m_ConnectingSubscribers)
                {
                    // lower flag
                    container.m_EventToConnect.Reset();
                    Int32 count = container.m_ConnectingSubscribers.Count;
                    if (count > 0)
                    {
                        // dequeue the connected subscribers
                        subscribers = new Subscriber[count];
                        for (Int32 i = 0; i < count; i++)
                            subscribers[i] = container.m_ConnectingSubscribers.Dequeue();
                    }
                }
                // Insertion happens after the queue lock is released and takes only the list lock;
                // the array is cleared afterwards so a wake-up with an empty queue does not re-add
                // the previous batch.
                if (subscribers != null)
                {
                    // add subscriber to list
                    container._Add(subscribers);
                    // will not process subscriptions in separate thread to allow 
                    // processing of subscriptions as fast as possible after a subscriber registers a new request
                    subscribers = null;
                }
            }
        }
    }
    #endregion

    #region methods to interact with Subscribers

    // send the tick data to all the subscribers of its symbol
    public void SendBarData(TickData tickData, SubscriptionsTable table)
    {
        // Recipients come from the subscriptions table, not from this container, and the tick is
        // serialized again for each one; subscribers flagged Disconnected are skipped.
        SubscribersList subscribers = table.GetSubscribersForSymbol(tickData.Symbol);

        // send the tick to all the subscribers to this symbol
        foreach (Subscriber subscriber in subscribers)
            lock (subscriber)
            {
                if (subscriber.Disconnected)
                    continue;
                // send async
                SendParams sendP = new SendParams();
                sendP.m_Buffer = (tickData).Serialize();
                sendP.m_InDataSize = sendP.m_Buffer.Length;
                sendP.m_InOffset = 0;
                sendP.m_Subscriber = subscriber;
                sendP.m_Object = null;
                sendP.m_CallbackProc = delegate(object obj) { };
                try
                {
                    // The completion callback does nothing, so only a SocketException thrown while
                    // posting leads to disconnection. Disconnect runs while this subscriber's lock
                    // is held, and because Monitor locks are re-entrant, its own lock on the same
                    // subscriber does not block.
                    NetworkLibrary.AsyncSendData(sendP);
                }
                catch (SocketException)
                {
                    //disconnect this subscriber
                    Disconnect(subscriber);
                }
            }
    }

    /// <summary>
    /// Sends ServerClosing to every subscriber not flagged Disconnected; it neither closes sockets
    /// nor removes anyone from the list.
    /// </summary>
    public void SendServerClosingEx()
    {
        SubscribersList subscribers = GetConnectedSubscribers();

        // send to all the subscribers
        foreach (Subscriber subscriber in subscribers)
            lock (subscriber)
            {
                if (subscriber.Disconnected)
                    continue;
                // send async
                SendParams sendP = new SendParams();
                CustomData serve = new CustomData(GlobalMessages.ServerClosing);
                sendP.m_Buffer = serve.Serialize();
                sendP.m_InDataSize = sendP.m_Buffer.Length;
                sendP.m_InOffset = 0;
                sendP.m_Subscriber = subscriber;
                sendP.m_Object = null;
                sendP.m_CallbackProc = delegate(object obj) { };
                try
                {
                    NetworkLibrary.AsyncSendData(sendP);
                }
                catch (SocketException)
                {
                    //disconnect this subscriber
                    Disconnect(subscriber);
                }

            }

    }

    /// <summary>
    /// Unlike SendServerClosingEx, closes the connection itself once the send completes: the
    /// callback shuts down, releases and resets the socket. The subscriber is not queued for the
    /// disconnect thread, so it stays in the list and no disconnect event is raised for it.
    /// </summary>
    public void SendServerClosing(Subscriber subscriber)
    {
        SendParams sendP = new SendParams();
        CustomData closeNotify = new CustomData(GlobalMessages.ServerClosing);
        lock (subscriber)
        {
            sendP.m_Buffer = closeNotify.Serialize();
            sendP.m_InDataSize = sendP.m_Buffer.Length;
            sendP.m_Subscriber = subscriber;
            sendP.m_CallbackProc = delegate(object obj)
            {
                try
                {
                    // gracefully close the connection
                    subscriber.Socket.Shutdown(SocketShutdown.Both);
                }
                catch (SocketException)
                {
                }
                catch (ObjectDisposedException)
                {
                }
                finally
                {
                    WindowsObjects.ReleaseSocket(subscriber.Socket, false);
                }
                // prepare the subscriber for the next connection
                subscriber.ResetSocket();
            };
            sendP.m_InOffset = 0;

            try
            {
                NetworkLibrary.AsyncSendData(sendP);
            }
            catch (SocketException)
            {
                //disconnect this subscriber
                Disconnect(subscriber);
            }
        }
    }

    #endregion

    #region variables

    /// <summary>
    /// Kept sorted by _Add. Every access except Count takes its lock, and when the disconnect queue
    /// lock is also needed, this lock is taken first.
    /// </summary>
    List<T> m_Subscribers = new List<T>();

    // Subscribers to be disconnected asynchronously
    Queue<Subscriber> m_DisconnectingSubscribers = new Queue<Subscriber>();
    // subscriber waiting to be added
    Queue<Subscriber> m_ConnectingSubscribers = new Queue<Subscriber>();

    /// <summary>
    /// Int64 so Interlocked.Read can be used; 0 while running and 1 once Stop has been requested.
    /// </summary>
    Int64 m_StopFlag = 0;

    // signalling events
    ManualResetEvent m_EventToDisconnect = new ManualResetEvent(false);
    /// <summary>
    /// Manual-reset events stay signaled until a worker resets them under the matching queue lock,
    /// so several Add or Disconnect calls between wake-ups coalesce into one batch.
    /// </summary>
    ManualResetEvent m_EventToConnect = new ManualResetEvent(false);
    /// <summary>
    /// Set only by Stop and reset only after all three threads have been joined.
    /// </summary>
    ManualResetEvent m_EventToStop = new ManualResetEvent(false);

    // used for disconnecting subscribers
    Thread m_ThreadDisconnect = null;
    Thread m_ThreadConnect = null;
    Thread m_ThreadCheckAlive = null;        

    // indicate subscribers were disconnected 
    EventHandler<EventArg_DisconnectSubscribers> m_OnDisconnectSubscribersEvent;

    #endregion

}

//******************************************************************************
//******************************************************************************
//      Placeholder class to Accept incomming connections 
//      and mark that we have not yet authenticated/registered the subscriber.
//  NonRegistered subscribers can call the BarDataClientAccept subscribers
//      to Authenticate the subscriber before moving it over to the list of
//      Authenticated Subscriber.
public class NonAuthenticatedSubscribers
{
    #region public methods
   
    // accepts incomming connections
    // will pass the callback proc to the BarDataClientAccept
    // if passed BarDataClient, add directly and ignore callback proc
    public void Add(Socket aConnectionSocket, CallbackProc aCallbackProc, CallbackProc aCallbackAuthFailed, BarDataClient barDataClient)
    {
        // Each accepted socket is wrapped in a new Subscriber, and a single receive of up to 1024
        // bytes is posted for the credentials. The state array holds this instance, the accept
        // callback, the auth-failed callback and the optional BarDataClient at positions 0 to 3,
        // and the callbacks below read them back by index.
        ReceiveParams recvP = new ReceiveParams();
        recvP.m_Subscriber = new Subscriber(aConnectionSocket);
        recvP.m_Buffer = new Byte[1024];
        recvP.m_InOffset = 0;
        recvP.m_InDataSize = recvP.m_Buffer.Length;
        recvP.m_CallbackProc = ReceiveClientCredentialsCallbackProc;
        recvP.m_Object = new Object[] { this, aCallbackProc, aCallbackAuthFailed, barDataClient };

        NetworkLibrary.AsyncReceiveData(recvP);
    }

    // once we've received the client name and password
    // we check the credentials and send the response
    private static void ReceiveClientCredentialsCallbackProc(Object o)
    {
        // A receive error, or any size other than exactly credentials.Length in that one receive,
        // counts as an invalid connection: the socket is released and neither callback is invoked.
        ReceiveParams recvP = (ReceiveParams)o;
        Array array = (Array)recvP.m_Object;
        AuthenticationData credentials = new AuthenticationData();
        NonAuthenticatedSubscribers pThis = (NonAuthenticatedSubscribers)array.GetValue(0);
        BarDataClient barDataClient = (array.Length > 3) ? (BarDataClient)array.GetValue(3) : null;

        // if exception or wrong response
        if (recvP.m_Exception != null || recvP.m_ReceivedDataSize != credentials.Length)
        {
            lock (pThis)
                pThis.InvalidSubscriberConnection(recvP.m_Subscriber);
            return;
        }

        credentials.Deserialize(recvP.m_Buffer, 0);
        recvP.m_Subscriber.Username = credentials.Username;
        
        // With a BarDataClient, no password check or reply is made on this socket here. The
        // subscriber keeps the ID from its credentials and is added to NonAuthSubscribers, and the
        // credentials, stamped with the BarDataClient's ID as ServerID, are passed on before
        // subscriptions are processed. Without one, the password is checked locally.
        if(barDataClient != null)
        {
            //Accept the subscriber and pass it along to the Bardataclient
            lock (pThis.NonAuthSubscribers)
            {
                recvP.m_Subscriber.ClientID = credentials.ID;
                    
                pThis.NonAuthSubscribers.Add(recvP.m_Subscriber);
                // set the id of the server handling the client
                    credentials.ServerID = barDataClient.ClientID;

                //Authenticate the subscriber
                barDataClient.AuthenticateDSClient(credentials);
                //Process Subscriptions for Authenticated subscribers
                barDataClient.ProcessSubscriptions();

            }
        }

        else
        {
            // Time to actually verify the password
            if (GlobalData.AuthenticateBarDataClient(credentials.Username, credentials.Password))

                // send the guid
                SendAuthenticated(recvP.m_Subscriber, recvP.m_Object);
            else
                SendNotAuthenticated(recvP.m_Subscriber, recvP.m_Object);
        }
    }
    // we send 'NO' to the client
    public static void SendNotAuthenticated(Subscriber subscriber, Object data)
    {
        // echo back to subscriber
        SendParams sendP = new SendParams();
        // The reply is the two ASCII bytes "NO"; the state array is passed through so the
        // completion callback can find this instance and the auth-failed callback.
        sendP.m_Buffer = Encoding.ASCII.GetBytes("NO");
        sendP.m_Subscriber = subscriber;
        sendP.m_CallbackProc += ClientNotAuthSentCallbackProc;
        sendP.m_InDataSize = sendP.m_Buffer.Length;
        sendP.m_Object = data;
        NetworkLibrary.AsyncSendData(sendP);

    }
    // we send the client Guid to the client
    public static void SendAuthenticated(Subscriber subscriber, Object data)
    {
        SendParams sendP = new SendParams();
        // A client with an empty ID receives a newly generated Guid. That Guid is not stored here;
        // ClientGuidSentCallbackProc reads it back from the sent buffer.
        sendP.m_Buffer = GuidSerializer.Serialize(((subscriber.ClientID == Guid.Empty) ? Guid.NewGuid() : subscriber.ClientID));
        sendP.m_Subscriber = subscriber;
        sendP.m_CallbackProc += ClientGuidSentCallbackProc;
        sendP.m_InDataSize = sendP.m_Buffer.Length;
        sendP.m_Object = data;
        NetworkLibrary.AsyncSendData(sendP);

    }

    // after not authenticating the client, we disconnect it
    private static void ClientNotAuthSentCallbackProc(Object o)
    {
        // Releases the socket even if sending "NO" failed, then invokes the auth-failed entry with
        // the subscriber when the state array has one.
        SendParams sendP = (SendParams)o;
        Array array = (Array)sendP.m_Object;
        NonAuthenticatedSubscribers pThis = (NonAuthenticatedSubscribers)array.GetValue(0);

        lock (pThis)
            // handle invalid connect - including non authenticated attempt
            pThis.InvalidSubscriberConnection(sendP.m_Subscriber);

        // Let the sender know that the client did not get authenticated
        if (array.Length > 2)
        {
            CallbackProc authfailed = (CallbackProc)array.GetValue(2);
            authfailed(sendP.m_Subscriber);
        }
    }
    // after sending the client guid id, we call the NonauthAccepted method to add the subscriber
    // to the list of authenticated subscribers
    private static void ClientGuidSentCallbackProc(Object o)
    {
        // If the Guid could not be sent, the client is refused instead, which also releases its
        // socket. Otherwise the Guid is deserialized from the buffer that was sent, so the
        // subscriber gets exactly the ID the client received, and the accept callback runs on this
        // completion thread.
        SendParams sendP = (SendParams)o;
        Array array = (Array)sendP.m_Object;
        CallbackProc acceptSubscriberProc = (CallbackProc)array.GetValue(1);

        if (sendP.m_Exception != null)
        {
            SendNotAuthenticated(sendP.m_Subscriber, sendP.m_Object);
            return;
        }
        // deserialize guid
        Guid subscriberGuid = GuidSerializer.Deserialize(sendP.m_Buffer, 0);

        // set the guid
        Subscriber subscriber = sendP.m_Subscriber;
        subscriber.ClientID = subscriberGuid;
        // non async
        acceptSubscriberProc(subscriber);
    }

    public void DisconnectAll()
    {

    }

    /// <summary>
    /// Only releases the socket; the subscriber is not removed from NonAuthSubscribers.
    /// </summary>
    public void InvalidSubscriberConnection(Subscriber aSubscriber)
    {
        // release the socket
        WindowsObjects.ReleaseSocket(aSubscriber.Socket, false);

    }
    /// <summary>
    /// Replaces an empty ID with a new Guid through the ref parameter; any other value is left
    /// unchanged.
    /// </summary>
    public void GetSubscriberID(ref Guid aSubscriberID)
    {
        // if client sent empty id
        if (aSubscriberID == Guid.Empty)
            aSubscriberID = Guid.NewGuid();

    }
    #endregion

    /// <summary>
    /// Filled only on the BarDataClient path, under its own lock; nothing in this class removes
    /// entries.
    /// </summary>
    public List<Subscriber> NonAuthSubscribers = new List<Subscriber>();
};

}
