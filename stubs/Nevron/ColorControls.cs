// Stand-in for Nevron's colour controls: NColorPane (a grid of colour cells, on Nevron's
// NCommandParent base) and NColorButton (a button that shows a colour and lets the user pick one).
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
    public class NCommandParent : Control
    {
        private BackgroundType backgroundType;

        public BackgroundType BackgroundType
        {
            get { return backgroundType; }
            set
            {
                backgroundType = value;
                if (value == BackgroundType.ButtonFace) BackColor = SystemColors.Control;
                Invalidate();
            }
        }
    }

    /// <summary>
    /// A grid of colour cells. Pressing a cell selects its colour (Color, ColorChanged) before the
    /// control's Click is raised.
    /// </summary>
    public class NColorPane : NCommandParent
    {
        private const int Columns = 8;
        private static readonly Color[] Cells = BuildCells();
        private Color color = Cells[0];

        public NColorPane()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        public event EventHandler ColorChanged;

        // Eight hues in five shades, black to white in the first column; made with FromArgb so
        // that Color.Name gives the hexadecimal value.
        private static Color[] BuildCells()
        {
            int[] hues = { -1, 0, 30, 60, 120, 180, 240, 300 };
            double[] lights = { 0.2, 0.35, 0.5, 0.7, 0.85 };
            Color[] cells = new Color[hues.Length * lights.Length];
            for (int row = 0; row < lights.Length; row++)
                for (int col = 0; col < hues.Length; col++)
                    cells[row * Columns + col] = hues[col] < 0
                        ? FromGray(row * 255 / (lights.Length - 1))
                        : FromHsl(hues[col], 1.0, lights[row]);
            return cells;
        }

        private static Color FromGray(int v)
        {
            return Color.FromArgb(255, v, v, v);
        }

        private static Color FromHsl(double h, double s, double l)
        {
            double c = (1 - Math.Abs(2 * l - 1)) * s;
            double x = c * (1 - Math.Abs(h / 60 % 2 - 1));
            double m = l - c / 2;
            double r = 0, g = 0, b = 0;
            if (h < 60) { r = c; g = x; }
            else if (h < 120) { r = x; g = c; }
            else if (h < 180) { g = c; b = x; }
            else if (h < 240) { g = x; b = c; }
            else if (h < 300) { r = x; b = c; }
            else { r = c; b = x; }
            return Color.FromArgb(255, (int)Math.Round((r + m) * 255), (int)Math.Round((g + m) * 255), (int)Math.Round((b + m) * 255));
        }

        public Color Color
        {
            get { return color; }
            set
            {
                if (color.ToArgb() == value.ToArgb()) return;
                color = value;
                Invalidate();
                ColorChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public bool ContainsColor(Color value)
        {
            return IndexOf(value) >= 0;
        }

        private static int IndexOf(Color value)
        {
            for (int i = 0; i < Cells.Length; i++)
                if (Cells[i].ToArgb() == value.ToArgb()) return i;
            return -1;
        }

        private Rectangle CellBounds(int index)
        {
            int rows = Cells.Length / Columns;
            int w = ClientSize.Width / Columns, h = ClientSize.Height / rows;
            return new Rectangle(index % Columns * w, index / Columns * h, w, h);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.Clear(BackColor);
            int selected = IndexOf(color);
            for (int i = 0; i < Cells.Length; i++)
            {
                Rectangle r = CellBounds(i);
                r.Inflate(-3, -3);
                using (SolidBrush brush = new SolidBrush(Cells[i])) e.Graphics.FillRectangle(brush, r);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r);
                if (i == selected)
                {
                    r.Inflate(2, 2);
                    e.Graphics.DrawRectangle(SystemPens.Highlight, r);
                }
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            for (int i = 0; i < Cells.Length; i++)
                if (CellBounds(i).Contains(e.Location)) Color = Cells[i];
            base.OnMouseDown(e);
        }
    }

    /// <summary>A button showing its Color; clicking it opens a colour dialog to change the colour.</summary>
    public class NColorButton : Button
    {
        private Color color = Color.Black;

        public Color Color
        {
            get { return color; }
            set
            {
                color = value;
                Invalidate();
            }
        }

        protected override void OnClick(EventArgs e)
        {
            using (ColorDialog dialog = new ColorDialog { Color = color, FullOpen = true })
                if (dialog.ShowDialog(FindForm()) == DialogResult.OK) Color = dialog.Color;
            base.OnClick(e);
        }

        protected override void OnPaint(PaintEventArgs pevent)
        {
            base.OnPaint(pevent);
            Rectangle r = ClientRectangle;
            r.Inflate(-5, -5);
            if (r.Width <= 0 || r.Height <= 0) return;
            using (SolidBrush brush = new SolidBrush(Enabled ? color : Color.FromArgb(96, color))) pevent.Graphics.FillRectangle(brush, r);
            pevent.Graphics.DrawRectangle(SystemPens.ControlDarkDark, r);
        }
    }
}
