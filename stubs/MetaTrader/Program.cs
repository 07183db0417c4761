// Stand-in for the MetaTrader 4 terminal with the bridge expert that hosts 009's Server: it opens
// the Remoting endpoint (port 55555 unless given) and answers MetaTraderApi.MetaTrader's requests
// from a small simulated account (Account.cs, at the prices in Quotes.cs). Usage: MetaTrader.exe [port]
using System;
using MetaTraderApi.Internal;

namespace MetaTraderStub
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            var port = args.Length > 0 ? int.Parse(args[0]) : 0;
            var account = new Account(Quotes.Load());
            Logger.Level = MsgType.Info;
            var server = Server.getInstance(Server.initInstance(port));
            Console.WriteLine("MetaTrader stand-in: serving ServerMethods on port " + (port == 0 ? 55555 : port));

            // The terminal's loop: wait for a request, read its parameters, answer it.
            while (true)
            {
                if (!server.waitRequest())
                    continue;
                var type = (RequestType)server.requestType();
                try
                {
                    serve(server, type, account);
                }
                catch (Exception e)
                {
                    Console.WriteLine(type + " failed: " + e.Message);
                    server.setVoidResponse();
                }
            }
        }

        private static void serve(Server server, RequestType type, Account account)
        {
            switch (type)
            {
                case RequestType.IsConnected:
                    // IsConnected is always true here, whereas the terminal reports whether it is
                    // connected to its trade server.
                    server.setResponse(true);
                    break;
                case RequestType.MarketInfo:
                    server.setResponse(account.MarketInfo(server.stringParam(0), server.intParam(1)));
                    break;
                case RequestType.NormalizeDouble:
                    server.setResponse(Math.Round(server.doubleParam(0), server.intParam(1), MidpointRounding.AwayFromZero));
                    break;
                case RequestType.GetLastError:
                    server.setResponse(account.GetLastError());
                    break;
                case RequestType.GetLastErrorDescription:
                    server.setResponse(Account.ErrorDescription(account.GetLastError()));
                    break;
                case RequestType.OrderSend:
                case RequestType.OrderSend1:
                case RequestType.OrderSend2:
                case RequestType.OrderSend3:
                case RequestType.OrderSend4:
                    // OrderSend carries 11 parameters and each further form one less.
                    var count = 11 - (type - RequestType.OrderSend);
                    server.setResponse(account.OrderSend(server.stringParam(0), server.intParam(1), server.doubleParam(2),
                        server.doubleParam(3), server.intParam(4), server.doubleParam(5), server.doubleParam(6),
                        count > 7 ? server.stringParam(7) : "", count > 8 ? server.intParam(8) : 0,
                        count > 9 ? server.intParam(9) : 0));
                    break;
                case RequestType.OrderSelect:
                case RequestType.OrderSelect1:
                    server.setResponse(account.OrderSelect(server.intParam(0), server.intParam(1),
                        type == RequestType.OrderSelect ? server.intParam(2) : 0));
                    break;
                case RequestType.OrderModify:
                case RequestType.OrderModify1:
                    server.setResponse(account.OrderModify(server.intParam(0), server.doubleParam(1), server.doubleParam(2),
                        server.doubleParam(3), server.intParam(4)));
                    break;
                case RequestType.OrderOpenPrice:
                    server.setResponse(account.Selected(o => o.OpenPrice));
                    break;
                case RequestType.OrderExpiration:
                    server.setDatetimeResponse((int)account.Selected(o => o.Expiration));
                    break;
                case RequestType.OrderProfit:
                    server.setResponse(account.Selected(account.Profit));
                    break;
                case RequestType.OrderStopLoss:
                    server.setResponse(account.Selected(o => o.StopLoss));
                    break;
                case RequestType.OrderTakeProfit:
                    server.setResponse(account.Selected(o => o.TakeProfit));
                    break;
                case RequestType.OrderCommission:
                    server.setResponse(account.Selected(o => o.Commission));
                    break;
                case RequestType.AccountFreeMargin:
                    server.setResponse(account.FreeMargin());
                    break;
                case RequestType.AccountFreeMarginCheck:
                    server.setResponse(account.FreeMarginCheck(server.stringParam(0), server.intParam(1), server.doubleParam(2)));
                    break;
                // Any other request type gets an empty answer here instead of being carried out as
                // the terminal would.
                default:
                    Console.WriteLine(type + " is not served by this stand-in");
                    server.setVoidResponse();
                    break;
            }
        }
    }
}
