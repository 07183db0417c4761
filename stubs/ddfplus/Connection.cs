// Stand-in for Barchart's ddfplus client API: the process-wide login and quote server address.
using System;

namespace ddfplus
{
    public enum ConnectionMode
    {
        AsyncTcp
    }

    /// <summary>
    /// Login and quote server ("host:port") every Client of the process uses.
    /// </summary>
    public static class Connection
    {
        public static ConnectionMode Mode { get; set; }
        public static string Server { get; set; } = "";
        public static string Username { get; set; } = "";
        public static string Password { get; set; } = "";
    }
}
