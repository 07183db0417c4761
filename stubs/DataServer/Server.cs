// Stand-in for the TIC Data Server: speaks the 006 protocol through JalvaDor.Sockets.
using System;
using System.Collections.Generic;
using System.Net;
using System.Threading;
using JalvaDor.Sockets;
using M4.DataServer.Interface;
using M4.DataServer.Interface.ProtocolStructs;

namespace TicDataServer
{
    /// <summary>
    /// Authenticates clients (a non-empty user gets a new client id, an empty one is refused),
    /// keeps their subscriptions, answers pings and history requests, and sends a tick for each
    /// subscribed symbol every tick interval. Requests before authentication are ignored.
    /// </summary>
    public class Server : IDisposable
    {
        private readonly PriceSource m_Prices;
        private readonly Listener m_Listener = new Listener();
        private readonly Dictionary<Client, List<string>> m_Subscriptions = new Dictionary<Client, List<string>>();
        private Timer m_TickTimer;
        private int m_LastClientId;

        public Server(PriceSource prices)
        {
            m_Prices = prices;
            m_Listener.ClientAccepted += OnClientAccepted;
        }

        public int Port
        {
            get { return m_Listener.Port; }
        }

        public void Start(IPAddress address, int port, int tickInterval)
        {
            m_Listener.Start(address, port);
            m_TickTimer = new Timer(SendTicks, null, tickInterval, tickInterval);
        }

        public void Dispose()
        {
            if (m_TickTimer != null) m_TickTimer.Dispose();
            m_Listener.Dispose();
            lock (m_Subscriptions)
            {
                foreach (Client client in m_Subscriptions.Keys)
                    client.Dispose();
                m_Subscriptions.Clear();
            }
        }

        private void OnClientAccepted(Listener sender, Client client)
        {
            client.RegisterStructure(ProtocolTypeCodes.Authentication, typeof(AuthenticationPS));
            client.RegisterStructure(ProtocolTypeCodes.SubscribeSymbol, typeof(SubscribeSymbolPS));
            client.RegisterStructure(ProtocolTypeCodes.HistoricalRequest, typeof(HistoryRequestPS));
            client.RegisterStructure(ProtocolTypeCodes.Ping, typeof(PingPS));
            client.DataReceived += OnDataReceived;
            client.OnDisconnected += OnDisconnected;
            client.OnException += OnException;
            lock (m_Subscriptions)
                m_Subscriptions[client] = new List<string>();
            Console.WriteLine("Client connected");
            client.StartReceiving();
        }

        private void OnDisconnected(Client client)
        {
            lock (m_Subscriptions)
                m_Subscriptions.Remove(client);
            Console.WriteLine("Client {0} disconnected", client.Id);
        }

        private void OnException(Client client, Exception exception, bool? okToContinue)
        {
            Console.WriteLine("Client {0}: {1}", client.Id, exception.Message);
        }

        private void OnDataReceived(Client client, IParserStruct structure)
        {
            if (structure.Id == ProtocolTypeCodes.Authentication)
            {
                Authenticate(client, (AuthenticationPS)structure);
                return;
            }
            if (client.Id == null) return;
            switch (structure.Id)
            {
                case ProtocolTypeCodes.SubscribeSymbol:
                    Subscribe(client, (SubscribeSymbolPS)structure);
                    break;
                case ProtocolTypeCodes.HistoricalRequest:
                    SendHistory(client, (HistoryRequestPS)structure);
                    break;
                case ProtocolTypeCodes.Ping:
                    client.SendStruct(structure, null);
                    break;
            }
        }

        private void Authenticate(Client client, AuthenticationPS auth)
        {
            AuthenticationAnswerPS answer = new AuthenticationAnswerPS();
            string user = auth.ValueCount > 0 ? auth.Values[0] : null;
            if (String.IsNullOrEmpty(user))
            {
                answer.Id = String.Empty;
                answer.ClientId = String.Empty;
                Console.WriteLine("Authentication refused");
            }
            else
            {
                client.Id = Interlocked.Increment(ref m_LastClientId).ToString();
                answer.Id = Guid.NewGuid().ToString();
                answer.ClientId = client.Id;
                Console.WriteLine("User {0} authenticated as client {1}", user, client.Id);
            }
            client.SendStruct(answer, null);
        }

        private void Subscribe(Client client, SubscribeSymbolPS ps)
        {
            lock (m_Subscriptions)
            {
                List<string> symbols;
                if (!m_Subscriptions.TryGetValue(client, out symbols)) return;
                symbols.RemoveAll(s => String.Equals(s, ps.Symbol, StringComparison.OrdinalIgnoreCase));
                if (ps.Subscribe) symbols.Add(ps.Symbol);
            }
            Console.WriteLine("Client {0} {1} {2}", client.Id, ps.Subscribe ? "subscribed to" : "unsubscribed from", ps.Symbol);
        }

        private void SendHistory(Client client, HistoryRequestPS ps)
        {
            HistoryRequest request = ps.Request;
            List<BarData> bars = m_Prices.GetBars(request.Symbol, request.Periodicity, request.BarSize, request.BarCount, DateTime.Now);
            for (int i = 0; i < bars.Count; i++)
            {
                BarDataPS bar = new BarDataPS();
                bar.RequestId = ps.RequestId;
                bar.BarIndex = i;
                bar.Data = bars[i];
                client.SendStruct(bar, null);
            }
            BarDataPS last = new BarDataPS();
            last.RequestId = ps.RequestId;
            last.BarIndex = -1;
            last.Data = new BarData();
            last.Data.Symbol = request.Symbol;
            client.SendStruct(last, null);
            Console.WriteLine("Client {0}: {1} bars of {2} {3} x{4}", client.Id, bars.Count, request.Symbol, request.Periodicity, request.BarSize);
        }

        private void SendTicks(object state)
        {
            List<KeyValuePair<Client, string>> ticks = new List<KeyValuePair<Client, string>>();
            lock (m_Subscriptions)
                foreach (KeyValuePair<Client, List<string>> entry in m_Subscriptions)
                    foreach (string symbol in entry.Value)
                        ticks.Add(new KeyValuePair<Client, string>(entry.Key, symbol));
            DateTime now = DateTime.Now;
            foreach (KeyValuePair<Client, string> tick in ticks)
            {
                if (!m_Prices.HasSymbol(tick.Value)) continue;
                TickDataPS ps = new TickDataPS();
                ps.TickData = new TickData();
                ps.TickData.Symbol = tick.Value;
                ps.TickData.TradeDate = now;
                ps.TickData.Bid = m_Prices.GetPrice(tick.Value, now);
                ps.TickData.Ask = ps.TickData.Bid + 2 * m_Prices.GetPoint(tick.Value);
                ps.TickData.Price = ps.TickData.Bid;
                ps.TickData.Volume = 1;
                tick.Key.SendStruct(ps, null);
            }
        }
    }
}
