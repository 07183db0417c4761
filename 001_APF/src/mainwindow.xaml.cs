/*
 * Hosts several drawing designers, one per tab, and sends toolbar, menu and file actions to the
 * designer of the selected tab. A dictionary maps each tab to its designer. The first tab comes
 * from the markup and is wired up at load; later tabs are created for new designers and opened
 * files. Designer events enable the pen buttons and update the status text, and the shared element
 * grid's data context follows the selected designer. Saving writes the designer under an
 * APR-Definition-File/designer element, which is the path that loading reads back.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Shapes;
using System.Collections.Generic;
using System.Reflection;
using System.Xml;

namespace APF
{
    /// <summary>
    /// Interaction logic for mainwindow.xaml
    /// </summary>
    public partial class Window1 : Window
    {
        /// <summary>
        /// Until Window_Loaded registers the first tab, the dictionary is empty and Designer would
        /// throw, so the selection handler ignores changes before then.
        /// </summary>
        bool m_bLoaded = false;

        /// <summary>
        /// Every selectable tab needs an entry here, because Designer indexes this dictionary with
        /// the selected tab and has no fallback.
        /// </summary>
        readonly Dictionary<TabItem, DesignerCtl> m_designers = new Dictionary<TabItem, DesignerCtl>();

        public Window1()
        {
            InitializeComponent();
		}

        DesignerCtl Designer
        {
            get
            {
                // Throws if nothing is selected or the selected tab was never registered.
                return m_designers[(TabItem)tabControl1.SelectedItem];
            }
        }

        /// <summary>
        /// The caller must still set DataContext on the returned tab and on gridElements, because
        /// the header's Title binding resolves through the tab's DataContext.
        /// </summary>
        DesignerCtl CreateNewDesignWindow(out TabItem ti)
        {
            ti = new TabItem();
            DesignerCtl d = new DesignerCtl();
            
            m_designers[ti] = d;
            
            Grid gr = new Grid();
            gr.Children.Add(d);
            ti.Content = gr;
            tabControl1.Items.Add(ti);
            tabControl1.SelectedItem = ti;
            ti.SetBinding(HeaderedContentControl.HeaderProperty, new Binding() { Path = new PropertyPath("Title"), Mode = BindingMode.OneWay });

            d.OnAngleChanged += new DesignerCtl.DAngleChanged(Designer_OnAngleChanged);
            d.OnBottomPartDrawn += new DesignerCtl.DPartDrawn(Designer_OnBottomPartDrawn);
            d.OnTopPartDrawn += new DesignerCtl.DPartDrawn(Designer_OnTopPartDrawn);

            return d;
        }

        void Designer_OnTopPartDrawn(DesignerCtl sender, bool Drawn)
        {
            // Once a boundary is drawn, its pen button stays disabled, and the prompt set by the
            // pen button is cleared.
            btnPenUp.IsEnabled = !Drawn;
            lblStatus.Text = "";
        }

        void Designer_OnBottomPartDrawn(DesignerCtl sender, bool Drawn)
        {
           btnPenDown.IsEnabled = !Drawn;
           lblStatus.Text = "";
        }
        
        void Designer_OnAngleChanged(DesignerCtl sender, int Angle)
        {
            lblStatus.Text = Angle.ToString();
        }

        private void MenuItem_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            Grid gr = new Grid();
            DesignerCtl designer1 = new DesignerCtl();

            gr.Children.Add(designer1);
            // The tab defined in markup gets the same setup that CreateNewDesignWindow gives new
            // tabs, done here in place.
            TabItem tab = (TabItem)tabControl1.Items[0];
            tab.Content = gr;
            tab.SetBinding(HeaderedContentControl.HeaderProperty, new Binding() { Path = new PropertyPath("Title"), Mode = BindingMode.OneWay });

            m_designers[tab] = designer1;

            tab.DataContext = designer1.GetDataContext;
            gridElements.DataContext = designer1.GetDataContext;

            designer1.OnAngleChanged += new DesignerCtl.DAngleChanged(Designer_OnAngleChanged);
            designer1.OnBottomPartDrawn += new DesignerCtl.DPartDrawn(Designer_OnBottomPartDrawn);
            designer1.OnTopPartDrawn += new DesignerCtl.DPartDrawn(Designer_OnTopPartDrawn);
            designer1.Title = "Designer 1";

            // From this point on, selection changes update the buttons and the element grid.
            m_bLoaded = true;
		}

        private void btnPenUp_Click(object sender, RoutedEventArgs e)
        {
            // The prompt stays in the status bar until the designer reports the part drawn, which
            // clears it.
            Designer.DrawingMode = DesignerCtl.DrawingModeType.Upper;
            lblStatus.Text = "Draw the high boundary with the red pencil - right click when finished";
        }

        private void btnPenDown_Click(object sender, RoutedEventArgs e)
        {
            Designer.DrawingMode = DesignerCtl.DrawingModeType.Lower;
            lblStatus.Text = "Draw the low boundary with the green pencil - right click when finished";
        }

        private void btnClearContent_Click(object sender, RoutedEventArgs e)
        {
            // The dialog offers only Yes or No, so any answer other than No clears the designer.
            if (MessageBox.Show("This action will erase " + Designer.GetDataContext.Title, "Confirm", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            Designer.Clear();
        }

        /// <summary>
        /// Lets through only top-row or numpad digits, Delete, Backspace, Tab and a single period
        /// that is not the first character; every other key is marked handled so it never reaches
        /// the text box. For example, with "12" a period is accepted, but with "" or "1.5" it is
        /// swallowed.
        /// </summary>
        private void NumericTxt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Delete
                || e.Key == Key.Back
                || e.Key == Key.Tab)
                return;

            if (e.Key == Key.OemPeriod)
            {
                TextBox txt = (TextBox)sender;

                if (txt.Text.Length == 0
                    || txt.Text.Contains("."))
                    e.Handled = true;

                return;
            }

            if (e.Key >= Key.D0 && e.Key <= Key.D9
                || e.Key >= Key.NumPad0 && e.Key <= Key.NumPad9)
                return;

            e.Handled = true;
        }

        private void btnNewDesigner_Click(object sender, RoutedEventArgs e)
        {
			TabItem ti;

            DesignerCtl d = CreateNewDesignWindow(out ti);

			object o = d.GetDataContext;
			gridElements.DataContext = o;
			ti.DataContext = o;
            // The count includes the tab just added, so the third tab is titled "Designer 3".
            d.Title = "Designer " + tabControl1.Items.Count;
		}

		private void tabControl1_SelectionChanged(object sender, SelectionChangedEventArgs e)
		{
			if (!m_bLoaded)
				return;

			DesignerCtl d = Designer;

			// The drawn events only report changes, so the pen buttons are restored here from the
			// newly selected designer's state.
			gridElements.DataContext = d.GetDataContext;
			btnPenUp.IsEnabled = !d.TopDrawn;
			btnPenDown.IsEnabled = !d.BottomDrawn;
		}

        private void btnFileSave_Click(object sender, RoutedEventArgs e)
        {
            // Both boundaries must be drawn, and MinBars must be at least 5, before anything is
            // written.
            if (!Designer.BottomDrawn
                || !Designer.TopDrawn)
            {
                MessageBox.Show(Designer.GetDataContext.Title +" has not been drawn completely.", "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }
            if (Designer.GetDataContext.MinBars < 5)
            {
                MessageBox.Show(Designer.GetDataContext.Title + " - minimum value of MinBars is 5.", "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }
            Microsoft.Win32.SaveFileDialog dlg = new Microsoft.Win32.SaveFileDialog();

            dlg.Filter = "Pattern Definition Files|*.apr.xml";
            dlg.DefaultExt = ".apr.xml";

            // The dialog opens in the program's own folder when that folder exists.
            string loctn = System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);

            if (System.IO.Directory.Exists(loctn))
            {
                dlg.InitialDirectory = loctn;
            }

            bool? b = dlg.ShowDialog();

            if (b == false)
                return;

			XmlDocument doc = new XmlDocument();
			// This document type goes before the root element; loading checks only the element
			// path, not the document type.
			XmlDocumentType docType = doc.CreateDocumentType("APR-Definition", "-//JalvaDor//DTD APR 4.0//EN", null, null);
			doc.AppendChild(docType);

			XmlElement root = doc.CreateElement("APR-Definition-File");
			doc.AppendChild(root);

			XmlElement designerRoot = doc.CreateElement("designer");
			root.AppendChild(designerRoot);

			// The designer writes its own content under designerRoot, using doc to create the
			// nodes.
			Designer.Save(designerRoot, doc);

            doc.Save(dlg.FileName);
            MessageBox.Show("Definitions saved!", "", MessageBoxButton.OK, MessageBoxImage.Information);
        }
		
		private void txtTitle_KeyUp(object sender, KeyEventArgs e)
	    {
		}

		private void btnFileOpen_Click(object sender, RoutedEventArgs e)
        {
			Microsoft.Win32.OpenFileDialog dlg = new Microsoft.Win32.OpenFileDialog
			{
				Filter = "Pattern Definition Files|*.apr.xml",
				CheckFileExists = true,
				Multiselect = false
			};

			bool? b = dlg.ShowDialog();

			if (b == false)
			    return;
			
            // Any exception from reading, casting or loading the file ends in an error box showing
            // its message.
            try
            {
			    XmlDocument doc = new XmlDocument();
			    doc.Load(dlg.FileName);
			
				// The file must have the same root/designer path that saving writes; if it does
				// not, no tab is created.
				XmlElement designerRoot = (XmlElement)doc.SelectSingleNode("APR-Definition-File/designer");
				if (designerRoot == null)
				{
					MessageBox.Show("Pattern definition file has a wrong format.", "Error", MessageBoxButton.OK, MessageBoxImage.Error);
					return;
				}

				TabItem ti;
				DesignerCtl designer = CreateNewDesignWindow(out ti);
				designer.Load(designerRoot);
			
				object odc = designer.GetDataContext;
				// The element grid and the new tab both bind to the loaded designer's data
				// context, as a new designer's would.
				gridElements.DataContext = odc;
				ti.DataContext = odc;
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message, "Failed to load", MessageBoxButton.OK, MessageBoxImage.Error);
			}
		}

		private void miHelpContents_Click(object sender, RoutedEventArgs e)
		{
			// The name is resolved against the program's own folder rather than the process's
			// current directory.
			string loctn = System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
			// The combined path is passed to Process.Start, and no check is made that the file
			// exists.
			System.Diagnostics.Process.Start(System.IO.Path.Combine(loctn, "Apr.pdf"));
		}

		private void miHelpAbout_Click(object sender, RoutedEventArgs e)
		{
			AboutWindow dlg = new AboutWindow();
			dlg.ShowDialog();
		}
	}
}
