/*
 * Publishes bid and ask prices per symbol to DDE clients through NDde, with one server per id,
 * keyed by the service name "MT4DDE" plus that id. Callers get a server with get, register a
 * symbol with init, push new prices with advise and remove the symbol with deinit. Prices are
 * cached in three dictionaries. advise updates them and signals the BID, ASK and QUOTE topics, and
 * OnAdvise then reads the cache and returns ASCII text ending in a zero byte. Clients can connect
 * only to those three topics and can start advise loops only on registered symbols in format 1.
 */
using System;
using System.Collections.Generic;
using NDde.Server;
using System.Text;

namespace MetaTraderApi.DDEServer
{
    public class MtDdeServer : DdeServer
    {
        /// <summary>
        /// Price caches keyed by symbol; deinit never removes entries here, so requests for a
        /// deinitialized symbol still return its last prices.
        /// </summary>
        private readonly Dictionary<string, double> SymbolBid = new Dictionary<string, double>();
        private readonly Dictionary<string, double> SymbolAsk = new Dictionary<string, double>();
        private readonly Dictionary<string, string> SymbolQuote = new Dictionary<string, string>();
        /// <summary>
        /// Registered symbols; OnStartAdvise only accepts these, and init rejects a symbol already
        /// in the list.
        /// </summary>
        private readonly List<string> Symbols = new List<string>();
        /// <summary>
        /// Shared across all instances, keyed by the full service name and only touched inside the
        /// Lock below.
        /// </summary>
        private static readonly Dictionary<string, MtDdeServer> Servers = new Dictionary<string, MtDdeServer>();
        private const string DDE_PREFIX = "MT4DDE";
        private const string BID = "BID";
        private const string ASK = "ASK";
        private const string QUOTE = "QUOTE";
	private static object Lock = new object();

        /// <summary>
        /// For id "1" the service is "MT4DDE1"; the first call creates and registers that server,
        /// and every later call with the same id returns the same instance. Holding the lock across
        /// the check and the add stops two threads from creating and registering two servers for
        /// one service name.
        /// </summary>
        public static MtDdeServer get(string id)
        {
            var service = DDE_PREFIX + id;
            lock (Lock)
            {
                if (!Servers.ContainsKey(service))
                {
                    System.Console.WriteLine("Creating new DDE server '" + service + "'.");
                    var ddeServer = new MtDdeServer(service);
                    ddeServer.Register();
                    Servers.Add(service, ddeServer);
                }
                return Servers[service];
            }
        }

        private MtDdeServer(string service)
            : base(service)
        {
        }

        /// <summary>
        /// Throws if the symbol is already registered, then seeds the caches and notifies clients
        /// through advise.
        /// </summary>
        public void init(string symbol, double bid, double ask)
        {
            System.Console.WriteLine("Initializing '" + symbol + "'.");
            if (Symbols.Contains(symbol))
            {
                throw new Exception("DDE server for '" + symbol + "' already running.");
            }
            Symbols.Add(symbol);
            advise(symbol, bid, ask);
        }

        public void deinit(string symbol)
        {
            System.Console.WriteLine("Deinitializing '" + symbol + "'.");
            // Removing a symbol that is not in the list has no effect.
            Symbols.Remove(symbol);
        }

        /// <summary>
        /// Also works for symbols never passed to init: it caches their prices, but clients cannot
        /// start advise loops on them. For bid 1.1 and ask 1.2, QUOTE becomes "1.1 1.2", formatted
        /// with the current culture.
        /// </summary>
        public void advise(string symbol, double bid, double ask)
        {
            if (SymbolBid.ContainsKey(symbol))
            {
                SymbolBid[symbol] = bid;
            }
            else
            {
                SymbolBid.Add(symbol, bid);
            }

            if (SymbolAsk.ContainsKey(symbol))
            {
                SymbolAsk[symbol] = ask;
            }
            else
            {
                SymbolAsk.Add(symbol, ask);
            }

            if (SymbolQuote.ContainsKey(symbol))
            {
                SymbolQuote[symbol] = bid + " " + ask;
            }
            else
            {
                SymbolQuote.Add(symbol, bid + " " + ask);
            }

            // The caches are written before these notifications, so OnAdvise reads the new values.
            Advise(BID, symbol);
            Advise(ASK, symbol);
            Advise(QUOTE, symbol);
        }

