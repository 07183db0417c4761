/*
 * Hosts five AxStockChartX charts arranged in nested SplitContainers built by InitializeComponent.
 */
using System.Windows.Forms;

namespace Welvarix.Analysis
{
    public partial class SpeedLinesControl : UserControl
    {
        public SpeedLinesControl()
        {
            InitializeComponent();
        }

        private void splitContainer1_SplitterMoved(object sender, SplitterEventArgs e)
        {

        }
    }
}
