using System;
using System.Text;
using MetaTraderApi.DDEServer;
using NDde.Server;

namespace DdeExample
{
    /// <summary>
    /// The MetaTrader side of 007's DDE quote server: gets the server for id 1, inits EURUSD and
    /// GBPUSD, then advises new prices. A DDE client's conversation on the QUOTE topic has advise
    /// loops on both symbols and prints what it receives.
    /// </summary>
    static class Program
    {
        static void Main()
        {
            MtDdeServer server = MtDdeServer.get("1");
            server.init("EURUSD", 1.0850, 1.0852);
            server.init("GBPUSD", 1.2701, 1.2704);

            DdeConversation quotes = DdeConversation.Connect("MT4DDE1", "QUOTE");
            quotes.Advised += (item, data) =>
                Console.WriteLine("client: QUOTE!{0} = {1}", item, Encoding.ASCII.GetString(data).TrimEnd('\0'));
            quotes.StartAdvise("EURUSD", 1);
            quotes.StartAdvise("GBPUSD", 1);

            server.advise("EURUSD", 1.0853, 1.0855);
            server.advise("GBPUSD", 1.2699, 1.2702);
            server.advise("EURUSD", 1.0857, 1.0859);

            DdeConversation bid = DdeConversation.Connect("MT4DDE1", "BID");
            Console.WriteLine("client: request BID!GBPUSD = {0}", Encoding.ASCII.GetString(bid.Request("GBPUSD", 1)).TrimEnd('\0'));
            bid.Disconnect();
            quotes.Disconnect();
        }
    }
}
