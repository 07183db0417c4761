using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Net;
using JalvaDor.Sockets;
using M4.DataServer.Interface;
using M4.DataServer.Interface.ProtocolStructs;
using TicDataServer;
using Xunit;

namespace DataServerInterface.Tests
{
    public class ProtocolTests
    {
        private static readonly TimeSpan Wait = TimeSpan.FromSeconds(10);

        private static T Take<T>(BlockingCollection<IParserStruct> received) where T : IParserStruct
        {
            IParserStruct structure;
            Assert.True(received.TryTake(out structure, Wait), "nothing received");
            return Assert.IsType<T>(structure);
        }

        [Fact]
        public void StructsArriveAsTheyWereSent()
        {
            BlockingCollection<IParserStruct> received = new BlockingCollection<IParserStruct>();
            using (Listener listener = new Listener())
            using (Client client = new Client())
            {
                listener.ClientAccepted += (sender, accepted) =>
                {
                    accepted.RegisterStructure(StructsIds.Authentication_Id, typeof(AuthenticationPS));
                    accepted.RegisterStructure(StructsIds.SubscribeSymbol_Id, typeof(SubscribeSymbolPS));
                    accepted.DataReceived += (c, structure) => received.Add(structure);
                    accepted.StartReceiving();
                };
                listener.Start(IPAddress.Loopback, 0);
                client.Connect(IPAddress.Loopback, listener.Port);
                Assert.True(client.Connected);

                // The password is longer than the first buffer a frame is written into.
                string password = new string('p', 1000);
                bool sent = false;
                client.SendStruct(new AuthenticationPS { ValueCount = 2, Values = new[] { "user", password } }, () => sent = true);
                client.SendStruct(new SubscribeSymbolPS { ClientId = "7", Symbol = "^EURUSD", Subscribe = true }, null);

                AuthenticationPS auth = Take<AuthenticationPS>(received);
                Assert.True(sent);
                Assert.Equal(2, auth.ValueCount);
                Assert.Equal(new[] { "user", password }, auth.Values);
                SubscribeSymbolPS subscribe = Take<SubscribeSymbolPS>(received);
                Assert.Equal("7", subscribe.ClientId);
                Assert.Equal("^EURUSD", subscribe.Symbol);
                Assert.True(subscribe.Subscribe);
            }
        }

        [Fact]
        public void HistoryRequestIsAnsweredWithBarsClosedByIndexMinusOne()
        {
            PriceSource prices = PriceSource.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "prices.csv"));
            BlockingCollection<IParserStruct> received = new BlockingCollection<IParserStruct>();
            using (Server server = new Server(prices))
            using (Client client = new Client())
            {
                server.Start(IPAddress.Loopback, 0, 1000);
                client.RegisterStructure(ProtocolTypeCodes.AuthenticationAnswer, typeof(AuthenticationAnswerPS));
                client.RegisterStructure(ProtocolTypeCodes.BarData, typeof(BarDataPS));
                client.DataReceived += (c, structure) => received.Add(structure);
                client.Connect(IPAddress.Loopback, server.Port);
                client.SendStruct(new AuthenticationPS { ValueCount = 2, Values = new[] { "user", "password" } }, null);
                client.StartReceiving();
                client.Id = Take<AuthenticationAnswerPS>(received).ClientId;

                HistoryRequestPS ps = new HistoryRequestPS();
                ps.ClientId = client.Id;
                ps.RequestId = Guid.NewGuid().ToString();
                ps.Request = new HistoryRequest { Symbol = "^EURUSD", Periodicity = Periodicity.Hour, BarSize = 1, BarCount = 24 };
                client.SendStruct(ps, null);

                List<BarData> bars = new List<BarData>();
                BarDataPS bar;
                while ((bar = Take<BarDataPS>(received)).BarIndex != -1)
                {
                    Assert.Equal(ps.RequestId, bar.RequestId);
                    Assert.Equal(bars.Count, bar.BarIndex);
                    bars.Add(bar.Data);
                }
                Assert.Equal(ps.RequestId, bar.RequestId);
                Assert.Equal("^EURUSD", bar.Data.Symbol);
                Assert.Equal(24, bars.Count);
                for (int i = 1; i < bars.Count; i++)
                    Assert.Equal(TimeSpan.FromHours(1), bars[i].TradeDate - bars[i - 1].TradeDate);
                Assert.All(bars, b => Assert.InRange(b.ClosePrice, b.LowPrice, b.HighPrice));
            }
        }
    }
}
