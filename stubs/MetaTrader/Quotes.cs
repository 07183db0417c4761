// Part of the MetaTrader 4 terminal stand-in: the prices the simulated account trades at.
using System;
using System.Collections.Generic;

namespace MetaTraderStub
{
    internal static class Quotes
    {
        internal class Quote
        {
            public double Bid;
            public double Ask;
        }

        /// <summary>
        /// Spread in points added to the bid to give the ask.
        /// </summary>
        private const int SpreadPoints = 20;

        /// <summary>
        /// Fixed starting bids. The quotes stay where they start, so pending orders wait and open
        /// orders' profit comes from the spread and their side alone.
        /// </summary>
        private static readonly Dictionary<string, double> StartingBids = new Dictionary<string, double>
        {
            { "EURUSD", 1.10000 }, { "GBPUSD", 1.27000 }, { "AUDUSD", 0.66000 }, { "NZDUSD", 0.61000 },
            { "USDJPY", 150.000 }, { "USDCHF", 0.88000 }, { "USDCAD", 1.36000 }, { "EURJPY", 165.000 },
            { "GBPJPY", 190.500 }, { "EURGBP", 0.86600 }
        };

        public static Dictionary<string, Quote> Load()
        {
            var quotes = new Dictionary<string, Quote>();
            foreach (var bid in StartingBids)
            {
                var point = bid.Key.EndsWith("JPY") ? 0.001 : 0.00001;
                quotes[bid.Key] = new Quote { Bid = bid.Value, Ask = Math.Round(bid.Value + SpreadPoints * point, 5) };
            }
            return quotes;
        }
    }
}