        #region Server Overrides

        protected override bool OnBeforeConnect(string topic)
        {
            try
            {
                // The topic check ignores case, so "bid" is accepted.
                if (topic.ToUpper() != BID && topic.ToUpper() != ASK && topic.ToUpper() != QUOTE)
                {
                    throw new Exception("Unknown topic '" + topic + "'.");
                }
                return true;
            }
            catch(Exception e)
            {
                System.Console.WriteLine(e.Message);
                return false;
            }
        }

        protected override void OnAfterConnect(DdeConversation conversation)
        {
            System.Console.WriteLine("Connected:".PadRight(16)
                        + " Service='" + conversation.Service
                        + "' Topic='" + conversation.Topic
                        + "' Handle=" + conversation.Handle);
        }

        protected override void OnDisconnect(DdeConversation conversation)
        {
            System.Console.WriteLine("Disconnected:".PadRight(16)
                        + " Service='" + conversation.Service
                        + "' Topic='" + conversation.Topic
                        + "' Handle=" + conversation.Handle);
        }

        protected override bool OnStartAdvise(DdeConversation conversation, 
                        string item, int format)
        {
            // Format 1 is the Windows CF_TEXT clipboard format, the only format served.
            if (format != 1)
            {
                return false;
            }

            // Item names are matched case-sensitively against registered symbols.
            if (Symbols.Contains(item))
            {
                return true;
            }

            return false;
        }

        protected override void OnStopAdvise(DdeConversation conversation, 
                        string item)
        {
        }

        protected override RequestResult OnRequest(DdeConversation conversation, 
                        string item, int format)
        {
            // Direct requests reuse the advise formatter with the conversation's topic, so an
            // uncached item or a non-text format yields NotProcessed.
            var result = OnAdvise(conversation.Topic, item, format);
            if (result == null)
            {
                return RequestResult.NotProcessed;
            }
            return new RequestResult(result);
        }

        protected override byte[] OnAdvise(string topic, string item, int format)
        {
            try
            {
                if (format != 1)
                {
                    return null;
                }

                topic = topic.ToUpper();
                string result;
                if (topic == BID)
                {
                    // The indexer throws KeyNotFoundException for an uncached item, which the
                    // catch below turns into null.
                    result = SymbolBid[item].ToString();
                }
                else if (topic == ASK)
                {
                    result = SymbolAsk[item].ToString();
                }
                else if (topic == QUOTE)
                {
                    result = SymbolQuote[item];
                }
                else
                {
                    throw new Exception("Unknown Topic='" + topic + "'.");
                }

                // The trailing zero byte ends the text as a C-style string for CF_TEXT readers.
                return Encoding.ASCII.GetBytes(result + '\0');

            }
            catch (Exception e)
            {
                Console.WriteLine("DdeServer OnAdvise ERROR: " + e.Message);
                return null;
            }
        }

        /// <summary>
        /// Commands are only logged and always reported as processed.
        /// </summary>
        protected override ExecuteResult OnExecute(DdeConversation conversation, 
                        string command)
        {
            System.Console.WriteLine("OnExecute:".PadRight(16)
                        + " Service='" + conversation.Service
                        + "' Topic='" + conversation.Topic
                        + "' Handle=" + conversation.Handle
                        + " Command='" + command
						+ @"'");
            return ExecuteResult.Processed;
        }

        protected override PokeResult OnPoke(DdeConversation conversation, 
                        string item, byte[] data, int format)
        {
            // Poked data is only logged by length and then dropped, yet reported as processed.
            System.Console.WriteLine("OnPoke:".PadRight(16)
                        + " Service='" + conversation.Service
                        + "' Topic='" + conversation.Topic
                        + "' Handle=" + conversation.Handle
                        + " Item='" + item
                        + "' Data=" + data.Length
						+ " Format=" + format);
			return PokeResult.Processed;
        }

        #endregion
    }
}
