// Part of the MetaTrader 4 terminal stand-in: a simulated USD account of one broker, with MQL4's
// trade rules and error codes for the calls MetaTraderApi.MetaTrader makes.
using System;
using System.Collections.Generic;
using System.Linq;

namespace MetaTraderStub
{
    internal class Order
    {
        public int Ticket;
        public string Symbol;
        public int Type;
        public double Lots;
        public double OpenPrice;
        public double StopLoss;
        public double TakeProfit;
        public int Expiration;
        public double Commission;
        public string Comment;
        public int Magic;
    }

    internal class Account
    {
        /// <summary>
        /// Balance, leverage, contract size and commission are fixed here, whereas an MT4 account
        /// takes them from its broker; the balance is a constant, so it never moves.
        /// </summary>
        private const double Balance = 10000;
        private const int Leverage = 100;
        private const double ContractSize = 100000;
        private const double CommissionPerLot = 7;

        private const int OP_BUY = 0, OP_SELL = 1, OP_BUYLIMIT = 2, OP_SELLLIMIT = 3, OP_BUYSTOP = 4, OP_SELLSTOP = 5;
        private const int ERR_NO_RESULT = 1, ERR_INVALID_TRADE_PARAMETERS = 3, ERR_INVALID_PRICE = 129, ERR_INVALID_STOPS = 130,
            ERR_INVALID_TRADE_VOLUME = 131, ERR_NOT_ENOUGH_MONEY = 134, ERR_REQUOTE = 138,
            ERR_INVALID_FUNCTION_PARAMVALUE = 4051, ERR_NO_ORDER_SELECTED = 4105, ERR_UNKNOWN_SYMBOL = 4106,
            ERR_INVALID_TICKET = 4108;

        private readonly Dictionary<string, Quotes.Quote> Prices;
        private readonly List<Order> Orders = new List<Order>();
        private Order SelectedOrder;
        private int LastError;
        private int NextTicket = 1;

        public Account(Dictionary<string, Quotes.Quote> prices)
        {
            Prices = prices;
        }

        /// <summary>
        /// Codes not listed here give "unknown error", whereas the MQL4 stdlib ErrorDescription
        /// names many more codes.
        /// </summary>
        public static string ErrorDescription(int error)
        {
            switch (error)
            {
                case 0: return "no error";
                case ERR_NO_RESULT: return "no result";
                case ERR_INVALID_TRADE_PARAMETERS: return "invalid trade parameters";
                case ERR_INVALID_PRICE: return "invalid price";
                case ERR_INVALID_STOPS: return "invalid stops";
                case ERR_INVALID_TRADE_VOLUME: return "invalid trade volume";
                case ERR_NOT_ENOUGH_MONEY: return "not enough money";
                case ERR_REQUOTE: return "requote";
                case ERR_INVALID_FUNCTION_PARAMVALUE: return "invalid function parameter value";
                case ERR_NO_ORDER_SELECTED: return "no order selected";
                case ERR_UNKNOWN_SYMBOL: return "unknown symbol";
                case ERR_INVALID_TICKET: return "invalid ticket";
                default: return "unknown error";
            }
        }

        /// <summary>
        /// The last error, which reading clears, as in MQL4.
        /// </summary>
        public int GetLastError()
        {
            var error = LastError;
            LastError = 0;
            return error;
        }

        private T fail<T>(int error, T result)
        {
            LastError = error;
            return result;
        }

        private static int digits(string symbol)
        {
            // Digits are fixed at 3 for JPY pairs and 5 for all others, whereas MT4 gives each
            // symbol the digits its broker quotes.
            return symbol.EndsWith("JPY") ? 3 : 5;
        }

        private static double point(string symbol)
        {
            return Math.Pow(10, -digits(symbol));
        }

