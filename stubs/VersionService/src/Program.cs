// Stand-in for the WelvarixFX version web service: a console program that hosts IService1 (WCF,
// basicHttpBinding) and the release files on 127.0.0.1.
//   VersionService.exe [releases folder] [port]
// IService1 at http://127.0.0.1:<port>/WelvarixService/Service1.svc (port 8733 by default, as in
// 011's App.config), the files at http://127.0.0.1:<port + 1>/releases/.
using System;
using System.IO;
using System.ServiceModel;
using System.Threading;
using VersionManager.WelvarixService;

namespace VersionService
{
    public class Program
    {
        private ServiceHost host;
        private FileServer files;

        public static void Main(string[] args)
        {
            string releases = args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "releases");
            int port = args.Length > 1 ? int.Parse(args[1]) : 8733;
            Program server = Start(releases, port);
            Console.WriteLine("Version service at " + server.host.BaseAddresses[0] + ", releases from " + Path.GetFullPath(releases));
            Console.WriteLine("Stop it with Ctrl-C.");
            Thread.Sleep(Timeout.Infinite);
        }

        public static Program Start(string releasesFolder, int port)
        {
            string filesUrl = "http://127.0.0.1:" + (port + 1) + "/releases/";
            Program server = new Program();
            server.files = new FileServer(releasesFolder, filesUrl);
            server.files.Start();
            server.host = new ServiceHost(new ReleaseService(releasesFolder, filesUrl),
                new Uri("http://127.0.0.1:" + port + "/WelvarixService/Service1.svc"));
            server.host.AddServiceEndpoint(typeof(IService1), new BasicHttpBinding(), "");
            server.host.Open();
            return server;
        }

        public void Stop()
        {
            host.Close();
            files.Stop();
        }
    }
}
