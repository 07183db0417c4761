/*
 * Publishes a remotable facade in which every public method except the lease override forwards its
 * arguments, unchanged and in order, to the same-named static member of ServerData, and returns
 * that result untouched. Because the class derives from MarshalByRefObject, a client in another
 * application domain or process can hold a proxy to it. Each call on that proxy is carried over,
 * runs in the hosting domain, and has its return value sent back. Overloads with fewer parameters
 * map to ServerData overloads of the same arity, so no defaults are filled in here. RequestClass
 * separately bundles a request kind with an untyped argument list.
 */
using System;
using System.Collections;
using System.Runtime.Remoting.Lifetime;

namespace MetaTraderApi.Internal
{
    /// <summary>
    /// Both fields are readonly references, yet the ArrayList stays mutable and holds untyped
    /// objects, so a consumer must know each position's type and cast it back.
    /// </summary>
    public class RequestClass
    {
        public readonly RequestType Type;

        public readonly ArrayList Parameters;

        /// <summary>
        /// Keeps the caller's own list, with no copy and no null check, so later edits to that list
        /// show through this request.
        /// </summary>
        public RequestClass(RequestType type, ArrayList parameters)
        {
            Type = type;
            Parameters = parameters;
        }
    }

    /// <summary>
    /// Calls arrive through a proxy, so every argument and return type used below must be
    /// serializable or itself marshal-by-reference, and each call costs a full round trip.
    /// </summary>
    public class ServerMethods : MarshalByRefObject
    {
        /// <summary>
        /// Series queries take a symbol, an int timeframe and, where present, a shift or bar index;
        /// nothing is range-checked here, so out-of-range handling belongs to ServerData alone.
        /// </summary>
        public int iBars(String symbol, int timeframe)
        {
            return ServerData.iBars(symbol, timeframe);
        }

        /// <summary>
        /// time crosses as a plain int while iTime returns DateTime; this layer does no conversion,
        /// so a caller must supply the int form that ServerData expects.
        /// </summary>
        public int iBarShift(String symbol, int timeframe, int time, bool exact)
        {
            return ServerData.iBarShift(symbol, timeframe, time, exact);
        }

        /// <summary>
        /// Omits exact entirely rather than passing a value, so the behaviour for a missing flag
        /// comes from ServerData's own overload pair; keep both pairs in step when changing
        /// parameters.
        /// </summary>
        public int iBarShift(String symbol, int timeframe, int time)
        {
            return ServerData.iBarShift(symbol, timeframe, time);
        }

        public double iClose(String symbol, int timeframe, int shift)
        {
            return ServerData.iClose(symbol, timeframe, shift);
        }

        public double iHigh(String symbol, int timeframe, int shift)
        {
            return ServerData.iHigh(symbol, timeframe, shift);
        }

        /// <summary>
        /// type, count and start are forwarded as ints, and the three iHighest overloads drop
        /// start, then count, from the end.
        /// </summary>
        public int iHighest(String symbol, int timeframe, int type, int count, int start)
        {
            return ServerData.iHighest(symbol, timeframe, type, count, start);
        }

        public int iHighest(String symbol, int timeframe, int type, int count)
        {
            return ServerData.iHighest(symbol, timeframe, type, count);
        }

        public int iHighest(String symbol, int timeframe, int type)
        {
            return ServerData.iHighest(symbol, timeframe, type);
        }

        public double iLow(String symbol, int timeframe, int shift)
        {
            return ServerData.iLow(symbol, timeframe, shift);
        }

        /// <summary>
        /// Mirrors the iHighest overload set exactly, parameter for parameter.
        /// </summary>
        public int iLowest(String symbol, int timeframe, int type, int count, int start)
        {
            return ServerData.iLowest(symbol, timeframe, type, count, start);
        }

        public int iLowest(String symbol, int timeframe, int type, int count)
        {
            return ServerData.iLowest(symbol, timeframe, type, count);
        }

        public int iLowest(String symbol, int timeframe, int type)
        {
            return ServerData.iLowest(symbol, timeframe, type);
        }

        public double iOpen(String symbol, int timeframe, int shift)
        {
            return ServerData.iOpen(symbol, timeframe, shift);
        }

        /// <summary>
        /// Unlike the int time inputs taken elsewhere in this class, time results such as this one
        /// come back typed as DateTime.
        /// </summary>
        public DateTime iTime(String symbol, int timeframe, int shift)
        {
            return ServerData.iTime(symbol, timeframe, shift);
        }

        /// <summary>
        /// Volume is typed double here and in Volume below, not as an integer count.
        /// </summary>
        public double iVolume(String symbol, int timeframe, int shift)
        {
            return ServerData.iVolume(symbol, timeframe, shift);
        }

        /// <summary>
        /// The members from here to Volume take no symbol or timeframe, so their answers depend
        /// entirely on whatever context ServerData uses when the call arrives.
        /// </summary>
        public double Ask()
        {
            return ServerData.Ask();
        }

        /// <summary>
        /// Counts bars for the current context only; iBars is the form that names a symbol and
        /// timeframe.
        /// </summary>
        public int Bars()
        {
            return ServerData.Bars();
        }

        public double Bid()
        {
            return ServerData.Bid();
        }

        /// <summary>
        /// bar is the only selector for these current-context series; Close, High, Low, Open, Time
        /// and Volume all share this one-int shape.
        /// </summary>
        public double Close(int bar)
        {
            return ServerData.Close(bar);
        }

        /// <summary>
        /// Digits returns an int and Point a double, both for the current context; NormalizeDouble
        /// and DoubleToStr below take digits explicitly instead.
        /// </summary>
        public int Digits()
        {
            return ServerData.Digits();
        }

