/*
 * A WinForms control that paints through an off-screen buffer. The constructor creates a
 * BufferedGraphicsContext, each size change reallocates the buffer to the display rectangle, and
 * OnPaint redraws into the buffer only while it is marked dirty before copying it to the screen.
 * Setting DataSource moves the collection-changed subscription from the old list to the new one.
 * Draw is virtual and is where a derived control renders; BarData holds one bar's open, high, low,
 * close and volume.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace Welvarix.Analysis
{
    public class BarData
    {
        public double Open, High, Low, Close, Volume;
    }

    public class Chart : UserControl
    {
        public const double NullValue = -987654321;

        private IList _dataSource;
        public IList DataSource
        {
            get { return _dataSource; }
            set
            {
                // Assigning the same list again returns here, before any subscription change.
                if (_dataSource == value) return;
                if (_dataSource is INotifyCollectionChanged)
                {
                    var origin = _dataSource as INotifyCollectionChanged;
                    // Unhooking the old list before replacing it stops its change events from
                    // reaching this control once it is no longer the source.
                    origin.CollectionChanged -= DataSourceOnCollectionChanged;
                }
                _dataSource = value;
                if (_dataSource is INotifyCollectionChanged)
                {
                    var origin = _dataSource as INotifyCollectionChanged;
                    origin.CollectionChanged += DataSourceOnCollectionChanged;
                }
            }
        }

        private void DataSourceOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {

        }

        /// <summary>
        /// Keys are compared ignoring case under the invariant culture, so names differing only in
        /// case share one entry.
        /// </summary>
        private readonly Dictionary<string, BarData> _dataItems = new Dictionary<string, BarData>(StringComparer.InvariantCultureIgnoreCase);
        /// <summary>
        /// SortedList keeps the DateTime keys in ascending order, and Add throws on a duplicate
        /// key.
        /// </summary>
        private readonly SortedList<DateTime, byte> _timestamps = new SortedList<DateTime, byte>();
        private string _openPath;
        private string _highPath;
        private string _lowPath;
        private string _closePath;
        private bool _dirty = false;
        private System.Drawing.BufferedGraphicsContext _bufferedContext;
        private System.Drawing.BufferedGraphics _buffer;

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // Chart
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "Chart";
            this.Size = new System.Drawing.Size(734, 450);
            this.ResumeLayout(false);

        }
        private void ProcessBoundItems(IEnumerable<string> seriesNames, int startIndex, int count)
        {


        }

        private System.ComponentModel.IContainer components = null;

        public Chart()
        {
            InitializeComponent();
            // The context must exist before SizeGraphicsBuffer runs, because that method returns
            // without allocating while the context is null.
            _bufferedContext = new BufferedGraphicsContext();
            SizeGraphicsBuffer();
            // Built-in double buffering is switched off because this control keeps its own buffer;
            // leaving it on would buffer each frame twice.
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, false);
            this.SetStyle(ControlStyles.DoubleBuffer, false);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            if (disposing)
            {
                if (_buffer != null)
                {
                    _buffer.Dispose();
                    _buffer = null;
                }
                if (_bufferedContext != null)
                {
                    _bufferedContext.Dispose();
                    _bufferedContext = null;
                }
            }
            base.Dispose(disposing);
        }

        private void SizeGraphicsBuffer()
        {
            // Any previous buffer is disposed first, so each resize releases the old surface
            // before allocating a new one.
            if (_buffer != null)
            {
                _buffer.Dispose();
                _buffer = null;
            }
            if (_bufferedContext == null) return;
            // With an empty display rectangle, for example at zero size, _buffer stays null and
            // OnPaint draws straight to the screen.
            if (this.DisplayRectangle.IsEmpty) return;
            using (var g = this.CreateGraphics())
            {
                _buffer = _bufferedContext.Allocate(g, this.DisplayRectangle);
            }
            // A newly allocated buffer is blank, so it is flagged dirty to be redrawn on the next
            // paint.
            _dirty = true;
        }

        public bool Dirty
        {
            get { return _dirty; }
            set
            {
                // Setting false is ignored; only OnPaint clears the flag, after it has redrawn the
                // buffer.
                if (!value) return;
                _dirty = true;
                Invalidate();
            }
        }

        /// <summary>
        /// Left empty so the background is not erased before the buffer covers the whole surface,
        /// which would cause flicker.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            SizeGraphicsBuffer();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (_buffer == null)
            {
                Draw(e.Graphics);
            }
            else
            {
                // When the buffer is clean, its previous contents are reused and only Render
                // copies them out.
                if (_dirty)
                {
                    _dirty = false;
                    Draw(_buffer.Graphics);
                }
                _buffer.Render(e.Graphics);
            }
        }

        public virtual void Draw(Graphics g)
        {
            if (ClientRectangle.IsEmpty)
            {
                return;
            }
        }
    }
}
