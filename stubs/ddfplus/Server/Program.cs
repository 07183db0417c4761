// Stand-in for the servers 010_RTDataFeed talks to: Barchart's quote server lookup
// (getdataserver.htx), its history service (isv/data.htx), the platform's demo history (data/demo.txt)
// and sign-in service (data/service.asmx), and the ddfplus quote stream, which the ddfplus stand-in
// (stubs/ddfplus) polls as quotes.htx. One HTTP listener on 127.0.0.1 serves them all, with the
// prices of the TIC Data Server stand-in's file (stubs/DataServer/prices.csv) and one login.
// Usage: DdfServer.exe [port [username password]]   (defaults: 8740 demo demo)
using System;
using System.IO;
using TicDataServer;

namespace DdfServer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8740;
            string username = args.Length > 2 ? args[1] : "demo";
            string password = args.Length > 2 ? args[2] : "demo";
            PriceSource prices = PriceSource.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "prices.csv"));
            Server server = new Server(prices, username, password);
            server.Start(port);
            Console.WriteLine("ddfplus stand-in serving http://127.0.0.1:{0}/ for user {1}", port, username);
            server.Run();
        }
    }
}
