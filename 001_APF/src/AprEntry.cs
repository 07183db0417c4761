/*
 * Holds the tuning values of one pattern definition and raises PropertyChanged after every setter,
 * so that bindings on the header and parameter boxes pick up values assigned from code. Each
 * setter stores the value first and then notifies. It notifies even when the value did not change.
 */
using System.ComponentModel;

namespace APF
{
    /// <summary>
    /// Parameters of one pattern definition: the data context of a designer, its tab header and the
    /// parameter boxes of the main window. Raises PropertyChanged so that the bound header and boxes
    /// follow values set in code.
    /// </summary>
    public class AprEntry : INotifyPropertyChanged
    {
        private string m_title;
        private string m_description;
        private int m_maxBars;
        private int m_minBars;
        private double m_fitnessThreshold;
        private double m_breakoutErrorThreshold;
        private double m_pointBreakoutErrorThreshold;
        private double m_channelError;
        private double m_pointError;

        /// <summary>
        /// Null until a binding or other listener subscribes; Changed checks for that before
        /// raising.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        public string Title
        {
            get { return m_title; }
            // The field is set before Changed runs, so a handler that reads Title inside the event
            // sees the new value.
            set { m_title = value; Changed("Title"); }
        }

        public string Description
        {
            get { return m_description; }
            set { m_description = value; Changed("Description"); }
        }

        public int MaxBars
        {
            get { return m_maxBars; }
            set { m_maxBars = value; Changed("MaxBars"); }
        }

        public int MinBars
        {
            get { return m_minBars; }
            set { m_minBars = value; Changed("MinBars"); }
        }

        public double FitnessThreshold
        {
            get { return m_fitnessThreshold; }
            set { m_fitnessThreshold = value; Changed("FitnessThreshold"); }
        }

        public double BreakoutErrorThreshold
        {
            get { return m_breakoutErrorThreshold; }
            set { m_breakoutErrorThreshold = value; Changed("BreakoutErrorThreshold"); }
        }

        public double PointBreakoutErrorThreshold
        {
            get { return m_pointBreakoutErrorThreshold; }
            set { m_pointBreakoutErrorThreshold = value; Changed("PointBreakoutErrorThreshold"); }
        }

        public double ChannelError
        {
            get { return m_channelError; }
            set { m_channelError = value; Changed("ChannelError"); }
        }

        public double PointError
        {
            get { return m_pointError; }
            set { m_pointError = value; Changed("PointError"); }
        }

        /// <summary>
        /// The name passed must match the property name exactly, because bindings filter on that
        /// string: Changed("MaxBars") refreshes only what is bound to MaxBars, and a misspelt name
        /// refreshes nothing.
        /// </summary>
        private void Changed(string name)
        {
            if (null != PropertyChanged)
                PropertyChanged.Invoke(this, new PropertyChangedEventArgs(name));
        }
    }
}