        /// <summary>
        /// What one unit of currency is worth in USD, through its pair against USD.
        /// </summary>
        private double usd(string currency)
        {
            if (currency == "USD")
                return 1;
            if (Prices.TryGetValue(currency + "USD", out var direct))
                return direct.Bid;
            if (Prices.TryGetValue("USD" + currency, out var inverse))
                return 1 / inverse.Bid;
            return 0;
        }

        public double MarketInfo(string symbol, int mode)
        {
            if (!Prices.TryGetValue(symbol, out var quote))
                return fail(ERR_UNKNOWN_SYMBOL, 0.0);
            // Only modes 9 to 12 and 16 (bid, ask, point, digits, tick value) are answered; other
            // modes that MT4 serves, such as spread or stop level, fail here with error 4051 and
            // return 0.
            switch (mode)
            {
                case 9: return quote.Bid;
                case 10: return quote.Ask;
                case 11: return point(symbol);
                case 12: return digits(symbol);
                case 16: return ContractSize * point(symbol) * usd(symbol.Substring(3));
                default: return fail(ERR_INVALID_FUNCTION_PARAMVALUE, 0.0);
            }
        }

        private static bool isBuy(int type)
        {
            return type % 2 == 0;
        }

        private double margin(string symbol, double lots)
        {
            return lots * ContractSize * usd(symbol.Substring(0, 3)) / Leverage;
        }

        public double Profit(Order order)
        {
            if (order.Type > OP_SELL)
                return 0;
            var quote = Prices[order.Symbol];
            var move = isBuy(order.Type) ? quote.Bid - order.OpenPrice : order.OpenPrice - quote.Ask;
            return Math.Round(move * order.Lots * ContractSize * usd(order.Symbol.Substring(3)), 2);
        }

        public double FreeMargin()
        {
            var open = Orders.Where(o => o.Type <= OP_SELL).ToList();
            var equity = Balance + open.Sum(o => Profit(o) + o.Commission);
            return Math.Round(equity - open.Sum(o => margin(o.Symbol, o.Lots)), 2);
        }

        public double FreeMarginCheck(string symbol, int cmd, double volume)
        {
            if (!Prices.ContainsKey(symbol))
                return fail(ERR_UNKNOWN_SYMBOL, 0.0);
            if (cmd != OP_BUY && cmd != OP_SELL)
                return fail(ERR_INVALID_FUNCTION_PARAMVALUE, 0.0);
            return Math.Round(FreeMargin() - margin(symbol, volume), 2);
        }

        /// <summary>
        /// Stops of a buy lie below the price it closes at (bid) and its target above; a sell the
        /// other way round. A pending order measures from its own open price.
        /// </summary>
        private bool stopsValid(int type, double price, double stoploss, double takeprofit)
        {
            var below = isBuy(type) ? stoploss : takeprofit;
            var above = isBuy(type) ? takeprofit : stoploss;
            return (below == 0 || below < price) && (above == 0 || above > price);
        }

