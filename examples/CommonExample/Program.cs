/*
 * Runs a server and a client in one process over loopback. First it writes ticks to a file. It
 * then starts the server pieces and wires their events: subscription requests fill the routing
 * table, and history requests are answered from the same file. The client connects, subscribes,
 * and receives a pushed tick. It then asks for history and waits until the last bar arrives. Two
 * events keep these steps in order, and everything is stopped at the end.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Common.Network;
using Common.Types;
using JalvaDor;

namespace CommonExample
{
    /// <summary>
    /// The host's part of a bar-data exchange: starts 002's server classes on 127.0.0.1, connects a
    /// BarDataClient, subscribes to EURUSD, sends it a tick and answers its history request from a
    /// tick file. Prints what the client received.
    /// </summary>
    static class Program
    {
        static void Main()
        {
            // The tick file the history is answered from.
            string dir = Path.Combine(Path.GetTempPath(), "CommonExample");
            Directory.CreateDirectory(dir);
            var tickFile = new TickDataFile();
            tickFile.Open(dir, "EURUSD", true);
            DateTime start = new DateTime(2024, 3, 1, 10, 0, 0);
            double[] prices = { 1.0850, 1.0862, 1.0841, 1.0855, 1.0870, 1.0866, 1.0859 };
            // Ticks are two minutes apart, at minutes 0, 2 and so on up to 12 from start, so the
            // last one lies past the request's 10-minute window.
            for (int i = 0; i < prices.Length; i++)
                tickFile.AddTickData(start.AddMinutes(i * 2), prices[i]);

            // The server: accept, authenticate, take requests, route subscriptions.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            // Port 0 makes the system pick a free loopback port; the probe reads the number and
            // stops so ServiceAccept can listen on it.
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();

            var table = new SubscriptionsTable();
            var subscribers = new AuthenticatedSubscribers<Subscriber>();
            var requests = new ClientRequestsHandler { AuthenticatedSubscribers = subscribers };
            var nonAuth = new NonAuthenticatedSubscribers();
            var accept = new ServiceAccept { IPEndPoint = new IPEndPoint(IPAddress.Loopback, port), MaxQueuedConnections = 10 };
            // Set only after the subscription handler has added every request to the table, so the
            // tick sent below finds the subscriber there.
            var subscribed = new AutoResetEvent(false);

            table.Start();
            subscribers.Start();
            // A subscriber that disconnects is dropped from the table, so later ticks are not
            // routed to it.
            subscribers.OnDisconnectSubscribersEvent += (s, e) => table.RemoveSubscriptions(e.Subscribers);
            requests.OnClientDataRequestSubscriptionEvent += (s, e) =>
            {
                foreach (ClientDataRequest r in e.Requests)
                {
                    Console.WriteLine("server: {0} {1}", r.bSubscribe ? "subscribe" : "unsubscribe", r.Symbol);
                    // The request carries the client's id, which is mapped back to the subscriber
                    // object the table routes to.
                    table.AddSubscription(r.Symbol, subscribers.GetSubscriberByGuid(r.ClientID));
                }
                subscribed.Set();
            };
            requests.OnClientDataRequestHistoryDataEvent += (s, e) =>
            {
                foreach (HistoryDataRequest h in e.Requests)
                {
                    Console.WriteLine("server: history {0} {1:HH:mm} - {2:HH:mm}, {3} {4}", h.Symbol, h.StartTime, h.EndTime, h.BarSize, h.Periodicity);
                    new HistoricalRequestHandler(subscribers.GetSubscriberByGuid(h.ClientID), h, null, tickFile).Start(true);
                }
            };
            requests.Start();
            // Each accepted socket starts out in nonAuth; the first callback hands its subscriber
            // to subscribers, and the second does nothing.
            accept.Start(o => nonAuth.Add(((AcceptParams)o).m_SocketToExchange,
                                          sub => subscribers.Add((Subscriber)sub), sub => { }, null), null);
            Console.WriteLine("server: listening on 127.0.0.1:{0}", port);

            // The client.
            var client = new BarDataClient("trader", "secret") { ServerAddress = "127.0.0.1", ServerPort = port };
            // One count, signalled by the bar handler when the final history bar arrives.
            var done = new CountdownEvent(1);
            client.Authenticated += (s, e) => Console.WriteLine("client: authenticated");
            client.OnBarDataReceived += (s, t) =>
                Console.WriteLine("client: tick {0} bid {1} ask {2} at {3:HH:mm:ss}", t.Symbol, t.BidPrice, t.AskPrice, t.TimeStamp);
            client.OnOhlcvDataReceived += (s, b) =>
            {
                Console.WriteLine("client: bar {0}/{1} {2} {3:HH:mm:ss} O {4} H {5} L {6} C {7}",
                    b.RecordIndex + 1, b.RecordCount, b.Symbol, b.TimeStamp, b.Open, b.High, b.Low, b.Close);
                // RecordIndex counts from zero: with RecordCount 3, bars 0, 1 and 2 arrive, and
                // only bar 2 gives 2 + 1 >= 3.
                if (b.RecordIndex + 1 >= b.RecordCount) done.Signal();
            };
            if (!client.Start())
            {
                Console.WriteLine("client: could not connect");
                return;
            }
            Console.WriteLine("client: id {0}", client.ClientID);

            client.SubscribeSymbol("EURUSD");
            client.ProcessSubscriptions();
            // Waits up to ten seconds and goes on even if no subscription was seen.
            subscribed.WaitOne(10000);
            subscribers.SendBarData(new TickData("EURUSD", 1.0861, 1.0862, 1.0860, 1.0870, 1.0841, DateTime.Now), table);

            // ClientID is the id this client received when it connected, so the server can find
            // its subscriber.
            client.RequestHistoricalData(new HistoryDataRequest("EURUSD", start, start.AddMinutes(10), Periodicity.Minute, 5)
                { RequestID = Guid.NewGuid(), ClientID = client.ClientID });
            client.ProcessSubscriptions();
            done.Wait(10000);

            // The client stops first, then the accepting side, so no new connection arrives while
            // the rest shuts down. The tick file closes last because the history handlers were
            // given it.
            client.Stop();
            accept.Stop();
            requests.Stop();
            subscribers.Stop();
            table.Stop();
            tickFile.Close();
        }
    }
}
