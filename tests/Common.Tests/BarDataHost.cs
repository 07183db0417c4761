/*
 * Builds a loopback bar-data server for the tests out of the library's server classes. The
 * acceptor hands each socket to the non-authenticated list, whose callback adds the subscriber to
 * Subscribers. ClientRequestsHandler then raises events for subscribe and history requests. The
 * subscribe handler updates Table and then sets Subscribed, which tests wait on before sending
 * data. Each history request starts its own HistoricalRequestHandler. Dispose stops the parts in
 * the reverse of their start order.
 */
using System;
using System.Collections.Concurrent;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Common.Network;
using Common.Types;
using JalvaDor;

namespace Common.Tests
{
    /// <summary>
    /// The host's part of a bar-data server, joined from 002's own server classes on 127.0.0.1:
    /// accept, authenticate, parse requests, route subscriptions and answer history requests.
    /// </summary>
    sealed class BarDataHost : IDisposable
    {
        public readonly SubscriptionsTable Table = new SubscriptionsTable();
        public readonly AuthenticatedSubscribers<Subscriber> Subscribers = new AuthenticatedSubscribers<Subscriber>();
        public readonly ClientRequestsHandler Requests = new ClientRequestsHandler();
        readonly NonAuthenticatedSubscribers m_NonAuth = new NonAuthenticatedSubscribers();
        readonly ServiceAccept m_Accept = new ServiceAccept();
        public readonly AutoResetEvent Subscribed = new AutoResetEvent(false);
        public readonly ConcurrentQueue<string> SubscribedSymbols = new ConcurrentQueue<string>();
        public readonly int Port;

        /// <summary>With a tick file, history is answered as a DS server; otherwise by the DAW plug-in.</summary>
        public TickDataFile TickFile;

        public BarDataHost()
        {
            // Binding port 0 lets the system pick a free loopback port. The listener is then
            // stopped so the acceptor can bind that port.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            Port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();

            Table.Start();
            Subscribers.Start();
            // When subscribers disconnect, all of their subscriptions are removed from the table.
            Subscribers.OnDisconnectSubscribersEvent += (s, e) => Table.RemoveSubscriptions(e.Subscribers);
            Requests.AuthenticatedSubscribers = Subscribers;
            Requests.OnClientDataRequestSubscriptionEvent += (s, e) =>
            {
                foreach (ClientDataRequest r in e.Requests)
                {
                    Subscriber sub = Subscribers.GetSubscriberByGuid(r.ClientID);
                    // The symbol is queued before the subscriber lookup, so it is recorded even
                    // when no subscriber matches the ClientID.
                    SubscribedSymbols.Enqueue(r.Symbol);
                    if (sub == null) continue;
                    if (r.bSubscribe) Table.AddSubscription(r.Symbol, sub);
                    else Table.RemoveSubscription(r.Symbol, sub);
                }
                // Set once per batch and only after the table changes, so a test waiting on it
                // sees the new subscriptions.
                Subscribed.Set();
            };
            Requests.OnClientDataRequestHistoryDataEvent += (s, e) =>
            {
                // TickFile is read when each request arrives, so a test can set it after
                // construction as long as it does so before asking.
                foreach (HistoryDataRequest h in e.Requests)
                    new HistoricalRequestHandler(Subscribers.GetSubscriberByGuid(h.ClientID), h, null, TickFile)
                        .Start(TickFile != null);
            };
            Requests.Start();

            m_Accept.IPEndPoint = new IPEndPoint(IPAddress.Loopback, Port);
            m_Accept.MaxQueuedConnections = 10;
            // Each accepted socket joins the non-authenticated list. The first callback adds the
            // subscriber it receives to Subscribers, and the second does nothing.
            m_Accept.Start(o => m_NonAuth.Add(((AcceptParams)o).m_SocketToExchange,
                                              sub => Subscribers.Add((Subscriber)sub), sub => { }, null), null);
        }

        public BarDataClient Connect()
        {
            // The client uses fixed credentials and connects to the port this host picked.
            var client = new BarDataClient("trader", "secret") { ServerAddress = "127.0.0.1", ServerPort = Port };
            // A false result from Start becomes an exception, so a test fails at the connection
            // step rather than later.
            if (!client.Start()) throw new InvalidOperationException("client did not start");
            return client;
        }

        public void Dispose()
        {
            m_Accept.Stop();
            Requests.Stop();
            Subscribers.Stop();
            Table.Stop();
        }
    }
}