        public double High(int bar)
        {
            return ServerData.High(bar);
        }

        public double Low(int bar)
        {
            return ServerData.Low(bar);
        }

        public double Open(int bar)
        {
            return ServerData.Open(bar);
        }

        public double Point()
        {
            return ServerData.Point();
        }

        public DateTime Time(int bar)
        {
            return ServerData.Time(bar);
        }

        public double Volume(int bar)
        {
            return ServerData.Volume(bar);
        }

        /// <summary>
        /// A void call gives a remote caller no status; failure reaches it only as an exception
        /// thrown by ServerData and rethrown through the proxy.
        /// </summary>
        public void HideTestIndicators(bool hide)
        {
            ServerData.HideTestIndicators(hide);
        }

        /// <summary>
        /// Returns the current context's period as an int, the same type that iBars and the other
        /// i-functions take as timeframe.
        /// </summary>
        public int Period()
        {
            return ServerData.Period();
        }

        /// <summary>
        /// The bool result is passed back as ServerData produced it; no retry or wait happens here.
        /// </summary>
        public bool RefreshRates()
        {
            return ServerData.RefreshRates();
        }

        public string Symbol()
        {
            return ServerData.Symbol();
        }

        /// <summary>
        /// Window members take plain int indexes and handles with no bounds check at this layer.
        /// </summary>
        public int WindowBarsPerChart()
        {
            return ServerData.WindowBarsPerChart();
        }

        public string WindowExpertName()
        {
            return ServerData.WindowExpertName();
        }

        public int WindowFind(string name)
        {
            return ServerData.WindowFind(name);
        }

        public int WindowFirstVisibleBar()
        {
            return ServerData.WindowFirstVisibleBar();
        }

        /// <summary>
        /// Unlike the other Window members, this one names a symbol and timeframe explicitly.
        /// </summary>
        public int WindowHandle(string symbol, int timeframe)
        {
            return ServerData.WindowHandle(symbol, timeframe);
        }

        public bool WindowIsVisible(int index)
        {
            return ServerData.WindowIsVisible(index);
        }

        /// <summary>
        /// The OnDropped members take no arguments, so their values come wholly from state held
        /// behind ServerData.
        /// </summary>
        public int WindowOnDropped()
        {
            return ServerData.WindowOnDropped();
        }

        /// <summary>
        /// WindowPriceMax and WindowPriceMin take the same index and both return doubles.
        /// </summary>
        public double WindowPriceMax(int index)
        {
            return ServerData.WindowPriceMax(index);
        }

        public double WindowPriceMin(int index)
        {
            return ServerData.WindowPriceMin(index);
        }

        public double WindowPriceOnDropped()
        {
            return ServerData.WindowPriceOnDropped();
        }

        public void WindowRedraw()
        {
            ServerData.WindowRedraw();
        }

        /// <summary>
        /// Four overloads peel chart_mode, chart_scale and start_bar off the end in turn; each
        /// calls the ServerData overload of equal arity, so the values used for the omitted ones
        /// are decided there.
        /// </summary>
        public bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar, int chart_scale, int chart_mode)
        {
            return ServerData.WindowScreenShot(filename, size_x, size_y, start_bar, chart_scale, chart_mode);
        }

