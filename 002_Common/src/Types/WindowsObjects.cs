using System.Net.Sockets;
using System.Threading;

namespace Common.Types
{
    /// <summary>
    /// A simple factory-like class to create or release Windows API objects
    /// </summary>
    public class WindowsObjects
    {
        /// <summary>
        /// Creates an event
        /// </summary>
        /// <param name="bInitalState">Whether the event starts in the signaled state</param>
        /// <param name="mode">The event type, auto-reset or manual-reset</param>
        /// <returns>The created event</returns>
        public static EventWaitHandle GetEvent(bool bInitalState, EventResetMode mode)
        {
            // This version of an event handle will automatically be in reset state
            // as soon as it is signaled if its type is AutoReset
            EventWaitHandle aEvent;

            if (mode == EventResetMode.AutoReset)
            {
                aEvent = new AutoResetEvent(bInitalState);
            }
            else
            {
                aEvent = new ManualResetEvent(bInitalState);
            }

            return aEvent;
        }

        /// <summary>
        /// Releases an event
        /// </summary>
        /// <param name="aEvent">The event to release</param>
        public static void ReleaseEvent(EventWaitHandle aEvent)
        {
            aEvent.Close();
        }

        /// <summary>
        /// Create a socket configured to use TCP/IP
        /// </summary>
        /// <returns>The created socket</returns>
        public static Socket GetTcpSocket()
        {
            return new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
        }

        /// <summary>
        /// Release a socket
        /// </summary>
        /// <param name="aSocket">The socket to be released</param>
        /// <param name="reuseSocket">Should this socket be reused</param>
        public static void ReleaseSocket(Socket aSocket, bool reuseSocket)
        {
            // Microsoft requires sockets created in the worker threads
            // to be properly closed or else it may trigger an asertion
            // error in the test software when a thread terminates
            aSocket.Close(10);
        }
    }
}
