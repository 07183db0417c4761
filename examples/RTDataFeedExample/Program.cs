using System;
using System.Threading;
using RTDataFeed;

namespace RTDataFeedExample
{
    /// <summary>
    /// 010's Connection against the Barchart feed (the stand-in DdfServer on 127.0.0.1:8740 must be
    /// running): signs in, reads six 5-minute bars of ^EURUSD, then subscribes ^EURUSD and ^USDJPY
    /// and prints their quotes for five seconds.
    /// </summary>
    static class Program
    {
        static void Main()
        {
            using (Connection feed = new Connection())
            {
                feed.ConnectionStatus += text => Console.WriteLine("Status: " + text);
                feed.APIError += code => Console.WriteLine("Error " + code);
                feed.NewQuote += q => Console.WriteLine("{0:T} {1} bid {2} ask {3} high {4} low {5}", q.Timestamp, q.Symbol, q.Bid, q.Ask, q.Session.High, q.Session.Low);
                feed.Initialize("RTDataFeedExample", "demo", "demo");

                foreach (BarData bar in feed.GetHistory("^EURUSD", PeriodicityType.Minute, 5, 6))
                    Console.WriteLine("{0} {1:g} O {2} H {3} L {4} C {5} V {6}", bar.Symbol, bar.TradeDateTime, bar.Open, bar.High, bar.Low, bar.Close, bar.Volume);

                feed.Symbols = "^EURUSD,^USDJPY";
                Thread.Sleep(5000);
            }
        }
    }
}
