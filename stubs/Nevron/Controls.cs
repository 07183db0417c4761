// Stand-in for Nevron's themed standard controls: each is the WinForms control it resembles,
// plus the few Nevron settings the program sets (button borders, group box styles, ...).
using System;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
    public class ButtonProperties
    {
        public int BorderOffset { get; set; }
    }

    public class NButton : Button
    {
    }

    public class NCheckBox : CheckBox
    {
        public ButtonProperties ButtonProperties { get; } = new ButtonProperties();
    }

    public class NRadioButton : RadioButton
    {
        public ButtonProperties ButtonProperties { get; } = new ButtonProperties();
    }

    public class NTextBox : TextBox
    {
    }

    public class NGroupBox : GroupBox
    {
        public GroupBoxStyle Style { get; set; }
        public int ImageIndex { get; set; } = -1;
    }

    public class NTabControl : TabControl
    {
        public bool Selectable { get; set; } = true;

        /// <summary>Space around the pages (a Padding, where TabControl has a Point).</summary>
        public new Padding Padding { get; set; }
    }

    public class NTabPage : TabPage
    {
    }

    public class NNumericUpDown : NumericUpDown
    {
    }

    public class ScrollBarEventArgs : EventArgs
    {
        public ScrollBarEventArgs(int value)
        {
            Value = value;
        }

        public int Value { get; }
    }

    public delegate void ScrollBarEventHandler(object sender, ScrollBarEventArgs e);

    public class NHScrollBar : HScrollBar
    {
        /// <summary>Raised like ScrollBar.ValueChanged, with ScrollBarEventArgs.</summary>
        public new event ScrollBarEventHandler ValueChanged;

        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            ValueChanged?.Invoke(this, new ScrollBarEventArgs(Value));
        }
    }

    public class NBorder
    {
        public Nevron.UI.BorderStyle3D Style { get; set; }
    }

    public class NDateTimePicker : DateTimePicker
    {
        public NBorder Border { get; } = new NBorder();
    }
}
