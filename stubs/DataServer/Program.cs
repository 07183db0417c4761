// Stand-in for the TIC Data Server program (TCP 1002).
using System;
using System.IO;
using System.Net;
using System.Threading;

namespace TicDataServer
{
    /// <summary>
    /// DataServer.exe [address] [port]: listens on 127.0.0.1:1002 unless told otherwise and
    /// serves the prices in prices.csv next to the program.
    /// </summary>
    public static class Program
    {
        public static void Main(string[] args)
        {
            IPAddress address = IPAddress.Parse(args.Length > 0 ? args[0] : "127.0.0.1");
            int port = args.Length > 1 ? Int32.Parse(args[1]) : 1002;
            PriceSource prices = PriceSource.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "prices.csv"));
            Server server = new Server(prices);
            server.Start(address, port, 1000);
            Console.WriteLine("TIC Data Server stand-in listening on {0}:{1}", address, server.Port);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
