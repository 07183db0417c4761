/*
 * Maps each symbol to the subscribers that want it, with subscribers under "*" returned for every
 * symbol. Adds and single removals change the table at once under its lock. Bulk removal of
 * disconnected subscribers is only queued, and a background thread applies it on a one-second
 * cycle. Start must run before RemoveSubscriptions, since it creates the queue. Stop wakes the
 * thread, which clears the table and queue before exiting. Where locks nest, they are taken in the
 * order table, then a symbol's list, then a subscriber.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Threading;
using Common.Types;

namespace Common.Network
{
    public class SubscriptionsTable
    {
        private readonly SortedList<string, SubscribersList> m_Table = new SortedList<string, SubscribersList>();
        private Thread m_ThreadRemoveDisconnectedSubscribers;
        /// <summary>
        /// Stop sets this to wake the thread at once instead of after its one-second wait.
        /// </summary>
        private readonly AutoResetEvent m_EventStop = new AutoResetEvent(false);

        private Boolean m_bContinue;
        public Boolean Continue
        {
            get { return m_bContinue; }
        }
        /// <summary>
        /// Set when arrays are queued and cleared once the queue is drained, so the thread skips
        /// locking the queue on idle cycles.
        /// </summary>
        private Boolean m_bRemoveSubscription;
        /// <summary>
        /// Created by Start and set to null by Stop. Locking a null reference throws, so
        /// RemoveSubscriptions fails outside a Start–Stop span.
        /// </summary>
        private Queue<Subscriber[]> m_DisconnectedSubscribers;

        /// <summary>
        /// Does nothing while a removal thread already exists.
        /// </summary>
        public void Start()
        {
            if (m_ThreadRemoveDisconnectedSubscribers == null)
            {
                m_bContinue = true;
                m_bRemoveSubscription = false;
                m_DisconnectedSubscribers = new Queue<Subscriber[]>();
                m_EventStop.Reset();

                m_ThreadRemoveDisconnectedSubscribers = new Thread(ThreadRemoveDisconnectedSubscribersProc);
                m_ThreadRemoveDisconnectedSubscribers.Start(this);
            }
        }

        /// <summary>
        /// The thread clears the table itself when signalled; Join waits for that before the queue
        /// is discarded.
        /// </summary>
        public void Stop()
        {
            m_bContinue = false;
            if (m_ThreadRemoveDisconnectedSubscribers != null)
            {
                m_EventStop.Set();
                m_ThreadRemoveDisconnectedSubscribers.Join();
                m_ThreadRemoveDisconnectedSubscribers = null;
                m_DisconnectedSubscribers.Clear();
                m_DisconnectedSubscribers = null;
            }
        }

        /// <summary>
        /// Adding the same subscriber twice for a symbol has no effect. The first subscriber for a
        /// symbol creates its list.
        /// </summary>
        public void AddSubscription(string aSymbol, Subscriber aSubscriber)
        {
            lock (m_Table)
            {
                SubscribersList subscribers;
                if (m_Table.TryGetValue(aSymbol, out subscribers))
                {
                    lock (subscribers)
                    {
                        if (!subscribers.Contains(aSubscriber))
                            subscribers.Add(aSubscriber);
                    }
                }
                else
                {
                    subscribers = new SubscribersList();
                    subscribers.Add(aSubscriber);
                    m_Table.Add(aSymbol, subscribers);
                }
            }
        }

        /// <summary>
        /// Removal is deferred: the queued subscribers disappear from the table within about one
        /// second, when the thread next wakes.
        /// </summary>
        public void RemoveSubscriptions(Subscriber[] aSubscribers)
        {
            lock (m_DisconnectedSubscribers)
            {
                m_DisconnectedSubscribers.Enqueue(aSubscribers);
                m_bRemoveSubscription = true;
            }
        }

        /// <summary>
        /// A symbol whose list becomes empty is dropped, so SymbolsCount counts only symbols that
        /// still have subscribers.
        /// </summary>
        public void RemoveSubscription(string aSymbol, Subscriber aSubscriber)
        {
            lock (m_Table)
            {
                SubscribersList subscribers;
                if (m_Table.TryGetValue(aSymbol, out subscribers))
                {
                    lock (subscribers)
                    {
                        if (subscribers.Contains(aSubscriber))
                        {
                            subscribers.Remove(aSubscriber);
                            if (subscribers.Count == 0)
                                m_Table.Remove(aSymbol);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Empty symbols are collected and removed after the loop, because removing entries from
        /// m_Table while enumerating its Keys would break the enumeration.
        /// </summary>
        private void _RemoveSubscriptions(IEnumerable<Subscriber> aWorkingSubscribers)
        {
            SubscribersList subscribers;
            List<string> SymbolsToRemove = new List<String>();

            lock (m_Table)
            {
                foreach (string symbol in m_Table.Keys)
                {
                    if (m_Table.TryGetValue(symbol, out subscribers))
                    {
                        lock (subscribers)
                        {
                            foreach (Subscriber subscriber in aWorkingSubscribers)
                            {
                                if (subscribers.Contains(subscriber))
                                {
                                    subscribers.Remove(subscriber);
                                    if (subscribers.Count == 0)
                                        SymbolsToRemove.Add(symbol);
                                }
                            }
                        }
                    }
                }
                
                foreach (string symbol in SymbolsToRemove)
                {
                    m_Table.Remove(symbol);
                }
            }
        }

        /// <summary>
        /// Builds a new list from the "*" entries first, then the symbol's own entries, skipping
        /// subscribers marked disconnected. Callers can iterate the result without holding any
        /// lock.
        /// </summary>
        public SubscribersList GetSubscribersForSymbol(string aSymbol)
        {
            SubscribersList subscribers;
            String[] symbols = new[]{"*", aSymbol};
            lock (m_Table)
            {
                SubscribersList ret = new SubscribersList();
                foreach (String symbol in symbols)
                {
                    if (m_Table.TryGetValue(symbol, out subscribers))
                    {
                        lock (subscribers)
                        {
                            if (subscribers.Count > 0)
                            {
                                foreach (Subscriber subscriber in subscribers)
                                {
                                    lock (subscriber)
                                    {
                                        if(!subscriber.Disconnected)
                                            ret.Add(subscriber);
                                    }
                                }
                            }
                        }
                    }
                }

                return ret;
            }
        }

        public Int32 SymbolsCount
        {
            get
            {
                lock (m_Table)
                {
                    return m_Table.Count;
                }
            }
        }

        /// <summary>
        /// WaitOne returns false on its one-second timeout, which triggers removal work; it returns
        /// true only when Stop has set the event.
        /// </summary>
        public static void ThreadRemoveDisconnectedSubscribersProc(Object o)
        {
            SubscriptionsTable subscriptions = (SubscriptionsTable)o;
            SubscribersList subscribersToRemove = null;
            while (subscriptions.Continue)
            {
                if (!subscriptions.m_EventStop.WaitOne(1000, false))
                {
                    if (subscriptions.m_bRemoveSubscription)
                    {
                        lock (subscriptions.m_DisconnectedSubscribers)
                        {
                            // Dequeues exactly the arrays present now and flattens them into one
                            // list. The queue lock is released before _RemoveSubscriptions, so
                            // callers enqueuing removals do not wait on table work.
                            Int32 Count = subscriptions.m_DisconnectedSubscribers.Count;
                            if (Count > 0)
                            {
                                subscribersToRemove = new SubscribersList();
                                for (Int32 i = 0; i < Count; i++)
                                {
                                    Subscriber[] aDisconnectedSubscribers = subscriptions.m_DisconnectedSubscribers.Dequeue();
                                    for(int j = 0; j < aDisconnectedSubscribers.Length; j++)
                                    {
                                        subscribersToRemove.Add(aDisconnectedSubscribers[j]);
                                    }
                                }
                                subscriptions.m_bRemoveSubscription = false;
                            }
                        }
                        if (subscribersToRemove != null)
                        {
                            subscriptions._RemoveSubscriptions(subscribersToRemove);
                            subscribersToRemove = null;
                        }
                    }
                }
                else
                {
                    // On stop, empties the table and the queue, then ends the thread.
                    lock (subscriptions.m_Table)
                    {
                        subscriptions.m_Table.Clear();
                    }
                    lock (subscriptions.m_DisconnectedSubscribers)
                    {
                        subscriptions.m_DisconnectedSubscribers.Clear();
                    }
                    break;
                }
            }
        }
    }
}
