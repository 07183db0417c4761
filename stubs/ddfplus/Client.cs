// Stand-in for Barchart's ddfplus client API (the Client of ddfplus.dll), with the members
// 010_RTDataFeed calls. Instead of the ddfplus quote stream it asks the quote server named by
// Connection.Server (the local stand-in in Server/) once a second for the subscribed symbols
// and raises the same events.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;

namespace ddfplus
{
    public enum ErrorCode
    {
        None = 0,
        ConnectionFailed = 1,
        LoginFailed = 2
    }

    public class Client
    {
        public delegate void ErrorEventHandler(object sender, ErrorEventArgs e);
        public delegate void NewTimestampEventHandler(object sender, NewTimestampEventArgs e);
        public delegate void NewQuoteEventHandler(object sender, NewQuoteEventArgs e);
        public delegate void NewMessageEventHandler(object sender, NewMessageEventArgs e);
        public delegate void NewBookQuoteEventHandler(object sender, NewBookQuoteEventArgs e);

        public class ErrorEventArgs : EventArgs
        {
            public ErrorEventArgs(ErrorCode error) { Error = error; }
            public ErrorCode Error { get; private set; }
        }

        public class NewTimestampEventArgs : EventArgs
        {
            public NewTimestampEventArgs(DateTime timestamp) { Timestamp = timestamp; }
            public DateTime Timestamp { get; private set; }
        }

        public class NewQuoteEventArgs : EventArgs
        {
            public NewQuoteEventArgs(Quote quote) { Quote = quote; }
            public Quote Quote { get; private set; }
        }

        /// <summary>Message holds UTF-16 text.</summary>
        public class NewMessageEventArgs : EventArgs
        {
            public NewMessageEventArgs(byte[] message) { Message = message; }
            public byte[] Message { get; private set; }
        }

        public class NewBookQuoteEventArgs : EventArgs
        {
            public NewBookQuoteEventArgs(BookQuote bookQuote) { BookQuote = bookQuote; }
            public BookQuote BookQuote { get; private set; }
        }

        public event ErrorEventHandler Error;
        public event NewTimestampEventHandler NewTimestamp;
        public event NewQuoteEventHandler NewQuote;
        public event NewMessageEventHandler NewMessage;
        /// <summary>Never raised here: the local quote server has no market depth.</summary>
        public event NewBookQuoteEventHandler NewBookQuote;
        public event EventHandler SymbolsChanged;

        private const int PollInterval = 1000;

        private string m_Symbols = "";
        private readonly Timer m_Timer;
        private int m_Polling;
        private ErrorCode m_LastError = ErrorCode.None;
        private readonly Dictionary<string, double> m_LastPrices = new Dictionary<string, double>(StringComparer.OrdinalIgnoreCase);

        public Client()
        {
            m_Timer = new Timer(Poll, null, Timeout.Infinite, Timeout.Infinite);
        }

        /// <summary>
        /// The subscribed symbols, separated by commas; quotes flow while it is not empty.
        /// </summary>
        public string Symbols
        {
            get { return m_Symbols; }
            set
            {
                string symbols = value ?? "";
                if (symbols == m_Symbols) { return; }
                m_Symbols = symbols;
                if (symbols.Length == 0) { m_Timer.Change(Timeout.Infinite, Timeout.Infinite); }
                else { m_Timer.Change(0, PollInterval); }
                if (SymbolsChanged != null) { SymbolsChanged(this, EventArgs.Empty); }
            }
        }

        private void Poll(object state)
        {
            if (Interlocked.Exchange(ref m_Polling, 1) == 1) { return; }
            try { PollOnce(); }
            finally { m_Polling = 0; }
        }

        private void PollOnce()
        {
            string symbols = m_Symbols;
            if (symbols.Length == 0 || string.IsNullOrEmpty(Connection.Server)) { return; }
            string url = "http://" + Connection.Server + "/quotes.htx?username=" + Uri.EscapeDataString(Connection.Username ?? "") +
                         "&password=" + Uri.EscapeDataString(Connection.Password ?? "") + "&symbols=" + Uri.EscapeDataString(symbols);
            string text;
            try
            {
                using (WebClient web = new WebClient()) { text = web.DownloadString(url); }
            }
            catch (WebException ex)
            {
                HttpWebResponse response = ex.Response as HttpWebResponse;
                if (response != null && response.StatusCode == HttpStatusCode.Forbidden)
                {
                    string message = new StreamReader(response.GetResponseStream()).ReadToEnd();
                    if (m_LastError != ErrorCode.LoginFailed && NewMessage != null) { NewMessage(this, new NewMessageEventArgs(Encoding.Unicode.GetBytes(message))); }
                    RaiseError(ErrorCode.LoginFailed);
                }
                else { RaiseError(ErrorCode.ConnectionFailed); }
                return;
            }
            m_LastError = ErrorCode.None;

            // First line: the server's time; then one line per known symbol:
            // symbol,bid,ask,last,open,high,low,previous close,volume
            string[] lines = text.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
            if (lines.Length == 0) { return; }
            DateTime stamp = DateTime.ParseExact(lines[0], "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            if (NewTimestamp != null) { NewTimestamp(this, new NewTimestampEventArgs(stamp)); }
            for (int i = 1; i < lines.Length; i++)
            {
                Quote quote = ParseQuote(lines[i].Split(','), stamp);
                if (NewQuote != null) { NewQuote(this, new NewQuoteEventArgs(quote)); }
            }
        }

        private Quote ParseQuote(string[] fields, DateTime stamp)
        {
            CultureInfo inv = CultureInfo.InvariantCulture;
            Session current = new Session();
            current.Timestamp = stamp;
            current.Day = stamp.Day;
            current.Last = double.Parse(fields[3], inv);
            current.Open1 = double.Parse(fields[4], inv);
            current.High = double.Parse(fields[5], inv);
            current.Low = double.Parse(fields[6], inv);
            current.Volume = long.Parse(fields[8], inv);
            Session previous = new Session();
            previous.Close1 = double.Parse(fields[7], inv);
            previous.Timestamp = stamp.Date.AddDays(-1);
            previous.Day = previous.Timestamp.Day;

            Quote quote = new Quote();
            quote.Symbol = fields[0];
            quote.Bid = double.Parse(fields[1], inv);
            quote.Ask = double.Parse(fields[2], inv);
            quote.Change = current.Last - previous.Close1;
            quote.Timestamp = stamp;
            quote.Permission = Permission.Realtime;
            quote.Sessions[Sessions.Current] = current;
            quote.Sessions[Sessions.Previous] = previous;

            double before;
            if (m_LastPrices.TryGetValue(quote.Symbol, out before))
            {
                if (current.Last > before) { current.TickTrend = "+"; }
                else if (current.Last < before) { current.TickTrend = "-"; }
            }
            m_LastPrices[quote.Symbol] = current.Last;
            return quote;
        }

        /// <summary>
        /// Raised once when the state changes, not on every failed poll.
        /// </summary>
        private void RaiseError(ErrorCode error)
        {
            if (m_LastError == error) { return; }
            m_LastError = error;
            if (Error != null) { Error(this, new ErrorEventArgs(error)); }
        }
    }
}