        public bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar, int chart_scale)
        {
            return ServerData.WindowScreenShot(filename, size_x, size_y, start_bar, chart_scale);
        }

        public bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar)
        {
            return ServerData.WindowScreenShot(filename, size_x, size_y, start_bar);
        }

        /// <summary>
        /// The shortest form still requires filename and both size arguments.
        /// </summary>
        public bool WindowScreenShot(string filename, int size_x, int size_y)
        {
            return ServerData.WindowScreenShot(filename, size_x, size_y);
        }

        public DateTime WindowTimeOnDropped()
        {
            return ServerData.WindowTimeOnDropped();
        }

        public int WindowsTotal()
        {
            return ServerData.WindowsTotal();
        }

        public int WindowXOnDropped()
        {
            return ServerData.WindowXOnDropped();
        }

        public int WindowYOnDropped()
        {
            return ServerData.WindowYOnDropped();
        }

        /// <summary>
        /// Indicator wrappers send periods, shifts, methods, applied prices and modes as ints
        /// exactly as given; only iEnvelopes deviation, iSAR step and maximum, and the Double
        /// iCustom slots carry fractional values.
        /// </summary>
        public double iAC(String symbol, int timeframe, int shift)
        {
            return ServerData.iAC(symbol, timeframe, shift);
        }

        public double iAD(String symbol, int timeframe, int shift)
        {
            return ServerData.iAD(symbol, timeframe, shift);
        }

        /// <summary>
        /// Eleven positional ints follow the symbol, and swapping two of them still compiles.
        /// Argument order must therefore match ServerData's exactly: the jaw, teeth and lips
        /// period/shift pairs, then ma_method, applied_price, mode and shift.
        /// </summary>
        public double iAlligator(String symbol, int timeframe, int jaw_period, int jaw_shift, int teeth_period,
                                 int teeth_shift, int lips_period, int lips_shift, int ma_method, int applied_price,
                                 int mode, int shift)
        {
            return ServerData.iAlligator(symbol, timeframe, jaw_period, jaw_shift, teeth_period, teeth_shift, lips_period,
                                         lips_shift, ma_method, applied_price, mode, shift);
        }

        /// <summary>
        /// Takes applied_price after period, the same order that iCCI, iMomentum and iRSI use.
        /// </summary>
        public double iADX(String symbol, int timeframe, int period, int applied_price, int mode, int shift)
        {
            return ServerData.iADX(symbol, timeframe, period, applied_price, mode, shift);
        }

        public double iATR(String symbol, int timeframe, int period, int shift)
        {
            return ServerData.iATR(symbol, timeframe, period, shift);
        }

        public double iAO(String symbol, int timeframe, int shift)
        {
            return ServerData.iAO(symbol, timeframe, shift);
        }

        public double iBearsPower(String symbol, int timeframe, int period, int applied_price, int shift)
        {
            return ServerData.iBearsPower(symbol, timeframe, period, applied_price, shift);
        }

        /// <summary>
        /// deviation is an int here, so a fractional band width cannot be expressed through this
        /// member, unlike iEnvelopes, whose deviation is Double.
        /// </summary>
        public double iBands(String symbol, int timeframe, int period, int deviation, int bands_shift, int applied_price,
                             int mode, int shift)
        {
            return ServerData.iBands(symbol, timeframe, period, deviation, bands_shift, applied_price, mode, shift);
        }

        public double iBullsPower(String symbol, int timeframe, int period, int applied_price, int shift)
        {
            return ServerData.iBullsPower(symbol, timeframe, period, applied_price, shift);
        }

        public double iCCI(String symbol, int timeframe, int period, int applied_price, int shift)
        {
            return ServerData.iCCI(symbol, timeframe, period, applied_price, shift);
        }

        /// <summary>
        /// Fifteen iCustom overloads cover zero to three custom inputs, each slot either int or
        /// Double (1 + 2 + 4 + 8), and mode and shift always follow them. The compiler picks one
        /// from the arguments' static types: iCustom(s, 60, "X", 14, 2.5, 0, 1) binds to the (int,
        /// Double) form and keeps 14 an int.
        /// </summary>
        public double iCustom(string symbol, int timeframe, String name, int mode, int shift)
        {
            return ServerData.iCustom(symbol, timeframe, name, mode, shift);
        }

        /// <summary>
        /// An int literal prefers this overload over the Double one; passing 14.0 instead selects
        /// the next form, which forwards a Double.
        /// </summary>
        public double iCustom(string symbol, int timeframe, String name, int p1, int mode, int shift)
        {
            return ServerData.iCustom(symbol, timeframe, name, p1, mode, shift);
        }

        public double iCustom(string symbol, int timeframe, String name, Double p1, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, mode, shift));
        }

        /// <summary>
        /// Two-input variants run int-int, int-Double, Double-int, Double-Double, and each reaches
        /// ServerData with the same types it received.
        /// </summary>
        public double iCustom(string symbol, int timeframe, String name, int p1, int p2, int mode, int shift)
        {
            return ServerData.iCustom(symbol, timeframe, name, p1, p2, mode, shift);
        }

        public double iCustom(string symbol, int timeframe, String name, int p1, Double p2, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, mode, shift));
        }

        public double iCustom(string symbol, int timeframe, String name, Double p1, int p2, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, mode, shift));
        }

        public double iCustom(string symbol, int timeframe, String name, Double p1, Double p2, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, mode, shift));
        }

        /// <summary>
        /// Three-input variants follow the same binary order with p3 varying fastest, from
        /// int-int-int to Double-Double-Double; no overload accepts a fourth custom input.
        /// </summary>
        public double iCustom(string symbol, int timeframe, String name, int p1, int p2, int p3, int mode, int shift)
        {
            return ServerData.iCustom(symbol, timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iCustom(string symbol, int timeframe, String name, int p1, int p2, Double p3, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, p3, mode, shift));
        }

        public double iCustom(string symbol, int timeframe, String name, int p1, Double p2, int p3, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, p3, mode, shift));
        }

        public double iCustom(string symbol, int timeframe, String name, int p1, Double p2, Double p3, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, p3, mode, shift));
        }

        public double iCustom(string symbol, int timeframe, String name, Double p1, int p2, int p3, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, p3, mode, shift));
        }

        public double iCustom(string symbol, int timeframe, String name, Double p1, int p2, Double p3, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, p3, mode, shift));
        }

        public double iCustom(string symbol, int timeframe, String name, Double p1, Double p2, int p3, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, p3, mode, shift));
        }

        public double iCustom(string symbol, int timeframe, String name, Double p1, Double p2, Double p3, int mode, int shift)
        {
            return (ServerData.iCustom(symbol, timeframe, name, p1, p2, p3, mode, shift));
        }

        public double iDeMarker(String symbol, int timeframe, int period, int shift)
        {
            return ServerData.iDeMarker(symbol, timeframe, period, shift);
        }

        /// <summary>
        /// Parameter order differs from iMA: ma_method comes before ma_shift here, and the Double
        /// deviation sits between applied_price and mode.
        /// </summary>
        public double iEnvelopes(String symbol, int timeframe, int ma_period, int ma_method, int ma_shift, int applied_price,
                                 Double deviation, int mode, int shift)
        {
            return (ServerData.iEnvelopes(symbol, timeframe, ma_period, ma_method, ma_shift, applied_price, deviation, mode,
                                          shift));
        }

        public double iForce(String symbol, int timeframe, int period, int ma_method, int applied_price, int shift)
        {
            return ServerData.iForce(symbol, timeframe, period, ma_method, applied_price, shift);
        }

        public double iFractals(String symbol, int timeframe, int mode, int shift)
        {
            return ServerData.iFractals(symbol, timeframe, mode, shift);
        }

        /// <summary>
        /// Uses the same eleven-int layout as iAlligator; keep the two in step if either changes.
        /// </summary>
        public double iGator(String symbol, int timeframe, int jaw_period, int jaw_shift, int teeth_period, int teeth_shift,
                             int lips_period, int lips_shift, int ma_method, int applied_price, int mode, int shift)
        {
            return ServerData.iGator(symbol, timeframe, jaw_period, jaw_shift, teeth_period, teeth_shift, lips_period,
                                     lips_shift, ma_method, applied_price, mode, shift);
        }

        /// <summary>
        /// The three period arguments are forwarded in tenkan, kijun, senkou span B order, ahead of
        /// mode and shift.
        /// </summary>
        public double iIchimoku(String symbol, int timeframe, int tenkan_sen, int kijun_sen, int senkou_span_b, int mode,
                                int shift)
        {
            return ServerData.iIchimoku(symbol, timeframe, tenkan_sen, kijun_sen, senkou_span_b, mode, shift);
        }

        public double iBWMFI(String symbol, int timeframe, int shift)
        {
            return ServerData.iBWMFI(symbol, timeframe, shift);
        }

        public double iMomentum(String symbol, int timeframe, int period, int applied_price, int shift)
        {
            return ServerData.iMomentum(symbol, timeframe, period, applied_price, shift);
        }

        public double iMFI(String symbol, int timeframe, int period, int shift)
        {
            return ServerData.iMFI(symbol, timeframe, period, shift);
        }

        /// <summary>
        /// Order is period, ma_shift, ma_method, applied_price, shift, which iStdDev repeats but
        /// iEnvelopes does not; the compiler does not catch a mix-up between these ints.
        /// </summary>
        public double iMA(String symbol, int timeframe, int period, int ma_shift, int ma_method, int applied_price, int shift)
        {
            return ServerData.iMA(symbol, timeframe, period, ma_shift, ma_method, applied_price, shift);
        }

        /// <summary>
        /// Shares iMACD's first five inputs but takes no mode argument.
        /// </summary>
        public double iOsMA(String symbol, int timeframe, int fast_ema_period, int slow_ema_period, int signal_period,
                            int applied_price, int shift)
        {
            return ServerData.iOsMA(symbol, timeframe, fast_ema_period, slow_ema_period, signal_period, applied_price, shift);
        }

        public double iMACD(String symbol, int timeframe, int fast_ema_period, int slow_ema_period, int signal_period,
                            int applied_price, int mode, int shift)
        {
            return ServerData.iMACD(symbol, timeframe, fast_ema_period, slow_ema_period, signal_period, applied_price, mode,
                                    shift);
        }

        /// <summary>
        /// Takes applied_price with no period, unlike most wrappers here.
        /// </summary>
        public double iOBV(String symbol, int timeframe, int applied_price, int shift)
        {
            return ServerData.iOBV(symbol, timeframe, applied_price, shift);
        }

        /// <summary>
        /// step and maximum are the only Double inputs of iSAR, and both pass through unchanged.
        /// </summary>
        public double iSAR(String symbol, int timeframe, Double step, Double maximum, int shift)
        {
            return (ServerData.iSAR(symbol, timeframe, step, maximum, shift));
        }

        public double iRSI(String symbol, int timeframe, int period, int applied_price, int shift)
        {
            return ServerData.iRSI(symbol, timeframe, period, applied_price, shift);
        }

        public double iRVI(String symbol, int timeframe, int period, int mode, int shift)
        {
            return ServerData.iRVI(symbol, timeframe, period, mode, shift);
        }

        public double iStdDev(String symbol, int timeframe, int ma_period, int ma_shift, int ma_method, int applied_price,
                              int shift)
        {
            return ServerData.iStdDev(symbol, timeframe, ma_period, ma_shift, ma_method, applied_price, shift);
        }

        /// <summary>
        /// The five ints after timeframe run percentKperiod, percentDperiod, slowing, method,
        /// price_field, and order mistakes compile silently.
        /// </summary>
        public double iStochastic(String symbol, int timeframe, int percentKperiod, int percentDperiod, int slowing,
                                  int method, int price_field, int mode, int shift)
        {
            return ServerData.iStochastic(symbol, timeframe, percentKperiod, percentDperiod, slowing, method, price_field,
                                          mode, shift);
        }

        public double iWPR(String symbol, int timeframe, int period, int shift)
        {
            return ServerData.iWPR(symbol, timeframe, period, shift);
        }

        /// <summary>
        /// Alert, Comment, Print and PlaySound are void, so a remote caller gets no confirmation
        /// that the text or sound was handled.
        /// </summary>
        public void Alert(string text)
        {
            ServerData.Alert(text);
        }

        public void Comment(string text)
        {
            ServerData.Comment(text);
        }

        public int GetTickCount()
        {
            return ServerData.GetTickCount();
        }

        /// <summary>
        /// type selects the property and the answer is always typed double, so integer-valued
        /// properties arrive as double too.
        /// </summary>
        public double MarketInfo(string symbol, int type)
        {
            return ServerData.MarketInfo(symbol, type);
        }

        /// <summary>
        /// Three overloads drop flags, then caption, and each goes to the ServerData overload of
        /// equal arity.
        /// </summary>
        public int MessageBox(string text, string caption, int flags)
        {
            return ServerData.MessageBox(text, caption, flags);
        }

        public int MessageBox(string text, string caption)
        {
            return ServerData.MessageBox(text, caption);
        }

        public int MessageBox(string text)
        {
            return ServerData.MessageBox(text);
        }

        public void PlaySound(string filename)
        {
            ServerData.PlaySound(filename);
        }

        public void Print(string text)
        {
            ServerData.Print(text);
        }

        /// <summary>
        /// The one-argument form below omits ftp_path rather than passing a value for it.
        /// </summary>
        public bool SendFTP(string filename, string ftp_path)
        {
            return ServerData.SendFTP(filename, ftp_path);
        }

        public bool SendFTP(string filename)
        {
            return ServerData.SendFTP(filename);
        }

        public void SendMail(string subject, string some_text)
        {
            ServerData.SendMail(subject, some_text);
        }

        /// <summary>
        /// Remoting calls are synchronous, so the client's thread waits at least until
        /// ServerData.Sleep returns.
        /// </summary>
        public void Sleep(int milliseconds)
        {
            ServerData.Sleep(milliseconds);
        }

        /// <summary>
        /// Colors travel as ints here and in the other order and object calls.
        /// </summary>
        public bool OrderClose(int ticket, double lots, double price, int slippage, int color)
        {
            return ServerData.OrderClose(ticket, lots, price, slippage, color);
        }

        public bool OrderClose(int ticket, double lots, double price, int slippage)
        {
            return ServerData.OrderClose(ticket, lots, price, slippage);
        }

        /// <summary>
        /// Takes two ticket numbers; the color-less form calls ServerData's two-argument overload.
        /// </summary>
        public bool OrderCloseBy(int ticket, int opposite, int color)
        {
            return ServerData.OrderCloseBy(ticket, opposite, color);
        }

        public bool OrderCloseBy(int ticket, int opposite)
        {
            return ServerData.OrderCloseBy(ticket, opposite);
        }

        /// <summary>
        /// Order accessors from here on take no ticket, so each answer depends on whichever order
        /// ServerData holds as current when the call arrives.
        /// </summary>
        public double OrderClosePrice()
        {
            return ServerData.OrderClosePrice();
        }

        /// <summary>
        /// Close, open and expiration times come back as DateTime, while OrderModify and OrderSend
        /// take expiration as an int.
        /// </summary>
        public DateTime OrderCloseTime()
        {
            return ServerData.OrderCloseTime();
        }

        public string OrderComment()
        {
            return ServerData.OrderComment();
        }

        public double OrderCommission()
        {
            return ServerData.OrderCommission();
        }

        /// <summary>
        /// The one-argument form omits color instead of sending a value.
        /// </summary>
        public bool OrderDelete(int ticket, int color)
        {
            return ServerData.OrderDelete(ticket, color);
        }

        public bool OrderDelete(int ticket)
        {
            return ServerData.OrderDelete(ticket);
        }

        public DateTime OrderExpiration()
        {
            return ServerData.OrderExpiration();
        }

        public double OrderLots()
        {
            return ServerData.OrderLots();
        }

        public int OrderMagicNumber()
        {
            return ServerData.OrderMagicNumber();
        }

        /// <summary>
        /// Two overloads exist: the shorter drops arrow_color, and expiration is an int in both.
        /// </summary>
        public bool OrderModify(int ticket, double price, double stoploss, double takeprofit, int expiration,
                                int arrow_color)
        {
            return ServerData.OrderModify(ticket, price, stoploss, takeprofit, expiration, arrow_color);
        }

        public bool OrderModify(int ticket, double price, double stoploss, double takeprofit, int expiration)
        {
            return ServerData.OrderModify(ticket, price, stoploss, takeprofit, expiration);
        }

        public double OrderOpenPrice()
        {
            return ServerData.OrderOpenPrice();
        }

        public DateTime OrderOpenTime()
        {
            return ServerData.OrderOpenTime();
        }

        public void OrderPrint()
        {
            ServerData.OrderPrint();
        }

        public double OrderProfit()
        {
            return ServerData.OrderProfit();
        }

        /// <summary>
        /// index and select are forwarded as ints; the two-argument form leaves pool to
        /// ServerData's matching overload.
        /// </summary>
        public bool OrderSelect(int index, int select, int pool)
        {
            return ServerData.OrderSelect(index, select, pool);
        }

        public bool OrderSelect(int index, int select)
        {
            return ServerData.OrderSelect(index, select);
        }

        /// <summary>
        /// Five OrderSend overloads drop arrow_color, expiration, magic and comment from the end,
        /// one at a time, and even the shortest requires symbol through takeprofit. The int result
        /// is ServerData's, passed back unchanged.
        /// </summary>
        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss,
                             double takeprofit, string comment, int magic, int expiration, int arrow_color)
        {
            return ServerData.OrderSend(symbol, cmd, volume, price, slippage, stoploss, takeprofit, comment, magic, expiration,
                                        arrow_color);
        }

        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss,
                             double takeprofit, string comment, int magic, int expiration)
        {
            return ServerData.OrderSend(symbol, cmd, volume, price, slippage, stoploss, takeprofit, comment, magic, expiration);
        }

        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss,
                             double takeprofit, string comment, int magic)
        {
            return ServerData.OrderSend(symbol, cmd, volume, price, slippage, stoploss, takeprofit, comment, magic);
        }

        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss,
                             double takeprofit, string comment)
        {
            return ServerData.OrderSend(symbol, cmd, volume, price, slippage, stoploss, takeprofit, comment);
        }

        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss,
                             double takeprofit)
        {
            return ServerData.OrderSend(symbol, cmd, volume, price, slippage, stoploss, takeprofit);
        }

        /// <summary>
        /// These counts are read on every call, and nothing is cached on this side.
        /// </summary>
        public int OrdersHistoryTotal()
        {
            return ServerData.OrdersHistoryTotal();
        }

        public double OrderStopLoss()
        {
            return ServerData.OrderStopLoss();
        }

        public int OrdersTotal()
        {
            return ServerData.OrdersTotal();
        }

        public double OrderSwap()
        {
            return ServerData.OrderSwap();
        }

        public string OrderSymbol()
        {
            return ServerData.OrderSymbol();
        }

        public double OrderTakeProfit()
        {
            return ServerData.OrderTakeProfit();
        }

        public int OrderTicket()
        {
            return ServerData.OrderTicket();
        }

        public int OrderType()
        {
            return ServerData.OrderType();
        }

        /// <summary>
        /// Error members take no argument linking them to an earlier call, so the value reflects
        /// only what ServerData holds when this call arrives.
        /// </summary>
        public string GetLastErrorDescription()
        {
            return ServerData.GetLastErrorDescription();
        }

        /// <summary>
        /// Takes the error number explicitly, unlike GetLastErrorDescription.
        /// </summary>
        public string ErrorDescription(int err)
        {
            return ServerData.ErrorDescription(err);
        }

        public int GetLastError()
        {
            return ServerData.GetLastError();
        }

        /// <summary>
        /// The Is* status checks return ServerData's bool directly, with no caching between calls.
        /// </summary>
        public bool IsConnected()
        {
            return ServerData.IsConnected();
        }

        public bool IsDemo()
        {
            return ServerData.IsDemo();
        }

        public bool IsDllsAllowed()
        {
            return ServerData.IsDllsAllowed();
        }

        public bool IsExpertEnabled()
        {
            return ServerData.IsExpertEnabled();
        }

        public bool IsLibrariesAllowed()
        {
            return ServerData.IsLibrariesAllowed();
        }

        public bool IsOptimization()
        {
            return ServerData.IsOptimization();
        }

        public bool IsStopped()
        {
            return ServerData.IsStopped();
        }

        public bool IsTesting()
        {
            return ServerData.IsTesting();
        }

        public bool IsTradeAllowed()
        {
            return ServerData.IsTradeAllowed();
        }

        public bool IsTradeContextBusy()
        {
            return ServerData.IsTradeContextBusy();
        }

        public bool IsVisualMode()
        {
            return ServerData.IsVisualMode();
        }

        public int UninitializeReason()
        {
            return ServerData.UninitializeReason();
        }

        /// <summary>
        /// Account members read their values through ServerData on each call, and their types vary:
        /// AccountFreeMarginMode is double while AccountStopoutMode is int.
        /// </summary>
        public double AccountBalance()
        {
            return ServerData.AccountBalance();
        }

        public double AccountCredit()
        {
            return ServerData.AccountCredit();
        }

        public string AccountCompany()
        {
            return ServerData.AccountCompany();
        }

        public string AccountCurrency()
        {
            return ServerData.AccountCurrency();
        }

        public double AccountEquity()
        {
            return ServerData.AccountEquity();
        }

        public double AccountFreeMargin()
        {
            return ServerData.AccountFreeMargin();
        }

        public double AccountFreeMarginCheck(string symbol, int cmd, double volume)
        {
            return ServerData.AccountFreeMarginCheck(symbol, cmd, volume);
        }

        public double AccountFreeMarginMode()
        {
            return ServerData.AccountFreeMarginMode();
        }

        public int AccountLeverage()
        {
            return ServerData.AccountLeverage();
        }

        public double AccountMargin()
        {
            return ServerData.AccountMargin();
        }

        public string AccountName()
        {
            return ServerData.AccountName();
        }

        public int AccountNumber()
        {
            return ServerData.AccountNumber();
        }

        public double AccountProfit()
        {
            return ServerData.AccountProfit();
        }

        public string AccountServer()
        {
            return ServerData.AccountServer();
        }

        public int AccountStopoutLevel()
        {
            return ServerData.AccountStopoutLevel();
        }

        public int AccountStopoutMode()
        {
            return ServerData.AccountStopoutMode();
        }

        /// <summary>
        /// Math wrappers go through ServerData rather than System.Math, so on a proxy each one
        /// costs a full remote round trip.
        /// </summary>
        public double MathAbs(double value)
        {
            return ServerData.MathAbs(value);
        }

        public double MathArccos(double x)
        {
            return ServerData.MathArccos(x);
        }

        public double MathArcsin(double x)
        {
            return ServerData.MathArcsin(x);
        }

        public double MathArctan(double x)
        {
            return ServerData.MathArctan(x);
        }

        public double MathCeil(double x)
        {
            return ServerData.MathCeil(x);
        }

        public double MathCos(double value)
        {
            return ServerData.MathCos(value);
        }

        public double MathExp(double d)
        {
            return ServerData.MathExp(d);
        }

        public double MathFloor(double x)
        {
            return ServerData.MathFloor(x);
        }

        public double MathLog(double x)
        {
            return ServerData.MathLog(x);
        }

        /// <summary>
        /// Both operands are forwarded in order; for MathMod and MathPow, swapping them changes the
        /// result.
        /// </summary>
        public double MathMax(double value1, double value2)
        {
            return ServerData.MathMax(value1, value2);
        }

        public double MathMin(double value1, double value2)
        {
            return ServerData.MathMin(value1, value2);
        }

        public double MathMod(double value, double value2)
        {
            return ServerData.MathMod(value, value2);
        }

        public double MathPow(double bas, double exponent)
        {
            return ServerData.MathPow(bas, exponent);
        }

        /// <summary>
        /// MathSrand and MathRand are separate remote calls, and nothing here ties a seed to a
        /// later draw by the same caller.
        /// </summary>
        public int MathRand()
        {
            return ServerData.MathRand();
        }

        public double MathRound(double value)
        {
            return ServerData.MathRound(value);
        }

        public double MathSin(double value)
        {
            return ServerData.MathSin(value);
        }

        public double MathSqrt(double x)
        {
            return ServerData.MathSqrt(x);
        }

        public void MathSrand(int seed)
        {
            ServerData.MathSrand(seed);
        }

        public double MathTan(double x)
        {
            return ServerData.MathTan(x);
        }


        /// <summary>
        /// Global variables are addressed by a name string, and checks, reads and deletes each
        /// travel as their own call.
        /// </summary>
        public bool GlobalVariableCheck(String name)
        {
            return ServerData.GlobalVariableCheck(name);
        }

        public bool GlobalVariableDel(String name)
        {
            return ServerData.GlobalVariableDel(name);
        }

        public double GlobalVariableGet(String name)
        {
            return ServerData.GlobalVariableGet(name);
        }

        public string GlobalVariableName(int index)
        {
            return ServerData.GlobalVariableName(index);
        }

        /// <summary>
        /// Returns DateTime rather than bool, while GlobalVariableSetOnCondition returns bool for
        /// the same name and value pair.
        /// </summary>
        public DateTime GlobalVariableSet(String name, Double value)
        {
            return (ServerData.GlobalVariableSet(name, value));
        }

        /// <summary>
        /// value and check_value are both Double and passed in that order; swapping them compiles
        /// but changes the condition.
        /// </summary>
        public bool GlobalVariableSetOnCondition(String name, Double value, Double check_value)
        {
            return (ServerData.GlobalVariableSetOnCondition(name, value, check_value));
        }

        public int GlobalVariablesDeleteAll(String prefix_name)
        {
            return ServerData.GlobalVariablesDeleteAll(prefix_name);
        }

        public int GlobalVariablesTotal()
        {
            return ServerData.GlobalVariablesTotal();
        }


        /// <summary>
        /// Three overloads drop time/price pairs from the end two parameters at a time. Times are
        /// ints, and each form calls ServerData's overload of equal arity.
        /// </summary>
        public bool ObjectCreate(String name, int type, int window, int time1, double price1, int time2, double price2,
                                 int time3, double price3)
        {
            return ServerData.ObjectCreate(name, type, window, time1, price1, time2, price2, time3, price3);
        }

        public bool ObjectCreate(String name, int type, int window, int time1, double price1, int time2, double price2)
        {
            return ServerData.ObjectCreate(name, type, window, time1, price1, time2, price2);
        }

        public bool ObjectCreate(String name, int type, int window, int time1, double price1)
        {
            return ServerData.ObjectCreate(name, type, window, time1, price1);
        }

        /// <summary>
        /// The object members address objects by a name string, except ObjectName, ObjectsDeleteAll
        /// and ObjectsTotal, which work by index, window or type.
        /// </summary>
        public bool ObjectDelete(String name)
        {
            return ServerData.ObjectDelete(name);
        }

        public string ObjectDescription(String name)
        {
            return ServerData.ObjectDescription(name);
        }

        public int ObjectFind(String name)
        {
            return ServerData.ObjectFind(name);
        }

        /// <summary>
        /// index picks the property, and every property value is returned typed as double.
        /// </summary>
        public double ObjectGet(String name, int index)
        {
            return ServerData.ObjectGet(name, index);
        }

        public string ObjectGetFiboDescription(String name, int index)
        {
            return ServerData.ObjectGetFiboDescription(name, index);
        }

        /// <summary>
        /// ObjectGetShiftByValue and ObjectGetValueByShift have opposite shapes: one maps a double
        /// to an int shift, the other an int shift to a double.
        /// </summary>
        public int ObjectGetShiftByValue(String name, double value)
        {
            return ServerData.ObjectGetShiftByValue(name, value);
        }

        public double ObjectGetValueByShift(String name, int shift)
        {
            return ServerData.ObjectGetValueByShift(name, shift);
        }

        /// <summary>
        /// point, time1 and price1 are forwarded as given, with time1 an int like the other object
        /// times.
        /// </summary>
        public bool ObjectMove(String name, int point, int time1, double price1)
        {
            return ServerData.ObjectMove(name, point, time1, price1);
        }

        public string ObjectName(int index)
        {
            return ServerData.ObjectName(index);
        }

        /// <summary>
        /// The one-argument form below omits type rather than passing a value.
        /// </summary>
        public int ObjectsDeleteAll(int window, int type)
        {
            return ServerData.ObjectsDeleteAll(window, type);
        }

        public int ObjectsDeleteAll(int window)
        {
            return ServerData.ObjectsDeleteAll(window);
        }

        public bool ObjectSet(String name, int index, double value)
        {
            return ServerData.ObjectSet(name, index, value);
        }

        public bool ObjectSetFiboDescription(String name, int index, String text)
        {
            return ServerData.ObjectSetFiboDescription(name, index, text);
        }

        /// <summary>
        /// Three overloads drop text_color, then font, and all of them require font_size.
        /// </summary>
        public bool ObjectSetText(String name, String text, int font_size, String font, int text_color)
        {
            return ServerData.ObjectSetText(name, text, font_size, font, text_color);
        }

        public bool ObjectSetText(String name, String text, int font_size, String font)
        {
            return ServerData.ObjectSetText(name, text, font_size, font);
        }

        public bool ObjectSetText(String name, String text, int font_size)
        {
            return ServerData.ObjectSetText(name, text, font_size);
        }

        /// <summary>
        /// type is required here, and there is no overload without it.
        /// </summary>
        public int ObjectsTotal(int type)
        {
            return ServerData.ObjectsTotal(type);
        }

        public int ObjectType(String name)
        {
            return ServerData.ObjectType(name);
        }

        /// <summary>
        /// Day through Seconds take no argument, so their answers depend on ServerData alone; the
        /// Time* members below take an explicit int instead.
        /// </summary>
        public int Day()
        {
            return ServerData.Day();
        }

        public int DayOfWeek()
        {
            return ServerData.DayOfWeek();
        }

        public int DayOfYear()
        {
            return ServerData.DayOfYear();
        }

        public int Hour()
        {
            return ServerData.Hour();
        }

        public int Minute()
        {
            return ServerData.Minute();
        }

        public int Month()
        {
            return ServerData.Month();
        }

        public int Seconds()
        {
            return ServerData.Seconds();
        }

        /// <summary>
        /// TimeCurrent and TimeLocal return DateTime while the Time* field extractors take an int,
        /// so converting between them is left to the caller.
        /// </summary>
        public DateTime TimeCurrent()
        {
            return ServerData.TimeCurrent();
        }

        /// <summary>
        /// The date and time parameters of these extractors are ints, not DateTime.
        /// </summary>
        public int TimeDay(int date)
        {
            return ServerData.TimeDay(date);
        }

        public int TimeDayOfWeek(int date)
        {
            return ServerData.TimeDayOfWeek(date);
        }

        public int TimeDayOfYear(int date)
        {
            return ServerData.TimeDayOfYear(date);
        }

        public int TimeHour(int time)
        {
            return ServerData.TimeHour(time);
        }

        public DateTime TimeLocal()
        {
            return ServerData.TimeLocal();
        }

        public int TimeMinute(int time)
        {
            return ServerData.TimeMinute(time);
        }

        public int TimeMonth(int time)
        {
            return ServerData.TimeMonth(time);
        }

        public int TimeSeconds(int time)
        {
            return ServerData.TimeSeconds(time);
        }

        public int TimeYear(int time)
        {
            return ServerData.TimeYear(time);
        }

        public int Year()
        {
            return ServerData.Year();
        }

        /// <summary>
        /// Terminal strings pass straight through, and nothing is cached.
        /// </summary>
        public string TerminalCompany()
        {
            return ServerData.TerminalCompany();
        }

        public string TerminalName()
        {
            return ServerData.TerminalName();
        }

        public string TerminalPath()
        {
            return ServerData.TerminalPath();
        }

        /// <summary>
        /// Conversion helpers also run remotely, costing a round trip each instead of using local
        /// .NET formatting and parsing.
        /// </summary>
        public string CharToStr(int char_code)
        {
            return ServerData.CharToStr(char_code);
        }

        public string DoubleToStr(double value, int digits)
        {
            return ServerData.DoubleToStr(value, digits);
        }

        /// <summary>
        /// digits is forwarded as given, and the rounding happens in ServerData, not here.
        /// </summary>
        public double NormalizeDouble(double value, int digits)
        {
            return ServerData.NormalizeDouble(value, digits);
        }

        public double StrToDouble(String value)
        {
            return ServerData.StrToDouble(value);
        }

        public int StrToInteger(String value)
        {
            return ServerData.StrToInteger(value);
        }

        /// <summary>
        /// StrToTime returns DateTime while TimeToStr below takes an int, so a round trip through
        /// both needs a conversion on the caller's side.
        /// </summary>
        public DateTime StrToTime(String value)
        {
            return ServerData.StrToTime(value);
        }

        public string TimeToStr(int value, int mode)
        {
            return ServerData.TimeToStr(value, mode);
        }

        /// <summary>
        /// Omits mode rather than passing one, so the one-argument ServerData overload decides the
        /// format.
        /// </summary>
        public string TimeToStr(int value)
        {
            return ServerData.TimeToStr(value);
        }

        /// <summary>
        /// A lease whose InitialLeaseTime is TimeSpan.Zero never expires, so the remoting
        /// infrastructure does not disconnect this object after idle time. With the default lease,
        /// an idle object would be dropped and later calls through existing proxies would fail.
        /// </summary>
        public override object InitializeLifetimeService()
        {
            ILease lease = (ILease) base.InitializeLifetimeService();
            // Lease properties are writable only while the lease is Initial and throw afterwards,
            // so this check lets a repeated call return the already active lease without touching
            // it.
            if (lease.CurrentState == LeaseState.Initial)
            {
                lease.InitialLeaseTime = TimeSpan.Zero;
            }
            return lease;
        }


        /// <summary>
        /// Returns a whole QuoteStruct in one remote call, and the type must be serializable for a
        /// proxy caller to receive it.
        /// </summary>
        public QuoteStruct GetQuote(String symbol)
        {
            return ServerData.GetQuote(symbol);
        }

        /// <summary>
        /// Fetches an array in a single round trip instead of count calls to something like iClose.
        /// count is not checked here, so the array length is whatever ServerData returns.
        /// </summary>
        public double[] GetSeries(int series_index, String symbol, int timeframe, int count)
        {
            return ServerData.GetSeries(series_index, symbol, timeframe, count);
        }

        /// <summary>
        /// Same request shape as GetSeries, returning DateTime values instead of doubles.
        /// </summary>
        public DateTime[] GetTimeSeries(int series_index, String symbol, int timeframe, int count)
        {
            return ServerData.GetTimeSeries(series_index, symbol, timeframe, count);
        }

        /// <summary>
        /// Void, so a caller learns the outcome only as an exception or through later calls such as
        /// IsConnected.
        /// </summary>
        public void Logon(string account, string password, string server)
        {
            ServerData.Logon(account, password, server);
        }
    }
}
