// Stand-in for Nevron's command framework: NCommand (a menu or toolbar command with sub-commands),
// NContextMenu, NControlHostCommand, and the command bars of a main form (NCommandBarsManager with
// an NMenuBar and NToolbars). Commands are shown through WinForms ToolStrip items that follow the
// command's Text, Enabled, Checked and Visible; clicking one raises the command's Click.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
    public class CommandEventArgs : EventArgs
    {
        public CommandEventArgs(NCommand command)
        {
            Command = command;
        }

        public NCommand Command { get; }
    }

    public delegate void CommandEventHandler(object sender, CommandEventArgs e);

    public class NCommandProperties
    {
        private readonly NCommand owner;
        private string text = string.Empty;
        private bool visible = true;
        private bool beginGroup;

        internal NCommandProperties(NCommand owner)
        {
            this.owner = owner;
        }

        public string Text
        {
            get { return text; }
            set { text = value; owner.Refresh(); }
        }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; owner.Refresh(); }
        }

        /// <summary>Shows a separator before the command.</summary>
        public bool BeginGroup
        {
            get { return beginGroup; }
            set { beginGroup = value; owner.Refresh(); }
        }
    }

    public class NCommandCollection : Collection<NCommand>
    {
        internal event EventHandler Changed;

        public void AddRange(NCommand[] commands)
        {
            foreach (NCommand command in commands) Items.Add(command);
            Changed?.Invoke(this, EventArgs.Empty);
        }

        protected override void InsertItem(int index, NCommand item)
        {
            base.InsertItem(index, item);
            Changed?.Invoke(this, EventArgs.Empty);
        }

        protected override void SetItem(int index, NCommand item)
        {
            base.SetItem(index, item);
            Changed?.Invoke(this, EventArgs.Empty);
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            Changed?.Invoke(this, EventArgs.Empty);
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            Changed?.Invoke(this, EventArgs.Empty);
        }
    }

    public class NCommand : Component
    {
        private bool enabled = true;
        private bool isChecked;
        private readonly List<ToolStripItem> views = new List<ToolStripItem>();

        public NCommand()
        {
            Properties = new NCommandProperties(this);
            Commands = new NCommandCollection();
            Commands.Changed += (s, e) => RebuildChildren();
        }

        public NCommand(string text) : this()
        {
            Properties.Text = text;
        }

        public NCommandProperties Properties { get; }

        /// <summary>Sub-commands, shown as a drop-down menu.</summary>
        public NCommandCollection Commands { get; }

        /// <summary>Same as Properties.Text.</summary>
        public string Text
        {
            get { return Properties.Text; }
            set { Properties.Text = value; }
        }

        public virtual bool Enabled
        {
            get { return enabled; }
            set { enabled = value; Refresh(); }
        }

        /// <summary>Shows a check mark (menus) or a pressed button (toolbars).</summary>
        public bool Checked
        {
            get { return isChecked; }
            set { isChecked = value; Refresh(); }
        }

        public event CommandEventHandler Click;

        public void PerformClick()
        {
            OnClick(new CommandEventArgs(this));
        }

        protected virtual void OnClick(CommandEventArgs e)
        {
            Click?.Invoke(this, e);
        }

        /// <summary>Makes the item that shows this command in a menu or on a toolbar.</summary>
        internal virtual ToolStripItem CreateItem(bool onToolbar)
        {
            ToolStripItem item;
            if (onToolbar && Commands.Count == 0)
                item = new ToolStripButton();
            else if (onToolbar)
                item = new ToolStripDropDownButton();
            else
                item = new ToolStripMenuItem();
            item.Click += (s, e) => PerformClick();
            if (item is ToolStripDropDownItem dropDown) CommandItems.Fill(dropDown.DropDownItems, Commands, false);
            Bind(item);
            return item;
        }

        internal void Bind(ToolStripItem item)
        {
            views.Add(item);
            Apply(item);
        }

        internal void Refresh()
        {
            views.RemoveAll(v => v.IsDisposed);
            foreach (ToolStripItem item in views) Apply(item);
        }

        protected virtual void Apply(ToolStripItem item)
        {
            if (item is ToolStripSeparator)
            {
                item.Available = Properties.Visible && Properties.BeginGroup;
                return;
            }
            item.Text = Properties.Text;
            item.Enabled = enabled;
            item.Available = Properties.Visible;
            if (item is ToolStripMenuItem menuItem) menuItem.Checked = isChecked;
            if (item is ToolStripButton button) button.Checked = isChecked;
        }

        private void RebuildChildren()
        {
            views.RemoveAll(v => v.IsDisposed);
            foreach (ToolStripItem item in views)
                if (item is ToolStripDropDownItem dropDown) CommandItems.Fill(dropDown.DropDownItems, Commands, false);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) views.Clear();
            base.Dispose(disposing);
        }
    }

    /// <summary>A command that shows a control (HostedControl) in its place on a toolbar or menu.</summary>
    public class NControlHostCommand : NCommand
    {
        private ToolStripControlHost host;

        public Control HostedControl { get; set; }

        internal override ToolStripItem CreateItem(bool onToolbar)
        {
            if (host == null || host.IsDisposed || host.Control != HostedControl)
            {
                host = new ToolStripControlHost(HostedControl ?? new Control());
                Bind(host);
            }
            return host;
        }

        protected override void Apply(ToolStripItem item)
        {
            if (item is ToolStripSeparator)
            {
                base.Apply(item);
                return;
            }
            item.Enabled = Enabled;
            item.Available = Properties.Visible;
        }
    }

    /// <summary>A command hosting an NComboBox.</summary>
    public class NComboBoxCommand : NControlHostCommand
    {
        public NComboBoxCommand()
        {
            HostedControl = new NComboBox();
        }

        public NComboBox ComboBox
        {
            get { return (NComboBox)HostedControl; }
        }

        public NListBoxItemCollection Items
        {
            get { return ComboBox.Items; }
        }
    }

    internal static class CommandItems
    {
        /// <summary>Replaces the items with those of the commands, a separator before each command after the first.</summary>
        internal static void Fill(ToolStripItemCollection items, IList<NCommand> commands, bool onToolbar)
        {
            List<ToolStripItem> old = new List<ToolStripItem>();
            foreach (ToolStripItem item in items) old.Add(item);
            items.Clear();
            foreach (ToolStripItem item in old)
                if (!(item is ToolStripControlHost)) item.Dispose();
            for (int i = 0; i < commands.Count; i++)
            {
                if (i > 0)
                {
                    ToolStripSeparator separator = new ToolStripSeparator();
                    commands[i].Bind(separator);
                    items.Add(separator);
                }
                items.Add(commands[i].CreateItem(onToolbar));
            }
        }
    }

    public class NContextMenu : Component
    {
        private ContextMenuStrip strip;

        public NCommandCollection Commands { get; } = new NCommandCollection();

        /// <summary>Opens the menu at a point given in screen coordinates.</summary>
        public void Show(Control owner, Point location)
        {
            if (strip == null) strip = new ContextMenuStrip();
            CommandItems.Fill(strip.Items, Commands, false);
            strip.Show(owner, owner.PointToClient(location));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && strip != null) strip.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>The menu bar of a form: one drop-down menu per top-level command.</summary>
    public class NMenuBar : MenuStrip
    {
        public NMenuBar()
        {
            Commands.Changed += (s, e) => CommandItems.Fill(Items, Commands, false);
        }

        public NCommandCollection Commands { get; } = new NCommandCollection();
    }

    /// <summary>A toolbar: a button per command, a drop-down button for one with sub-commands, hosted controls in place.</summary>
    public class NToolbar : ToolStrip
    {
        public NToolbar()
        {
            Commands.Changed += (s, e) => CommandItems.Fill(Items, Commands, true);
        }

        public NCommandCollection Commands { get; } = new NCommandCollection();
    }

    /// <summary>
    /// Puts a menu bar and toolbars at the top of a form or container, the menu bar above the toolbars
    /// in the order they were added.
    /// </summary>
    public class NCommandBarsManager : Component
    {
        private readonly List<NToolbar> toolbars = new List<NToolbar>();
        private readonly Control parentControl;

        public NCommandBarsManager(Control parentControl)
        {
            this.parentControl = parentControl;
            MenuBar = new NMenuBar { Dock = DockStyle.Top };
            parentControl.Controls.Add(MenuBar);
            if (parentControl is Form form) form.MainMenuStrip = MenuBar;
            Arrange();
        }

        public NMenuBar MenuBar { get; }

        public NToolbar AddToolbar(string text)
        {
            NToolbar toolbar = new NToolbar { Text = text, Dock = DockStyle.Top };
            toolbars.Add(toolbar);
            parentControl.Controls.Add(toolbar);
            Arrange();
            return toolbar;
        }

        // Controls docked at the top are stacked from the end of the Controls list, so the bars go
        // to its end: the menu bar last, then the toolbars in reverse.
        private void Arrange()
        {
            for (int i = toolbars.Count - 1; i >= 0; i--) toolbars[i].SendToBack();
            MenuBar.SendToBack();
        }
    }
}
