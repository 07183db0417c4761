/*
 * Drives a BarDataClient against an in-process BarDataHost over loopback. The tests check
 * authentication, routing of ticks by symbol, history answers from either a history plug-in or a
 * tick file, and how the client reacts when the server closes or drops it. Each test connects
 * through host.Connect, subscribes or sends a history request, then takes results from
 * BlockingCollections that the client's events fill, waiting at most Wait. History tests set the
 * static HistoricalRequestHandler.DAWServerHistory or the host's TickFile before asking. The last
 * test uses SubscriptionsTable on its own, with no sockets.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using Common.Network;
using Common.Types;
using JalvaDor;
using Xunit;

namespace Common.Tests
{
    public class BarDataClientTests
    {
        /// <summary>
        /// Upper bound for waits on events that are expected to arrive. A message that never comes
        /// fails its assertion instead of hanging the run.
        /// </summary>
        static readonly TimeSpan Wait = TimeSpan.FromSeconds(15);

        /// <summary>
        /// History plug-in for the tests. It returns the Bars list itself, so later changes to that
        /// list affect later answers, and it records the last request in Asked so the test can see
        /// what the server passed on.
        /// </summary>
        class History : IDAWServerHistory
        {
            public List<TickDataFile.BarData> Bars = new List<TickDataFile.BarData>();
            public HistoryDataRequest Asked;
            public List<TickDataFile.BarData> GetHistory(HistoryDataRequest request) { Asked = request; return Bars; }
        }

        /// <summary>
        /// Copies each OHLCV event into a queue, including the request fields RequestID,
        /// RecordIndex, RecordCount and BarSize, so the assertions read values captured when the
        /// event was raised.
        /// </summary>
        static BlockingCollection<OHLCV> CollectBars(BarDataClient client)
        {
            var bars = new BlockingCollection<OHLCV>();
            client.OnOhlcvDataReceived += (s, o) => bars.Add(new OHLCV(o.Symbol, o.TimeStamp, o.Open, o.High, o.Low, o.Close, o.Volume)
                { RequestID = o.RequestID, RecordIndex = o.RecordIndex, RecordCount = o.RecordCount, BarSize = o.BarSize });
            return bars;
        }

        /// <summary>
        /// Sends a five-minute EURUSD history request with a fresh RequestID and this client's ID.
        /// ProcessSubscriptions follows RequestHistoricalData, the same order the subscribe tests
        /// use after SubscribeSymbol. The request is returned so callers can compare its RequestID
        /// and times.
        /// </summary>
        static HistoryDataRequest Ask(BarDataClient client, DateTime from, DateTime to)
        {
            var request = new HistoryDataRequest("EURUSD", from, to, Periodicity.Minute, 5)
                { RequestID = Guid.NewGuid(), ClientID = client.ClientID };
            client.RequestHistoricalData(request);
            client.ProcessSubscriptions();
            return request;
        }

        [Fact]
        public void Client_authenticates_subscribes_and_receives_a_tick_of_its_symbol_only()
        {
            using (var host = new BarDataHost())
            {
                var client = host.Connect();
                var ticks = new BlockingCollection<TickData>();
                client.OnBarDataReceived += (s, t) => ticks.Add(new TickData(t));
                // Start has already returned true inside Connect, and by then ClientID must no
                // longer be Guid.Empty.
                Assert.NotEqual(Guid.Empty, client.ClientID);

                client.SubscribeSymbol("EURUSD");
                client.ProcessSubscriptions();
                // The host sets Subscribed only after it has applied a batch of subscription
                // requests to its table. Once this wait succeeds, EURUSD is routed to this client.
                Assert.True(host.Subscribed.WaitOne(Wait));
                Assert.Equal(new[] { "EURUSD" }, host.SubscribedSymbols);

                DateTime at = new DateTime(2024, 3, 1, 10, 0, 5);
                // GBPUSD is sent first on purpose. If routing ignored the symbol, that tick would
                // be the first one taken and the symbol check below would fail.
                host.Subscribers.SendBarData(new TickData("GBPUSD", 1.27, 1.2701, 1.2699, 1.28, 1.26, at), host.Table);
                host.Subscribers.SendBarData(new TickData("EURUSD", 1.085, 1.0851, 1.0849, 1.09, 1.08, at), host.Table);

                Assert.True(ticks.TryTake(out TickData tick, Wait));
                Assert.Equal("EURUSD", tick.Symbol);
                // The second and third prices given to the TickData constructor come back as ask
                // and bid.
                Assert.Equal(1.0851, tick.AskPrice);
                Assert.Equal(1.0849, tick.BidPrice);
                Assert.Equal(at, tick.TimeStamp);
                // No further tick arrives within 500 ms, so the GBPUSD tick sent earlier never
                // reached this client.
                Assert.False(ticks.TryTake(out tick, 500));
                client.Stop();
            }
        }

        [Fact]
        public void History_request_is_answered_by_the_DAW_history_plug_in()
        {
            var history = new History();
            history.Bars.Add(new TickDataFile.BarData(new DateTime(2024, 3, 1, 10, 0, 0), 1.1, 1.3, 1.0, 1.2, 7));
            history.Bars.Add(new TickDataFile.BarData(new DateTime(2024, 3, 1, 10, 5, 0), 1.2, 1.4, 1.1, 1.35, 9));
            // The plug-in is a static hook. It is set before the request is sent and reset to null
            // once the host is disposed.
            HistoricalRequestHandler.DAWServerHistory = history;
            using (var host = new BarDataHost())
            {
                var client = host.Connect();
                var bars = CollectBars(client);
                var request = Ask(client, new DateTime(2024, 3, 1, 10, 0, 0), new DateTime(2024, 3, 1, 11, 0, 0));

                // The two stored bars arrive as two separate OHLCV events.
                Assert.True(bars.TryTake(out OHLCV first, Wait));
                Assert.True(bars.TryTake(out OHLCV second, Wait));
                Assert.Equal("EURUSD", history.Asked.Symbol);
                // The host passed the client's end time on to the plug-in unchanged.
                Assert.Equal(request.EndTime, history.Asked.EndTime);
                Assert.Equal(request.RequestID, first.RequestID);
                // Records of one answer are numbered from 0, and each record carries the total
                // count, 2 here.
                Assert.Equal(new[] { 0, 1 }, new[] { first.RecordIndex, second.RecordIndex });
                Assert.Equal(2, first.RecordCount);
                Assert.Equal(1.4, second.High);
                Assert.Equal(9, second.Volume);

                // An empty answer is one record that says there are none.
                history.Bars.Clear();
                // Bars is returned by reference, so this second request sees the list just
                // cleared.
                Ask(client, request.StartTime, request.EndTime);
                Assert.True(bars.TryTake(out OHLCV none, Wait));
                Assert.Equal(0, none.RecordCount);
                client.Stop();
            }
            HistoricalRequestHandler.DAWServerHistory = null;
        }

        [Fact]
        public void History_request_is_answered_from_the_tick_file_as_bars()
        {
            // A unique temp folder keeps this tick file apart from other runs. It is deleted after
            // the host and file are disposed.
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            using (var file = new TickDataFile())
            using (var host = new BarDataHost())
            {
                Assert.True(file.Open(dir, "EURUSD", true));
                DateTime t0 = new DateTime(2024, 3, 1, 10, 0, 10);
                double[] prices = { 1.10, 1.12, 1.09, 1.11, 1.13, 1.10 };
                // These are ticks at 10:00:10 plus the given minute offsets, the same data that
                // TickDataFileTests writes.
                int[] minutes = { 0, 1, 2, 5, 6, 11 };
                for (int i = 0; i < prices.Length; i++)
                    file.AddTickData(t0.AddMinutes(minutes[i]), prices[i]);
                // Setting TickFile makes the host answer history from the file. The host reads the
                // field when each request arrives.
                host.TickFile = file;

                var client = host.Connect();
                var bars = CollectBars(client);
                // Asks for 10:00 to 10:06 in five-minute bars. The first bar takes the ticks at
                // +0, +1 and +2 and closes on the +5 tick at 1.11. The +6 tick starts the second
                // bar.
                Ask(client, new DateTime(2024, 3, 1, 10, 0, 0), new DateTime(2024, 3, 1, 10, 6, 0));

                Assert.True(bars.TryTake(out OHLCV bar, Wait));
                Assert.Equal(2, bar.RecordCount);
                Assert.Equal(new[] { 1.10, 1.12, 1.09, 1.11 }, new[] { bar.Open, bar.High, bar.Low, bar.Close });
                Assert.True(bars.TryTake(out bar, Wait));
                // The second bar is stamped with the +6 tick, the first tick past the requested
                // end.
                Assert.Equal(t0.AddMinutes(6), bar.TimeStamp);
                client.Stop();
            }
            Directory.Delete(dir, true);
        }

        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void Client_stops_when_the_server_says_it_is_closing_or_drops_the_connection(bool says)
        {
            using (var host = new BarDataHost())
            {
                var client = host.Connect();
                var lost = new ManualResetEventSlim();
                // LostConection must be raised in both cases: when the server announces that it is
                // closing, and when it just drops the socket.
                client.LostConection += (s, e) => lost.Set();
                // The subscriber is listed once its first request has been taken in.
                client.SubscribeSymbol("EURUSD");
                client.ProcessSubscriptions();
                Assert.True(host.Subscribed.WaitOne(Wait));
                // Nothing has been lost yet, so any later Set must come from the branch below.
                Assert.False(lost.IsSet);

                // When says is true, each listed subscriber gets a closing message. When it is
                // false, their connections are closed without one.
                if (says)
                    host.Subscribers.SendServerClosingEx();
                else
                    host.Subscribers.DisconnectAll();
                Assert.True(lost.Wait(Wait));
                client.Stop();
            }
        }
    
        [Fact]
        public void Subscriptions_route_by_symbol_and_wildcard_and_skip_disconnected_subscribers()
        {
            var table = new SubscriptionsTable();
            Subscriber eur = new Subscriber(null) { ClientID = Guid.NewGuid() };
            Subscriber all = new Subscriber(null) { ClientID = Guid.NewGuid() };
            table.AddSubscription("EURUSD", eur);
            // The same subscriber is added twice under one symbol, yet the next assertion lists it
            // only once.
            table.AddSubscription("EURUSD", eur);
            table.AddSubscription("*", all);

            // The wildcard subscriber comes first, then the symbol's own. GBPUSD has no subscriber
            // of its own, so only the wildcard one is listed for it.
            Assert.Equal(new[] { all, eur }, table.GetSubscribersForSymbol("EURUSD"));
            Assert.Equal(new[] { all }, table.GetSubscribersForSymbol("GBPUSD"));

            // A subscriber marked Disconnected is left out of lookups, including wildcard matches.
            all.Disconnected = true;
            Assert.Equal(new[] { eur }, table.GetSubscribersForSymbol("EURUSD"));

            table.RemoveSubscription("EURUSD", eur);
            // Removing eur still leaves one symbol counted, and EURUSD now yields no one, because
            // the wildcard subscriber is still marked disconnected.
            Assert.Equal(1, table.SymbolsCount);
            Assert.Empty(table.GetSubscribersForSymbol("EURUSD"));
        }
    }
}