        /// <summary>
        /// A limit order waits for a better price than the market's and a stop order for a worse one.
        /// </summary>
        private bool pendingPriceValid(int type, double price, Quotes.Quote quote)
        {
            switch (type)
            {
                case OP_BUYLIMIT: return price < quote.Ask;
                case OP_BUYSTOP: return price > quote.Ask;
                case OP_SELLLIMIT: return price > quote.Bid;
                default: return price < quote.Bid;
            }
        }

        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss,
            double takeprofit, string comment, int magic, int expiration)
        {
            if (!Prices.TryGetValue(symbol, out var quote))
                return fail(ERR_UNKNOWN_SYMBOL, -1);
            if (cmd < OP_BUY || cmd > OP_SELLSTOP)
                return fail(ERR_INVALID_TRADE_PARAMETERS, -1);
            // Lot limits of 0.01 to 100 in steps of 0.01 are fixed here, whereas MT4 reads them
            // from the symbol's minimum lot, maximum lot and lot step.
            if (volume < 0.01 || volume > 100 || Math.Abs(volume * 100 - Math.Round(volume * 100)) > 1e-6)
                return fail(ERR_INVALID_TRADE_VOLUME, -1);

            var order = new Order { Ticket = NextTicket, Symbol = symbol, Type = cmd, Lots = volume, StopLoss = stoploss,
                TakeProfit = takeprofit, Expiration = expiration, Comment = comment, Magic = magic };
            if (cmd <= OP_SELL)
            {
                var market = cmd == OP_BUY ? quote.Ask : quote.Bid;
                if (Math.Abs(price - market) > slippage * point(symbol) + 1e-9)
                    return fail(ERR_REQUOTE, -1);
                // Stops are checked only for their side of the price; MT4 also refuses stops
                // nearer than the symbol's stop level.
                if (!stopsValid(cmd, cmd == OP_BUY ? quote.Bid : quote.Ask, stoploss, takeprofit))
                    return fail(ERR_INVALID_STOPS, -1);
                order.OpenPrice = market;
                order.Commission = -CommissionPerLot * volume;
                if (FreeMargin() - margin(symbol, volume) + order.Commission < 0)
                    return fail(ERR_NOT_ENOUGH_MONEY, -1);
            }
            else
            {
                if (price <= 0)
                    return fail(ERR_INVALID_PRICE, -1);
                if (!pendingPriceValid(cmd, price, quote) || !stopsValid(cmd, price, stoploss, takeprofit))
                    return fail(ERR_INVALID_STOPS, -1);
                order.OpenPrice = price;
            }
            Orders.Add(order);
            NextTicket++;
            Console.WriteLine("order #" + order.Ticket + " type " + cmd + " " + volume + " " + symbol + " at " +
                order.OpenPrice + " sl " + stoploss + " tp " + takeprofit);
            return order.Ticket;
        }

        /// <summary>
        /// select 1 finds the order by ticket, select 0 by its position among the orders (pool 0
        /// only: the account keeps no history).
        /// </summary>
        public bool OrderSelect(int index, int select, int pool)
        {
            if (select == 1)
                SelectedOrder = Orders.FirstOrDefault(o => o.Ticket == index);
            else
                SelectedOrder = pool == 0 && index >= 0 && index < Orders.Count ? Orders[index] : null;
            return SelectedOrder != null || fail(select == 1 ? ERR_INVALID_TICKET : ERR_INVALID_FUNCTION_PARAMVALUE, false);
        }

        public double Selected(Func<Order, double> value)
        {
            return SelectedOrder == null ? fail(ERR_NO_ORDER_SELECTED, 0.0) : value(SelectedOrder);
        }

        /// <summary>
        /// A market order keeps its open price; a pending one may move it. Changing nothing is
        /// refused, as in MQL4.
        /// </summary>
        public bool OrderModify(int ticket, double price, double stoploss, double takeprofit, int expiration)
        {
            var order = Orders.FirstOrDefault(o => o.Ticket == ticket);
            if (order == null)
                return fail(ERR_INVALID_TICKET, false);
            var quote = Prices[order.Symbol];
            if (order.Type <= OP_SELL)
                price = order.OpenPrice;
            else if (!pendingPriceValid(order.Type, price, quote))
                return fail(ERR_INVALID_STOPS, false);
            var from = order.Type == OP_BUY ? quote.Bid : order.Type == OP_SELL ? quote.Ask : price;
            if (!stopsValid(order.Type, from, stoploss, takeprofit))
                return fail(ERR_INVALID_STOPS, false);
            if (price == order.OpenPrice && stoploss == order.StopLoss && takeprofit == order.TakeProfit &&
                expiration == order.Expiration)
                return fail(ERR_NO_RESULT, false);
            order.OpenPrice = price;
            order.StopLoss = stoploss;
            order.TakeProfit = takeprofit;
            order.Expiration = expiration;
            Console.WriteLine("order #" + ticket + " modified: price " + price + " sl " + stoploss + " tp " + takeprofit);
            return true;
        }
    }
}
