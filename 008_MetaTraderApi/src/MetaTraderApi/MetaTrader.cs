/*
 * Forwards trading and market calls to the terminal through a .NET Remoting proxy. Before each
 * call it turns Op, InfoMode and SelectMode into their integer codes and DateTime values into MQL4
 * seconds. Every public method runs through call, so an unreachable terminal surfaces as one
 * exception naming host and port, while other errors pass through unchanged. The TCP client
 * channel is process-wide and is registered only when no channel named tcp exists yet.
 */
using System;
using System.Net.Sockets;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using MetaTraderApi.Internal;

namespace MetaTraderApi
{
    /// <summary>
    /// Trade operations, with the values MQL4 gives them.
    /// </summary>
    public enum Op
    {
        OP_BUY = 0,
        OP_SELL = 1,
        OP_BUYLIMIT = 2,
        OP_SELLLIMIT = 3,
        OP_BUYSTOP = 4,
        OP_SELLSTOP = 5,
        /// <summary>
        /// The aliases share the values, so OpBuy sends 0 just like OP_BUY.
        /// </summary>
        OpBuy = OP_BUY,
        OpSell = OP_SELL
    }

    /// <summary>
    /// MarketInfo modes, with the values MQL4 gives them.
    /// </summary>
    public enum InfoMode
    {
        MODE_BID = 9,
        MODE_ASK = 10,
        MODE_POINT = 11,
        MODE_DIGITS = 12,
        TickValue = 16,
        /// <summary>
        /// Point and Digits are aliases, so they send 11 and 12.
        /// </summary>
        Point = MODE_POINT,
        Digits = MODE_DIGITS
    }

    public enum SelectMode
    {
        SELECT_BY_TICKET = 1
    }

    /// <summary>
    /// Client of the terminal's ServerMethods object, reached over .NET Remoting (TCP). A null host
    /// means localhost and port 0 means 55555, the port the terminal side opens by default. The
    /// constructor only makes the proxy; a call made while the terminal cannot be reached throws
    /// "Unable connect to 'host:port'".
    /// </summary>
    public class MetaTrader
    {
        private static readonly DateTime Epoch = new DateTime(1970, 1, 1);
        /// <summary>
        /// Static, so instances built on several threads cannot both find no channel and register
        /// twice.
        /// </summary>
        private static readonly object ChannelLock = new object();

        private readonly string Address;
        private readonly ServerMethods Server;

        public MetaTrader(string host, int port)
        {
            // Example: host null and port 0 give "localhost:55555"; host "srv" and port 7000 give
            // "srv:7000".
            Address = (host ?? "localhost") + ":" + (port == 0 ? 55555 : port);
            lock (ChannelLock)
            {
                // Registering a second channel named tcp throws, so this check skips registration
                // once any instance has done it.
                if (ChannelServices.GetChannel("tcp") == null)
                    ChannelServices.RegisterChannel(new TcpClientChannel(), false);
            }
            // GetObject only builds the proxy; nothing is sent until the first call.
            Server = (ServerMethods)Activator.GetObject(typeof(ServerMethods), "tcp://" + Address + "/ServerMethods");
        }

        public bool IsConnected()
        {
            return call(() => Server.IsConnected());
        }

        /// <summary>
        /// The filter wraps only socket and remoting failures; exceptions thrown by the
        /// terminal-side method reach the caller as they are.
        /// </summary>
        private T call<T>(Func<T> method)
        {
            try
            {
                return method();
            }
            catch (Exception e) when (e is SocketException || e is RemotingException)
            {
                throw new Exception("Unable connect to '" + Address + "'", e);
            }
        }

        /// <summary>
        /// MQL4 datetime: seconds since 1970; any earlier date, such as an empty Date, is 0.
        /// </summary>
        private static int toMtTime(DateTime time)
        {
            // Example: 1970-01-01 00:01:40 gives 100, and default(DateTime) gives 0. The
            // subtraction uses ticks only, so the Kind of time is ignored.
            return time <= Epoch ? 0 : (int)(time - Epoch).TotalSeconds;
        }

        public double MarketInfo(string symbol, InfoMode mode)
        {
            return call(() => Server.MarketInfo(symbol, (int)mode));
        }

        public int OrderSend(string symbol, Op cmd, double volume, double price, int slippage, double stoploss,
                             double takeprofit, string comment)
        {
            return call(() => Server.OrderSend(symbol, (int)cmd, volume, price, slippage, stoploss, takeprofit, comment));
        }

        public int OrderSend(string symbol, Op cmd, double volume, double price, int slippage, double stoploss,
                             double takeprofit, string comment, int magic, DateTime expiration)
        {
            return call(() => Server.OrderSend(symbol, (int)cmd, volume, price, slippage, stoploss, takeprofit, comment,
                                               magic, toMtTime(expiration)));
        }

        public double NormalizeDouble(double value, int digits)
        {
            return call(() => Server.NormalizeDouble(value, digits));
        }

        public string GetLastErrorDescription()
        {
            return call(() => Server.GetLastErrorDescription());
        }

        public bool OrderSelect(int index, SelectMode select)
        {
            // With SELECT_BY_TICKET, index is the order's ticket number.
            return call(() => Server.OrderSelect(index, (int)select));
        }

        public bool OrderModify(int ticket, double price, double stoploss, double takeprofit, DateTime expiration)
        {
            return call(() => Server.OrderModify(ticket, price, stoploss, takeprofit, toMtTime(expiration)));
        }

        public double OrderOpenPrice()
        {
            return call(() => Server.OrderOpenPrice());
        }

        public DateTime OrderExpiration()
        {
            // The terminal returns a DateTime here, so no conversion from MQL4 seconds is done on
            // the way back.
            return call(() => Server.OrderExpiration());
        }

        public double OrderProfit()
        {
            return call(() => Server.OrderProfit());
        }

        public double OrderStopLoss()
        {
            return call(() => Server.OrderStopLoss());
        }

        public double OrderTakeProfit()
        {
            return call(() => Server.OrderTakeProfit());
        }

        public double OrderCommission()
        {
            return call(() => Server.OrderCommission());
        }

        public double AccountFreeMargin()
        {
            return call(() => Server.AccountFreeMargin());
        }

        public double FreeMarginCheck(string symbol, Op cmd, double volume)
        {
            // Forwards to AccountFreeMarginCheck; only the method name differs.
            return call(() => Server.AccountFreeMarginCheck(symbol, (int)cmd, volume));
        }
    }
}
