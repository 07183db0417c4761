// Stand-in for Nevron's list controls (NComboBox, NListBox) and their items (NListBoxItem).
// Items are NListBoxItem objects kept in the WinForms control's own item list; strings and other
// objects added are wrapped in one. A collection is indexed by position or by item text.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
    public class NListBoxItem
    {
        private bool isChecked;
        internal NListBoxItemCollection Owner;

        public NListBoxItem()
        {
        }

        public NListBoxItem(string text) : this(text, -1, false, 0, Size.Empty)
        {
        }

        public NListBoxItem(string text, int imageIndex, bool isChecked, int indent, Size size)
        {
            Text = text;
            ImageIndex = imageIndex;
            this.isChecked = isChecked;
            Indent = indent;
            Size = size;
        }

        public string Text { get; set; }
        public int ImageIndex { get; set; }
        public int Indent { get; set; }
        public Size Size { get; set; }

        /// <summary>The object added in place of this item, when it was not an NListBoxItem.</summary>
        public object Tag { get; set; }

        public bool Checked
        {
            get { return isChecked; }
            set
            {
                isChecked = value;
                Owner?.Control.Invalidate();
            }
        }

        /// <summary>Position in the owning list, -1 when in none.</summary>
        public int Index
        {
            get { return Owner == null ? -1 : Owner.IndexOf(this); }
        }

        public override string ToString()
        {
            return Text ?? string.Empty;
        }
    }

    public class NListBoxItemCollection : IList
    {
        private readonly IList inner;
        internal readonly Control Control;

        internal NListBoxItemCollection(Control control, IList inner)
        {
            Control = control;
            this.inner = inner;
        }

        public int Count
        {
            get { return inner.Count; }
        }

        public NListBoxItem this[int index]
        {
            get { return (NListBoxItem)inner[index]; }
        }

        /// <summary>The first item whose text equals text; Nothing when there is none.</summary>
        public NListBoxItem this[string text]
        {
            get
            {
                int i = IndexOf(text);
                return i < 0 ? null : this[i];
            }
        }

        private NListBoxItem Wrap(object value)
        {
            NListBoxItem item = value as NListBoxItem;
            if (item == null)
                item = new NListBoxItem(value == null ? string.Empty : value.ToString()) { Tag = value };
            item.Owner = this;
            return item;
        }

        public int Add(object value)
        {
            return inner.Add(Wrap(value));
        }

        public void AddRange(object[] values)
        {
            foreach (object value in values) Add(value);
        }

        public void Insert(int index, object value)
        {
            inner.Insert(index, Wrap(value));
        }

        public void Clear()
        {
            foreach (NListBoxItem item in inner) item.Owner = null;
            inner.Clear();
        }

        /// <summary>Finds an item itself, or the first item whose text equals a given string.</summary>
        public int IndexOf(object value)
        {
            if (value is NListBoxItem) return inner.IndexOf(value);
            string text = value == null ? null : value.ToString();
            for (int i = 0; i < inner.Count; i++)
                if (string.Equals(((NListBoxItem)inner[i]).Text, text, StringComparison.Ordinal)) return i;
            return -1;
        }

        public bool Contains(object value)
        {
            return IndexOf(value) >= 0;
        }

        public void Remove(object value)
        {
            int i = IndexOf(value);
            if (i >= 0) RemoveAt(i);
        }

        public void RemoveAt(int index)
        {
            this[index].Owner = null;
            inner.RemoveAt(index);
        }

        public IEnumerator GetEnumerator()
        {
            return inner.GetEnumerator();
        }

        object IList.this[int index]
        {
            get { return inner[index]; }
            set { inner[index] = Wrap(value); }
        }

        bool IList.IsReadOnly
        {
            get { return false; }
        }

        bool IList.IsFixedSize
        {
            get { return false; }
        }

        object ICollection.SyncRoot
        {
            get { return this; }
        }

        bool ICollection.IsSynchronized
        {
            get { return false; }
        }

        void ICollection.CopyTo(Array array, int index)
        {
            inner.CopyTo(array, index);
        }
    }

    public class NListProperties
    {
        private readonly ComboBox owner;

        internal NListProperties(ComboBox owner)
        {
            this.owner = owner;
        }

        public bool ColumnOnLeft { get; set; }

        public bool Sorted
        {
            get { return owner.Sorted; }
            set { owner.Sorted = value; }
        }
    }

    public class NComboBox : ComboBox
    {
        public NComboBox()
        {
            Items = new NListBoxItemCollection(this, base.Items);
            ListProperties = new NListProperties(this);
        }

        public new NListBoxItemCollection Items { get; }

        public NListProperties ListProperties { get; }
    }

    public class NListBoxItemCheckEventArgs : EventArgs
    {
        public NListBoxItemCheckEventArgs(NListBoxItem item, bool isChecked)
        {
            Item = item;
            Checked = isChecked;
        }

        public NListBoxItem Item { get; }

        /// <summary>The new state; a handler may change it.</summary>
        public bool Checked { get; set; }
    }

    public delegate void NListBoxItemCheckEventHandler(object sender, NListBoxItemCheckEventArgs e);

    /// <summary>
    /// A list box whose items can show check boxes. A click on an item's box, the space key, or a
    /// double click on an item (after the MouseDoubleClick handlers have run) toggles the item.
    /// </summary>
    public class NListBox : ListBox
    {
        private bool checkBoxes;

        public NListBox()
        {
            Items = new NListBoxItemCollection(this, base.Items);
        }

        public new NListBoxItemCollection Items { get; }

        public bool ColumnOnLeft { get; set; }

        public event NListBoxItemCheckEventHandler CheckedChanged;

        public bool CheckBoxes
        {
            get { return checkBoxes; }
            set
            {
                checkBoxes = value;
                DrawMode = value ? DrawMode.OwnerDrawFixed : DrawMode.Normal;
                Invalidate();
            }
        }

        public NListBoxItem[] CheckedItems
        {
            get
            {
                List<NListBoxItem> result = new List<NListBoxItem>();
                foreach (NListBoxItem item in Items)
                    if (item.Checked) result.Add(item);
                return result.ToArray();
            }
        }

        private Rectangle BoxBounds(Rectangle itemBounds)
        {
            int side = Math.Min(13, itemBounds.Height);
            return new Rectangle(itemBounds.X + 1, itemBounds.Y + (itemBounds.Height - side) / 2, side, side);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            if (e.Index < 0 || e.Index >= Items.Count) return;
            NListBoxItem item = Items[e.Index];
            e.DrawBackground();
            Rectangle box = BoxBounds(e.Bounds);
            ControlPaint.DrawCheckBox(e.Graphics, box, item.Checked ? ButtonState.Checked | ButtonState.Flat : ButtonState.Normal | ButtonState.Flat);
            Rectangle textBounds = new Rectangle(box.Right + 3, e.Bounds.Y, Math.Max(0, e.Bounds.Right - box.Right - 3), e.Bounds.Height);
            TextRenderer.DrawText(e.Graphics, item.Text, e.Font, textBounds, e.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
            e.DrawFocusRectangle();
        }

        /// <summary>Toggles an item as the user does, letting CheckedChanged handlers decide the new state.</summary>
        private void Toggle(int index)
        {
            if (!checkBoxes || index < 0 || index >= Items.Count) return;
            NListBoxItem item = Items[index];
            NListBoxItemCheckEventArgs e = new NListBoxItemCheckEventArgs(item, !item.Checked);
            CheckedChanged?.Invoke(this, e);
            item.Checked = e.Checked;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left || e.Clicks != 1) return;
            int index = IndexFromPoint(e.Location);
            if (index >= 0 && BoxBounds(GetItemRectangle(index)).Contains(e.Location)) Toggle(index);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            if (e.Button == MouseButtons.Left) Toggle(IndexFromPoint(e.Location));
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (!e.Handled && e.KeyChar == ' ')
            {
                Toggle(SelectedIndex);
                e.Handled = true;
            }
        }
    }
}
