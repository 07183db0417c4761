// Stand-in for the TIC Data Server's price store: prices come from the small file prices.csv.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using M4.DataServer.Interface;

namespace TicDataServer
{
    /// <summary>
    /// Prices of each symbol at any time, from the minute offsets of one hour in prices.csv. The
    /// hour repeats at three scales: minutes within an hour (weight 1), hours within 60 hours
    /// (weight 8) and 60-hour spans within 150 days (weight 64); each scale is interpolated
    /// linearly between its points, so prices move in most seconds (not in a minute whose two
    /// points and the hour's are equal) and bars of any size differ.
    /// </summary>
    public class PriceSource
    {
        private class Series
        {
            public double Point;
            public double Open;
            public int Digits;
            public int[] Offsets;
        }

        private const int Levels = 3;
        private const double LevelWeight = 8;

        private readonly Dictionary<string, Series> m_Series = new Dictionary<string, Series>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Reads lines "symbol,point,open,offset,offset,..."; lines starting with # are comments.
        /// </summary>
        public static PriceSource Load(string path)
        {
            PriceSource source = new PriceSource();
            foreach (string line in File.ReadAllLines(path))
            {
                if (line.Trim().Length == 0 || line.StartsWith("#")) continue;
                string[] fields = line.Split(',');
                Series series = new Series();
                series.Point = Double.Parse(fields[1], CultureInfo.InvariantCulture);
                series.Open = Double.Parse(fields[2], CultureInfo.InvariantCulture);
                series.Digits = (int)Math.Round(-Math.Log10(series.Point)) + 1;
                series.Offsets = new int[fields.Length - 3];
                for (int i = 0; i < series.Offsets.Length; i++)
                    series.Offsets[i] = Int32.Parse(fields[i + 3], CultureInfo.InvariantCulture);
                source.m_Series[fields[0].Trim()] = series;
            }
            return source;
        }

        /// <summary>
        /// A leading ^ (the program's forex prefix) is ignored.
        /// </summary>
        public bool HasSymbol(string symbol)
        {
            return Find(symbol) != null;
        }

        public double GetPoint(string symbol)
        {
            return Find(symbol).Point;
        }

        public double GetPrice(string symbol, DateTime time)
        {
            return PriceAt(Find(symbol), time);
        }

        /// <summary>
        /// The last barCount bars up to now, oldest first; the last one is the bar now is in.
        /// Bars start at multiples of their length counted from DateTime.MinValue (a Monday);
        /// monthly bars start on the first of a month. Volume is the price travel in points.
        /// </summary>
        public List<BarData> GetBars(string symbol, Periodicity periodicity, int barSize, int barCount, DateTime now)
        {
            List<BarData> bars = new List<BarData>();
            Series series = Find(symbol);
            if (series == null || barSize <= 0 || barCount <= 0 || periodicity < Periodicity.Secondly || periodicity > Periodicity.Monthly)
                return bars;
            for (int k = barCount - 1; k >= 0; k--)
            {
                DateTime start, end;
                if (periodicity == Periodicity.Monthly)
                {
                    int month = now.Year * 12 + now.Month - 1;
                    month = month - month % barSize - k * barSize;
                    start = new DateTime(month / 12, month % 12 + 1, 1);
                    end = start.AddMonths(barSize);
                }
                else
                {
                    long span = barSize * UnitTicks(periodicity);
                    start = new DateTime(now.Ticks - now.Ticks % span - k * span);
                    end = start.AddTicks(span);
                }
                if (end > now) end = now;
                bars.Add(MakeBar(series, symbol, periodicity, start, end));
            }
            return bars;
        }

        private static BarData MakeBar(Series series, string symbol, Periodicity periodicity, DateTime start, DateTime end)
        {
            // Prices are linear between minute boundaries, so sampling each minute finds the
            // high and low exactly; long bars are sampled at 1440 points.
            long step = periodicity == Periodicity.Secondly ? TimeSpan.TicksPerSecond : TimeSpan.TicksPerMinute;
            step = Math.Max(step, (end - start).Ticks / 1440);
            BarData bar = new BarData();
            bar.Symbol = symbol;
            bar.TradeDate = start;
            bar.OpenPrice = bar.HighPrice = bar.LowPrice = bar.ClosePrice = PriceAt(series, start);
            double travel = 0;
            for (DateTime time = start.AddTicks(step); ; time = time.AddTicks(step))
            {
                if (time > end) time = end;
                double price = PriceAt(series, time);
                travel += Math.Abs(price - bar.ClosePrice);
                bar.HighPrice = Math.Max(bar.HighPrice, price);
                bar.LowPrice = Math.Min(bar.LowPrice, price);
                bar.ClosePrice = price;
                if (time == end) break;
            }
            bar.Volume = Math.Round(travel / series.Point);
            return bar;
        }

        private static long UnitTicks(Periodicity periodicity)
        {
            switch (periodicity)
            {
                case Periodicity.Secondly: return TimeSpan.TicksPerSecond;
                case Periodicity.Minutely: return TimeSpan.TicksPerMinute;
                case Periodicity.Hourly: return TimeSpan.TicksPerHour;
                case Periodicity.Daily: return TimeSpan.TicksPerDay;
                default: return 7 * TimeSpan.TicksPerDay;
            }
        }

        private static double PriceAt(Series series, DateTime time)
        {
            int n = series.Offsets.Length;
            double x = (double)time.Ticks / TimeSpan.TicksPerMinute;
            double points = 0, weight = 1;
            for (int level = 0; level < Levels; level++)
            {
                double whole = Math.Floor(x);
                int i = (int)(whole % n);
                int a = series.Offsets[i], b = series.Offsets[(i + 1) % n];
                points += weight * (a + (b - a) * (x - whole));
                x /= n;
                weight *= LevelWeight;
            }
            return Math.Round(series.Open + points * series.Point, series.Digits);
        }

        private Series Find(string symbol)
        {
            Series series;
            m_Series.TryGetValue((symbol ?? "").TrimStart('^'), out series);
            return series;
        }
    }
}
