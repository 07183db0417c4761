// Part of the ddfplus stand-in server (see Program.cs): the HTTP answers.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;
using M4.DataServer.Interface;
using TicDataServer;

namespace DdfServer
{
    internal class Server
    {
        private const string SoapNamespace = "http://tempuri.org/";
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        private readonly PriceSource m_Prices;
        private readonly string m_Username;
        private readonly string m_Password;
        private readonly HttpListener m_Listener = new HttpListener();

        public Server(PriceSource prices, string username, string password)
        {
            m_Prices = prices;
            m_Username = username;
            m_Password = password;
        }

        public void Start(int port)
        {
            m_Listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            m_Listener.Start();
        }

        public void Stop()
        {
            m_Listener.Stop();
        }

        /// <summary>
        /// Answers requests until Stop; each on a pool thread.
        /// </summary>
        public void Run()
        {
            while (m_Listener.IsListening)
            {
                HttpListenerContext context;
                try { context = m_Listener.GetContext(); }
                catch (HttpListenerException) { return; }
                catch (ObjectDisposedException) { return; }
                System.Threading.ThreadPool.QueueUserWorkItem(o => Answer(context));
            }
        }

        private void Answer(HttpListenerContext context)
        {
            HttpListenerResponse response = context.Response;
            try
            {
                string path = context.Request.Url.AbsolutePath.ToLowerInvariant();
                NameValueCollection query = context.Request.QueryString;
                string text;
                if (path == "/getdataserver.htx")
                {
                    // The client skips the 17 characters before the address and reads to the line end.
                    text = "Quote server is: " + context.Request.Url.Authority + "\r\n";
                }
                else if (path == "/data/service.asmx" && context.Request.HttpMethod == "POST")
                {
                    response.ContentType = "text/xml; charset=utf-8";
                    text = Authenticate(new StreamReader(context.Request.InputStream).ReadToEnd());
                }
                else if (path == "/isv/data.htx" || path == "/data/demo.txt" || path == "/quotes.htx")
                {
                    if (query["username"] != m_Username || query["password"] != m_Password)
                    {
                        Send(response, 403, "Invalid username or password");
                        return;
                    }
                    text = path == "/quotes.htx" ? Quotes(query["symbols"]) : History(query);
                }
                else
                {
                    Send(response, 404, "Not found");
                    return;
                }
                Send(response, 200, text);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex);
                try { Send(response, 500, ex.Message); }
                catch (Exception) { }
            }
        }

        private static void Send(HttpListenerResponse response, int status, string text)
        {
            byte[] body = Encoding.UTF8.GetBytes(text);
            response.StatusCode = status;
            response.ContentLength64 = body.Length;
            response.OutputStream.Write(body, 0, body.Length);
            response.Close();
        }

        /// <summary>
        /// The sign-in: true for the server's login with any developer and machine id.
        /// </summary>
        private string Authenticate(string request)
        {
            XElement call = XDocument.Parse(request).Descendants(XName.Get("Authenticate", SoapNamespace)).First();
            Func<string, string> arg = name => (string)call.Element(XName.Get(name, SoapNamespace)) ?? "";
            bool ok = arg("DeveloperID").Length > 0 && arg("Username") == m_Username && arg("Password") == m_Password;
            XNamespace soap = "http://schemas.xmlsoap.org/soap/envelope/";
            XNamespace ns = SoapNamespace;
            XDocument answer = new XDocument(new XDeclaration("1.0", "utf-8", null),
                new XElement(soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", soap),
                    new XElement(soap + "Body",
                        new XElement(ns + "AuthenticateResponse",
                            new XElement(ns + "AuthenticateResult", ok ? "true" : "false")))));
            return answer.Declaration + answer.ToString(SaveOptions.DisableFormatting);
        }

        /// <summary>
        /// Lines "symbol,yyyy/MM/dd-HH:mm:ss,open,high,low,close,volume", oldest first; ticks are
        /// one-second bars. Nothing for an unknown symbol or data kind.
        /// </summary>
        private string History(NameValueCollection query)
        {
            string symbol = query["symbol"] ?? "";
            int barSize = int.Parse(query["databar"] ?? "1", Inv);
            int barCount = int.Parse(query["datacount"] ?? "1", Inv);
            Periodicity periodicity;
            switch (query["data"])
            {
                case "tick": periodicity = Periodicity.Secondly; barSize = 1; break;
                case "minute": periodicity = Periodicity.Minutely; break;
                case "daily": periodicity = Periodicity.Daily; break;
                case "weekly": periodicity = Periodicity.Weekly; break;
                case "monthly": periodicity = Periodicity.Monthly; break;
                default: return "";
            }
            if (!m_Prices.HasSymbol(symbol)) { return ""; }
            StringBuilder text = new StringBuilder();
            foreach (BarData bar in m_Prices.GetBars(symbol, periodicity, barSize, barCount, DateTime.Now))
            {
                text.Append(symbol).Append(',').Append(bar.TradeDate.ToString("yyyy/MM/dd-HH:mm:ss", Inv)).Append(',')
                    .Append(bar.OpenPrice.ToString(Inv)).Append(',').Append(bar.HighPrice.ToString(Inv)).Append(',')
                    .Append(bar.LowPrice.ToString(Inv)).Append(',').Append(bar.ClosePrice.ToString(Inv)).Append(',')
                    .Append(((long)bar.Volume).ToString(Inv)).Append("\r\n");
            }
            return text.ToString();
        }

        /// <summary>
        /// The server's time, then "symbol,bid,ask,last,open,high,low,previous close,volume" for
        /// each known symbol; the ask is two points over the bid, as at the TIC Data Server stand-in.
        /// </summary>
        private string Quotes(string symbols)
        {
            DateTime now = DateTime.Now;
            StringBuilder text = new StringBuilder(now.ToString("yyyy-MM-dd HH:mm:ss", Inv)).Append("\r\n");
            foreach (string symbol in (symbols ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(s => s.Trim()).Distinct())
            {
                if (!m_Prices.HasSymbol(symbol)) { continue; }
                double bid = m_Prices.GetPrice(symbol, now);
                List<BarData> days = m_Prices.GetBars(symbol, Periodicity.Daily, 1, 2, now);
                BarData today = days[1];
                text.Append(symbol).Append(',').Append(bid.ToString(Inv)).Append(',')
                    .Append(Math.Round(bid + 2 * m_Prices.GetPoint(symbol), 10).ToString(Inv)).Append(',').Append(bid.ToString(Inv)).Append(',')
                    .Append(today.OpenPrice.ToString(Inv)).Append(',').Append(today.HighPrice.ToString(Inv)).Append(',')
                    .Append(today.LowPrice.ToString(Inv)).Append(',').Append(days[0].ClosePrice.ToString(Inv)).Append(',')
                    .Append(((long)today.Volume).ToString(Inv)).Append("\r\n");
            }
            return text.ToString();
        }
    }
}
