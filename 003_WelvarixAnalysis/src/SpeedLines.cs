/*
 * Declares the contracts HarmonicZones depends on: IChartDataProvider supplies the record count,
 * null sentinel, symbol and per-series values, and can force a panel's price range, while
 * IChartPlotter creates, moves, colours and deletes trend lines and text by string key. SpeedLines
 * holds a provider and a flag.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Welvarix.Analysis
{
    public delegate void DataReceivedHandler(Guid requestId, IList<BarData> data);

    public interface IChartDataProvider
    {
        int RecordCount { get; }
        double NullDataValue { get; }
        string Symbol { get; }
        double MinPrice(int panelIndex);
        double MaxPrice(int panelIndex);
        void EnforeceMinMaxPrice(int panelIndex, double min, double max);
        /// <summary>
        /// HarmonicZones passes series names such as the symbol followed by ".open" and a
        /// zero-based record index.
        /// </summary>
        double GetValue(string symbol, int recordCount);
    };

    public interface IChartPlotter
    {
        /// <summary>
        /// Callers treat a nonzero return as an existing line having been moved, and zero as
        /// needing DrawTrendLine.
        /// </summary>
        int UpdateTrendLine(string key, double y1, int x1, double y2, int x2);
        void DrawTrendLine(int panelIndex, string key, double y1, int x1, double y2, int x2);
        void SetTrendLineColor(string key, Color color);
        void RefreshVisual();
        void DrawText(int panelIndex, string key, double x, double y, string text);
        void UpdateText(int panelIndex, string key, double x, double y, string text);
        void SetTextColor(string key, Color color);
        void DeleteTrendLine(string key);
        void DeleteText(string key);
    };


    public class SpeedLines
    {
        public IChartDataProvider ChartDataProvider;
        public bool RaiseEvents;

        public void TickReceived()
        {

        }
    }
}
