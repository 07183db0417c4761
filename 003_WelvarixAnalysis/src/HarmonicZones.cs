/*
 * Builds a 13-level price grid over the highs and lows of a chart's latest bars and draws it, with
 * sloped lines, through IChartPlotter. CreateFrame sets the bar count and resets the cached
 * extremes, so it must run before Refresh. Refresh reads bars through GetFrameData, searches for a
 * square size and offset whose grid encloses the lowest low and highest high, and then calls
 * PaintFrame. Every drawn object's key is recorded in _objectsKeys, true for a trend line and
 * false for a text label, so DeleteFrame can call the matching delete. Progress is reported
 * through the Log event.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace Welvarix.Analysis
{
    public class HarmonicZones
    {
        private class ohlc
        {
            public double o;
            public double h;
            public double l;
            public double c;

            public override string ToString()
            {
                return String.Format("O: {0}, H: {1}, L: {2}, C: {3}", o, h, l, c);
            }
        }

        public delegate void LogDelegate(object sender, string log);

        /// <summary>
        /// Starting with an empty handler means raising Log works even when nobody has subscribed.
        /// </summary>
        public event LogDelegate Log = delegate { };

        private void DoLog(string args, params object[] values)
        {
            var log = Log;
            if (log != null) log(this, String.Format(args, values));
        }

        /// <summary>
        /// GetFrameData loops over the frame size times 1.25, truncated, bounded by the record
        /// count.
        /// </summary>
        private const double LookBackBuffer = 0.25;
        /// <summary>
        /// How many frame steps the grid moves upward on each failed fit in Refresh.
        /// </summary>
        private const int MagicQuantumNumber = 3; // default 3
        /// <summary>
        /// The 13 levels of the last grid built, bottom to top; PaintFrame reads them, including
        /// when Refresh skips the search because the extremes are unchanged.
        /// </summary>
        private readonly List<double> _frameValues = new List<double>();
        private readonly Dictionary<string, bool> _objectsKeys = new Dictionary<string, bool>(StringComparer.InvariantCultureIgnoreCase);
        private readonly IChartDataProvider _chart;
        private readonly IChartPlotter _plotter;
        private int _frameSize;
        private double _prevMin;
        private double _prevMax;
        private readonly string _uniqueKey;
        public readonly double NullValue;

        public HarmonicZones(IChartDataProvider chart, IChartPlotter plotter, string uniqueKey)
        {
            _chart = chart;
            _plotter = plotter;
            _uniqueKey = uniqueKey;
            // Bars whose low or high equals this value are left out of the min and max search.
            NullValue = chart.NullDataValue;
        }

        public void CreateFrame(int frameSize)
        {
            _frameSize = frameSize;
            // Seeding with the extreme doubles means the first Refresh cannot match the cache and
            // always runs the full search.
            _prevMin = Double.MaxValue;
            _prevMax = Double.MinValue;
        }

        public void Refresh()
        {
            // The lazy sequence is materialized once because it is scanned several times below.
            var lastRecords = new List<ohlc>(GetFrameData());

            if (lastRecords.Count == 0) return;

            // Where and Min/Max throw on an empty sequence, so this fails when every remaining low
            // or high equals NullValue.
            var min = lastRecords.Where(c=>c.l != NullValue).Min(c => c.l);
            var max = lastRecords.Where(c => c.h != NullValue).Max(c => c.h);

            // These are the first bars holding the extremes; whether the low comes before the high
            // picks the slope direction in PaintFrame.
            var minPos = lastRecords.FindIndex(c => c.l == min);
            var maxPos = lastRecords.FindIndex(c => c.h == max);
            
            System.Diagnostics.Debug.WriteLine(min + " : " + max);
            // Unchanged extremes repaint the existing grid so its x span follows the latest record
            // count, without searching again.
            if (min == _prevMin && max == _prevMax)
            {
                if (_frameValues.Any()) PaintFrame(minPos, maxPos); // works with previous data
                return;
            }

            var interval = Math.Round(max - min, 4);
            DoLog("Min = {0}, Max = {1}, Price Range = {2}", min, max, interval);
            // Example for max = 1.325: 100 already exceeds it, so the first loop does nothing; the
            // second halves 100 down to 0.78125 and leaves minSquareSize = 1.5625, the last value
            // still above max.
            var start = 100.000;
            while (max > start)
            {
                start *= 10;
            }
            DoLog("Minimal start square: {0}", start);

            var minSquareSize = start;
            while (max < start)
            {
                minSquareSize = start;
                start /= 2;
            }
            DoLog("Minimum square size {0}", minSquareSize);

            // For minSquareSize 1.5625 this gives a step of 0.1953125.
            var forwardStep = minSquareSize / 8; // eight as I split each square by half and take both quarters with central points
            DoLog("Square Step  {0}", forwardStep);

            const int baseRange = 2;
            var range = baseRange;
            // range doubles from 2 until range steps plus one eighth of a step cover the price
            // range; with interval 0.05 and step 0.1953125, 2 steps already cover it, so range
            // stays 2.
            while (interval > range * forwardStep + forwardStep / 8)
            {
                range *= baseRange;// looking for the range where interval fits
            }
            System.Diagnostics.Debug.Assert(range <= 8);
            DoLog("Number of lines where price range fits {0}", range);


            // Candidate square sizes are collected in descending order, halving while still larger
            // than the price range: for interval 0.05 this gives 0.390625, 0.1953125 and
            // 0.09765625.
            double currentInterval = range * forwardStep;
            var currentFrameRanges = new List<double> { currentInterval };
            currentInterval /= baseRange;
            while (interval < currentInterval)
            {
                currentFrameRanges.Add(currentInterval);
                
                currentInterval /= baseRange;
            }
            var framePrepared = false;
            // Candidates are tried from the smallest up, so the tightest square that fits wins.
            for (int i = currentFrameRanges.Count - 1; i >= 0 && !framePrepared; i--)
            {
                DoLog("The actual minimum square size where price range fits {0}", currentFrameRanges[i]);
                var frameStep = currentFrameRanges[i] / 8;
                DoLog("Frame(Trading) step for minimum square {0}", frameStep);
                var minTooBig = false;
                var start2 = 0.0;
                while (!framePrepared && !minTooBig)
                {
                    _frameValues.Clear();
                    // 13 levels spaced one eighth of the square apart span one and a half squares,
                    // labelled -2 through +2 in the log.
                    for (int j = 0; j < 13; j++) _frameValues.Add(start2 + frameStep * j);
                    var upper = _frameValues.Last();
                    var lower = _frameValues.First();
                    if (max <= upper && min >= lower)
                    {
                        DoLog("Frame position found. Values ");
                        var suffix = new[] { "-2", "-1", "0", "1", "2", "3", "4", "5", "6", "7", "8", "+1", "+2" };
                        int suffIndex = 0;
                        foreach (var value in _frameValues)
                        {
                            DoLog("{1} = {0}", value, suffix[suffIndex++]);
                        }
                        framePrepared = true;
                    }
                    else if (upper > max)
                    {
                        DoLog("+2 = {0} is biggeer than max = {1}, but frame doesn't fit. -2 = {2} and min is {3}. Take a bigger square.", upper, max, lower, min);
                        // start2 only grows, so once the top level is above max but min is still
                        // below the bottom level, no shift can fit and the next larger square is
                        // tried.
                        minTooBig = true; // can't extend frame down, so take larger square
                    }
                    else
                    {
                        // Neither bound fits yet, so the grid moves up by three steps and is
                        // tested again.
                        start2 += MagicQuantumNumber * frameStep;
                    }

                }
            }
           
            if (framePrepared)
            {
                PaintFrame(minPos, maxPos);
            }
            // The extremes are cached even when no grid fitted, so an identical next Refresh skips
            // the search.
            _prevMin = min;
            _prevMax = max;
        }



        public void DeleteFrame()
        {
            foreach (KeyValuePair<string, bool> pair in _objectsKeys)
            {
                if (pair.Value)
                    _plotter.DeleteTrendLine(pair.Key);
                else
                    _plotter.DeleteText(pair.Key);
            }
        }

        private void PaintFrame(int minPos, int maxPos)
        {
            // One horizontal line and label per level, keyed by the level index 0 to 12.
            int i = 0;
            foreach (var v in _frameValues)
            {
                SetTrendLine(i.ToString(), v, i);
                i++;
            }
            // Low before high: lines rise from level 2 at the frame start to levels 4, 6, 8 and 10
            // at its end, keyed slope2 to slope8; slope10 is left over from the other branch, so
            // it is removed.
            if (minPos < maxPos)
            {
                for (int j = 2; j < _frameValues.Count - 4; j += 2)
                {
                    SetSlopedTrendLine("slope" + j, _frameValues[2], _frameValues[j + 2]);
                }
                var staleKey = _uniqueKey + "slope" + (_frameValues.Count - 3);
                if (_objectsKeys.Remove(staleKey)) _plotter.DeleteTrendLine(staleKey);
            }
            else
            {
                // High before low: lines fall from level 10 to levels 8, 6, 4 and 2, keyed slope10
                // down to slope4, and the other branch's slope2 is removed.
                for (int j = _frameValues.Count - 3; j >= 4; j -= 2)
                {
                    SetSlopedTrendLine("slope" + j, _frameValues[_frameValues.Count - 3], _frameValues[j - 2]);
                }
                var staleKey = _uniqueKey + "slope2";
                if (_objectsKeys.Remove(staleKey)) _plotter.DeleteTrendLine(staleKey);
            }

            // The price axis is padded by one level step beyond the outer levels.
            var step = _frameValues[1] - _frameValues[0];
            var minY = _frameValues.First() - step;
            var maxY = _frameValues.Last() + step;
            _chart.EnforeceMinMaxPrice(0, minY, maxY);
            _plotter.RefreshVisual();
        }

        /// <summary>
        /// Levels 0 and 1 are yellow, 11 and 12 red, and the rest cyan.
        /// </summary>
        private static Color ColorByIndex(int index)
        {
            var c = Color.Cyan;
            if (index < 2) c = Color.Yellow;
            else if (index > 10) c = Color.Red;
            return c;
        }

        private void SetSlopedTrendLine(string key, double value1, double value2)
        {
            var key1 = _uniqueKey + key;
            // Falling lines are red and rising or flat ones lime.
            var color = value1 > value2 ? Color.Red : Color.Lime;
            int count = _chart.RecordCount;
            // A nonzero result means an existing line was moved, so the draw step is skipped.
            if (_plotter.UpdateTrendLine(key1, value1, count - _frameSize, value2, count) != 0)
            {
                _plotter.SetTrendLineColor(key1, color);
                return;
            }
            // Each line spans the last _frameSize records on the x axis, ending at the current
            // record count.
            _plotter.DrawTrendLine(0, key1, value1, count - _frameSize, value2, count);
            _plotter.SetTrendLineColor(key1, color);

            // Marked true so DeleteFrame removes it with DeleteTrendLine.
            if (!_objectsKeys.ContainsKey(key1)) _objectsKeys.Add(key1, true);
        }


        private void SetTrendLine(string key, double value, int index)
        {
            var key1 = _uniqueKey + key;
            var key2 = _uniqueKey + key + "txt";
            var color = ColorByIndex(index);
            int count = _chart.RecordCount;
            if (_plotter.UpdateTrendLine(key1, value, count - _frameSize, value, count) != 0)
            {
                // The ".0000" format shows four decimals, for example 1.325 as "1.3250" and 0.5 as
                // ".5000".
                _plotter.UpdateText(0, key2, count - _frameSize, value, value.ToString(".0000"));
                _plotter.SetTrendLineColor(key1, color);
                _plotter.SetTextColor(key2, color);
            }
            else
            {
                _plotter.DrawTrendLine(0, key1, value, count - _frameSize, value, count);
                _plotter.DrawText(0, key2, count - _frameSize, value, value.ToString(".0000"));
                _plotter.SetTrendLineColor(key1, color);
                _plotter.SetTextColor(key2, color);
                if (!_objectsKeys.ContainsKey(key1)) _objectsKeys.Add(key1, true);
                if (!_objectsKeys.ContainsKey(key2)) _objectsKeys.Add(key2, false);
            }
        }


        private IEnumerable<ohlc> GetFrameData()
        {
            int records = _chart.RecordCount;
            // For frame 20 this is 25 iterations, of which at most 20 yield a bar.
            var backBufferCount = (int)Math.Min(records, _frameSize + _frameSize * LookBackBuffer);
            var symbol = _chart.Symbol;
            System.Diagnostics.Debug.WriteLine(records);
            for (int i = 0; i < backBufferCount; i++)
            {
                System.Diagnostics.Debug.WriteLine(records - _frameSize + i);
                // The upper bound reduces to i < _frameSize, and indices below 0 are skipped while the
                // chart holds no more bars than the frame. With 100 records and frame 20, the yielded
                // bars are indices 79 to 98.
                if (records - _frameSize + i - 1 >= 0 && records - _frameSize + i - 1 < records - 1)
                    yield return new ohlc
                    {
                        o = _chart.GetValue(symbol + ".open", records - _frameSize + i - 1),
                        h = _chart.GetValue(symbol + ".high", records - _frameSize + i - 1),
                        l = _chart.GetValue(symbol + ".low", records - _frameSize + i - 1),
                        c = _chart.GetValue(symbol + ".close", records - _frameSize + i - 1)
                    };
                
            }
        }
    }
}
