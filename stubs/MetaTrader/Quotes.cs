// Part of the MetaTrader 4 terminal stand-in: the prices the simulated account trades at, the
// opening prices of the data server stand-in's prices.csv (copied next to the program).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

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
        /// The bid of each symbol is the open of its line "symbol,point,open,..." in prices.csv. The
        /// quotes stay where they start, so pending orders wait and open orders' profit comes from
        /// the spread and their side alone.
        /// </summary>
        public static Dictionary<string, Quote> Load()
        {
            var quotes = new Dictionary<string, Quote>();
            foreach (var line in File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "prices.csv")))
            {
                if (line.Trim().Length == 0 || line.StartsWith("#"))
                    continue;
                var fields = line.Split(',');
                var symbol = fields[0].Trim();
                var bid = double.Parse(fields[2], CultureInfo.InvariantCulture);
                var point = symbol.EndsWith("JPY") ? 0.001 : 0.00001;
                quotes[symbol] = new Quote { Bid = bid, Ask = Math.Round(bid + SpreadPoints * point, 5) };
            }
            return quotes;
        }
    }
}
