// Stand-in for Nevron's docking framework: NDockManager with its DocumentManager and the documents
// (NUIDocument) it holds. Documents are shown as tabs filling the manager's Form (any container);
// the selected tab is the active document. A tab's context menu closes it.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;

namespace Nevron.UI.WinForm.Controls
{
    /// <summary>A document: a client control shown under a title.</summary>
    public class NUIDocument
    {
        private string text;
        internal TabPage Page;
        internal Nevron.UI.WinForm.Docking.NDocumentManager Manager;

        public NUIDocument(string text, Control client)
        {
            this.text = text;
            Client = client;
        }

        public Control Client { get; }

        public string Text
        {
            get { return text; }
            set
            {
                text = value;
                if (Page != null) Page.Text = value;
            }
        }

        /// <summary>Closes the document unless a DocumentClosing handler cancels; True when closed.</summary>
        public bool Close()
        {
            return Manager != null && Manager.CloseDocument(this);
        }
    }
}

namespace Nevron.UI.WinForm.Docking
{
    public class DocumentEventArgs : EventArgs
    {
        public DocumentEventArgs(NUIDocument document)
        {
            Document = document;
        }

        /// <summary>The document; Nothing when no document is left active.</summary>
        public NUIDocument Document { get; }
    }

    public class DocumentCancelEventArgs : CancelEventArgs
    {
        public DocumentCancelEventArgs(NUIDocument document)
        {
            Document = document;
        }

        public NUIDocument Document { get; }
    }

    public delegate void DocumentEventHandler(object sender, DocumentEventArgs e);

    public delegate void DocumentCancelEventHandler(object sender, DocumentCancelEventArgs e);

    public class NDockManager : Component
    {
        private Control form;

        public NDockManager()
        {
            DocumentManager = new NDocumentManager();
        }

        public NDockManager(Control form) : this()
        {
            Form = form;
        }

        /// <summary>The form or container whose free area shows the documents.</summary>
        public Control Form
        {
            get { return form; }
            set
            {
                form = value;
                DocumentManager.AttachTo(value);
            }
        }

        public NDocumentManager DocumentManager { get; }
    }

    public class NDocumentManager
    {
        private readonly List<NUIDocument> documents = new List<NUIDocument>();
        private readonly TabControl tabs = new TabControl { Dock = DockStyle.Fill };
        private NUIDocument active;

        internal NDocumentManager()
        {
            tabs.SelectedIndexChanged += (s, e) => UpdateActive();
            ContextMenuStrip menu = new ContextMenuStrip();
            NUIDocument clicked = null;
            menu.Items.Add("Close", null, (s, e) => clicked?.Close());
            tabs.MouseUp += (s, e) =>
            {
                if (e.Button != MouseButtons.Right) return;
                for (int i = 0; i < tabs.TabCount; i++)
                    if (tabs.GetTabRect(i).Contains(e.Location))
                    {
                        clicked = (NUIDocument)tabs.TabPages[i].Tag;
                        menu.Show(tabs, e.Location);
                    }
            };
        }

        internal void AttachTo(Control host)
        {
            if (tabs.Parent != null) tabs.Parent.Controls.Remove(tabs);
            if (host == null) return;
            host.Controls.Add(tabs);
            tabs.BringToFront();
        }

        /// <summary>The open documents, in tab order.</summary>
        public NUIDocument[] Documents
        {
            get { return documents.ToArray(); }
        }

        public NUIDocument ActiveDocument
        {
            get { return active; }
            set
            {
                if (value != null && value.Page != null && value.Manager == this) tabs.SelectedTab = value.Page;
            }
        }

        public event DocumentEventHandler ActiveDocumentChanged;

        /// <summary>Raised before a document closes; setting Cancel keeps it open.</summary>
        public event DocumentCancelEventHandler DocumentClosing;

        /// <summary>Adds a tab for the document and makes it the active one.</summary>
        public void AddDocument(NUIDocument document)
        {
            TabPage page = new TabPage(document.Text) { Tag = document };
            document.Client.Dock = DockStyle.Fill;
            page.Controls.Add(document.Client);
            document.Page = page;
            document.Manager = this;
            documents.Add(document);
            tabs.TabPages.Add(page);
            tabs.SelectedTab = page;
            UpdateActive();
        }

        public bool CloseDocument(NUIDocument document)
        {
            if (document.Manager != this) return false;
            DocumentCancelEventArgs e = new DocumentCancelEventArgs(document);
            DocumentClosing?.Invoke(this, e);
            if (e.Cancel) return false;
            TabPage page = document.Page;
            documents.Remove(document);
            document.Page = null;
            document.Manager = null;
            ContainerControl form = tabs.FindForm();
            if (form != null && page.Contains(form.ActiveControl)) form.ActiveControl = tabs;
            tabs.TabPages.Remove(page);
            UpdateActive();
            page.Dispose();
            return true;
        }

        private void UpdateActive()
        {
            NUIDocument now = tabs.SelectedTab == null ? null : (NUIDocument)tabs.SelectedTab.Tag;
            if (now == active) return;
            active = now;
            ActiveDocumentChanged?.Invoke(this, new DocumentEventArgs(now));
        }
    }
}
