// Stand-in for Nevron's themed form (NForm) and its colour palette (NUIPalette).
// NForm is a plain Form; setting Palette paints the form in the palette's colours.
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
    public class NUIPalette
    {
        public Color Control { get; set; } = SystemColors.Control;
        public Color ControlText { get; set; } = SystemColors.ControlText;
    }

    public class NForm : Form
    {
        private NUIPalette palette;

        public NUIPalette Palette
        {
            get { return palette; }
            set
            {
                palette = value;
                if (value == null) return;
                BackColor = value.Control;
                ForeColor = value.ControlText;
            }
        }

        /// <summary>False turns a sizable border into the fixed one of the same kind.</summary>
        public bool Sizable
        {
            get { return FormBorderStyle == FormBorderStyle.Sizable || FormBorderStyle == FormBorderStyle.SizableToolWindow; }
            set
            {
                if (value == Sizable) return;
                if (value)
                    FormBorderStyle = FormBorderStyle == FormBorderStyle.FixedToolWindow ? FormBorderStyle.SizableToolWindow : FormBorderStyle.Sizable;
                else
                    FormBorderStyle = FormBorderStyle == FormBorderStyle.SizableToolWindow ? FormBorderStyle.FixedToolWindow : FormBorderStyle.FixedSingle;
            }
        }
    }
}
