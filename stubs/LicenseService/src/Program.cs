// Stand-in for the WelvarixFX licence web service (SOAP 1.1, document/literal, namespace
// http://tempuri.org/), whose client is 005_M4 sysavia.history.Service. It knows no key and makes
// none: every call answers as for an unknown key (no key created, nothing validated, activated,
// paid or in trial, no activations left, no user data, no alerts).
//   LicenseService.exe [url]      (default http://127.0.0.1:8735/Service.asmx)
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Serialization;

namespace LicenseService
{
    public class Program
    {
        public const string DefaultUrl = "http://127.0.0.1:8735/Service.asmx";
        private const string Tempuri = "http://tempuri.org/";
        private const string SoapEnvelope = "http://schemas.xmlsoap.org/soap/envelope/";

        // The answer of each operation for an unknown key.
        private static readonly Dictionary<string, object> Refusals = new Dictionary<string, object>
        {
            { "CreateLicenseKey", string.Empty },
            { "ActivateLicenseKey", false },
            { "DeincrementLicenseKey", false },
            { "GetActivationsRemaining", 0 },
            { "IsTrialMode", false },
            { "MarkLicenseAsPaid", false },
            { "ValidateLicenseKey", string.Empty },
            { "RemoveUser", false },
            { "ListAllUserKeys", new object[0] },
            { "ListUserData", new object[0] },
            { "GetUserData", string.Empty },
            { "SetUserData", false },
            { "ClearAlerts", false },
            { "GetAlerts", new DataSet() },
        };

        private readonly HttpListener listener = new HttpListener();

        public static void Main(string[] args)
        {
            Program server = Start(args.Length > 0 ? args[0] : DefaultUrl);
            Console.WriteLine("Licence service (refuses every key) at " + (args.Length > 0 ? args[0] : DefaultUrl));
            Console.WriteLine("Stop it with Ctrl-C.");
            Thread.Sleep(Timeout.Infinite);
        }

        public static Program Start(string url)
        {
            Uri uri = new Uri(url);
            Program server = new Program();
            server.listener.Prefixes.Add(uri.GetLeftPart(UriPartial.Authority) + "/");
            server.listener.Start();
            new Thread(server.Serve) { IsBackground = true }.Start();
            return server;
        }

        public void Stop()
        {
            listener.Close();
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = listener.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                try
                {
                    Answer(context);
                }
                catch (Exception ex)
                {
                    Console.WriteLine(ex.Message);
                }
            }
        }

        private static void Answer(HttpListenerContext context)
        {
            // The request body is read and then discarded, so any arguments it carries (such as a
            // key) are ignored and the answer depends only on the SOAPAction header; a real ASMX
            // web service reads its parameters from the SOAP body.
            using (StreamReader request = new StreamReader(context.Request.InputStream))
                request.ReadToEnd();
            string action = (context.Request.Headers["SOAPAction"] ?? string.Empty).Trim('"');
            string operation = action.StartsWith(Tempuri) ? action.Substring(Tempuri.Length) : action;

            MemoryStream body = new MemoryStream();
            using (XmlWriter xml = XmlWriter.Create(body, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
            {
                xml.WriteStartElement("soap", "Envelope", SoapEnvelope);
                xml.WriteStartElement("soap", "Body", SoapEnvelope);
                if (Refusals.TryGetValue(operation, out object refusal))
                {
                    xml.WriteStartElement(operation + "Response", Tempuri);
                    XmlSerializerNamespaces noPrefixes = new XmlSerializerNamespaces();
                    noPrefixes.Add(string.Empty, Tempuri);
                    new XmlSerializer(refusal.GetType(), new XmlRootAttribute(operation + "Result") { Namespace = Tempuri })
                        .Serialize(xml, refusal, noPrefixes);
                    xml.WriteEndElement();
                }
                else
                {
                    context.Response.StatusCode = 500;
                    xml.WriteStartElement("soap", "Fault", SoapEnvelope);
                    xml.WriteElementString("faultcode", "soap:Client");
                    xml.WriteElementString("faultstring", "Server did not recognize the value of HTTP Header SOAPAction: " + action + ".");
                    xml.WriteEndElement();
                }
                xml.WriteEndElement();
                xml.WriteEndElement();
            }
            context.Response.ContentType = "text/xml; charset=utf-8";
            context.Response.ContentLength64 = body.Length;
            context.Response.OutputStream.Write(body.ToArray(), 0, (int)body.Length);
            context.Response.Close();
        }
    }
}
