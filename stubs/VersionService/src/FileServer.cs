// Stand-in for the web server that holds the WelvarixFX release files: serves the files of the
// releases folder over HTTP (GET <prefix><version>/<file>) for VersionUpgrader's downloads.
using System;
using System.IO;
using System.Net;
using System.Threading;

namespace VersionService
{
    public class FileServer
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly string root;
        private readonly string prefixPath;

        public FileServer(string releasesFolder, string prefix)
        {
            root = Path.GetFullPath(releasesFolder);
            prefixPath = new Uri(prefix).AbsolutePath;
            listener.Prefixes.Add(prefix);
        }

        public void Start()
        {
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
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
                string relative = Uri.UnescapeDataString(context.Request.Url.AbsolutePath).Substring(prefixPath.Length);
                string path = Path.GetFullPath(Path.Combine(root, relative));
                try
                {
                    if (path.StartsWith(root) && File.Exists(path))
                    {
                        byte[] data = File.ReadAllBytes(path);
                        context.Response.ContentType = "application/octet-stream";
                        context.Response.ContentLength64 = data.Length;
                        context.Response.OutputStream.Write(data, 0, data.Length);
                    }
                    else
                    {
                        context.Response.StatusCode = 404;
                    }
                    context.Response.Close();
                }
                catch (Exception ex)
                {
                    Console.WriteLine("GET " + relative + ": " + ex.Message);
                }
            }
        }
    }
}
