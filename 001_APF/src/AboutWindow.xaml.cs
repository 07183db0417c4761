using System.Windows;

namespace APF
{
    /// <summary>
    /// Interaction logic for AboutWindow.xaml
    /// </summary>
    public partial class AboutWindow : Window
    {
        public AboutWindow()
        {
            // Loads AboutWindow.xaml; named elements stay null until this runs.
            InitializeComponent();
        }
    }
}
