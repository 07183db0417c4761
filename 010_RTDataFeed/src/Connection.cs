/*
 * Wraps a ddfplus client. The constructor subscribes to the client's events, and each handler
 * converts the client data into this assembly's Quote, BookQuote and Session objects or plain
 * values, then re-raises it through its own event. When EventForm is set, that event is posted
 * through BeginInvoke. Initialize authenticates against a web service, stores the credentials in
 * the client's static connection settings and looks up the data server over HTTP. GetHistory
 * reuses those credentials to download and parse bars. Server, user name and password are static,
 * so every instance shares them and Dispose clears them for all.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using RTDataFeed.jalvador.platform;
using System.IO;
using System.Net;
using System.Globalization;

namespace RTDataFeed
{
    public class Connection : IDisposable
    {
        /// <summary>
        /// Set to null by Dispose; Authenticate and GetHistory test for that null.
        /// </summary>
        protected ddfplus.Client m_ddfClient = null;

        #region " Delegates "

        public delegate void OnConnectionStatus(string Description);
        public delegate void OnError(long ErrorCode);
        public delegate void OnNewBookQuote(BookQuote Quote);
        public delegate void OnNewMessage(string Message);
        public delegate void OnNewQuote(RTDataFeed.Quote Quote);
        public delegate void OnSymbolsChanged();
        public delegate void OnTimestamp(DateTime Stamp);

        #endregion

        #region " Events "

        /// <summary>
        /// Each event stores its delegate in a private field, which lets the handlers test for
        /// subscribers and pass the delegate itself to BeginInvoke.
        /// </summary>
        private OnConnectionStatus mOnConnectionStatus;
        public event OnConnectionStatus ConnectionStatus
        {
            add { mOnConnectionStatus += value; }
            remove { mOnConnectionStatus -= value; }
        }

        private OnTimestamp mOnTimestamp;
        public event OnTimestamp NewTimestamp
        {
            add { mOnTimestamp += value; }
            remove { mOnTimestamp -= value; }
        }

        private OnNewQuote mOnNewQuote;
        public event OnNewQuote NewQuote
        {
            add { mOnNewQuote += value; }
            remove { mOnNewQuote -= value; }
        }

        private OnNewMessage mOnNewMessage;
        public event OnNewMessage NewMessage
        {
            add { mOnNewMessage += value; }
            remove { mOnNewMessage -= value; }
        }

        private OnSymbolsChanged mOnSymbolsChanged;
        public event OnSymbolsChanged SymbolsChanged
        {
            add { mOnSymbolsChanged += value; }
            remove { mOnSymbolsChanged -= value; }
        }

        private OnError mOnError;
        public event OnError APIError
        {
            add { mOnError += value; }
            remove { mOnError -= value; }
        }

        private OnNewBookQuote mOnNewBookQuote;
        public event OnNewBookQuote NewBookQuote
        {
            add { mOnNewBookQuote += value; }
            remove { mOnNewBookQuote -= value; }
        }


        #endregion

        /// <summary>
        /// When set, every event is queued with Control.BeginInvoke to run asynchronously on the
        /// control's thread, so the control needs a created handle. When null, subscribers run
        /// synchronously on whichever thread the client raises its event on.
        /// </summary>
        private ContainerControl _eventForm;
        public ContainerControl EventForm
        {
            get { return _eventForm; }
            set { _eventForm = value; }
        }

        /// <summary>
        /// Reads the static server setting, which Initialize fills and Dispose empties.
        /// </summary>
        public string ServerAddress
        {
            get { return ddfplus.Connection.Server; }
        }

        /// <summary>
        /// Passes straight through to the client, so it must not be used after Dispose has nulled
        /// the client.
        /// </summary>
        public string Symbols
        {
            get { return m_ddfClient.Symbols; }
            set { m_ddfClient.Symbols = value; }
        }

        /// <summary>
        /// On by default from the constructor; read by the quote handler for each incoming quote.
        /// </summary>
        private bool m_FilterTicks;
        public bool FilterTicks
        {
            get { return m_FilterTicks; }
            set { m_FilterTicks = value; }
        }

        public Connection()
        {
            m_ddfClient = new ddfplus.Client();
            m_ddfClient.Error += new ddfplus.Client.ErrorEventHandler(m_ddfClient_Error);
            m_ddfClient.NewTimestamp += new ddfplus.Client.NewTimestampEventHandler(m_ddfClient_NewTimestamp);
            m_ddfClient.NewQuote += new ddfplus.Client.NewQuoteEventHandler(m_ddfClient_NewQuote);
            m_ddfClient.NewMessage += new ddfplus.Client.NewMessageEventHandler(m_ddfClient_NewMessage);
            m_ddfClient.SymbolsChanged += new EventHandler(m_ddfClient_SymbolsChanged);
            m_ddfClient.NewBookQuote += new ddfplus.Client.NewBookQuoteEventHandler(m_ddfClient_NewBookQuote);

            // A static setting, so it applies to every Connection instance.
            ddfplus.Connection.Mode = ddfplus.ConnectionMode.AsyncTcp;
            m_FilterTicks = true;

        }

        private bool m_Disposed = false;
        /// <summary>
        /// Sets the flag first, so any client event that arrives afterwards returns at once instead
        /// of reaching subscribers.
        /// </summary>
        public void Dispose()
        {
            m_Disposed = true;
            ddfplus.Connection.Server = "";
            ddfplus.Connection.Username = "";
            ddfplus.Connection.Password = "";
            m_ddfClient.Symbols = "";
            m_ddfClient = null;
        }

        /// <summary>
        /// Every handler below follows this pattern: return if disposed, do nothing without
        /// subscribers, otherwise post through EventForm or call directly.
        /// </summary>
        private void m_ddfClient_SymbolsChanged(object sender, EventArgs e)
        {
            if (m_Disposed) { return; }
            if (mOnSymbolsChanged != null)
            {
                if (this.EventForm != null) { this.EventForm.BeginInvoke(mOnSymbolsChanged);}
                else { mOnSymbolsChanged(); }
            }
        }

        private void m_ddfClient_NewMessage(object sender, ddfplus.Client.NewMessageEventArgs e)
        {
            if (m_Disposed) { return; }
            if (mOnNewMessage != null)
            {
                // The message bytes are decoded as UTF-16 (Encoding.Unicode) separately in each
                // branch.
                if (this.EventForm != null) { this.EventForm.BeginInvoke(mOnNewMessage, System.Text.Encoding.Unicode.GetString(e.Message)); }
                else { mOnNewMessage(System.Text.Encoding.Unicode.GetString(e.Message)); }
            }
        }

        private void m_ddfClient_NewBookQuote(object sender, ddfplus.Client.NewBookQuoteEventArgs e)
        {
            if (m_Disposed) { return; }
            // Only the book arrays, Source, Symbol, Timestamp and Unitcode are copied into the new
            // object.
            RTDataFeed.BookQuote bQuote = new BookQuote();
            bQuote.AskPrices = e.BookQuote.AskPrices;
            bQuote.AskSizes = e.BookQuote.AskSizes;
            bQuote.BidPrices = e.BookQuote.BidPrices;
            bQuote.BidSizes = e.BookQuote.BidSizes;
            bQuote.Source = e.BookQuote.Source.ToString();
            bQuote.Symbol = e.BookQuote.Symbol;
            bQuote.Timestamp = e.BookQuote.Timestamp;
            bQuote.Unitcode = e.BookQuote.Unitcode.ToString();
            if (mOnNewBookQuote != null)
            {
                if (this.EventForm != null) { this.EventForm.BeginInvoke(mOnNewBookQuote, bQuote); }
                else { mOnNewBookQuote(bQuote); }
            }

        }

        private void m_ddfClient_NewQuote(object sender, ddfplus.Client.NewQuoteEventArgs e)
        {
            if (m_Disposed) { return; }
            RTDataFeed.Quote rQuote = new Quote();
            rQuote.Ask = e.Quote.Ask;
            rQuote.AskSize = e.Quote.AskSize;
            rQuote.Bid = e.Quote.Bid;
            rQuote.BidSize = e.Quote.BidSize;
            rQuote.Change = e.Quote.Change;
            rQuote.Element = e.Quote.Element.ToString();
            rQuote.Exchange = e.Quote.Exchange.ToString();
            rQuote.Modifier = e.Quote.Modifier.ToString();
            // A permission value that no case lists leaves Permission at PermissionType's default.
            switch (e.Quote.Permission)
            {
                case ddfplus.Permission.Realtime: rQuote.Permission = PermissionType.RealTime; break;
                case ddfplus.Permission.RealtimeSnapshot: rQuote.Permission = PermissionType.RealTimeSnapshot; break;
                case ddfplus.Permission.Delayed: rQuote.Permission = PermissionType.Delayed; break;
                case ddfplus.Permission.Unknown: rQuote.Permission = PermissionType.Unknown; break;
            }
            rQuote.Record = e.Quote.Record.ToString();

            RTDataFeed.Session rSession = new Session();
            // Only the client's current session is copied; other sessions on the quote are
            // ignored.
            ddfplus.Session ddSess = e.Quote.Sessions[ddfplus.Sessions.Current];
            rSession.Close1 = ddSess.Close1;
            rSession.Close2 = ddSess.Close2;
            rSession.Day = ddSess.Day.ToString();
            if (m_FilterTicks==true)
            {
                // Returns before any event is raised when the last price repeats. For example,
                // symbol X with last 10.5, then 10.5, then 10.75: the first and third quotes are
                // raised and the second is dropped.
                if (Cached(e.Quote.Symbol, ddSess.Last)==true) { return; }
            }
            rSession.High = ddSess.High;
            rSession.Last = ddSess.Last;
            rSession.LastSize = ddSess.LastSize;
            rSession.Low = ddSess.Low;
            rSession.Open1 = ddSess.Open1;
            rSession.Open2 = ddSess.Open2;
            rSession.OpenInterest = ddSess.OpenInterest;
            // The session code is the text of the client session object itself.
            rSession.SessionCode = ddSess.ToString();
            rSession.TickTrend = ddSess.TickTrend;
            rSession.Timestamp = ddSess.Timestamp;
            rSession.Volume = ddSess.Volume;
            rQuote.Session = rSession;

            rQuote.Source = e.Quote.Source.ToString();
            rQuote.SubRecord = e.Quote.Subrecord.ToString();
            rQuote.Symbol = e.Quote.Symbol;
            rQuote.Timestamp = e.Quote.Timestamp;
            rQuote.Unitcode = e.Quote.Unitcode.ToString();

            if (mOnNewQuote != null) 
            {
                if (this.EventForm != null) { this.EventForm.BeginInvoke(mOnNewQuote, rQuote); }
                else { mOnNewQuote(rQuote); }
            }
        }

        private void m_ddfClient_NewTimestamp(object sender, ddfplus.Client.NewTimestampEventArgs e)
        {
            if (m_Disposed) { return; }
            if (mOnTimestamp != null) 
            {
                if (this.EventForm != null) { this.EventForm.BeginInvoke(mOnTimestamp, e.Timestamp); }
                else { mOnTimestamp(e.Timestamp); }
            }
        }

        private void m_ddfClient_Error(object sender, ddfplus.Client.ErrorEventArgs e)
        {
            if (m_Disposed) { return; }
            if (mOnError != null)
            {
                if (this.EventForm != null) { this.EventForm.BeginInvoke(mOnError, (int)e.Error); }
                else { mOnError((int)e.Error); }
            }
        }

        #region " API Authentication/historical "
        /// <summary>
        /// Authenticates user with the Developer API and selects the data server.
        /// </summary>
        public bool Initialize(string DeveloperID, string UserID, string Password)
        {
            if (Authenticate(DeveloperID, UserID, Password)==false)
            {
                throw new Exception("Developer API authentication failed");
            }
            if (string.IsNullOrEmpty(DeveloperID)==true) { throw new ArgumentNullException("DeveloperID"); }
            ddfplus.Connection.Username = UserID;
            ddfplus.Connection.Password = Password;
            // Emptying the cache makes the first quote for each symbol after a login pass the tick
            // filter.
            cache.Clear();

            string TestServer = Properties.Settings.Default.DataServerLookupUrl + "?username=" + UserID;
            ddfplus.Connection.Server = OpenURL(TestServer);
            // A reply shorter than five characters, including the empty string OpenURL returns on
            // a WebException, falls back to the configured default server.
            if (ddfplus.Connection.Server.Length < 5) { ddfplus.Connection.Server = Properties.Settings.Default.DefaultQuoteServer; }
            else
            {
                // Otherwise keeps the text after the first 17 characters, cut at the first CRLF if
                // there is one.
                ddfplus.Connection.Server = ddfplus.Connection.Server.Substring(17);
                int idx = ddfplus.Connection.Server.IndexOf("\r\n");
                if (idx>-1){ddfplus.Connection.Server=ddfplus.Connection.Server.Substring(0, idx);}
            }
            // Raised directly on the calling thread, not through EventForm.
            if (mOnConnectionStatus != null) { mOnConnectionStatus("Server address " + ddfplus.Connection.Server); }

            return true;
        }

        /// <summary>
        /// Throws on a disposed client, empty stored credentials, a BarSize outside 1 to 500 or a
        /// BarCount below 1, then downloads CSV text and turns each line into a BarData.
        /// </summary>
        public List<BarData> GetHistory(string Symbol, PeriodicityType Periodicity, int BarSize, int BarCount)
        {
            List<BarData> Results = new List<BarData>();
            if (m_ddfClient == null) { throw new Exception("Not logged in"); }
            if (ddfplus.Connection.Username == "" || ddfplus.Connection.Password == "") { throw new Exception("Missing login"); }
            if (BarSize > 500 || BarSize < 1) { throw new Exception("Invalid bar size"); }
            if (BarCount < 1) { throw new Exception("Invalid bar count"); }
            // Stays "minute" if Periodicity matches none of the cases.
            string rPeriodicity = "minute";
            switch (Periodicity)
            {
                case PeriodicityType.Tick: rPeriodicity = "tick"; break;
                case PeriodicityType.Minute: rPeriodicity = "minute"; break;
                case PeriodicityType.Daily: rPeriodicity = "daily"; break;
                case PeriodicityType.Weekly: rPeriodicity = "weekly"; break;
                case PeriodicityType.Monthly: rPeriodicity = "monthly"; break;
            }

            string URL = Properties.Settings.Default.HistoryUrl;
            // The comparison ignores case, so "Demo" also switches to the demo history address.
            if (ddfplus.Connection.Username.ToLower() == "demo") { URL = Properties.Settings.Default.DemoHistoryUrl; }

            string QueryString = "?username=" + ddfplus.Connection.Username + "&password=" + ddfplus.Connection.Password + "&symbol=" + Symbol + "&data=" + rPeriodicity + "&databar=" + BarSize + "&datacount=" + BarCount;

            List<String> TmpList = new List<string>();
            // Splits on CR or LF characters separately; removing empty entries keeps a CRLF pair
            // from producing a blank line.
            TmpList.AddRange(OpenURL(URL + QueryString).Split("\r\n".ToCharArray(),StringSplitOptions.RemoveEmptyEntries));
            int lcv;
            for (lcv = 0; lcv < TmpList.Count; lcv++)
            {
                try
                {
                    BarData rBar = new BarData();
                    string[] tokens = TmpList[lcv].Split(",".ToCharArray());
                    // Seven or more fields are needed. For example, "S,d,10.5,11,10,10.75,1200"
                    // gives Open 10.5, High 11, Low 10, Close 10.75 and Volume 1200.
                    if (tokens.Length > 6)
                    {
                        rBar.Symbol = tokens[0];
                        // Hyphens become spaces before invariant-culture parsing. A parse failure
                        // here or below leaves GetHistory as an exception, which ends the whole
                        // call.
                        rBar.TradeDateTime = DateTime.Parse(tokens[1].Replace("-", " "), CultureInfo.InvariantCulture);
                        rBar.Open = double.Parse(tokens[2], CultureInfo.InvariantCulture);
                        rBar.High = double.Parse(tokens[3], CultureInfo.InvariantCulture);
                        rBar.Low = double.Parse(tokens[4], CultureInfo.InvariantCulture);
                        rBar.Close = double.Parse(tokens[5], CultureInfo.InvariantCulture);
                        rBar.Volume = long.Parse(tokens[6]);
                    }
                    // An eighth field, when present, is read as open interest.
                    if (tokens.Length > 7)
                    {
                        rBar.OpenInterest = long.Parse(tokens[7]);
                    }
                    Results.Add(rBar);
                }
                catch (Exception) { throw; }
            }
            return Results;
        }

        /// <summary>
        /// Returns false when the client is gone or any of the three strings is empty. Otherwise it
        /// asks the web service, passing this machine's ID.
        /// </summary>
        private bool Authenticate(string DeveloperID, string Username, string Password)
        {
            if (m_ddfClient == null) { return false; }
            if (Username == "") { return false; }
            if (Password == "") { return false; }
            if (DeveloperID == "") { return false; }
            try
            {
                RTDataFeed.jalvador.platform.Service oAuth = new RTDataFeed.jalvador.platform.Service();
                MachineInfo MyMachine = new MachineInfo();
                return oAuth.Authenticate(DeveloperID, Username, Password, MyMachine.GetMachineID());
            }
            catch (Exception) { return true; }
        }

        /// <summary>
        /// Returns the whole response body, or an empty string on a WebException. Other exceptions
        /// reach the caller.
        /// </summary>
        private static string OpenURL(string URL)
        {
            string Results = "";
            try
            {
                WebClient client = new WebClient();
                Stream strm = client.OpenRead(URL);
                StreamReader srdr = new StreamReader(strm);
                Results = srdr.ReadToEnd();
                srdr.Close();
            }
            catch (WebException) { return Results; }
            return Results;
        }

        /// <summary>
        /// One cached entry per symbol, holding the last price seen for it.
        /// </summary>
        internal class SymbolCache
        {
            internal string Symbol;
            internal double Price;

            public SymbolCache(string symbol, double price)
            {
                Symbol = symbol;
                Price = price;
            }
        }

        /// <summary>
        /// Searched linearly and grows by one entry for each new symbol; only Initialize clears it.
        /// </summary>
        private readonly List<SymbolCache> cache = new List<SymbolCache>();

        /// <summary>
        /// Returns true when Price equals the stored price for Symbol, storing Price in either
        /// case. An unseen symbol is added and returns false.
        /// </summary>
        private bool Cached(string Symbol, double Price)
        {
            int lcv;
            for (lcv = 0; lcv < cache.Count; lcv++)
            {
                if (cache[lcv].Symbol == Symbol)
                {
                    // Exact double equality, so any change in the price, however small, lets the
                    // quote through.
                    bool Result = (cache[lcv].Price == Price);
                    cache[lcv].Price = Price;
                    return Result;
                }
            }
            cache.Add(new SymbolCache(Symbol, Price));
            return false;
        }

        #endregion

    }
}
