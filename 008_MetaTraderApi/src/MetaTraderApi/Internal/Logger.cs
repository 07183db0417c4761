/*
 * Writes level-filtered, timestamped lines to the console along one path: each level method calls
 * output, then write, then print. Level and the shared Log instance are static. error also sends
 * its text as an HTTP GET, skipping an immediate repeat and ignoring any failure.
 */
using System;

namespace MetaTraderApi.Internal
{
    public class Logger
    {
        public static readonly Logger Log = new Logger("__");

        /// <summary>
        /// One threshold serves every Logger: write drops any message whose type ranks lower by
        /// toInt.
        /// </summary>
        public static MsgType Level = MsgType.Debug;

        private readonly string Clazz;


        public Logger(string clazz)
        {
            Clazz = clazz;
        }

        public void debug(string message)
        {
            output(message, MsgType.Debug);
        }

        public void info(string message)
        {
            output(message, MsgType.Info);
        }

        public void warn(string message)
        {
            output(message, MsgType.Warn);
        }

        /// <summary>
        /// Shared across instances, and only a back-to-back repeat is skipped, so errors A, B, A
        /// send three requests.
        /// </summary>
        private static string LastSentMessage;

        public void error(string message)
        {
            output(message, MsgType.Error);

            try
            {
                if (message != LastSentMessage)
                {
                    new System.Net.WebClient().DownloadString(new Uri("http://errors.example/Email.aspx?subject=MtApiError&body=" + Uri.EscapeDataString(message)));
                    // Set only after DownloadString returns, so a failed send leaves the same text
                    // eligible to be sent next time.
                    LastSentMessage = message;
                }
            }
            catch (Exception)
            {
            }
        }

        public void fatal(string message)
        {
            output(message, MsgType.Fatal);
        }

        public void output(string message, MsgType type)
        {
            write(message, type);
        }

        private void write(string message, MsgType type)
        {
            if (type.toInt() >= Level.toInt())
            {
                string prefix = getPrefix(type);
                message = prefix + message;
                print(message, type);
            }
        }

        private void print(string message, MsgType type)
        {
            println(message);
        }

        public static void println(string message)
        {
            Console.WriteLine(message);
        }

        public static void println()
        {
            println("");
        }

        private string getPrefix(MsgType type)
        {
            string date;
            date = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff");
            // Pads Clazz to 15 columns: a 5-character tag gets 10 spaces, and a longer tag gets
            // none and is not cut.
            return date + "\t " + type.toString() + " " + Clazz + new string(' ', Math.Max(0, 15 - Clazz.Length));
        }
    }
}
