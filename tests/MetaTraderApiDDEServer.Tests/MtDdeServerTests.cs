/*
 * Exercises the DDE server through DdeConversation. MtDdeServer.get returns a named instance that
 * serves a DDE service whose name ends in that instance name. Each symbol must be set up with init
 * and a bid and ask before the BID, ASK or quote topics can request or advise it. Replies use
 * CF_TEXT, ASCII text ending in a null character. Each test uses its own instance name.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Threading;
using MetaTraderApi.DDEServer;
using NDde.Server;
using Xunit;

namespace MetaTraderApiDDEServer.Tests
{
    public class MtDdeServerTests
    {
        /// <summary>
        /// The standard clipboard format number for plain text. The tests expect other formats,
        /// such as 13, to be refused.
        /// </summary>
        const int CF_TEXT = 1;

        public MtDdeServerTests()
        {
            // Makes the expected strings use a dot as the decimal separator whatever the machine's
            // culture.
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
        }

        /// <summary>
        /// Decodes a reply as ASCII and keeps its trailing null. A null reply stays null.
        /// </summary>
        static string Text(byte[] data) => data == null ? null : Encoding.ASCII.GetString(data);

        [Fact]
        public void Quote_request_after_advise_returns_bid_and_ask_and_the_advise_loop_receives_it()
        {
            MtDdeServer server = MtDdeServer.get("Quote");
            server.init("EURUSD", 1.0850, 1.0852);
            var quote = DdeConversation.Connect("MT4DDEQuote", "quote");
            var received = new List<string>();
            // Each advise update is recorded as item=text.
            quote.Advised += (item, data) => received.Add(item + "=" + Text(data));
            Assert.True(quote.StartAdvise("EURUSD", CF_TEXT));

            // The test checks received right after this call without waiting, so the update must
            // be delivered before advise returns.
            server.advise("EURUSD", 1.0853, 1.0855);

            Assert.Equal(new[] { "EURUSD=1.0853 1.0855\0" }, received);
            // The quote topic answers "bid ask", while the ASK topic answers only the ask.
            Assert.Equal("1.0853 1.0855\0", Text(quote.Request("EURUSD", CF_TEXT)));
            Assert.Equal("1.0855\0", Text(DdeConversation.Connect("MT4DDEQuote", "ASK").Request("EURUSD", CF_TEXT)));
            // get returns the same instance each time it is given the same name.
            Assert.Same(server, MtDdeServer.get("Quote"));
        }

        [Fact]
        public void Unknown_topics_symbols_and_formats_are_refused()
        {
            MtDdeServer server = MtDdeServer.get("Refuse");
            server.init("EURUSD", 1.0850, 1.0852);

            // LAST is not a served topic, so Connect returns null.
            Assert.Null(DdeConversation.Connect("MT4DDERefuse", "LAST"));

            var bid = DdeConversation.Connect("MT4DDERefuse", "BID");
            // Format 13 is not CF_TEXT, and GBPUSD was never set up with init.
            Assert.False(bid.StartAdvise("EURUSD", 13));
            Assert.False(bid.StartAdvise("GBPUSD", CF_TEXT));
            Assert.Null(bid.Request("GBPUSD", CF_TEXT));
            // After deinit, EURUSD is refused just like a symbol that was never set up.
            server.deinit("EURUSD");
            Assert.False(bid.StartAdvise("EURUSD", CF_TEXT));
        }

        [Fact]
        public void Init_twice_for_one_symbol_fails_until_it_is_deinitialized()
        {
            MtDdeServer server = MtDdeServer.get("Init");
            server.init("EURUSD", 1.0850, 1.0852);

            // Calling init again for a symbol that is already set up throws, with this exact
            // message.
            var e = Assert.Throws<Exception>(() => server.init("EURUSD", 1.0860, 1.0862));
            Assert.Equal("DDE server for 'EURUSD' already running.", e.Message);

            server.deinit("EURUSD");
            server.init("EURUSD", 1.0870, 1.0872);
            // The new bid 1.0870 is printed as 1.087, without the trailing zero.
            Assert.Equal("1.087\0", Text(DdeConversation.Connect("MT4DDEInit", "BID").Request("EURUSD", CF_TEXT)));
        }
    }
}
