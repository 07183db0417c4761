using System;

namespace M4.DataServer.Interface
{
    /// <summary>
    /// A ping the client sends and the server sends back unchanged.
    /// </summary>
    public class Ping
    {
        /// <summary>
        /// UTC ticks from GetUtcTime when the ping was sent.
        /// </summary>
        public long RequestTimeStamp { get; set; }

        /// <summary>
        /// Milliseconds since RequestTimeStamp; read on the answer it is the round trip.
        /// </summary>
        public double Duration
        {
            get { return TimeSpan.FromTicks(GetUtcTime() - RequestTimeStamp).TotalMilliseconds; }
        }

        public static long GetUtcTime()
        {
            return DateTime.UtcNow.Ticks;
        }
    }
}
