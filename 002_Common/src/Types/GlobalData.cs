using System.Threading;

namespace Common.Types
{
    public static class GlobalData
    {
        private static int gReceivedBytes = 0;

        /// <summary>
        /// Atomically increase or decrease the value of gReceivedBytes
        /// </summary>
        /// <param name="value">The the size by which the value of gReceivedBytes
        /// should be incremented or decremented</param>
        public static void ChangeReceivedBytes(int value)
        {
            Interlocked.Add(ref gReceivedBytes, value);
        }

        /// <summary>
        /// Checks to see if a client has the rights to receive market data
        /// Please note that this is a mock of an actual authentication system,
        /// implemented so that we have some kind of authentication mechanism
        /// to test the multi-threading and synchronization aspect of the app
        /// </summary>
        /// <param name="Username">The name of the user that is trying to connect</param>
        /// <param name="Password">The password of the client</param>
        /// <returns></returns>
        public static bool AuthenticateBarDataClient(string Username, string Password)
        {
            return true;
        }
    }
}
