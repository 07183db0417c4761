/*
 * Holds four settable values for a history request: a symbol, a periodicity, a bar size and a bar
 * count.
 */
using M4.DataServer.Interface;

namespace M4.DataServer.Interface {
    public class HistoryRequest {
        public string Symbol { get; set; }
        public Periodicity Periodicity { get; set; }
        public int BarSize { get; set; }
        public int BarCount { get; set; }
    }
}
