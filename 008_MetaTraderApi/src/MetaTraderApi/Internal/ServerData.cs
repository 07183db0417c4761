/*
 * Sends MetaTrader-style function calls from .NET code to another thread and blocks until that
 * thread answers, using one shared request slot. Each public wrapper puts its arguments into an
 * ArrayList in a fixed order and stores a RequestClass, tagged with a RequestType code, in
 * Request. It then calls waitResponse, which signals RequestEvent and waits on ResponseEvent. The
 * serving side polls with waitRequest, reads Request and answers through setResponse, after which
 * the wrapper unboxes Response to its return type. LockObj keeps one round trip in flight at a
 * time. Logon is the exception: it uses several wrappers and then works the terminal's login
 * dialog through window messages.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace MetaTraderApi.Internal
{
    /// <summary>
    /// Declared abstract and holding only static members, so it is never instantiated and all state
    /// is process-wide: one Request, one Response and two events shared by every caller. The
    /// wrappers return only after some thread has seen waitRequest return true and has called
    /// setResponse. If no thread does that, every wrapper throws "Response timeout" once
    /// ResponseTimeOut has passed.
    /// </summary>
    public abstract class ServerData
    {
        /// <summary>
        /// Number of milliseconds waitResponse waits for an answer. The default of 20000 is 20
        /// seconds. It is read again on every call, so a change takes effect from the next wrapper
        /// call. It is passed to WaitOne, so -1 waits forever and any other negative value makes
        /// WaitOne throw ArgumentOutOfRangeException.
        /// </summary>
        public static int ResponseTimeOut = 20000;
        /// <summary>
        /// Signalled by waitResponse once Request holds a new request, and starts unsignalled. A
        /// manual-reset event stays signalled until it is reset, which is why waitRequest resets it
        /// as soon as it sees it.
        /// </summary>
        private static System.Threading.ManualResetEvent RequestEvent = new System.Threading.ManualResetEvent(false);
        /// <summary>
        /// Signalled by setResponse once Response holds the answer, and starts unsignalled.
        /// waitResponse resets it before each new request, so a signal left over from an earlier
        /// call that timed out is not taken as the answer to the current one.
        /// </summary>
        private static System.Threading.ManualResetEvent ResponseEvent = new System.Threading.ManualResetEvent(false);
        private static Logger Log = new Logger("Client");

        /// <summary>
        /// The request being served now. Each wrapper overwrites it while holding LockObj and
        /// before waitResponse signals RequestEvent, so the serving side should read it only after
        /// waitRequest returns true. It still holds the last request after the call returns, until
        /// the next wrapper replaces it.
        /// </summary>
        public static RequestClass Request;
        /// <summary>
        /// The answer to the current request, held as a boxed object. waitResponse clears it to
        /// null first, so null after the event fires means no value was supplied. Wrappers unbox it
        /// with an exact-type cast, so an answer of the wrong type, such as a boxed long where an
        /// int is expected, throws InvalidCastException.
        /// </summary>
        static object Response;
        /// <summary>
        /// Serializes whole round trips. With only one Request and one Response slot, two
        /// overlapping calls would overwrite each other's data. Monitor locks are re-entrant, so a
        /// thread that already holds it can still call another wrapper without deadlocking.
        /// </summary>
        static object LockObj = new object();

        /// <summary>
        /// Builds a channel name by putting a fixed prefix before the id. For example, id "42"
        /// gives "MtDotNet42". A null id gives just the prefix, because C# string concatenation
        /// treats null as empty.
        /// </summary>
        public static string getChannelName(string id)
        {
            return "MtDotNet" + id;
        }

        /// <summary>
        /// Same scheme with a longer prefix: id "42" gives "MtDotNetPort42". Both ends need to
        /// build their names from the same id for the names to match.
        /// </summary>
        public static string getChannelPort(string id)
        {
            return "MtDotNetPort" + id;
        }

        /// <summary>
        /// Server-side poll for a new request. It returns true when a request is waiting in Request
        /// and false when 500 ms pass with nothing, so the caller can loop and check other
        /// conditions between polls. After true, the caller is expected to read Request and answer
        /// with setResponse before the client's ResponseTimeOut runs out.
        /// </summary>
        public static bool waitRequest()
        {
            // Each poll is capped at 500 ms, so a loop around this method regains control at least
            // twice a second even when no request arrives. The second argument false is WaitOne's
            // exitContext flag.
            bool res = RequestEvent.WaitOne(500, false);
            if (res)
            {
                // Reset right after the event is seen. A manual-reset event would otherwise stay
                // signalled, and the next poll would report the same request a second time.
                RequestEvent.Reset();
            }
            return res;
        }

        /// <summary>
        /// Server-side answer. The result is stored first and the waiting wrapper is woken second.
        /// If the order were reversed, the waiter could read the null that waitResponse left in
        /// Response and throw "Response is null". Passing null always makes the waiting call throw,
        /// even for void wrappers such as Print, so those need a non-null placeholder answer.
        /// </summary>
        public static void setResponse(object obj)
        {
            Response = obj;
            ResponseEvent.Set();
        }

        /// <summary>
        /// Client-side half of a round trip, called only from inside LockObj and only after Request
        /// has been assigned. It clears the previous answer, resets ResponseEvent, signals
        /// RequestEvent and then blocks. When it returns normally, Response is non-null and the
        /// caller casts it.
        /// </summary>
        static void waitResponse()
        {
            // Cleared so that the null check after the wait can tell whether setResponse supplied
            // a value for this request, rather than finding a value from an earlier call.
            Response = null;
            // Reset before the request is signalled. If the reset came afterwards, a fast server
            // could answer in between and the reset would wipe out that answer, leaving the caller
            // to time out.
            ResponseEvent.Reset();
            // Wakes a thread blocked in waitRequest. From this point the server may read Request
            // and call setResponse at any moment.
            RequestEvent.Set();

            // Blocks for up to ResponseTimeOut milliseconds, so with the default of 20000 a server
            // that never answers makes the wrapper throw after 20 seconds. The exception passes
            // out through the caller's lock statement, which releases LockObj, so later calls are
            // not blocked.
            if (!ResponseEvent.WaitOne(ResponseTimeOut, false))
            {
                throw new Exception("Response timeout");
            }
            // A null answer is rejected here, so no wrapper ever casts null. For wrappers
            // returning a value type, unboxing null would otherwise throw NullReferenceException
            // at the cast.
            if (Response == null)
            {
                throw new Exception("Response is null");
            }
        }

        #region shortcuts

        /// <summary>
        /// The only internal wrapper. It asks for the quote of one symbol and requires the answer
        /// to be a boxed QuoteStruct; any other boxed type fails the cast.
        /// </summary>
        internal static QuoteStruct GetQuote(string symbol)
        {
            lock (LockObj)
            {
                // The order of Add calls in each wrapper is the contract with the serving side,
                // which can match values only by position. Reordering two Add calls changes what
                // the server reads, even though the code still compiles.
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                
                // Request must be assigned before waitResponse, because waitResponse is what tells
                // the server to go and read it.
                Request = new RequestClass(RequestType.GetQuote, parameters);
                
                waitResponse();
                // An unboxing cast. It succeeds only when the answer is a boxed QuoteStruct of
                // exactly that type.
                return (QuoteStruct)Response;                
            }
        }
        #endregion

        #region Series
        /// <summary>
        /// Sends [symbol, timeframe] under iBars and unboxes an int. Unboxing requires the exact
        /// type, so an answer boxed as long or double would throw InvalidCastException here.
        /// </summary>
        public static int iBars(string symbol, int timeframe)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                Request = new RequestClass(RequestType.iBars, parameters);
                waitResponse();
                // (int) on the object unboxes rather than converts. A boxed 12.0 would throw, not
                // become 12.
                return (int)Response;                
            }
        }
        /// <summary>
        /// The four-argument form sends [symbol, timeframe, time, exact] under iBarShift. The
        /// three-argument overload below uses iBarShift1, so the server can tell the two forms
        /// apart by code instead of counting list items. The time goes out as an int, while iTime
        /// and Time return DateTime.
        /// </summary>
        public static int iBarShift(string symbol, int timeframe, int time, bool exact)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(time);
                // exact is boxed as a bool at index 3, so the server reads a bool in that
                // position.
                parameters.Add(exact);
                Request = new RequestClass(RequestType.iBarShift, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Sends only three items and leaves exact out entirely. Whatever value exact takes for
        /// this form is decided by the server's handling of iBarShift1, not here.
        /// </summary>
        public static int iBarShift(string symbol, int timeframe, int time)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(time);
                Request = new RequestClass(RequestType.iBarShift1, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// The per-bar price lookups iClose, iHigh, iLow and iOpen all send [symbol, timeframe,
        /// shift] and unbox a double. They differ only in the RequestType code. For example, asking
        /// for shift 5 instead of shift 0 changes just the third list item.
        /// </summary>
        public static double iClose(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iClose, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Same three-item layout as iClose under the code iHigh.
        /// </summary>
        public static double iHigh(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iHigh, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// iHighest has three overloads that drop arguments from the end. All five arguments send
        /// iHighest, leaving out start sends iHighest1, and passing only symbol, timeframe and type
        /// sends iHighest2. The answer is unboxed as an int.
        /// </summary>
        public static int iHighest(string symbol, int timeframe, int type, int count, int start)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(type);
                parameters.Add(count);
                parameters.Add(start);
                Request = new RequestClass(RequestType.iHighest, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Four items; start is not sent at all, rather than being sent as zero.
        /// </summary>
        public static int iHighest(string symbol, int timeframe, int type, int count)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(type);
                parameters.Add(count);
                Request = new RequestClass(RequestType.iHighest1, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Three items under iHighest2; both count and start are left to the server.
        /// </summary>
        public static int iHighest(string symbol, int timeframe, int type)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(type);
                Request = new RequestClass(RequestType.iHighest2, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Mirrors iHigh with the code iLow and the same three-item layout.
        /// </summary>
        public static double iLow(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iLow, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Same code scheme as iHighest: iLowest for five arguments, iLowest1 without start,
        /// iLowest2 without count and start.
        /// </summary>
        public static int iLowest(string symbol, int timeframe, int type, int count, int start)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(type);
                parameters.Add(count);
                parameters.Add(start);
                Request = new RequestClass(RequestType.iLowest, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Four items under iLowest1.
        /// </summary>
        public static int iLowest(string symbol, int timeframe, int type, int count)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(type);
                parameters.Add(count);
                Request = new RequestClass(RequestType.iLowest1, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Three items under iLowest2.
        /// </summary>
        public static int iLowest(string symbol, int timeframe, int type)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(type);
                Request = new RequestClass(RequestType.iLowest2, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Same three-item layout as iClose under iOpen.
        /// </summary>
        public static double iOpen(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iOpen, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Unlike the other per-bar lookups, this one needs the answer boxed as a DateTime, not as
        /// a number of any kind.
        /// </summary>
        public static DateTime iTime(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iTime, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }
        /// <summary>
        /// Volume is unboxed as a double, not an integer, so the server has to send a boxed double
        /// even for whole-number volumes.
        /// </summary>
        public static double iVolume(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iVolume, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        #endregion

        #region Series Info
        /// <summary>
        /// Sends an empty list. The code Ask alone says what is wanted; no symbol is passed, so the
        /// server decides which instrument the price belongs to.
        /// </summary>
        public static double Ask()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Ask, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// No-argument counterpart of iBars. It returns an int for whatever series the server
        /// treats as current.
        /// </summary>
        public static int Bars()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Bars, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Same empty-list pattern as Ask, with the code Bid.
        /// </summary>
        public static double Bid()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Bid, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Sends only the bar index, as a one-item list. iClose, by contrast, also sends symbol and
        /// timeframe.
        /// </summary>
        public static double Close(int bar)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(bar);
                Request = new RequestClass(RequestType.Close, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int Digits()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Digits, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Same one-item [bar] layout as Close, under High.
        /// </summary>
        public static double High(int bar)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(bar);
                Request = new RequestClass(RequestType.High, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Same one-item layout under Low.
        /// </summary>
        public static double Low(int bar)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(bar);
                Request = new RequestClass(RequestType.Low, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Same one-item layout under Open.
        /// </summary>
        public static double Open(int bar)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(bar);
                Request = new RequestClass(RequestType.Open, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double Point()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Point, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One-item [bar] request whose answer must be a boxed DateTime.
        /// </summary>
        public static DateTime Time(int bar)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(bar);
                Request = new RequestClass(RequestType.Time, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }
        /// <summary>
        /// One-item [bar] request. Like iVolume, it expects a double.
        /// </summary>
        public static double Volume(int bar)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(bar);
                Request = new RequestClass(RequestType.Volume, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        #endregion

        #region Chart/Window Operations
        /// <summary>
        /// Void wrappers still make a full round trip and simply ignore the answer. The server must
        /// still answer with something non-null, or waitResponse throws. The flag goes out boxed as
        /// a bool.
        /// </summary>
        public static void HideTestIndicators(bool hide)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(hide);
                Request = new RequestClass(RequestType.HideTestIndicators, parameters);
                waitResponse();
                return;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int. Logon passes its result to WindowHandle.
        /// </summary>
        public static int Period()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Period, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool RefreshRates()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.RefreshRates, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// The answer is cast with (string), so a non-string answer throws InvalidCastException.
        /// Logon uses this result together with Period to find the chart window.
        /// </summary>
        public static string Symbol()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Symbol, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int WindowBarsPerChart()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowBarsPerChart, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that casts the answer to string.
        /// </summary>
        public static string WindowExpertName()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowExpertName, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// Sends [name] and unboxes an int.
        /// </summary>
        public static int WindowFind(string name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                Request = new RequestClass(RequestType.WindowFind, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int WindowFirstVisibleBar()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowFirstVisibleBar, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [symbol, timeframe] and gets a window handle back as an int. Logon turns that int
        /// into an IntPtr and walks up the window tree from it.
        /// </summary>
        public static int WindowHandle(string symbol, int timeframe)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                Request = new RequestClass(RequestType.WindowHandle, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [index] and unboxes a bool.
        /// </summary>
        public static bool WindowIsVisible(int index)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(index);
                Request = new RequestClass(RequestType.WindowIsVisible, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// WindowOnDropped, WindowPriceOnDropped, WindowTimeOnDropped, WindowXOnDropped and
        /// WindowYOnDropped all send empty lists. Their return types differ: int, double, DateTime,
        /// int and int.
        /// </summary>
        public static int WindowOnDropped()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowOnDropped, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [index] and unboxes a double. WindowPriceMin uses the same layout.
        /// </summary>
        public static double WindowPriceMax(int index)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(index);
                Request = new RequestClass(RequestType.WindowPriceMax, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// Same one-item layout as WindowPriceMax under WindowPriceMin.
        /// </summary>
        public static double WindowPriceMin(int index)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(index);
                Request = new RequestClass(RequestType.WindowPriceMin, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request whose answer must be a boxed double.
        /// </summary>
        public static double WindowPriceOnDropped()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowPriceOnDropped, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// Void wrapper with no arguments. It still blocks until the server answers.
        /// </summary>
        public static void WindowRedraw()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowRedraw, parameters);
                waitResponse();
                return;                
            }
        }

        /// <summary>
        /// Four overloads drop arguments from the end. Six arguments send WindowScreenShot, five
        /// send WindowScreenShot1 without chart_mode, four send WindowScreenShot2 without
        /// chart_scale, and three send WindowScreenShot3 with only the filename and the two sizes.
        /// </summary>
        public static bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar, int chart_scale, int chart_mode)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(filename);
                parameters.Add(size_x);
                parameters.Add(size_y);
                parameters.Add(start_bar);
                parameters.Add(chart_scale);
                parameters.Add(chart_mode);
                Request = new RequestClass(RequestType.WindowScreenShot, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Five items under WindowScreenShot1.
        /// </summary>
        public static bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar, int chart_scale)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(filename);
                parameters.Add(size_x);
                parameters.Add(size_y);
                parameters.Add(start_bar);
                parameters.Add(chart_scale);
                Request = new RequestClass(RequestType.WindowScreenShot1, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Four items under WindowScreenShot2.
        /// </summary>
        public static bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(filename);
                parameters.Add(size_x);
                parameters.Add(size_y);
                parameters.Add(start_bar);
                Request = new RequestClass(RequestType.WindowScreenShot2, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Three items under WindowScreenShot3.
        /// </summary>
        public static bool WindowScreenShot(string filename, int size_x, int size_y)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(filename);
                parameters.Add(size_x);
                parameters.Add(size_y);
                Request = new RequestClass(RequestType.WindowScreenShot3, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Needs the answer boxed as a DateTime.
        /// </summary>
        public static DateTime WindowTimeOnDropped()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowTimeOnDropped, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int WindowsTotal()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowsTotal, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int WindowXOnDropped()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowXOnDropped, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int, like WindowXOnDropped.
        /// </summary>
        public static int WindowYOnDropped()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.WindowYOnDropped, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        #endregion

        #region Technical Indicators
        /// <summary>
        /// All indicator wrappers send symbol and timeframe first, then the indicator's own
        /// settings, and end with shift; each expects a boxed double back. iAC takes no settings,
        /// so it sends just [symbol, timeframe, shift].
        /// </summary>
        public static double iAC(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iAC, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Three items, same as iAC, under iAD.
        /// </summary>
        public static double iAD(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iAD, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Twelve items in this order: symbol, timeframe, three period/shift pairs for jaw, teeth
        /// and lips, ma_method, applied_price, mode, shift. iGator sends the same twelve in the
        /// same order under its own code.
        /// </summary>
        public static double iAlligator(string symbol, int timeframe, int jaw_period, int jaw_shift, int teeth_period, int teeth_shift, int lips_period, int lips_shift, int ma_method, int applied_price, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(jaw_period);
                parameters.Add(jaw_shift);
                parameters.Add(teeth_period);
                parameters.Add(teeth_shift);
                parameters.Add(lips_period);
                parameters.Add(lips_shift);
                parameters.Add(ma_method);
                parameters.Add(applied_price);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iAlligator, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Six items: symbol, timeframe, period, applied_price, mode, shift.
        /// </summary>
        public static double iADX(string symbol, int timeframe, int period, int applied_price, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(applied_price);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iADX, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Four items: symbol, timeframe, period, shift.
        /// </summary>
        public static double iATR(string symbol, int timeframe, int period, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iATR, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Three items, like iAC.
        /// </summary>
        public static double iAO(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iAO, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Five items: symbol, timeframe, period, applied_price, shift. iBullsPower uses the
        /// identical layout.
        /// </summary>
        public static double iBearsPower(string symbol, int timeframe, int period, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iBearsPower, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Eight items. deviation is declared int, so only whole numbers can be passed, and it goes
        /// out boxed as an int at index 3.
        /// </summary>
        public static double iBands(string symbol, int timeframe, int period, int deviation, int bands_shift, int applied_price, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(deviation);
                parameters.Add(bands_shift);
                parameters.Add(applied_price);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iBands, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Same five-item layout as iBearsPower under iBullsPower.
        /// </summary>
        public static double iBullsPower(string symbol, int timeframe, int period, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iBullsPower, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Five items: symbol, timeframe, period, applied_price, shift.
        /// </summary>
        public static double iCCI(string symbol, int timeframe, int period, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCCI, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// iCustom has fifteen overloads. They differ in how many extra inputs follow name (none,
        /// one, two or three) and whether each input is int or double. This one sends no inputs
        /// under iCustom; the others pick iCustom1 to iCustom14 from the input types, so the server
        /// knows how to read the boxed values.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One int input sends iCustom1; the double version below sends iCustom2. C# overload
        /// resolution picks between them by the argument's type, so a literal 14 selects this
        /// overload and 14.0 selects the double one.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, int p1, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom1, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double input, code iCustom2.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, double p1, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom2, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// With two inputs the code is 3, plus 2 if p1 is double, plus 1 if p2 is double. So
        /// int,int gives 3, int,double 4, double,int 5 and double,double 6. Here int,int gives
        /// iCustom3.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, int p1, int p2, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom3, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// int then double: 3 + 0 + 1 = 4, so iCustom4.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, int p1, double p2, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom4, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// double then int: 3 + 2 + 0 = 5, so iCustom5.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, double p1, int p2, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom5, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Both double: 3 + 2 + 1 = 6, so iCustom6.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, double p1, double p2, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom6, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// With three inputs the code is 7 plus a binary number in which p1 counts 4, p2 counts 2
        /// and p3 counts 1 when double. Here int,int,int gives 7 + 0 = iCustom7;
        /// double,double,double gives 7 + 7 = iCustom14.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, int p1, int p2, int p3, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(p3);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom7, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// int, int, double: 7 + 1 = 8.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, int p1, int p2, double p3, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(p3);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom8, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// int, double, int: 7 + 2 = 9.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, int p1, double p2, int p3, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(p3);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom9, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// int, double, double: 7 + 2 + 1 = 10.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, int p1, double p2, double p3, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(p3);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom10, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// double, int, int: 7 + 4 = 11.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, double p1, int p2, int p3, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(p3);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom11, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// double, int, double: 7 + 4 + 1 = 12.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, double p1, int p2, double p3, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(p3);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom12, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// double, double, int: 7 + 4 + 2 = 13.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, double p1, double p2, int p3, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(p3);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom13, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// All three double: 7 + 4 + 2 + 1 = 14, the last code in the scheme.
        /// </summary>
        public static double iCustom(string symbol, int timeframe, string name, double p1, double p2, double p3, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(name);
                parameters.Add(p1);
                parameters.Add(p2);
                parameters.Add(p3);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iCustom14, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Four items: symbol, timeframe, period, shift.
        /// </summary>
        public static double iDeMarker(string symbol, int timeframe, int period, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iDeMarker, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Nine items. deviation is the only double among the settings and sits at index 6, after
        /// applied_price and before mode.
        /// </summary>
        public static double iEnvelopes(string symbol, int timeframe, int ma_period, int ma_method, int ma_shift, int applied_price, double deviation, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(ma_period);
                parameters.Add(ma_method);
                parameters.Add(ma_shift);
                parameters.Add(applied_price);
                parameters.Add(deviation);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iEnvelopes, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Six items: symbol, timeframe, period, ma_method, applied_price, shift.
        /// </summary>
        public static double iForce(string symbol, int timeframe, int period, int ma_method, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(ma_method);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iForce, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Four items: symbol, timeframe, mode, shift.
        /// </summary>
        public static double iFractals(string symbol, int timeframe, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iFractals, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Same twelve-item layout as iAlligator under the code iGator.
        /// </summary>
        public static double iGator(string symbol, int timeframe, int jaw_period, int jaw_shift, int teeth_period, int teeth_shift, int lips_period, int lips_shift, int ma_method, int applied_price, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(jaw_period);
                parameters.Add(jaw_shift);
                parameters.Add(teeth_period);
                parameters.Add(teeth_shift);
                parameters.Add(lips_period);
                parameters.Add(lips_shift);
                parameters.Add(ma_method);
                parameters.Add(applied_price);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iGator, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Seven items: the three period settings between timeframe and mode.
        /// </summary>
        public static double iIchimoku(string symbol, int timeframe, int tenkan_sen, int kijun_sen, int senkou_span_b, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(tenkan_sen);
                parameters.Add(kijun_sen);
                parameters.Add(senkou_span_b);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iIchimoku, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Three items, like iAC.
        /// </summary>
        public static double iBWMFI(string symbol, int timeframe, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iBWMFI, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Five items: symbol, timeframe, period, applied_price, shift.
        /// </summary>
        public static double iMomentum(string symbol, int timeframe, int period, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iMomentum, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Four items: symbol, timeframe, period, shift.
        /// </summary>
        public static double iMFI(string symbol, int timeframe, int period, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iMFI, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Seven items in the order period, ma_shift, ma_method, applied_price between timeframe
        /// and shift. iStdDev sends its settings in the same order.
        /// </summary>
        public static double iMA(string symbol, int timeframe, int period, int ma_shift, int ma_method, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(ma_shift);
                parameters.Add(ma_method);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iMA, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Seven items with no mode. iMACD below sends the same settings plus mode before shift,
        /// making eight.
        /// </summary>
        public static double iOsMA(string symbol, int timeframe, int fast_ema_period, int slow_ema_period, int signal_period, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(fast_ema_period);
                parameters.Add(slow_ema_period);
                parameters.Add(signal_period);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iOsMA, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Eight items: the three EMA/signal periods, applied_price, mode, shift.
        /// </summary>
        public static double iMACD(string symbol, int timeframe, int fast_ema_period, int slow_ema_period, int signal_period, int applied_price, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(fast_ema_period);
                parameters.Add(slow_ema_period);
                parameters.Add(signal_period);
                parameters.Add(applied_price);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iMACD, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Four items: symbol, timeframe, applied_price, shift.
        /// </summary>
        public static double iOBV(string symbol, int timeframe, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iOBV, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// step and maximum are doubles at indexes 2 and 3. Five items in total.
        /// </summary>
        public static double iSAR(string symbol, int timeframe, double step, double maximum, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(step);
                parameters.Add(maximum);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iSAR, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Five items: symbol, timeframe, period, applied_price, shift.
        /// </summary>
        public static double iRSI(string symbol, int timeframe, int period, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iRSI, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Five items: symbol, timeframe, period, mode, shift.
        /// </summary>
        public static double iRVI(string symbol, int timeframe, int period, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iRVI, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Same seven-item order as iMA under iStdDev.
        /// </summary>
        public static double iStdDev(string symbol, int timeframe, int ma_period, int ma_shift, int ma_method, int applied_price, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(ma_period);
                parameters.Add(ma_shift);
                parameters.Add(ma_method);
                parameters.Add(applied_price);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iStdDev, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Nine items; method and price_field come between slowing and mode.
        /// </summary>
        public static double iStochastic(string symbol, int timeframe, int percentKperiod, int percentDperiod, int slowing, int method, int price_field, int mode, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(percentKperiod);
                parameters.Add(percentDperiod);
                parameters.Add(slowing);
                parameters.Add(method);
                parameters.Add(price_field);
                parameters.Add(mode);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iStochastic, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Four items: symbol, timeframe, period, shift.
        /// </summary>
        public static double iWPR(string symbol, int timeframe, int period, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(period);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.iWPR, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        #endregion

        #region Common functions
        /// <summary>
        /// Void one-item request. The call blocks until the server answers, even though the answer
        /// is discarded.
        /// </summary>
        public static void Alert(string text)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(text);
                Request = new RequestClass(RequestType.Alert, parameters);
                waitResponse();
                return;                
            }
        }
        /// <summary>
        /// Void one-item request with the text.
        /// </summary>
        public static void Comment(string text)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(text);
                Request = new RequestClass(RequestType.Comment, parameters);
                waitResponse();
                return;                
            }
        }
        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int GetTickCount()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.GetTickCount, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Sends [symbol, type] and unboxes a double, whatever kind of value the type selects.
        /// </summary>
        public static double MarketInfo(string symbol, int type)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(type);
                Request = new RequestClass(RequestType.MarketInfo, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Three overloads: MessageBox with flags, MessageBox1 without flags, MessageBox2 with only
        /// the text. The round trip must finish within ResponseTimeOut. If the answer takes longer
        /// than 20000 ms with the default setting, the wrapper throws "Response timeout".
        /// </summary>
        public static int MessageBox(string text, string caption, int flags)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(text);
                parameters.Add(caption);
                parameters.Add(flags);
                Request = new RequestClass(RequestType.MessageBox, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Two items under MessageBox1.
        /// </summary>
        public static int MessageBox(string text, string caption)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(text);
                parameters.Add(caption);
                Request = new RequestClass(RequestType.MessageBox1, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// One item under MessageBox2.
        /// </summary>
        public static int MessageBox(string text)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(text);
                Request = new RequestClass(RequestType.MessageBox2, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Void one-item request with the file name.
        /// </summary>
        public static void PlaySound(string filename)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(filename);
                Request = new RequestClass(RequestType.PlaySound, parameters);
                waitResponse();
                return;                
            }
        }
        /// <summary>
        /// Void one-item request with the text.
        /// </summary>
        public static void Print(string text)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(text);
                Request = new RequestClass(RequestType.Print, parameters);
                waitResponse();
                return;                
            }
        }
        /// <summary>
        /// Two items under SendFTP; the one-argument overload sends SendFTP1 without ftp_path.
        /// </summary>
        public static bool SendFTP(string filename, string ftp_path)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(filename);
                parameters.Add(ftp_path);
                Request = new RequestClass(RequestType.SendFTP, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// One item under SendFTP1.
        /// </summary>
        public static bool SendFTP(string filename)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(filename);
                Request = new RequestClass(RequestType.SendFTP1, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Void request with subject and text in that order.
        /// </summary>
        public static void SendMail(string subject, string some_text)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(subject);
                parameters.Add(some_text);
                Request = new RequestClass(RequestType.SendMail, parameters);
                waitResponse();
                return;                
            }
        }
        /// <summary>
        /// The pause happens inside the round trip, so it has to fit within ResponseTimeOut. For
        /// example, Sleep(30000) with the default limit of 20000 ms ends in "Response timeout".
        /// LockObj stays held for the whole pause, so other wrappers wait behind it.
        /// </summary>
        public static void Sleep(int milliseconds)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(milliseconds);
                Request = new RequestClass(RequestType.Sleep, parameters);
                waitResponse();
                return;                
            }
        }
        #endregion

        #region Trading
        /// <summary>
        /// Five items including color, sent under OrderClose. The four-argument overload sends
        /// OrderClose1 and leaves color out. Both unbox a bool.
        /// </summary>
        public static bool OrderClose(int ticket, double lots, double price, int slippage, int color)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(ticket);
                parameters.Add(lots);
                parameters.Add(price);
                parameters.Add(slippage);
                parameters.Add(color);
                Request = new RequestClass(RequestType.OrderClose, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Four items under OrderClose1.
        /// </summary>
        public static bool OrderClose(int ticket, double lots, double price, int slippage)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(ticket);
                parameters.Add(lots);
                parameters.Add(price);
                parameters.Add(slippage);
                Request = new RequestClass(RequestType.OrderClose1, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Three items with color under OrderCloseBy; the overload below sends OrderCloseBy1 with
        /// two.
        /// </summary>
        public static bool OrderCloseBy(int ticket, int opposite, int color)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(ticket);
                parameters.Add(opposite);
                parameters.Add(color);
                Request = new RequestClass(RequestType.OrderCloseBy, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Two items, ticket then opposite, under OrderCloseBy1.
        /// </summary>
        public static bool OrderCloseBy(int ticket, int opposite)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(ticket);
                parameters.Add(opposite);
                Request = new RequestClass(RequestType.OrderCloseBy1, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// The order property getters send empty lists, so the order they describe is not chosen
        /// here but by the server's state. OrderSelect is the wrapper in this class that passes an
        /// order index or ticket.
        /// </summary>
        public static double OrderClosePrice()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderClosePrice, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request whose answer must be a boxed DateTime.
        /// </summary>
        public static DateTime OrderCloseTime()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderCloseTime, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }

        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string OrderComment()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderComment, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double OrderCommission()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderCommission, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Two items under OrderDelete; the overload below sends OrderDelete1 with only the ticket.
        /// </summary>
        public static bool OrderDelete(int ticket, int color)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(ticket);
                parameters.Add(color);
                Request = new RequestClass(RequestType.OrderDelete, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// One item under OrderDelete1.
        /// </summary>
        public static bool OrderDelete(int ticket)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(ticket);
                Request = new RequestClass(RequestType.OrderDelete1, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Needs a boxed DateTime, while OrderModify and OrderSend take expiration as an int.
        /// </summary>
        public static DateTime OrderExpiration()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderExpiration, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double OrderLots()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderLots, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int OrderMagicNumber()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderMagicNumber, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Six items: ticket, three doubles for price, stoploss and takeprofit, then expiration as
        /// an int and arrow_color. OrderModify1 below omits arrow_color.
        /// </summary>
        public static bool OrderModify(int ticket, double price, double stoploss, double takeprofit, int expiration, int arrow_color)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(ticket);
                parameters.Add(price);
                parameters.Add(stoploss);
                parameters.Add(takeprofit);
                parameters.Add(expiration);
                parameters.Add(arrow_color);
                Request = new RequestClass(RequestType.OrderModify, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Five items under OrderModify1.
        /// </summary>
        public static bool OrderModify(int ticket, double price, double stoploss, double takeprofit, int expiration)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(ticket);
                parameters.Add(price);
                parameters.Add(stoploss);
                parameters.Add(takeprofit);
                parameters.Add(expiration);
                Request = new RequestClass(RequestType.OrderModify1, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double OrderOpenPrice()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderOpenPrice, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request whose answer must be a boxed DateTime.
        /// </summary>
        public static DateTime OrderOpenTime()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderOpenTime, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }
        /// <summary>
        /// Void request with no arguments.
        /// </summary>
        public static void OrderPrint()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderPrint, parameters);
                waitResponse();
                return;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double OrderProfit()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderProfit, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Sends [index, select, pool]. The overload below sends OrderSelect1 without pool. This is
        /// the only wrapper here that passes something to choose an order for the getters to report
        /// on.
        /// </summary>
        public static bool OrderSelect(int index, int select, int pool)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(index);
                parameters.Add(select);
                parameters.Add(pool);
                Request = new RequestClass(RequestType.OrderSelect, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Two items under OrderSelect1.
        /// </summary>
        public static bool OrderSelect(int index, int select)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(index);
                parameters.Add(select);
                Request = new RequestClass(RequestType.OrderSelect1, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Five overloads shorten the list from the end. OrderSend sends all 11 items; OrderSend1
        /// drops arrow_color, OrderSend2 drops expiration too, OrderSend3 drops magic, and
        /// OrderSend4 drops comment, leaving 7 items. Each unboxes an int.
        /// </summary>
        public static int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic, int expiration, int arrow_color)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(cmd);
                parameters.Add(volume);
                parameters.Add(price);
                parameters.Add(slippage);
                parameters.Add(stoploss);
                parameters.Add(takeprofit);
                parameters.Add(comment);
                parameters.Add(magic);
                parameters.Add(expiration);
                parameters.Add(arrow_color);
                Request = new RequestClass(RequestType.OrderSend, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Ten items under OrderSend1.
        /// </summary>
        public static int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic, int expiration)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(cmd);
                parameters.Add(volume);
                parameters.Add(price);
                parameters.Add(slippage);
                parameters.Add(stoploss);
                parameters.Add(takeprofit);
                parameters.Add(comment);
                parameters.Add(magic);
                parameters.Add(expiration);
                Request = new RequestClass(RequestType.OrderSend1, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Nine items under OrderSend2.
        /// </summary>
        public static int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(cmd);
                parameters.Add(volume);
                parameters.Add(price);
                parameters.Add(slippage);
                parameters.Add(stoploss);
                parameters.Add(takeprofit);
                parameters.Add(comment);
                parameters.Add(magic);
                Request = new RequestClass(RequestType.OrderSend2, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Eight items under OrderSend3; comment is the last item.
        /// </summary>
        public static int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(cmd);
                parameters.Add(volume);
                parameters.Add(price);
                parameters.Add(slippage);
                parameters.Add(stoploss);
                parameters.Add(takeprofit);
                parameters.Add(comment);
                Request = new RequestClass(RequestType.OrderSend3, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// Seven items under OrderSend4, ending with takeprofit.
        /// </summary>
        public static int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(cmd);
                parameters.Add(volume);
                parameters.Add(price);
                parameters.Add(slippage);
                parameters.Add(stoploss);
                parameters.Add(takeprofit);
                Request = new RequestClass(RequestType.OrderSend4, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int OrdersHistoryTotal()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrdersHistoryTotal, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double OrderStopLoss()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderStopLoss, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int. Like OrdersHistoryTotal, it is a separate round
        /// trip from any later OrderSelect, so the count may change between the two calls.
        /// </summary>
        public static int OrdersTotal()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrdersTotal, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double OrderSwap()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderSwap, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string OrderSymbol()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderSymbol, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double OrderTakeProfit()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderTakeProfit, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int OrderTicket()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderTicket, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int OrderType()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.OrderType, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        #endregion

        #region utility
        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string GetLastErrorDescription()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.GetLastErrorDescription, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// Sends [err] and casts the answer to string.
        /// </summary>
        public static string ErrorDescription(int err)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(err);
                Request = new RequestClass(RequestType.ErrorDescription, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// Each wrapper is its own round trip, and LockObj orders single calls, not pairs. So if
        /// another thread's call runs on the server between a failing call and this one, the error
        /// reported may not belong to the failing call.
        /// </summary>
        public static int GetLastError()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.GetLastError, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// The Is… checks below all send empty lists and unbox a bool. Anything other than a boxed
        /// bool throws InvalidCastException.
        /// </summary>
        public static bool IsConnected()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsConnected, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool IsDemo()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsDemo, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool IsDllsAllowed()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsDllsAllowed, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool IsExpertEnabled()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsExpertEnabled, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool IsLibrariesAllowed()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsLibrariesAllowed, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool IsOptimization()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsOptimization, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool. The answer reflects the server's state at the
        /// moment it handled the request.
        /// </summary>
        public static bool IsStopped()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsStopped, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool IsTesting()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsTesting, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool IsTradeAllowed()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsTradeAllowed, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool. The state can change before the caller's next
        /// round trip starts.
        /// </summary>
        public static bool IsTradeContextBusy()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsTradeContextBusy, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a bool.
        /// </summary>
        public static bool IsVisualMode()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.IsVisualMode, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int UninitializeReason()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.UninitializeReason, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        #endregion

        #region account
        /// <summary>
        /// The account getters send empty lists. Monetary values are unboxed as double, identifiers
        /// and levels as int, and names as string.
        /// </summary>
        public static double AccountBalance()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountBalance, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double AccountCredit()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountCredit, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string AccountCompany()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountCompany, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string AccountCurrency()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountCurrency, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double AccountEquity()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountEquity, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double AccountFreeMargin()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountFreeMargin, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// The only account wrapper with arguments: symbol, cmd and volume, with volume boxed as a
        /// double at index 2.
        /// </summary>
        public static double AccountFreeMarginCheck(string symbol, int cmd, double volume)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(symbol);
                parameters.Add(cmd);
                parameters.Add(volume);
                Request = new RequestClass(RequestType.AccountFreeMarginCheck, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request whose answer is unboxed as a double, not an int.
        /// </summary>
        public static double AccountFreeMarginMode()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountFreeMarginMode, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int AccountLeverage()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountLeverage, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double AccountMargin()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountMargin, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string AccountName()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountName, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int AccountNumber()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountNumber, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes a double.
        /// </summary>
        public static double AccountProfit()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountProfit, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string AccountServer()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountServer, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int AccountStopoutLevel()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountStopoutLevel, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int AccountStopoutMode()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.AccountStopoutMode, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        #endregion

        #region Math Operations
        /// <summary>
        /// The math wrappers do not compute anything locally. Each sends its operands and waits for
        /// a full round trip with LockObj held, so one call costs as much as any other server
        /// request and fails the same way on timeout.
        /// </summary>
        public static double MathAbs(double value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                Request = new RequestClass(RequestType.MathAbs, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathArccos.
        /// </summary>
        public static double MathArccos(double x)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(x);
                Request = new RequestClass(RequestType.MathArccos, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathArcsin.
        /// </summary>
        public static double MathArcsin(double x)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(x);
                Request = new RequestClass(RequestType.MathArcsin, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathArctan.
        /// </summary>
        public static double MathArctan(double x)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(x);
                Request = new RequestClass(RequestType.MathArctan, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathCeil.
        /// </summary>
        public static double MathCeil(double x)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(x);
                Request = new RequestClass(RequestType.MathCeil, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathCos.
        /// </summary>
        public static double MathCos(double value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                Request = new RequestClass(RequestType.MathCos, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathExp.
        /// </summary>
        public static double MathExp(double d)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(d);
                Request = new RequestClass(RequestType.MathExp, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathFloor.
        /// </summary>
        public static double MathFloor(double x)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(x);
                Request = new RequestClass(RequestType.MathFloor, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathLog.
        /// </summary>
        public static double MathLog(double x)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(x);
                Request = new RequestClass(RequestType.MathLog, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Two doubles in the order value1, value2.
        /// </summary>
        public static double MathMax(double value1, double value2)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value1);
                parameters.Add(value2);
                Request = new RequestClass(RequestType.MathMax, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Two doubles in the order value1, value2.
        /// </summary>
        public static double MathMin(double value1, double value2)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value1);
                parameters.Add(value2);
                Request = new RequestClass(RequestType.MathMin, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Dividend at index 0 and divisor at index 1; swapping the Add calls would swap their
        /// roles on the server.
        /// </summary>
        public static double MathMod(double value, double value2)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                parameters.Add(value2);
                Request = new RequestClass(RequestType.MathMod, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// The base is at index 0 and the exponent at index 1.
        /// </summary>
        public static double MathPow(double bas, double exponent)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(bas);
                parameters.Add(exponent);
                Request = new RequestClass(RequestType.MathPow, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int MathRand()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.MathRand, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// One double item; the result is unboxed as a double, not an int.
        /// </summary>
        public static double MathRound(double value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                Request = new RequestClass(RequestType.MathRound, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathSin.
        /// </summary>
        public static double MathSin(double value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                Request = new RequestClass(RequestType.MathSin, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// One double item under MathSqrt.
        /// </summary>
        public static double MathSqrt(double x)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(x);
                Request = new RequestClass(RequestType.MathSqrt, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Void request carrying the seed as an int. It is a separate round trip from any later
        /// MathRand call.
        /// </summary>
        public static void MathSrand(int seed)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(seed);
                Request = new RequestClass(RequestType.MathSrand, parameters);
                waitResponse();
                return;                
            }
        }

        /// <summary>
        /// One double item under MathTan.
        /// </summary>
        public static double MathTan(double x)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(x);
                Request = new RequestClass(RequestType.MathTan, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        #endregion

        #region Global Variables
        /// <summary>
        /// The global-variable wrappers pass the variable name as the first item. This one sends
        /// only [name] and unboxes a bool.
        /// </summary>
        public static bool GlobalVariableCheck(string name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                Request = new RequestClass(RequestType.GlobalVariableCheck, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Sends [name] and unboxes a bool.
        /// </summary>
        public static bool GlobalVariableDel(string name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                Request = new RequestClass(RequestType.GlobalVariableDel, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Sends [name] and unboxes a double.
        /// </summary>
        public static double GlobalVariableGet(string name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                Request = new RequestClass(RequestType.GlobalVariableGet, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// Sends [index] and casts the answer to string.
        /// </summary>
        public static string GlobalVariableName(int index)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(index);
                Request = new RequestClass(RequestType.GlobalVariableName, parameters);
                waitResponse();
                return (string)Response;                
            }
        }
        /// <summary>
        /// Sends [name, value] and needs the answer boxed as a DateTime, not a bool or number.
        /// </summary>
        public static DateTime GlobalVariableSet(string name, double value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(value);
                Request = new RequestClass(RequestType.GlobalVariableSet, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }
        /// <summary>
        /// Three items: name, value, check_value, with both values as doubles.
        /// </summary>
        public static bool GlobalVariableSetOnCondition(string name, double value, double check_value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(value);
                parameters.Add(check_value);
                Request = new RequestClass(RequestType.GlobalVariableSetOnCondition, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Sends [prefix_name] and unboxes an int.
        /// </summary>
        public static int GlobalVariablesDeleteAll(string prefix_name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(prefix_name);
                Request = new RequestClass(RequestType.GlobalVariablesDeleteAll, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int GlobalVariablesTotal()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.GlobalVariablesTotal, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        #endregion

        #region Objects

        /// <summary>
        /// ObjectCreate has three overloads. With three time/price pairs it sends nine items under
        /// ObjectCreate; with two pairs, seven items under ObjectCreate2; with one pair, five items
        /// under ObjectCreate4. Times go out as ints and prices as doubles, alternating after name,
        /// type and window.
        /// </summary>
        public static bool ObjectCreate(string name, int type, int window, int time1, double price1, int time2, double price2, int time3, double price3)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(type);
                parameters.Add(window);
                parameters.Add(time1);
                parameters.Add(price1);
                parameters.Add(time2);
                parameters.Add(price2);
                parameters.Add(time3);
                parameters.Add(price3);
                Request = new RequestClass(RequestType.ObjectCreate, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Seven items under ObjectCreate2.
        /// </summary>
        public static bool ObjectCreate(string name, int type, int window, int time1, double price1, int time2, double price2)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(type);
                parameters.Add(window);
                parameters.Add(time1);
                parameters.Add(price1);
                parameters.Add(time2);
                parameters.Add(price2);
                Request = new RequestClass(RequestType.ObjectCreate2, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Five items under ObjectCreate4.
        /// </summary>
        public static bool ObjectCreate(string name, int type, int window, int time1, double price1)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(type);
                parameters.Add(window);
                parameters.Add(time1);
                parameters.Add(price1);
                Request = new RequestClass(RequestType.ObjectCreate4, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Sends [name] and unboxes a bool.
        /// </summary>
        public static bool ObjectDelete(string name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                Request = new RequestClass(RequestType.ObjectDelete, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Sends [name] and casts the answer to string.
        /// </summary>
        public static string ObjectDescription(String name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                Request = new RequestClass(RequestType.ObjectDescription, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// Sends [name] and unboxes an int.
        /// </summary>
        public static int ObjectFind(String name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                Request = new RequestClass(RequestType.ObjectFind, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [name, index] and unboxes a double.
        /// </summary>
        public static double ObjectGet(String name, int index)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(index);
                Request = new RequestClass(RequestType.ObjectGet, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Sends [name, index] and casts the answer to string.
        /// </summary>
        public static string ObjectGetFiboDescription(String name, int index)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(index);
                Request = new RequestClass(RequestType.ObjectGetFiboDescription, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// Sends [name, value] with value as a double, and unboxes an int.
        /// </summary>
        public static int ObjectGetShiftByValue(String name, double value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(value);
                Request = new RequestClass(RequestType.ObjectGetShiftByValue, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [name, shift] and unboxes a double.
        /// </summary>
        public static double ObjectGetValueByShift(String name, int shift)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(shift);
                Request = new RequestClass(RequestType.ObjectGetValueByShift, parameters);
                waitResponse();
                return (double)Response;                
            }
        }
        /// <summary>
        /// Four items: name, point, time1 as an int, price1 as a double.
        /// </summary>
        public static bool ObjectMove(String name, int point, int time1, double price1)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(point);
                parameters.Add(time1);
                parameters.Add(price1);
                Request = new RequestClass(RequestType.ObjectMove, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Sends [index] and casts the answer to string.
        /// </summary>
        public static String ObjectName(int index)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(index);
                Request = new RequestClass(RequestType.ObjectName, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// Two items under ObjectsDeleteAll; the overload below sends ObjectsDeleteAll1 with only
        /// window.
        /// </summary>
        public static int ObjectsDeleteAll(int window, int type)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(window);
                parameters.Add(type);
                Request = new RequestClass(RequestType.ObjectsDeleteAll, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        /// <summary>
        /// One item under ObjectsDeleteAll1.
        /// </summary>
        public static int ObjectsDeleteAll(int window)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(window);
                Request = new RequestClass(RequestType.ObjectsDeleteAll1, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Three items: name, index and a double value.
        /// </summary>
        public static bool ObjectSet(String name, int index, double value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(index);
                parameters.Add(value);
                Request = new RequestClass(RequestType.ObjectSet, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Three items: name, index, text.
        /// </summary>
        public static bool ObjectSetFiboDescription(String name, int index, String text)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(index);
                parameters.Add(text);
                Request = new RequestClass(RequestType.ObjectSetFiboDescription, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Three overloads drop arguments from the end. Five items go under ObjectSetText, four
        /// under ObjectSetText1 without text_color, and three under ObjectSetText2 without font.
        /// </summary>
        public static bool ObjectSetText(string name, string text, int font_size, string font, int text_color)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(text);
                parameters.Add(font_size);
                parameters.Add(font);
                parameters.Add(text_color);
                Request = new RequestClass(RequestType.ObjectSetText, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Four items under ObjectSetText1.
        /// </summary>
        public static bool ObjectSetText(string name, string text, int font_size, string font)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(text);
                parameters.Add(font_size);
                parameters.Add(font);
                Request = new RequestClass(RequestType.ObjectSetText1, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }

        /// <summary>
        /// Three items under ObjectSetText2.
        /// </summary>
        public static bool ObjectSetText(string name, string text, int font_size)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                parameters.Add(text);
                parameters.Add(font_size);
                Request = new RequestClass(RequestType.ObjectSetText2, parameters);
                waitResponse();
                return (bool)Response;                
            }
        }
        /// <summary>
        /// Sends [type] and unboxes an int.
        /// </summary>
        public static int ObjectsTotal(int type)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(type);
                Request = new RequestClass(RequestType.ObjectsTotal, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [name] and unboxes an int.
        /// </summary>
        public static int ObjectType(string name)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(name);
                Request = new RequestClass(RequestType.ObjectType, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        #endregion
        #region Time & Date

        /// <summary>
        /// The calendar getters Day through Seconds and Year send empty lists and unbox an int,
        /// based on whatever time the server uses.
        /// </summary>
        public static int Day()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Day, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int DayOfWeek()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.DayOfWeek, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int DayOfYear()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.DayOfYear, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int Hour()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Hour, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int Minute()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Minute, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int Month()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Month, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int Seconds()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Seconds, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Needs a boxed DateTime back.
        /// </summary>
        public static DateTime TimeCurrent()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.TimeCurrent, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }

        /// <summary>
        /// Takes the time as an int, while TimeCurrent and TimeLocal return DateTime. A value from
        /// those has to be converted before it can be passed in here.
        /// </summary>
        public static int TimeDay(int date)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(date);
                Request = new RequestClass(RequestType.TimeDay, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [date] as an int and unboxes an int.
        /// </summary>
        public static int TimeDayOfWeek(int date)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(date);
                Request = new RequestClass(RequestType.TimeDayOfWeek, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [date] as an int and unboxes an int.
        /// </summary>
        public static int TimeDayOfYear(int date)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(date);
                Request = new RequestClass(RequestType.TimeDayOfYear, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [time] as an int and unboxes an int.
        /// </summary>
        public static int TimeHour(int time)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(time);
                Request = new RequestClass(RequestType.TimeHour, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Needs a boxed DateTime back, like TimeCurrent.
        /// </summary>
        public static DateTime TimeLocal()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.TimeLocal, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }

        /// <summary>
        /// Sends [time] as an int and unboxes an int.
        /// </summary>
        public static int TimeMinute(int time)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(time);
                Request = new RequestClass(RequestType.TimeMinute, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [time] as an int and unboxes an int.
        /// </summary>
        public static int TimeMonth(int time)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(time);
                Request = new RequestClass(RequestType.TimeMonth, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [time] as an int and unboxes an int.
        /// </summary>
        public static int TimeSeconds(int time)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(time);
                Request = new RequestClass(RequestType.TimeSeconds, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [time] as an int and unboxes an int.
        /// </summary>
        public static int TimeYear(int time)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(time);
                Request = new RequestClass(RequestType.TimeYear, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// An empty request that unboxes an int.
        /// </summary>
        public static int Year()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.Year, parameters);
                waitResponse();
                return (int)Response;                
            }
        }
        #endregion
        #region Terminal Info
        /// <summary>
        /// Logon compares this string with one fixed company name to choose how it finds the login
        /// dialog.
        /// </summary>
        public static string TerminalCompany()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.TerminalCompany, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string TerminalName()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.TerminalName, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        /// <summary>
        /// An empty request cast to string.
        /// </summary>
        public static string TerminalPath()
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                Request = new RequestClass(RequestType.TerminalPath, parameters);
                waitResponse();
                return (string)Response;                
            }
        }

        #endregion
        #region Convertion functions
        /// <summary>
        /// Sends the character code as an int and casts the answer to string.
        /// </summary>
        public static string CharToStr(int char_code)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(char_code);
                Request = new RequestClass(RequestType.CharToStr, parameters);
                waitResponse();
                return (string)Response;                
            }
        }
        /// <summary>
        /// Two items, value then digits, and a string answer.
        /// </summary>
        public static string DoubleToStr(double value, int digits)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                parameters.Add(digits);
                Request = new RequestClass(RequestType.DoubleToStr, parameters);
                waitResponse();
                return (string)Response;                
            }
        }
        /// <summary>
        /// Same two-item layout as DoubleToStr, but the answer is unboxed as a double.
        /// </summary>
        public static double NormalizeDouble(double value, int digits)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                parameters.Add(digits);
                Request = new RequestClass(RequestType.NormalizeDouble, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// Sends [value] as a string and unboxes a double.
        /// </summary>
        public static double StrToDouble(string value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                Request = new RequestClass(RequestType.StrToDouble, parameters);
                waitResponse();
                return (double)Response;                
            }
        }

        /// <summary>
        /// Sends [value] as a string and unboxes an int.
        /// </summary>
        public static int StrToInteger(string value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                Request = new RequestClass(RequestType.StrToInteger, parameters);
                waitResponse();
                return (int)Response;                
            }
        }

        /// <summary>
        /// Sends [value] as a string and needs a boxed DateTime back.
        /// </summary>
        public static DateTime StrToTime(string value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                Request = new RequestClass(RequestType.StrToTime, parameters);
                waitResponse();
                return (DateTime)Response;                
            }
        }

        /// <summary>
        /// Two items under TimeToStr; the overload below sends TimeToStr1 without mode.
        /// </summary>
        public static string TimeToStr(int value, int mode)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                parameters.Add(mode);
                Request = new RequestClass(RequestType.TimeToStr, parameters);
                waitResponse();
                return (string)Response;                
            }
        }
        /// <summary>
        /// One item under TimeToStr1.
        /// </summary>
        public static string TimeToStr(int value)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(value);
                Request = new RequestClass(RequestType.TimeToStr1, parameters);
                waitResponse();
                return (string)Response;                
            }
        }
        #endregion
        #region Arrays functions

        /// <summary>
        /// Fetches a whole array in one round trip: [series_index, symbol, timeframe, count] goes
        /// out and a double[] comes back. The array cast is a reference conversion, so the answer
        /// must be a double[] and not, for example, a float[] or an ArrayList.
        /// </summary>
        public static double[] GetSeries(int series_index, string symbol, int timeframe, int count)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(series_index);
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(count);
                Request = new RequestClass(RequestType.GetSeries, parameters);
                waitResponse();
                return (double[])Response;                
            }
        }

        /// <summary>
        /// Sends the same four-item layout as GetSeries but casts the answer to DateTime[]. For
        /// this call the server has to answer with that array type, or the cast throws
        /// InvalidCastException.
        /// </summary>
        public static DateTime[] GetTimeSeries(int series_index, string symbol, int timeframe, int count)
        {
            lock (LockObj)
            {
                ArrayList parameters = new ArrayList();
                parameters.Add(series_index);
                parameters.Add(symbol);
                parameters.Add(timeframe);
                parameters.Add(count);
                Request = new RequestClass(RequestType.GetSeries, parameters);
                waitResponse();
                return (DateTime[])Response;                
            }
        }

        #endregion
        
        
        
        /// <summary>
        /// Looks through the windows that getChildWindows returns for IntPtr.Zero. It returns the
        /// first window whose parent is mt and whose lower-cased title contains "metatrader", or
        /// IntPtr.Zero if none matches. Logon calls it repeatedly while the dialog may not have
        /// appeared yet.
        /// </summary>
        private static nint getLogin(IntPtr mt)
        {
            // The list is rebuilt on every call, so a window that appears between two polls is
            // found on the next one.
            List<nint> childs = WinApi.Win.getChildWindows(IntPtr.Zero);

            foreach (nint child in childs)
            {
                // ToLower uses the current culture. The test is a substring match, so any title
                // containing that word in any letter case qualifies, provided its parent is mt.
                if (WinApi.Win.GetParent(child) == mt && WinApi.Win.getWindowText(child).ToLower().Contains("metatrader"))
                    return child;
            }

            return IntPtr.Zero;
        }

        /// <summary>
        /// Fills in and submits the terminal's login dialog. It asks the server for the current
        /// chart's handle, climbs to the terminal window and posts a command to open the dialog. It
        /// then finds the dialog, writes the three strings into its controls by position and clicks
        /// a button. It takes no lock itself; each wrapper it calls takes LockObj for its own round
        /// trip.
        /// </summary>
        public static void Logon(string account, string password, string server)
        {
            // Three round trips, run in argument-evaluation order: Symbol, then Period, then
            // WindowHandle with their results. The int handle is then widened into an IntPtr.
            IntPtr hChart = new IntPtr(WindowHandle(Symbol(), Period()));

            // Climbs exactly three parent levels from the chart window to reach the window the
            // command is posted to. If the windows were nested to a different depth, this would
            // land on a different window.
            var hMT = WinApi.Win.GetParent(WinApi.Win.GetParent(WinApi.Win.GetParent(hChart)));

            // Fetched so the branch below can choose between the two ways of finding the dialog.
            var company = TerminalCompany();


            // PostMessage queues the message and returns without waiting for it to be handled. The
            // dialog may therefore not exist yet when the search below starts. The numeric message
            // and command values are passed as written.
            WinApi.Win.PostMessage(hMT, 273u, new IntPtr(35429), IntPtr.Zero);


            IntPtr hDlgLogin = IntPtr.Zero;

            // For one specific company name, the dialog is found through waitDesktopChild, called
            // with the terminal window, the company string and 1000. Every other company uses the
            // polling loop with getLogin.
            if (company == "FX Primus")
            {
                hDlgLogin = WinApi.Win.waitDesktopChild(hMT, company, 1000);
            }
            else
            {
                // Polls up to 100 times and sleeps 10 ms after each miss, so the search gives up
                // after about one second plus the time spent enumerating windows.
                for (int i = 0; i < 100; i++)
                {
                    hDlgLogin = getLogin(hMT);
                    if (hDlgLogin != IntPtr.Zero)
                        break;
                    else
                        System.Threading.Thread.Sleep(10);
                }

                // Reached with IntPtr.Zero only after all 100 attempts have missed. Throwing here
                // stops Logon before any control is touched.
                if (hDlgLogin == IntPtr.Zero)
                {
                    throw new Exception("MetaTrader logon window not found.");
                }
            }


            // The controls are addressed by their position in this list, so the code depends on
            // the dialog's enumeration order and child count. A dialog with 12 or fewer children
            // makes the index-12 lookup throw ArgumentOutOfRangeException, and a different control
            // order would put the strings into the wrong fields.
            List<nint> childs = WinApi.Win.getChildWindows(hDlgLogin);

            // login
            WinApi.Win.SendMessage(childs[3], WinApi.Win.WM_SETTEXT, IntPtr.Zero, account);

            // pwd
            WinApi.Win.SendMessage(childs[6], WinApi.Win.WM_SETTEXT, IntPtr.Zero, password);

            // trade server
            WinApi.Win.SendMessage(childs[8], WinApi.Win.WM_SETTEXT, IntPtr.Zero, server);


            // Pauses 50 ms after the three SendMessage text writes and before the click.
            // SendMessage returns only after each control has handled the message, so the fields
            // are already filled when this pause begins.
            System.Threading.Thread.Sleep(50);

            //btn ok
            WinApi.Win.SendMessage(childs[12], WinApi.Win.BM_CLICK, IntPtr.Zero, IntPtr.Zero);
        }

    }

}
