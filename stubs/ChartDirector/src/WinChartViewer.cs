// Stands in for ChartDirector's WinForms viewer: a picture box that shows the chart given to it,
// keeps a view port (the visible fraction of the data, 0..1) that the mouse scrolls or zooms
// according to MouseUsage, raises ViewPortChanged, and shows the image map's titles as tool tips.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace ChartDirector
{
    public enum WinChartMouseUsage
    {
        Default,
        ScrollOnDrag,
        ZoomIn,
        ZoomOut
    }

    public class WinViewPortEventArgs : EventArgs
    {
        public WinViewPortEventArgs(bool needUpdateChart)
        {
            NeedUpdateChart = needUpdateChart;
        }

        public bool NeedUpdateChart { get; private set; }
    }

    public delegate void WinViewPortEventHandler(object sender, WinViewPortEventArgs e);

    public class WinChartViewer : PictureBox
    {
        private static readonly Regex AreaPattern = new Regex("<area\\b[^>]*>", RegexOptions.IgnoreCase);
        private static readonly Regex CoordsPattern = new Regex("coords=\"(-?\\d+),(-?\\d+),(-?\\d+),(-?\\d+)\"", RegexOptions.IgnoreCase);
        private static readonly Regex TitlePattern = new Regex("title=(?:'([^']*)'|\"([^\"]*)\")", RegexOptions.IgnoreCase);

        private XYChart chart;
        private string imageMap;
        private readonly List<KeyValuePair<Rectangle, string>> areas = new List<KeyValuePair<Rectangle, string>>();
        private readonly ToolTip toolTip = new ToolTip();
        private string shownTip;
        private int dragStartX = -1;
        private double dragStartLeft;

        public event WinViewPortEventHandler ViewPortChanged;

        public WinChartViewer()
        {
            ViewPortLeft = 0;
            ViewPortWidth = 1;
            ZoomInWidthLimit = 0.01;
        }

        // Setting a chart shows it.
        public XYChart Chart
        {
            get { return chart; }
            set
            {
                chart = value;
                if (value != null) Image = value.makeImage();
            }
        }

        public string ImageMap
        {
            get { return imageMap; }
            set
            {
                imageMap = value;
                areas.Clear();
                foreach (Match area in AreaPattern.Matches(value ?? ""))
                {
                    Match c = CoordsPattern.Match(area.Value), t = TitlePattern.Match(area.Value);
                    if (!c.Success || !t.Success) continue;
                    int x1 = int.Parse(c.Groups[1].Value), y1 = int.Parse(c.Groups[2].Value);
                    var rect = Rectangle.FromLTRB(x1, y1, int.Parse(c.Groups[3].Value), int.Parse(c.Groups[4].Value));
                    areas.Add(new KeyValuePair<Rectangle, string>(rect, t.Groups[1].Success ? t.Groups[1].Value : t.Groups[2].Value));
                }
            }
        }

        public double ViewPortLeft { get; set; }
        public double ViewPortWidth { get; set; }
        public double ZoomInWidthLimit { get; set; }
        public WinChartMouseUsage MouseUsage { get; set; }

        // Brings the view port back inside 0..1 (its width no smaller than ZoomInWidthLimit) and
        // raises ViewPortChanged.
        public void updateViewPort(bool needUpdateChart, bool needUpdateImageMap)
        {
            ViewPortWidth = Math.Min(1, Math.Max(Math.Min(1, ZoomInWidthLimit), ViewPortWidth));
            ViewPortLeft = Math.Min(1 - ViewPortWidth, Math.Max(0, ViewPortLeft));
            ViewPortChanged?.Invoke(this, new WinViewPortEventArgs(needUpdateChart));
        }

        // Where x falls across the chart's plot area, from 0 (left edge) to 1 (right edge).
        private double PlotFraction(int x)
        {
            Rectangle plot = chart != null ? chart.PlotArea : ClientRectangle;
            return Math.Min(1, Math.Max(0, (x - plot.Left) / (double)Math.Max(1, plot.Width)));
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button != MouseButtons.Left) return;
            if (MouseUsage != WinChartMouseUsage.ZoomIn && MouseUsage != WinChartMouseUsage.ZoomOut) return;
            // The clicked point stays under the mouse while the width halves or doubles.
            double at = ViewPortLeft + PlotFraction(e.X) * ViewPortWidth;
            double width = MouseUsage == WinChartMouseUsage.ZoomIn ? ViewPortWidth / 2 : ViewPortWidth * 2;
            width = Math.Min(1, Math.Max(Math.Min(1, ZoomInWidthLimit), width));
            if (width == ViewPortWidth) return;
            ViewPortLeft = at - PlotFraction(e.X) * width;
            ViewPortWidth = width;
            updateViewPort(true, true);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left || MouseUsage != WinChartMouseUsage.ScrollOnDrag) return;
            dragStartX = e.X;
            dragStartLeft = ViewPortLeft;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (dragStartX < 0) return;
            dragStartX = -1;
            updateViewPort(true, true);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (dragStartX >= 0)
            {
                // Dragging to the right brings earlier points into view.
                Rectangle plot = chart != null ? chart.PlotArea : ClientRectangle;
                double left = dragStartLeft - (e.X - dragStartX) / (double)Math.Max(1, plot.Width) * ViewPortWidth;
                left = Math.Min(1 - ViewPortWidth, Math.Max(0, left));
                if (left != ViewPortLeft)
                {
                    ViewPortLeft = left;
                    updateViewPort(true, false);
                }
                return;
            }
            string tip = null;
            foreach (KeyValuePair<Rectangle, string> area in areas)
                if (area.Key.Contains(e.Location)) { tip = area.Value; break; }
            if (tip == shownTip) return;
            shownTip = tip;
            toolTip.SetToolTip(this, tip ?? "");
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) toolTip.Dispose();
            base.Dispose(disposing);
        }
    }
}
