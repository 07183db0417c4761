/*
 * Tests HarmonicZones against an in-memory chart that acts as both data provider and plotter, so
 * every line and text it draws can be read back by key. Each test builds 30 bars with one extreme
 * low and one extreme high, creates a frame at record 20 and calls Refresh. It then checks the
 * coordinates, colors and counts left on the chart. Whether the low comes before or after the high
 * decides whether the fan rises or falls.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using Welvarix.Analysis;
using Xunit;

namespace WelvarixAnalysis.Tests
{
    /// <summary>
    /// A chart made in the test: bars by index, and the lines and texts HarmonicZones draws.
    /// </summary>
    internal class TestChart : IChartDataProvider, IChartPlotter
    {
        public readonly List<double[]> Bars = new List<double[]>(); // open, high, low, close
        public readonly Dictionary<string, (double y1, int x1, double y2, int x2, Color color)> Lines = new Dictionary<string, (double, int, double, int, Color)>();
        public readonly Dictionary<string, (double x, double y, string text, Color color)> Texts = new Dictionary<string, (double, double, string, Color)>();
        public int DrawCalls;
        public double EnforcedMin, EnforcedMax;

        /// <summary>
        /// Open and close are both set to the midpoint, so high 1100 and low 1000 store 1050 for
        /// each.
        /// </summary>
        public void Add(double high, double low) => Bars.Add(new[] { (high + low) / 2, high, low, (high + low) / 2 });

        public int RecordCount => Bars.Count;
        public double NullDataValue => -987654321;
        public string Symbol => "EURUSD";
        public double MinPrice(int panelIndex) => EnforcedMin;
        public double MaxPrice(int panelIndex) => EnforcedMax;
        public void EnforeceMinMaxPrice(int panelIndex, double min, double max) { EnforcedMin = min; EnforcedMax = max; }

        public double GetValue(string symbol, int record)
        {
            // The column is picked by the symbol's suffix, so "EURUSD.high" reads index 1.
            var field = new[] { ".open", ".high", ".low", ".close" }.ToList().FindIndex(symbol.EndsWith);
            // Records outside the stored bars return NullDataValue instead of throwing.
            return record >= 0 && record < Bars.Count ? Bars[record][field] : NullDataValue;
        }

        public int UpdateTrendLine(string key, double y1, int x1, double y2, int x2)
        {
            // A missing key reports 0 and draws nothing, while an existing line keeps its color
            // and only its coordinates move.
            if (!Lines.TryGetValue(key, out var line)) return 0;
            Lines[key] = (y1, x1, y2, x2, line.color);
            return 1;
        }

        public void DrawTrendLine(int panelIndex, string key, double y1, int x1, double y2, int x2)
        {
            // Only fresh draws are counted, which lets a test tell a redraw apart from an
            // UpdateTrendLine move.
            DrawCalls++;
            Lines[key] = (y1, x1, y2, x2, Color.Empty);
        }

        /// <summary>
        /// Tuples are value types, so the entry is copied, changed and stored back.
        /// </summary>
        public void SetTrendLineColor(string key, Color color) { var l = Lines[key]; l.color = color; Lines[key] = l; }
        public void RefreshVisual() { }
        public void DrawText(int panelIndex, string key, double x, double y, string text) => Texts[key] = (x, y, text, Color.Empty);
        /// <summary>
        /// Keeps the color set earlier and replaces only the position and text.
        /// </summary>
        public void UpdateText(int panelIndex, string key, double x, double y, string text) => Texts[key] = (x, y, text, Texts[key].color);
        public void SetTextColor(string key, Color color) { var t = Texts[key]; t.color = color; Texts[key] = t; }
        public void DeleteTrendLine(string key) => Lines.Remove(key);
        public void DeleteText(string key) => Texts.Remove(key);
    }

    public class HarmonicZonesTests
    {
        // Low 934 and high 1234 in the frame give the 13 levels 820.3125 + 39.0625 * j.
        private static double Level(int j) => 820.3125 + 39.0625 * j;

        /// <summary>
        /// Every ordinary bar spans 1000 to 1100, so only the bars at lowAt and highAt set the
        /// extremes. A low before the high gives a rising frame.
        /// </summary>
        private static TestChart MakeChart(int lowAt, int highAt)
        {
            var chart = new TestChart();
            for (int i = 0; i < 30; i++)
                chart.Add(i == highAt ? 1234 : 1100, i == lowAt ? 934 : 1000);
            return chart;
        }

        [Fact]
        public void RisingFrameDrawsLevelsTextsAndFanThenDeleteFrameRemovesThem()
        {
            var chart = MakeChart(12, 25);
            var zones = new HarmonicZones(chart, chart, "hz");
            zones.CreateFrame(20);
            zones.Refresh();

            for (int j = 0; j < 13; j++)
            {
                var color = j < 2 ? Color.Yellow : j > 10 ? Color.Red : Color.Cyan;
                // The frame at record 20 gives lines from x 10 to x 30. Levels 0 and 1 are yellow,
                // 11 and 12 are red, and the rest are cyan.
                Assert.Equal((Level(j), 10, Level(j), 30, color), chart.Lines["hz" + j]);
                Assert.Equal((10.0, Level(j), Level(j).ToString(".0000"), color), chart.Texts["hz" + j + "txt"]);
            }
            foreach (var j in new[] { 2, 4, 6, 8 })
                Assert.Equal((Level(2), 10, Level(j + 2), 30, Color.Lime), chart.Lines["hzslope" + j]);
            Assert.Equal(17, chart.Lines.Count);
            Assert.Equal(13, chart.Texts.Count);
            // The enforced range sits one step beyond the outer levels: Level(-1) = 781.25 and
            // Level(13) = 1328.125.
            Assert.Equal((781.25, 1328.125), (chart.EnforcedMin, chart.EnforcedMax));

            zones.DeleteFrame();
            Assert.Empty(chart.Lines);
            Assert.Empty(chart.Texts);
        }

        [Fact]
        public void FallingFrameDrawsTheFanDownFromLevelTenAlsoWhereARisingOneWasDrawn()
        {
            var chart = MakeChart(12, 25);
            var zones = new HarmonicZones(chart, chart, "hz");
            zones.CreateFrame(20);
            zones.Refresh();
            chart.Bars.Clear();
            // Swapping the bars puts the high at 12 before the low at 25, which makes the frame
            // fall.
            chart.Bars.AddRange(MakeChart(25, 12).Bars);
            zones.Refresh();

            foreach (var j in new[] { 10, 8, 6, 4 })
                Assert.Equal((Level(10), 10, Level(j - 2), 30, Color.Red), chart.Lines["hzslope" + j]);
            // The count is still 13 levels plus 4 fan lines, so the falling fan replaces the
            // rising one instead of adding to it.
            Assert.Equal(17, chart.Lines.Count);
        }

        [Fact]
        public void RefreshAfterANewBarInTheSameRangeMovesTheFrameInsteadOfDrawingAgain()
        {
            var chart = MakeChart(12, 25);
            var zones = new HarmonicZones(chart, chart, "hz");
            zones.CreateFrame(20);
            zones.Refresh();
            // The new bar stays inside 1000 to 1100, so the levels keep their prices.
            chart.Add(1100, 1000);
            zones.Refresh();

            // The count is unchanged from the first Refresh, so the second Refresh moved every
            // line one record right instead of drawing again.
            Assert.Equal(17, chart.DrawCalls);
            Assert.Equal((Level(5), 11, Level(5), 31, Color.Cyan), chart.Lines["hz5"]);
            Assert.Equal((11.0, Level(5), Level(5).ToString(".0000"), Color.Cyan), chart.Texts["hz5txt"]);
            Assert.Equal((Level(2), 11, Level(10), 31, Color.Lime), chart.Lines["hzslope8"]);
        }
    }
}
